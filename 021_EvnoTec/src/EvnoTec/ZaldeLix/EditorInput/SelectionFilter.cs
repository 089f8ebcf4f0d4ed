/*
 * Holds the TypedValue array used as a selection filter, built from a managed array or from a
 * native resbuf chain.
 */
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class SelectionFilter
    {
        private TypedValue[] m_value;
        public SelectionFilter(TypedValue[] value)
        {
            m_value = value;
        }
        internal unsafe SelectionFilter(resbuf* buf)
        {
            // A null chain gives a null filter rather than an empty array.
            m_value = (buf == null)
                    ? null
                    : ResultBuffer.Create((System.IntPtr)buf, false).AsArray();
        }

        public TypedValue[] GetFilter()
        {
            return m_value;
        }
    }
}
