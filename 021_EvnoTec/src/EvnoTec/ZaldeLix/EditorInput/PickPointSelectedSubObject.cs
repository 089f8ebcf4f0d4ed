/*
 * Represents a subentity, located by a FullSubentityPath, chosen with a single pick; it stores one
 * PickPointDescriptor beside the data kept by SelectedSubObject.
 */
using System;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.GraphicsInterface;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PickPointSelectedSubObject : SelectedSubObject
    {
        // Constructors

        public PickPointSelectedSubObject(FullSubentityPath path, SelectionMethod method, IntPtr gsMarker, PickPointDescriptor descriptor)
            : base(path, method, gsMarker)
        {
            m_descriptor = descriptor;
        }

        [Obsolete("Use overload taking SYS_INTPTR instead.")]
        public PickPointSelectedSubObject(FullSubentityPath path, SelectionMethod method, int gsMarker, PickPointDescriptor descriptor)
            : base(path, method, gsMarker)
        {
            m_descriptor = descriptor;
        }

        public string ToString(IFormatProvider provider)
        {
            // Yields "(base,(kind,point,direction))"; the given provider formats only the base
            // part, since the descriptor goes through its own parameterless ToString.
            return String.Format(provider, "({0},{1})", base.ToString(provider), m_descriptor);
        }

        public override sealed string ToString()
        {
            return this.ToString(null);
        }

        // Properties

        public PickPointDescriptor PickPoint
        {
            get
            {
                return m_descriptor;
            }
        }

        /// <summary>
        /// A struct, so PickPoint returns a copy and callers cannot change the stored value.
        /// </summary>
        private PickPointDescriptor m_descriptor;
    }
}
