/*
 * Wraps the PromptNestedEntityOptions of a nested-entity prompt as event data, set once through
 * the internal constructor and read through Options afterward.
 */
using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PromptNestedEntityOptionsEventArgs : EventArgs
    {
        private PromptNestedEntityOptions m_options;

        internal PromptNestedEntityOptionsEventArgs(PromptNestedEntityOptions options)
        {
            m_options = options;
        }

        public PromptNestedEntityOptions Options
        {
            get
            {
                return m_options;
            }
        }
    }
}
