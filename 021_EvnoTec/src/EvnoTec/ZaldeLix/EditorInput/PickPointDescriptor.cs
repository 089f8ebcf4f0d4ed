/*
 * Describes one pick point as a kind, a point on a line and a direction, with value semantics.
 * Equality, through both IsEqualTo overloads and the == and != operators, compares the kind
 * exactly and the point and direction within a tolerance, using Tolerance.Global when none is
 * given.
 */
using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.Geometry;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public struct PickPointDescriptor
    {
        private PickPointKind m_kind;
        private Point3d m_point;
        private Vector3d m_direction;

        public PickPointDescriptor
        (
            PickPointKind kind,
            Point3d pointOnLine,
            Vector3d direction
        )
        {
            m_kind = kind;
            m_point = pointOnLine;
            m_direction = direction;
        }

        public override string ToString()
        {
            return this.ToString(null);
        }
        
        public string ToString(IFormatProvider provider)
        {
            // Produces "(kind,point,direction)", passing the provider to String.Format for all
            // three parts.
            return String.Format(provider, "({0},{1},{2})", new Object[]{m_kind, m_point, m_direction});
        }
        
        /// <summary>
        /// U1 marshals the bool as a single byte for native callers.
        /// </summary>
        [return:MarshalAs(UnmanagedType.U1)]
        public bool IsEqualTo(PickPointDescriptor a, Tolerance tolerance)
        {
            // Kind is checked first, so descriptors of different kinds fail without any tolerance
            // test.
            return m_kind == a.m_kind &&
                m_direction.IsEqualTo(a.m_direction, tolerance) &&
                m_point.IsEqualTo(a.m_point, tolerance);
        }
        
        [return:MarshalAs(UnmanagedType.U1)]
        public bool IsEqualTo(PickPointDescriptor a)
        {
            Tolerance tol = Tolerance.Global;
            return IsEqualTo(a, tol);
        }
        
        /// <summary>
        /// Defined as the negation of the same tolerance test that == uses, so exactly one of the
        /// two operators is true for any pair.
        /// </summary>
        [return:MarshalAs(UnmanagedType.U1)]
        public static bool operator !=(PickPointDescriptor a, PickPointDescriptor b)
        {
            Tolerance tol = Tolerance.Global;
            return !a.IsEqualTo(b, tol);
        }
        
        [return:MarshalAs(UnmanagedType.U1)]
        public static bool operator ==(PickPointDescriptor a, PickPointDescriptor b)
        {
            Tolerance tol = Tolerance.Global;
            return a.IsEqualTo(b, tol);
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        
        public PickPointKind Kind 
        { 
            get
            {
                return m_kind;
            }
        }
        
        public Point3d PointOnLine 
        { 
            get
            {
                return m_point;
            }
        }
        
        public Vector3d Direction 
        { 
            get
            {
                return m_direction;
            }
        }
	}
}
