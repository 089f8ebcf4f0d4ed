/*
 * Holds one selected subentity: its FullSubentityPath, the selection method and a graphics-system
 * marker kept as an IntPtr, plus read-only optional details. The fence, crossing and pick-point
 * subobject types derive from it and add their descriptors.
 */
using System;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.GraphicsInterface;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public partial class SelectedSubObject 
    {
        // Constructor

        public SelectedSubObject(FullSubentityPath path, SelectionMethod method, IntPtr gsMarker)
        {
            m_path = path;
            m_method = method;
            m_gsMarker = gsMarker;
        }
        
        /// <summary>
        /// Accepts an int marker and widens it to IntPtr, matching what the IntPtr overload stores
        /// for the same number.
        /// </summary>
        [Obsolete("Use overload taking SYS_INTPTR instead.")]
        public SelectedSubObject(FullSubentityPath path, SelectionMethod method, int gsMarker)
        {
            m_path = path;
            m_method = method;
            IntPtr gsMarkerPtr = new IntPtr(gsMarker);
            m_gsMarker = gsMarkerPtr;
        }

        // Non-public functions

        internal unsafe resbuf* GetResbuf()
        {
            return null;
        }

        public override string ToString()
        {
            return this.ToString(null);
        }

        // Properties

        public FullSubentityPath FullSubentityPath
        {
            get
            {
                return m_path;
            }
        }

        /// <summary>
        /// Casts the stored pointer-sized marker down to int; GraphicsSystemMarkerPtr keeps the
        /// full value.
        /// </summary>
        [Obsolete("Use GraphicsSystemMarkerPtr instead.")]
        public unsafe int GraphicsSystemMarker
        {
            get
            {
                return (int)m_gsMarker.ToPointer();
            }
        }
        
        public IntPtr GraphicsSystemMarkerPtr
        {
            get
            {
                return m_gsMarker;
            }
        }
        
        /// <summary>
        /// Exposes m_details read-only, with no setter, unlike SelectedObject.OptionalDetails.
        /// </summary>
        public SelectionDetails OptionalDetails
        {
            get
            {
                return m_details;
            }
        }
        
        public SelectionMethod SelectionMethod
        {
            get
            {
                return m_method;
            }
        }

        /// <summary>
        /// m_path identifies the subentity; the other fields mirror those of SelectedObject apart
        /// from the subselection array.
        /// </summary>
        private FullSubentityPath  m_path;
        private SelectionDetails   m_details;
        private SelectionMethod    m_method;
        private IntPtr			   m_gsMarker;
    }
}
