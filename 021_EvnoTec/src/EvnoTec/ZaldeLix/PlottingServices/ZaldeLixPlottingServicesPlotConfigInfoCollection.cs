/*
 * Exposes a native array of plot configuration records as a .NET ICollection. The enumerator
 * starts before the first element, at index -1, and advances with MoveNext. Its Current wraps the
 * element at that index as a PlotConfigInfo that does not own the memory, so such wrappers rely on
 * the collection's native array staying alive. CopyTo instead copies each element into a new
 * native object and stores wrappers created with autoDelete true. Disposing the collection
 * destroys the array and then frees its instance.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
    /// <summary>
    /// Implements the enumerator of the collection
    /// </summary>
    public class PlotConfigInfoCollectionEnumerator : IEnumerator
    {
        #region Constructors

        /// <summary>
        /// Protected constructor taking the collection of <see cref="PlotConfigInfo" />.
        /// </summary>
        /// <param name="collection">The collection of <see cref="PlotConfigInfo" />.</param>
        protected internal PlotConfigInfoCollectionEnumerator(PlotConfigInfoCollection collection)
        {
            m_col = collection;
            m_i = -1;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Returns a <see cref="PlotConfigInfo" /> in the collection
        /// at the current position
        /// </summary>
        public virtual unsafe object Current
        {
            get
            {
                // Before the first MoveNext (index -1) or past the last element, Current throws
                // InvalidOperationException.
                if (m_i >= 0 && m_i < m_col.Count)
                {
                    ZcPlPlotConfigInfo* pArray = m_col.GetImpObj()->array;
                    IntPtr x = new IntPtr((void*)(pArray + m_i));
                    // autoDelete is false because the wrapper points into the array's storage, so
                    // disposing it must not free that element.
                    return new PlotConfigInfo(x, false);
                }
                throw new System.InvalidOperationException();
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Advances to the next position in the collection
        /// </summary>
        /// <returns>True if successful.</returns>
        public virtual bool MoveNext()
        {
            // Keeps incrementing past the end: with Count 2, the calls return true, true, false
            // and then false again.
            m_i++;
            return m_i < m_col.Count;
        }

        /// <summary>
        /// Resets the position to the start of collection
        /// </summary>
        public virtual void Reset()
        {
            m_i = -1;
        }

        #endregion

        #region Private data

        private PlotConfigInfoCollection m_col;
        private int m_i;

        #endregion
    }

    [Wrapper("ZcPlPlotConfigInfoArray")]
    public class PlotConfigInfoCollection : DisposableWrapper, ICollection, IEnumerable
    {
        unsafe internal ZcPlPlotConfigInfoArray* GetImpObj()
        {
            return (ZcPlPlotConfigInfoArray*)UnmanagedObject.ToPointer();
        }

        protected override unsafe void DeleteUnmanagedObject()
        {
            ZcPlPlotConfigInfoArray* ptr = GetImpObj();
            if (null != ptr)
            {
                // The array contents are destroyed first, then the memory of the instance itself
                // is released.
                Module1.ZcPlPlotConfigInfoArray_Destroy(ptr);
                Module1.DestroyClInstance((void*)ptr);
            }
        }

        public PlotConfigInfoCollection(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete) : base(unmanagedPointer, autoDelete)
        {
        }

        public static unsafe PlotConfigInfoCollection CopyFromUnmanagedObject(IntPtr unmanagedPointer)
        {
            // The source array is copied into the new collection's own native array; the source
            // itself is not wrapped.
            PlotConfigInfoCollection p = new PlotConfigInfoCollection();
            Module1.ZcPlPlotConfigInfoArray_Cpy(p.GetImpObj(), (ZcPlPlotConfigInfoArray*)unmanagedPointer.ToPointer());
            return p;
        }

        public virtual IEnumerator GetEnumerator()
        {
            return new PlotConfigInfoCollectionEnumerator(this);
        }

        public virtual unsafe void CopyTo(Array array, int size)
        {
            if (null == array)
            {
                throw new System.ArgumentNullException();
            }
            if (size < 0)
            {
                throw new System.ArgumentOutOfRangeException();
            }
            // size is the starting index in the target. With Count 3 and a target of length 5,
            // size 2 fills positions 2 to 4, while size 3 needs 6 slots and throws
            // ArgumentException, as does any multi-dimensional array.
            if ((array.Rank == 1) && (size <= array.Length) && ((size + this.Count) <= array.Length))
            {
                int i = 0;
                ZcPlPlotConfigInfoArray* pThis = GetImpObj();
                while (i < pThis->length)
                {
                    void* stackMemory;
                    // Each element is copied through an 8-byte stack buffer; if the copy throws,
                    // the buffer's destructor runs before the exception is rethrown.
                    stackMemory = CLRInterface.GetStackBuffer(8);
                    ZcPlPlotConfigInfo* stackPtr = (ZcPlPlotConfigInfo*)stackMemory, pPlotConfigInfo, pArray;
                    ZcPlPlotConfigInfo* pObj = null;
                    try
                    {
                        pArray = GetImpObj()->array;
                        pObj = Module1.Utilities_CopyFromUmnanagedObject((ZcPlPlotConfigInfo*)stackMemory, pArray + i);
                    }
                    catch
                    {
                        CLRInterface.GetStackBufferCallDestructorUnwind(
                                (delegate*<void*, void>)(&Module1.ZcPlPlotConfigInfo_Destructor), (void*)stackPtr);
                        throw;
                    }
                    pPlotConfigInfo = pObj;
                    IntPtr x = new IntPtr((void*)pPlotConfigInfo);
                    // Unlike the wrappers from Current, these are created with autoDelete true.
                    array.SetValue(new PlotConfigInfo(x, true), (i + size));
                    i++;
                    pThis = GetImpObj();
                }
            }
            else
            {
                throw new System.ArgumentException();
            }
        }

        public virtual unsafe int Count
        {
            get
            {
                return GetImpObj()->length;
            }
        }

        public virtual object SyncRoot
        {
            // SyncRoot is null and IsSynchronized is false, so callers get no lock object from
            // this collection.
            get { return null; }
        }

        public virtual bool IsSynchronized
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get { return false; }
        }
    }
}
