/*
 * Event data exposing the PromptDoubleOptions of a double prompt; the options reference is set
 * once by the internal constructor and never replaced.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptDoubleOptionsEventArgs : EventArgs
    {
        private PromptDoubleOptions m_options;

        internal PromptDoubleOptionsEventArgs(PromptDoubleOptions options)
        {
            m_options = options;
        }

        public PromptDoubleOptions Options
        {
            get
            {
                return m_options;
            }
        }
    }
}
