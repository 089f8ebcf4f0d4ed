using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
    /// <summary>
    /// A class describing the options used in input request
    /// operations during jig operations and is specifically
    /// related to a String.
    /// </summary>
    /// 
    public sealed class JigPromptStringOptions : JigPromptOptions
    {
        /// <overloads>
        /// Constructs a new instance of the JigPromptStringOptions class.
        /// </overloads>
        ///
        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptStringOptions
        /// class.
        /// </summary>
        ///
        /// <param name="messageAndKeywords">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        /// <param name="globalKeywords">
        /// List of all possible keywords in alphabetical order.
        /// </param>
        public JigPromptStringOptions(string messageAndKeywords,
                                   string globalKeywords)
            : base(messageAndKeywords, globalKeywords)
        {
            // This resets the cursor and input controls to their defaults.
            this.CommonInit();
        }

        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptStringOptions
        /// class.
        /// </summary>
        ///
        /// <param name="message">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        public JigPromptStringOptions(string message)
            : base(message)
        {
            this.CommonInit();
        }

        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptStringOptions
        /// class.
        /// </summary>
        public JigPromptStringOptions()
            : base("")
        {
            this.CommonInit();
        }

        /// <summary>
        /// Gets/sets the default string to return if 
        /// the cursor is not moved.
        /// </summary>
        ///
        /// <value>
        /// Default string
        /// </value>
        public string DefaultValue
        {
            // The getter casts DefaultValueWorker to string. Before any value is set, it returns
            // whatever the base class holds.
            get { return (string)DefaultValueWorker; }
            set { DefaultValueWorker = value; }
        }
    }
}
