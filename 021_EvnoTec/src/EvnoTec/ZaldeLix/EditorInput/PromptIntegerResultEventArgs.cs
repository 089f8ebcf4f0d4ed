/*
 * Passes a PromptIntegerResult to handlers; its one field is assigned in the internal constructor
 * and exposed read-only through Result.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptIntegerResultEventArgs : EventArgs
    {
        private PromptIntegerResult m_result;

        internal PromptIntegerResultEventArgs(PromptIntegerResult result)
        {
            m_result = result;
        }

        public PromptIntegerResult Result
        {
            get
            {
                return m_result;
            }
        }
    }
}
