/*
 * Exposes the PromptPointOptions of a point prompt to event handlers; construction is internal and
 * the stored reference is never reassigned.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptPointOptionsEventArgs : EventArgs
    {
        private PromptPointOptions m_options;

        internal PromptPointOptionsEventArgs(PromptPointOptions options)
        {
            m_options = options;
        }

        public PromptPointOptions Options
        {
            get
            {
                return m_options;
            }
        }
    }
}
