/*
 * Wraps a PromptDistanceOptions object as event data; the internal constructor sets the reference
 * and the instance is read-only afterward.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptDistanceOptionsEventArgs : EventArgs
    {
        private PromptDistanceOptions m_options;

        internal PromptDistanceOptionsEventArgs(PromptDistanceOptions options)
        {
            m_options = options;
        }

        public PromptDistanceOptions Options
        {
            get
            {
                return m_options;
            }
        }
    }
}
