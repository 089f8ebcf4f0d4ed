/*
 * Event data for a keyword prompt, exposing its PromptKeywordOptions; it is built through an
 * internal constructor, and the reference cannot be changed afterward.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptKeywordOptionsEventArgs : EventArgs
    {
        private PromptKeywordOptions m_options;

        internal PromptKeywordOptionsEventArgs(PromptKeywordOptions options)
        {
            m_options = options;
        }

        public PromptKeywordOptions Options
        {
            get
            {
                return m_options;
            }
        }
    }
}
