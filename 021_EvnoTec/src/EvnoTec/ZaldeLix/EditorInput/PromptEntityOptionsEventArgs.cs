/*
 * Event data that exposes the PromptEntityOptions of an entity prompt; it has an internal
 * constructor and cannot change after construction.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptEntityOptionsEventArgs : EventArgs
    {
        private PromptEntityOptions m_options;

        internal PromptEntityOptionsEventArgs(PromptEntityOptions options)
        {
            m_options = options;
        }

        public PromptEntityOptions Options
        {
            get
            {
                return m_options;
            }
        }
    }
}
