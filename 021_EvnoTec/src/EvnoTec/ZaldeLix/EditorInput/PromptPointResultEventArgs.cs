/*
 * Hands a PromptPointResult to event handlers as read-only data, built through an internal
 * constructor.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptPointResultEventArgs : EventArgs
    {
        private PromptPointResult m_result;

        internal PromptPointResultEventArgs(PromptPointResult result)
        {
            m_result = result;
        }

        public PromptPointResult Result
        {
            get
            {
                return m_result;
            }
        }
    }
}
