/*
 * Event data that carries the PromptAngleOptions of an angle prompt to handlers, created through
 * an internal constructor.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptAngleOptionsEventArgs : EventArgs
    {
        private PromptAngleOptions m_options;

        internal PromptAngleOptionsEventArgs(PromptAngleOptions options)
        {
            m_options = options;
        }

        public PromptAngleOptions Options
        {
            get
            {
                return m_options;
            }
        }
    }
}
