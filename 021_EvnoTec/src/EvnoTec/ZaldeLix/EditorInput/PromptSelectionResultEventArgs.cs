/*
 * Event data carrying a PromptSelectionResult to handlers; its single field is set by the internal
 * constructor and only read through Result.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptSelectionResultEventArgs : EventArgs
    {
        private PromptSelectionResult m_result;

        internal PromptSelectionResultEventArgs(PromptSelectionResult result)
        {
            m_result = result;
        }

        public PromptSelectionResult Result
        {
            get
            {
                return m_result;
            }
        }
    }
}
