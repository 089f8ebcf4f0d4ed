/*
 * Holds one selected entity: its ObjectId, the selection method, a graphics-system marker stored
 * as an IntPtr, optional details and, for subentity selection, an array of subselections. Three
 * constructors cover plain selection, the int marker form and subentity selection; the pick-point,
 * crossing and fence types build on the first two. For nongraphical selections GetTypedValues lays
 * out a LISP-style list, and GetResbuf hands that list to Marshaler to get a native resbuf chain.
 */
using System;
using System.Diagnostics;
using System.Collections.Generic;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.GraphicsInterface;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Geometry;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public partial class SelectedObject 
    {
        // Constructors

        public SelectedObject(ObjectId id, SelectionMethod method, IntPtr gsMarker)
        {
            m_id = id;
            m_method = method;
            m_gsMarker = gsMarker;
        }
        
        [Obsolete("Use overload taking SYS_INTPTR instead.")]
        public SelectedObject(ObjectId id, SelectionMethod method, int gsMarker)
        {
            m_id = id;
            m_method = method;
            // Widens the int into an IntPtr, so -1 stays -1 as a pointer-sized value.
            IntPtr gsMarkerPtr = new IntPtr(gsMarker);
            m_gsMarker = gsMarkerPtr;
        }
        
        /// <summary>
        /// Sets the method to SubEntity and leaves m_gsMarker at IntPtr.Zero; the markers live in
        /// the SelectedSubObject entries instead.
        /// </summary>
        public SelectedObject(ObjectId id, SelectedSubObject[] subSelections)
        {
            m_id = id;
            m_method = SelectionMethod.SubEntity;
            m_subentities = subSelections;
        }

        // Non-public functions

        internal unsafe resbuf* GetResbuf()
        {
            IntPtr rbPtr = Marshaler.TypedValuesToResbuf(GetTypedValues().ToArray());
            return (resbuf*)rbPtr.ToPointer();
        }

        internal unsafe List<TypedValue> GetTypedValues()
        {
            // The assert only fires in debug builds; release builds emit the same layout for any
            // method.
            Debug.Assert(m_method == SelectionMethod.NonGraphical, "Only nongraphical selection is supported.");
            List<TypedValue> outVals = new List<TypedValue>();

            // Order matters: ListBegin, method as Int16, ObjectId, marker, ListEnd, bracketing the
            // values as one list.
            TypedValue tvListBegin = new TypedValue((Int32)LispDataType.ListBegin, null);
            outVals.Add(tvListBegin);

            TypedValue tvSelectionMethod = new TypedValue((Int32)LispDataType.Int16, (Int16)m_method);
            outVals.Add(tvSelectionMethod);

            TypedValue tvObjectId = new TypedValue((Int32)LispDataType.ObjectId, m_id);
            outVals.Add(tvObjectId);

            int gsmarker = (int)m_gsMarker.ToPointer();
            // Markers up to 32766 go out as Int16, larger ones as Int32; a marker of 500 gives an
            // Int16 entry and 40000 gives an Int32.
            if (gsmarker <= (Int16.MaxValue - 1))
            {
                TypedValue tvGSMarker = new TypedValue((Int32)LispDataType.Int16, (Int16)gsmarker);
                outVals.Add(tvGSMarker);
            }
            else
            {
                TypedValue tvGSMarker = new TypedValue((Int32)LispDataType.Int32, gsmarker);
                outVals.Add(tvGSMarker);
            }

            TypedValue tvEnd = new TypedValue((Int32)LispDataType.ListEnd, null);
            outVals.Add(tvEnd);

            return outVals;
        }

        public SelectedSubObject[] GetSubentities()
        {
            return m_subentities;
        }

        // Properties

        public override string ToString()
        {
            return this.ToString(null);
        }
        
        /// <summary>
        /// Narrows the pointer-sized marker to 32 bits; GraphicsSystemMarkerPtr returns it
        /// unchanged.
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
        
        public ObjectId ObjectId
        {
            get
            {
                return m_id;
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
        /// Settable only inside this assembly; stays null until something assigns it.
        /// </summary>
        public SelectionDetails OptionalDetails
        {
            get
            {
                return m_details;
            }
            internal set
            {
                m_details = value;
            }
        }

        #region Member variables

        private SelectionDetails        m_details;
        private SelectedSubObject[]     m_subentities;
        private ObjectId                m_id;
        private SelectionMethod         m_method;
        private IntPtr			        m_gsMarker;
	
	    #endregion
    }
}
