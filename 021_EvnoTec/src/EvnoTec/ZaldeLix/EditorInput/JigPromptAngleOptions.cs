namespace EvnoTec.ZaldeLix.EditorInput
{
    /// <summary>
    /// A class describing the options used in input request
    /// operations during jig operations and is specifically
    /// related to an angle.
    /// </summary>
    /// 
    public sealed class JigPromptAngleOptions : JigPromptGeometryOptions
    {
        /// <overloads>
        /// Constructs a new instance of a
        /// EvnoTec.ZwCAD.EditorInput.JigPromptAngleOptions
        /// class.
        /// </overloads>
        ///
        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptAngleOptions
        /// class.
        /// </summary>
        ///
        /// <param name="messageAndKeywords">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        /// <param name="globalKeywords">
        /// List of all possible keywords in alphabetical order.
        /// </param>
        public JigPromptAngleOptions(string messageAndKeywords,
                                   string globalKeywords)
            : base(messageAndKeywords, globalKeywords)
        {
        }

        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptAngleOptions
        /// class.
        /// </summary>
        ///
        /// <param name="message">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        public JigPromptAngleOptions(string message)
            : base(message)
        {
        }

        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptAngleOptions
        /// class.
        /// </summary>
        public JigPromptAngleOptions()
            : base("")
        {
            }

        /// <summary>
        /// Sets value to return if cursor is not moved.
        /// </summary>
        ///
        /// <value>
        /// Angle value
        /// </value>
        public double DefaultValue
        {
            // This is write-only. The double is boxed into DefaultValueWorker and returned for a
            // null response when UseDefaultValue is true.
            set { this.DefaultValueWorker = value; }
        }
    }
}
