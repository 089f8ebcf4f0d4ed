/*
 * Event data carrying a PromptNestedEntityResult; the internal constructor fixes the reference and
 * the Result property returns it unchanged.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptNestedEntityResultEventArgs : EventArgs
    {
        private PromptNestedEntityResult m_result;

        internal PromptNestedEntityResultEventArgs(PromptNestedEntityResult result)
        {
            m_result = result;
        }

        public PromptNestedEntityResult Result
        {
            get
            {
                return m_result;
            }
        }
    }
}
