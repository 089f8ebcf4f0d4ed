using System;
using System.Collections;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.ApplicationServices;

namespace EvnoTec.ZaldeLix.Runtime
{
    [Wrapper("AcApDocumentIterator")]
    internal partial class DocumentIterator : DisposableWrapper, IEnumerator
    {
        /// <summary>
        /// Starts before the first element, as IEnumerator requires before the first MoveNext.
        /// </summary>
        private bool m_bBeforeFirst = true;
        // Return a pointer to our unmanaged equivalent
        unsafe internal ZcApDocumentIterator* GetImpObj()
        {
            // Return our stored pointer, typecast as required
            return (ZcApDocumentIterator*)UnmanagedObject.ToPointer();
        }

        /// <summary>
        /// The iterator cannot be rewound; create a new one instead.
        /// </summary>
        public virtual void Reset()
        {
            throw new NotSupportedException();
        }
    };
}
