/*
 * Carries the outcome of a string prompt, typed as the general PromptResult, to handlers as
 * read-only event data.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptStringResultEventArgs : EventArgs
    {
        private PromptResult m_result;

        internal PromptStringResultEventArgs(PromptResult result)
        {
            m_result = result;
        }

        public PromptResult Result
        {
            get
            {
                return m_result;
            }
        }
    }
}
