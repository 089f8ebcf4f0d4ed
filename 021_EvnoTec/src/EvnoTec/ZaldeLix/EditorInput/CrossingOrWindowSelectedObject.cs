/*
 * Represents an entity picked by a crossing or window selection, adding an array of pick-point
 * descriptors to what SelectedObject holds. The array is attached after construction through the
 * internal SetPickPoints, and both ToString overloads read it, so it must be set before
 * formatting.
 */
using System;
using System.Text;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.GraphicsInterface;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class CrossingOrWindowSelectedObject : SelectedObject
    {
        // Constructors

        public CrossingOrWindowSelectedObject(ObjectId id, SelectionMethod method, IntPtr gsMarker)
            : base(id, method, gsMarker)
        {
        }

        [Obsolete("Use overload taking SYS_INTPTR instead.")]
        public CrossingOrWindowSelectedObject(ObjectId id, SelectionMethod method, int gsMarker)
            : base(id, method, gsMarker)
        {
        }

        /// <summary>
        /// Stores the caller's array reference as is; GetPickPoints later returns that same
        /// reference.
        /// </summary>
        internal void SetPickPoints(PickPointDescriptor[] value)
        {
            m_descriptor = value;
        }

        public PickPointDescriptor[] GetPickPoints()
        {
            return m_descriptor;
        }

        public string ToString(IFormatProvider provider)
        {
            StringBuilder builder = new StringBuilder();
            builder.Append("(");
            builder.Append(base.ToString(provider));

            // Descriptors are appended without separators, so two of them give text like
            // "(base(k1,p1,d1)(k2,p2,d2))".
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
