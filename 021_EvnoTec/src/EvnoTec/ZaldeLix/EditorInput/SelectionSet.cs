/*
 * Defines the managed selection-set types used by editor prompts. SelectionSet gives copy and
 * formatting helpers built on Count and the indexer. SelectionSetDelayMarshalled holds a native
 * name that is freed through EditorImpl.acedSSFree. DisposableSelectionSet frees a name read from
 * such a set. PromptSelectionResult turns a native return code into a PromptStatus and builds a
 * set only on OK. SelectionTextInputEventArgs lets a handler supply either objects or an error
 * message, but not both.
 */
using System;
using System.Collections;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public abstract partial class SelectionSet : ICollection, IDisposable
    {
        protected SelectionSet()
        {
        }

        /// <summary>
        /// Writes Count items through the indexer into arr starting at index, so Count 3 and index
        /// 2 fill arr[2] to arr[4]. If arr is too short, the copy throws partway and leaves the
        /// earlier slots already written.
        /// </summary>
        public virtual void CopyTo(SelectedObject[] arr, int index)
        {
            for (int i = 0; i < Count; i++)
            {
                arr[i + index] = this[i];
            }
        }

        /// <summary>
        /// Same walk as the typed overload, but through Array.SetValue. An array whose element type
        /// cannot hold a SelectedObject throws from SetValue.
        /// </summary>
        public virtual void CopyTo(Array arr, int index)
        {
            for (int i = 0; i < Count; i++)
            {
                arr.SetValue(this[i], i + index);
            }
        }
        /// <summary>
        /// A null array gives null rather than an empty set.
        /// </summary>
        public static SelectionSet FromObjectIds(ObjectId[] ids)
        {
            if (ids == null)
                return null;

            return new SelectionSetDelayMarshalled(ids);
        }

        /// <summary>
        /// Items are joined with no separator between them and each is formatted with the same
        /// provider. An empty set yields "()".
        /// </summary>
        public string ToString(IFormatProvider provider)
        {
            System.Text.StringBuilder builder = new System.Text.StringBuilder();
            builder.Append("(");
            for (int i = 0; i < Count; i++)
            {
                builder.Append(this[i].ToString(provider));
            }
            builder.Append(")");
            return builder.ToString();
        }

        public override string ToString()
        {
            return ToString(null);
        }

        /// <summary>
        /// Goes through the virtual GetZdsName, so a subclass override such as
        /// SelectionSetDelayMarshalled's decides the result.
        /// </summary>
        internal ZdsName GetAdsNameCopy()
        {
            return GetZdsName();
        }

        public abstract IEnumerator GetEnumerator();

        public abstract ObjectId[] GetObjectIds();

        // Summary:
        //     Gets the number of items in the selection set.
        //
        // Returns:
        //     The number of items in the selection set.
        public abstract int Count { get; }

        //
        // Returns:
        //     false
        public virtual bool IsSynchronized { [return: MarshalAs(UnmanagedType.U1)] get { return false; } }
        //
        // Returns:
        //     Null.
        public virtual object SyncRoot { get { return null; } }

        public abstract SelectedObject this[int index] { get; }

        /// <summary>
        /// The base does nothing. Overrides call it at the end.
        /// </summary>
        protected virtual void Dispose([In, MarshalAs(UnmanagedType.U1)] bool disposing)
        {
        }

        /// <summary>
        /// Runs Dispose(true) and then stops the finalizer, following the standard dispose pattern.
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);           
            GC.SuppressFinalize(this);
        }
    }

    public sealed partial class SelectionSetDelayMarshalled : SelectionSet
    {
        /// <summary>
        /// This native name is what Dispose hands to acedSSFree and what the Name property exposes.
        /// </summary>
        private ZdsName m_adsName;
        private int m_count;
        private ObjectId[] m_ids = null;
        private ArrayList m_imp = null;

        /// <summary>
        /// A zero name1 counts as unset and falls back to the base implementation.
        /// </summary>
        internal override ZdsName GetZdsName()
        {
            if (m_adsName.name1 != 0)
            {
                return m_adsName;
            }
            return base.GetZdsName();
        }

        public override IEnumerator GetEnumerator()
        {
            return new SelectedObjectEnumerator(this);
        }

        public ZdsName Name { get { return m_adsName; } }

        // Summary:
        //     Gets the number of items in the selection set.
        //
        // Returns:
        //     The number of items in the selection set.
        public override int Count { get { return m_count; } }

        /// <summary>
        /// The attribute lets corrupted-state exceptions from the native free reach this method.
        /// The finally block makes base.Dispose run even if acedSSFree throws. With disposing
        /// false, nothing is freed.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected override void Dispose([In, MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            try
            {
                if (disposing)
                {
                    EditorImpl.acedSSFree(m_adsName);
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
    }

    internal sealed partial class SelectionSetEventContextMarshalled : SelectionSet
    {
        /// <summary>
        /// Backs both Count and GetObjectIds, so Count throws NullReferenceException while this is
        /// null.
        /// </summary>
        private ObjectId[]              m_ids;
        private bool                    m_bIsSubSelectionIndex;
        private unsafe ZcEdSelectionSetService *     m_selSetService;

        public override IEnumerator GetEnumerator()
        {
            return new SelectedObjectEnumerator(this);
        }

        /// <summary>
        /// Returns the internal array itself, so a caller that writes into it changes this set's
        /// contents.
        /// </summary>
        public override ObjectId[] GetObjectIds()
        {
            return m_ids;
        }

        // Summary:
        //     Gets the number of items in the selection set.
        //
        // Returns:
        //     The number of items in the selection set.
        public override int Count { get { return m_ids.Length; } }

        [HandleProcessCorruptedStateExceptions]
        protected override void Dispose([In, MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// Keeps only the Name value read at construction. Disposing passes that value to acedSSFree
    /// without touching the set it came from.
    /// </summary>
    public sealed class DisposableSelectionSet : IDisposable
    {
        public DisposableSelectionSet(SelectionSetDelayMarshalled selectionSet)
        {
            ZdsName adsName = selectionSet.Name;
            m_adsName = adsName;
        }

        /// <summary>
        /// Frees the name only when disposing is true.
        /// </summary>
        protected void Dispose([In, MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                EditorImpl.acedSSFree(m_adsName);
            }
        }

        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        private ZdsName m_adsName;
    }

    public sealed class PromptSelectionResult
    {
        /// <summary>
        /// Constructs a PromptSelectionResult object from a zcedSSget or
        /// <see cref="Editor">Editor.SSGet</see> return code and a <see cref="SelectionSet">SelectionSet</see>.
        /// </summary>
        internal unsafe PromptSelectionResult(int retcode, NativeSelectionSet* ss)
        {
            // CommonInit runs first, so Status is set even when no set is built. For any code
            // other than OK, Value stays null.
            CommonInit(retcode);

            if (retcode == (int)Zcad.PromptStatus.OK)
            {
                m_value = new SelectionSetDelayMarshalled(ss);
            }
        }

        internal unsafe PromptSelectionResult(int retcode, SSet* ss)
        {
            CommonInit(retcode);

            if (retcode == (int)Zcad.PromptStatus.OK)
            {
                m_value = new SelectionSetDelayMarshalled((int*)ss);
                // Once the native result has been wrapped, pResult and nResultId in the caller's
                // SSet are zeroed.
                ss->pResult = 0;
                ss->nResultId = 0;
            }
        }

        /// <summary>
        /// Starts at Error, so any code that is not None, Modeless, Cancel or OK reports Error.
        /// </summary>
        private void CommonInit(int retcode)
        {
            m_status = PromptStatus.Error;
            switch (retcode)
            {
                case (int)Zcad.PromptStatus.None:
                    m_status = PromptStatus.None;
                    break;
                case (int)Zcad.PromptStatus.Modeless:
                    m_status = PromptStatus.Modeless;
                    break;
                case (int)Zcad.PromptStatus.Cancel:
                    m_status = PromptStatus.Cancel;
                    break;
                case (int)Zcad.PromptStatus.OK:
                    m_status = PromptStatus.OK;
                    break;
            }
        }

        public string ToString(IFormatProvider provider)
        {
            // A null Value formats as empty, so a cancelled prompt prints "(Cancel,)".
            return string.Format(provider, "({0},{1})", m_status, m_value);
        }

        public override string ToString()
        {
            return ToString(null);
        }

        public PromptStatus Status { get { return m_status; } }
        public SelectionSet Value { get { return m_value; } }

        private PromptStatus m_status;
        private SelectionSet m_value;
    }

    public sealed class SelectionTextInputEventArgs : EventArgs
    {
        private ObjectId[] m_ids;
        private string m_input;
        private string m_msg;

        internal unsafe SelectionTextInputEventArgs(char* input)
        {
            m_input = new string(input);
        }

        /// <summary>
        /// Once a message is set this throws InvalidOperationException. Passing null ids leaves
        /// SetErrorMessage still allowed.
        /// </summary>
        public void AddObjects(ObjectId[] ids)
        {
            if (m_msg != null)
                throw new InvalidOperationException();
            m_ids = ids;
        }

        /// <summary>
        /// The mirror rule: this throws once non-null ids were added.
        /// </summary>
        public void SetErrorMessage(string errorMessage)
        {
            if (m_ids != null)
                throw new InvalidOperationException();
            m_msg = errorMessage;
        }

        public string Input { get { return m_input; } } // read-only
    }
}
