using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Geometry;

namespace EvnoTec.ZaldeLix.EditorInput
{
    /// <summary>
    /// A class describing the options used in input request
    /// operations during jig operations and is specifically
    /// related to a distance.
    /// </summary>
    /// 
    public sealed class JigPromptDistanceOptions : JigPromptGeometryOptions
    {


        /// <overloads>
        /// Constructs a new instance of a
        /// EvnoTec.ZwCAD.EditorInput.JigPromptDistanceOptions
        /// class.
        /// </overloads>
        ///
        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptDistanceOptions
        /// class.
        /// </summary>
        ///
        /// <param name="messageAndKeywords">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        /// <param name="globalKeywords">
        /// List of all possible keywords in alphabetical order.
        /// </param>
        public JigPromptDistanceOptions(string messageAndKeywords,
                                   string globalKeywords)
            : base(messageAndKeywords, globalKeywords)
        {
            // This resets the cursor and input controls to their defaults.
            this.CommonInit();
        }

        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptDistanceOptions
        /// class.
        /// </summary>
        ///
        /// <param name="message">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        public JigPromptDistanceOptions(string message)
            : base(message)
        {
            this.CommonInit();
        }

        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptDistanceOptions
        /// class.
        /// </summary>
        public JigPromptDistanceOptions()
            : base("")
        {
            this.CommonInit();
        }

        /// <summary>
        /// Sets value to return if cursor is not moved.
        /// </summary>
        ///
        /// <value>
        /// Distance value.
        /// </value>
        public double DefaultValue
        {
            // This is write-only. The boxed double is read back by CalculateResult on a null
            // response.
            set { DefaultValueWorker = value; }
        }
    }
}
