/*
 * Event data wrapping the PromptIntegerOptions of an integer prompt; the internal constructor
 * stores the reference, and the Options property only reads it back.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptIntegerOptionsEventArgs : EventArgs
    {
        private PromptIntegerOptions m_options;

        internal PromptIntegerOptionsEventArgs(PromptIntegerOptions options)
        {
            m_options = options;
        }

        public PromptIntegerOptions Options
        {
            get
            {
                return m_options;
            }
        }
    }
}
