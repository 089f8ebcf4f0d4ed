using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Internal;
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.EditorInput
{
    /// <summary>
    ///  This is the new version of jig in managed code.
    /// </summary>
    [Wrapper("AcEdJig")]
    public abstract class Jig
    {
        //--------------------------------------------------------------
        //--Member -- begin

        private unsafe ZcEdJig* m_pImp;

        /// <summary> 
        /// The JigPrompts object used in Sampler
        /// </summary>
        private JigPrompts m_prompt;

        /// <summary>
        /// create the unmanaged jig object.
        /// </summary>
        /// <returns></returns>
        private protected abstract unsafe ZcMgJig* CreateImpJig();
        //--Member -- end
        //--------------------------------------------------------------

        /// <summary>
        /// Gets the user input during the drag operation.
        /// This method gets called repeatedly during the drag operation.
        /// </summary>
        /// <param name="prompts">
        /// Reference to <see cref="JigPrompts"/>.
        /// </param>
        /// <returns>
        /// The status of the sampling.
        /// </returns>
        protected internal abstract SamplerStatus Sampler(JigPrompts prompts);

        ///<summary>Constructor</summary>
        private protected Jig() { }

        internal unsafe ZcEdJig* GetImpObj()
        {
            // This returns the stored native jig pointer. Callers get whatever m_pImp currently
            // holds, including null.
            return m_pImp;
        }

        /// <method>
        /// <summary>  
        /// Get information to display in dynamic dimension fields.
        /// </summary>
        /// <param name="dimScale">The scaling to apply to the dimensions.</param>
        /// <returns>A dynamic dimension data collection that contains the displayable dimensions.</returns>
        /// </method>
        protected internal virtual DynamicDimensionDataCollection
        GetDynamicDimensionData(double dimScale)
        {
            // The default supplies no dynamic dimensions. Derived jigs override this to supply
            // some.
            return null;
        }


        /// <method>
        /// <summary>
        /// Invokes when the value of a dynamic dimension changes.
        /// Causes jig to be updated.
        /// </summary>
        /// <param name="e">The information about the dimension that triggered the event.</param>
        /// </method>
        protected internal virtual void OnDimensionValueChanged(DynamicDimensionChangedEventArgs e)
        {
        }

        /// <summary>
        /// The JigPrompts object of this jig, created on first use.
        /// </summary>
        internal JigPrompts Prompts
        {
            get
            {
                // This is created on first access and then reused, so every Sampler call sees the
                // same JigPrompts instance.
                if (m_prompt == null)
                    m_prompt = new JigPrompts(this);
                return m_prompt;
            }
        }
    }
}
