/*
 * Represents a subentity, addressed by a FullSubentityPath, that a crossing or window selection
 * picked, adding pick-point descriptors to SelectedSubObject. The descriptor array is attached
 * after construction by the internal SetPickPoints, and ToString expects it to be a non-null
 * array.
 */
using System;
using System.Text;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.GraphicsInterface;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class CrossingOrWindowSelectedSubObject : SelectedSubObject
    {
        // Constructors

        public CrossingOrWindowSelectedSubObject(FullSubentityPath path, SelectionMethod method, IntPtr gsMarker)
            : base(path, method, gsMarker)
        {
        }

        [Obsolete("Use overload taking SYS_INTPTR instead.")]
        public CrossingOrWindowSelectedSubObject(FullSubentityPath path, SelectionMethod method, int gsMarker)
            : base(path, method, gsMarker)
        {
        }

        /// <summary>
        /// Keeps the array reference given without copying it, so later edits to that array show
        /// through GetPickPoints.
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

            foreach (PickPointDescriptor desc in m_descriptor)
            {
                builder.Append(desc.ToString(provider));
            }

            builder.Append(")");
            return builder.ToString();
        }

        /// <summary>
        /// Passes a null provider, so String.Format inside the descriptors falls back to the
        /// current culture.
        /// </summary>
        public override sealed string ToString()
        {
            return this.ToString(null);
        }

        private PickPointDescriptor[] m_descriptor;
    }
}
