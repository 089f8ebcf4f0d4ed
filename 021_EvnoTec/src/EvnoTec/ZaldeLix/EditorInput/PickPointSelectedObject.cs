/*
 * Represents an entity chosen by a single pick, pairing the SelectedObject data with the one
 * PickPointDescriptor given at construction and exposed through PickPoint.
 */
using System;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.GraphicsInterface;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class PickPointSelectedObject : SelectedObject
    {
        // Constructors

        public PickPointSelectedObject(ObjectId id, SelectionMethod method,
            IntPtr gsMarker, PickPointDescriptor descriptor) : base(id, method, gsMarker)
        {
            m_descriptor = descriptor;
        }

        [Obsolete("Use overload taking SYS_INTPTR instead.")]
        public PickPointSelectedObject(ObjectId id, SelectionMethod method, int gsMarker, PickPointDescriptor descriptor)
            : base(id, method, gsMarker)
        {
            m_descriptor = descriptor;
        }

        public string ToString(IFormatProvider provider)
        {
            // The descriptor has no provider-taking format hook, so String.Format renders it with
            // its parameterless ToString, which uses a null provider; only the base text sees the
            // given provider.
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

        #region Member variables
        
        private PickPointDescriptor m_descriptor;
        
        #endregion
    }
}
