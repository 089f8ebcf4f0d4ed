/*
 * Reports the containers and transform matrix that accompany a selection, exposing the container
 * array through GetContainers and the matrix through Transform.
 */
using System;
using System.Text;
using EvnoTec.ZaldeLix.Geometry;
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public class SelectionDetails
    {
        private ObjectId[] m_containers;
        private Matrix3d m_mat;
        
        public ObjectId[] GetContainers()
        {
            return m_containers;
        }
        
        public string ToString(IFormatProvider provider)
        {
            StringBuilder builder = new StringBuilder();
            builder.Append("(");
            builder.Append(m_mat.ToString(provider));
            // A null container array is treated as empty, so the result is then just "(" plus the
            // matrix text plus ")"; ids use their parameterless ToString.
            foreach (ObjectId 
                     objId
                     in m_containers ?? new ObjectId[0]) 
            {
                builder.Append(objId.ToString());
            }
            builder.Append(")");
            return builder.ToString();
        }
        
        public override string ToString() 
        {
            return ToString(null);
        }
        
        public Matrix3d Transform 
        {
            get
            {
                return m_mat;
            }
        }
    }
}
