/*
 * Exposes the PromptStringOptions of a string prompt as event data, set once by an internal
 * constructor.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptStringOptionsEventArgs : EventArgs
    {
        private PromptStringOptions m_options;

        internal PromptStringOptionsEventArgs(PromptStringOptions options)
        {
            m_options = options;
        }

        public PromptStringOptions Options
        {
            get
            {
                return m_options;
            }
        }
    }
}
