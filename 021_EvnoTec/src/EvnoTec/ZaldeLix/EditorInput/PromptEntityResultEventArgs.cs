/*
 * Carries a PromptEntityResult to event handlers as read-only data whose single field is set by
 * the internal constructor.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptEntityResultEventArgs : EventArgs
    {
        private PromptEntityResult m_result;

        internal PromptEntityResultEventArgs(PromptEntityResult result)
        {
            m_result = result;
        }

        public PromptEntityResult Result
        {
            get
            {
                return m_result;
            }
        }
    }
}
