using EvnoTec.ZaldeLix.Geometry;

namespace EvnoTec.ZaldeLix.EditorInput
{
    /// <summary>
    /// A class describing the options used in input request
    /// operations during jig operations and is specifically
    /// related to a <see cref="EvnoTec.ZwCAD.Geometry.Point3d"/>.
    /// </summary>
    /// 
    public sealed class JigPromptPointOptions : JigPromptGeometryOptions
    {
        /// <overloads>
        /// Constructs a new instance of the JigPromptPointOptions class.
        /// </overloads>
        ///
        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptPointOptions
        /// class.
        /// </summary>
        ///
        /// <param name="messageAndKeywords">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        /// <param name="globalKeywords">
        /// List of all possible keywords in alphabetical order.
        /// </param>
        public JigPromptPointOptions(string messageAndKeywords,
                                   string globalKeywords)
            : base(messageAndKeywords, globalKeywords)
        {
            // This resets the cursor and input controls to their defaults.
            this.CommonInit();
        }

        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptPointOptions
        /// class.
        /// </summary>
        ///
        /// <param name="message">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        public JigPromptPointOptions(string message)
            : base(message)
        {
            this.CommonInit();
        }

        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptPointOptions
        /// class.
        /// </summary>
        public JigPromptPointOptions()
            : base("")
        {
            this.CommonInit();
        }

        /// <summary>
        /// Sets value to return if cursor is not moved.
        /// </summary>
        ///
        /// <value>
        /// Point value.
        /// </value>
        public Point3d DefaultValue
        {
            // This is write-only. The boxed Point3d is used for a null response when
            // UseDefaultValue is true.
            set { this.DefaultValueWorker = value; }
        }
    }
}
