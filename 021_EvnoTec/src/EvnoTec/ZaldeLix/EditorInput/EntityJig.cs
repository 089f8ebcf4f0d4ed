using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Internal;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.EditorInput
{
    /// <summary>
    /// An abstract class describing how to implement input
    /// from the user when creating an entity.
    /// </summary>
    /// 
    public abstract class EntityJig : Jig
    {
        //-------------------------------------------------
        // --Member -- begin

        /// <summary> The source entity for the entity jig process </summary>
        private Entity m_entity;

        // -- Member -- end
        //-------------------------------------------------

        /// <value>A EvnoTec.ZwCAD.Database.Entity object indicating the source entity.</value>
        protected internal Entity Entity
        {
            // This is read-only here. No code shown sets m_entity, so it stays null until
            // something assigns it.
            get { return m_entity; }
        }

        /// <method>
        /// <summary>
        /// This function is used to update the source
        /// entity.
        /// </summary>
        /// <returns>TRUE if update is successful, FALSE otherwise</returns>
        /// </method>
        protected internal abstract bool Update();

    }
}
