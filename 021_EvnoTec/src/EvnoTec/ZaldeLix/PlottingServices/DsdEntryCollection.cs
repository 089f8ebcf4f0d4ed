using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
    #region DsdEntryCollectionEnumerator

    /// <summary>
    /// An enumerator for an AcPlDSDEntryCollection. That enumerator will return instances of DsdEntry.
    /// </summary>
    public class DsdEntryCollectionEnumerator : IEnumerator
    {
        /// <summary>
        /// the underlying collection for which to get the enumerator of the collection.
        /// </summary>
        private DsdEntryCollection m_col;

        /// <summary>
        /// the current index
        /// </summary>
        private Int32 m_i;

        /// <summary>
        /// The constructor
        /// </summary>
        /// <param name="collection">the underlying collection for which to get the enumerator of the collection</param>
        protected internal DsdEntryCollectionEnumerator( DsdEntryCollection collection)
        {
            m_col = collection;
            // Starts before the first element, so Current throws until MoveNext has been called.
            m_i = -1;
        }

        #region IEnumerator Members

        /// <summary>
        /// Get the current value in the enumeration
        /// </summary>
        public virtual Object Current
        {
            get
            {
                if (0 <= m_i && m_i < m_col.Count)
                {
                    unsafe
                    {
                        AcPlDSDEntryCollection* p = m_col.GetImpObj();
                        // Element address = array base (first pointer-sized field of the native
                        // collection) + index * entry size; e.g. index 2 with a 16-byte entry is
                        // base + 32. The wrapper does not own it (autoDelete false) and depends on
                        // the collection staying alive and unchanged.
                        return new DsdEntry(new IntPtr(m_i * sizeof(ZcPlDSDEntry) + (uint)*(void**)p), false);
                    }
                }
                throw new InvalidOperationException();  
            }
        }

        /// <summary>
        /// Advance the enumeration to the next value. If the advanced item exists it will become the value of the current property. 
        /// If the advanced item does not exist a call to movenext shall set the state so that a call to the current property will throw InvalidOperationException.
        /// </summary>
        /// <returns></returns>
        [return: MarshalAs(UnmanagedType.U1)]
        public virtual Boolean MoveNext()
        {
            ++m_i;
            // Count is reread every call, so adding or removing items during enumeration changes
            // where it stops instead of throwing.
            return m_i < m_col.Count;
        }

        /// <summary>
        /// Reset the enumeration to its state before the first value and before any calls to MoveNext.
        /// </summary>
        public virtual void Reset()
        {
            m_i = -1;
        }

        #endregion
    }
    #endregion // DsdEntryCollectionEnumerator

    /// <summary>
    /// DsdEntryCollection is a collection of DsdEntry objects
    /// </summary>
    [Wrapper("AcPlDSDEntries")]
    public partial class DsdEntryCollection : DisposableWrapper,
        ICollection, IEnumerable, IList
    {
        /// <summary>
        /// release any memory left over from its creation.
        /// </summary>
        protected override unsafe void DeleteUnmanagedObject()
        {
            AcPlDSDEntryCollection* p = GetImpObj();
            if (p != null)
            {
                // The deleting destructor runs the native destructor and frees the raw memory too.
                AcPlDSDEntryCollection_Deleting_Dtor(p);
            }
        }

        internal unsafe AcPlDSDEntryCollection* GetImpObj()
        {
            return (AcPlDSDEntryCollection*)this.UnmanagedObject.ToPointer();
        }

        /// <summary>
        /// constructor for DsdEntryCollection
        /// </summary>
        /// <param name="unmanagedPointer"></param>
        /// <param name="autoDelete"></param>
        public DsdEntryCollection(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete)
            : base(unmanagedPointer, autoDelete)
        {
        }

        /// <summary>
        /// This member function performs a copy operation from a memory block to a DsdEntryCollection object.
        /// </summary>
        public unsafe static DsdEntryCollection CopyFromUnmanagedObject(IntPtr unmanagedPointer)
        {
            DsdEntryCollection dsdEntryCollection = new DsdEntryCollection();
            // Copies by native assignment into a collection owned by the new wrapper, so the
            // source block can be freed afterwards.
            AcPlDSDEntryCollection_operator_Assign(dsdEntryCollection.GetImpObj(), (AcPlDSDEntryCollection*)unmanagedPointer.ToPointer());
            return dsdEntryCollection;
        }

        #region IEnumerable Members

        /// <summary>
        /// Get a new enumerator for this collection
        /// </summary>
        /// <returns></returns>
        public virtual IEnumerator GetEnumerator()
        {
            return new DsdEntryCollectionEnumerator(this);
        }

        #endregion

        #region ICollection Members

        /// <summary>
        /// Copies the elements of the ICollection to an Array, starting at a particular Array index.
        /// </summary>
        /// <param name="array">
        /// The one-dimensional Array that is the destination of the elements copied from ICollection. The Array must have zero-based indexing.
        /// </param>
        /// <param name="size">
        /// The index at which copying begins.
        /// </param>
        public virtual unsafe void CopyTo(Array array, Int32 size)
        {
            if (null == array)
            {
                throw new ArgumentNullException();
            }
            if (0 > size)
            {
                throw new ArgumentOutOfRangeException();
            }
            // Needs a one-dimensional array with room for every element from the start index on;
            // e.g. 3 entries at index 2 need Length at least 5.
            if (array.Rank == 1 && size <= array.Length && size + Count <= array.Length)
            {
                Int32 i = 0;
                AcPlDSDEntryCollection* p;
                ZcPlDSDEntry* result;
                ZcPlDSDEntry* entry;
                for (p = GetImpObj(); i < p->physicalLength(); ++i)
                {
                    // Each element is copied into new native memory so the array items own their
                    // entries, unlike the indexer which returns views.
                    void* memory = operator_new(8u);
                    entry = (ZcPlDSDEntry*)memory;
                    bool success = false;
                    try
                    {
                        result = AcPlDSDEntry_Copy((ZcPlDSDEntry*)memory, (ZcPlDSDEntry*)(i * sizeof(ZcPlDSDEntry) + (uint)*(void**)GetImpObj()));
                        success = true;
                    }
                    finally
                    {
                        if (!success)
                        {
                            AcPlDSDEntry_Deleting_Dtor(ref entry);
                        }
                    }
                    IntPtr ptr = new IntPtr(((void*)result));
                    // Element i lands at array index i + size, keeping the collection order.
                    array.SetValue(new DsdEntry(ptr, true), i + size);
                }
                return;
            }
            throw new ArgumentException();
        }

        /// <summary>
        /// Gets the number of elements contained in the ICollection.
        /// </summary>
        public virtual unsafe Int32 Count
        {
            get
            {
                return GetImpObj()->physicalLength();
            }
        }

        /// <summary>
        /// Gets an object that can be used to synchronize access to the ICollection.
        /// </summary>
        public virtual Object SyncRoot
        {
            get
            {
                // Always null, so no lock object is offered.
                return null;
            }
        }

        /// <summary>
        /// Gets a value indicating whether access to the ICollection is synchronized (thread-safe).
        /// </summary>
        public virtual Boolean IsSynchronized
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return false;
            }
        }

        #endregion

        #region IList members

        /// <summary>
        /// Gets a value indicating whether the IList has a fixed size
        /// </summary>
        public virtual Boolean IsFixedSize
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Gets a value indicating whether the IList is read-only
        /// </summary>
        public virtual Boolean IsReadOnly
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Gets or sets the element at the specified index
        /// </summary>
        public virtual unsafe Object this[Int32 index]
        {
            get
            {
                // the following line cast "index" to uint to combine the use of (index >= 0) and (index < ) 
                if ((UInt32)index < (UInt32)GetImpObj()->physicalLength())
                {
                    AcPlDSDEntryCollection* p = GetImpObj();
                    // Returns a non-owning view into the native array; it goes stale once the
                    // collection reallocates or the element is removed.
                    return new DsdEntry(new IntPtr(index * sizeof(ZcPlDSDEntry) + (uint)*(void**)p), false);
                }
                throw new ArgumentOutOfRangeException();
            }
            set
            {
                // the following line cast "index" to uint to combine the use of (index >= 0) and (index < ) 
                if ((UInt32)index < (UInt32)GetImpObj()->physicalLength())
                {
                    // The native SetAt is handed the entry's native pointer; a value that is not a
                    // DsdEntry throws InvalidCastException first.
                    AcPlDSDEntryCollection_SetAt(GetImpObj(), index, ((DsdEntry)value).GetImpObj());
                }
                else
                {
                    throw new ArgumentOutOfRangeException();
                }
            }
        }

        /// <summary>
        /// Adds an item to the IList.
        /// </summary>
        public virtual unsafe Int32 Add(Object value)
        {
            ZcPlDSDEntry* value_native = ((DsdEntry)value).GetImpObj();
            AcPlDSDEntryCollection* p = GetImpObj();

            // Inserting at physicalLength appends; the returned index is the new length minus one,
            // e.g. 4 after growing from 4 to 5.
            AcPlDSDEntryCollection_InsertAt(p, p->physicalLength(), value_native);
            return GetImpObj()->physicalLength() - 1;
        }

        /// <summary>
        /// Removes all items from the IList.
        /// </summary>
        public virtual unsafe void Clear()
        {
            // An empty collection is skipped because s - 1 would be -1.
            if (0 != GetImpObj()->physicalLength())
            {
                Int32 s = GetImpObj()->physicalLength();
                // Removes indices 0 through s - 1 inclusive; e.g. 5 entries give the range 0..4.
                AcPlDSDEntryCollection_RemoveRange(GetImpObj(),  0, s - 1);
            }
        }

        /// <summary>
        /// Determines whether the IList contains a specific value
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        public virtual Boolean Contains(Object value)
        {
            // Always false and IndexOf always -1, whatever the contents.
            return false;
        }

        /// <summary>
        /// Determine the index of a specific item in the IList
        /// </summary>
        public virtual Int32 IndexOf(Object value)
        {
            return -1;
        }

        /// <summary>
        /// Inserts an item to the IList at the specified index
        /// </summary>
        public virtual unsafe void Insert(Int32 index, Object value)
        {
            // Uses <= rather than <, so index equal to the length is accepted and appends at the
            // end; a negative index turns into a huge unsigned value and is rejected.
            if ((UInt32)index <= (UInt32)GetImpObj()->physicalLength())
            {
                AcPlDSDEntryCollection_InsertAt(GetImpObj(), index, ((DsdEntry)value).GetImpObj());
            }
            else
            {
                throw new ArgumentOutOfRangeException();
            }
        }

        /// <summary>
        /// Removes the first occurrence of a specific object from the IList
        /// </summary>
        public virtual void Remove(Object value)
        {
            // Removing by value always throws; use RemoveAt.
            throw new NotSupportedException();
        }

        /// <summary>
        /// Removes the IList item at the specified index.
        /// </summary>
        public virtual unsafe void RemoveAt(Int32 index)
        {
            if ((UInt32)index < (UInt32)GetImpObj()->physicalLength())
            {
                AcPlDSDEntryCollection_RemoveAt(GetImpObj(), index);
            }
            else
            {
                throw new ArgumentOutOfRangeException();
            }
        }

        #endregion
    }
}
