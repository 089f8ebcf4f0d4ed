/*
 * Hands a PromptDoubleResult to event handlers; the reference is fixed at construction, and the
 * constructor is internal.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptDoubleResultEventArgs : EventArgs
    {
        private PromptDoubleResult m_result;

        internal PromptDoubleResultEventArgs(PromptDoubleResult result)
        {
            m_result = result;
        }

        public PromptDoubleResult Result
        {
            get
            {
                return m_result;
            }
        }
    }
}
