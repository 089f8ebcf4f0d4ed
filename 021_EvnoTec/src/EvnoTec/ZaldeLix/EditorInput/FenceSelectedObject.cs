/*
 * Represents an entity crossed by a fence selection, holding the descriptors for where the fence
 * meets it. Unlike the crossing and window types, the array is fixed at construction and exposed
 * through GetIntersectionPoints.
 */
using System;
using System.Text;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.GraphicsInterface;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class FenceSelectedObject : SelectedObject
    {
        // Constructors

        public FenceSelectedObject(ObjectId id, SelectionMethod method, IntPtr gsMarker, PickPointDescriptor[] descriptors)
            : base(id, method, gsMarker)
        {
            m_descriptor = descriptors;
        }

        /// <summary>
        /// Kept for int markers; the base widens the int into an IntPtr, so a marker of 5 yields
        /// the same object as passing new IntPtr(5).
        /// </summary>
        [Obsolete("Use overload taking SYS_INTPTR instead.")]
        public FenceSelectedObject(ObjectId id, SelectionMethod method, int gsMarker, PickPointDescriptor[] descriptors)
            : base(id, method, gsMarker)
        {
            m_descriptor = descriptors;
        }

        public PickPointDescriptor[] GetIntersectionPoints()
        {
            return m_descriptor;
        }
        
        public string ToString(IFormatProvider provider)
        {
            StringBuilder builder = new StringBuilder();
            builder.Append("(");
            builder.Append(base.ToString(provider));

            // Expects the constructor to have received an array; an empty one produces just "("
            // plus the base text plus ")".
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
