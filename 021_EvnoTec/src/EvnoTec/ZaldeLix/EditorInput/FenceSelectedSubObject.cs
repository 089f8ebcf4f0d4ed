/*
 * Represents a subentity, named by a FullSubentityPath, that a fence selection crossed, together
 * with the intersection descriptors supplied at construction. GetIntersectionPoints hands back the
 * stored array and ToString lists it after the base text.
 */
using System;
using System.Text;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.GraphicsInterface;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class FenceSelectedSubObject : SelectedSubObject
    {
        // Constructors

        public FenceSelectedSubObject(FullSubentityPath path, SelectionMethod method, IntPtr gsMarker, PickPointDescriptor[] descriptors)
            : base(path, method, gsMarker)
        {
            m_descriptor = descriptors;
        }

        /// <summary>
        /// Path for callers with int markers; SelectedSubObject turns the int into an IntPtr before
        /// storing it.
        /// </summary>
        [Obsolete("Use overload taking SYS_INTPTR instead.")]
        public FenceSelectedSubObject(FullSubentityPath path, SelectionMethod method, int gsMarker, PickPointDescriptor[] descriptors)
            : base(path, method, gsMarker)
        {
            m_descriptor = descriptors;
        }

        public PickPointDescriptor[] GetIntersectionPoints()
        {
            return m_descriptor;
        }

        /// <summary>
        /// Builds "(" + base text + each descriptor's text + ")"; the provider reaches both the
        /// base and every descriptor.
        /// </summary>
        public string ToString(IFormatProvider provider)
        {
            StringBuilder builder = new StringBuilder();
            builder.Append("(");
            builder.Append(base.ToString(provider));

            foreach (PickPointDescriptor desc in m_descriptor)
            {
                builder.Append(desc.ToString(provider));
            }

            builder.Append(")");
            return builder.ToString();
        }

        public override sealed string ToString()
        {
            return this.ToString(null);
        }

        private PickPointDescriptor[] m_descriptor;
    }
}
