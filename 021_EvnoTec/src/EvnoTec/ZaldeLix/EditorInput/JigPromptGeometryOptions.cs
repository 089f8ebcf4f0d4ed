using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Geometry;

namespace EvnoTec.ZaldeLix.EditorInput
{
    /// <summary>
    /// An abstract class describing user options related to
    /// user input requests in a jig operation and relating
    /// to some geometry.
    /// </summary>
    /// 
    public abstract class JigPromptGeometryOptions : JigPromptOptions
    {
        Point3d m_basePoint;
        /// <summary>
        /// This defaults to false, so BasePoint is ignored until it is enabled.
        /// </summary>
        bool m_useBasePoint;

        /// <overloads>
        /// Constructs a new instance of the JigPromptGeometryOptions class.
        /// </overloads>
        ///
        /// <summary>
        /// Constructs a new instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptGeometryOptions
        /// class.
        /// </summary>
        ///
        /// <param name="messageAndKeywords">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        /// <param name="globalKeywords">
        /// List of all possible keywords in alphabetical order.
        /// </param>
        public JigPromptGeometryOptions(string messageAndKeywords,
                                   string globalKeywords)
            : base(messageAndKeywords, globalKeywords)
        {
            // CommonInit repeats the base constructor's defaults, so the cursor is still the
            // crosshair and the controls are 0.
            this.CommonInit();
        }

        /// <summary>
        /// Constructs a new instance of a
        /// EvnoTec.ZwCAD.EditorInput.JigPromptGeometryOptions
        /// class.
        /// </summary>
        ///
        /// <param name="message">
        /// Message displayed as user prompt when input is needed.
        /// </param>
        public JigPromptGeometryOptions(string message)
            : base(message)
        {
            this.CommonInit();
        }

        /// <summary>
        /// Constructs a new instance of a
        /// EvnoTec.ZwCAD.EditorInput.JigPromptGeometryOptions
        /// class.
        /// </summary>
        public JigPromptGeometryOptions()
            : base("")
        {
            this.CommonInit();
        }

        /// <summary>
        /// Gets or sets the current base point.
        /// </summary>
        ///
        /// <value>
        /// Point indicating base point.
        /// </value>
        public Point3d BasePoint
        {
            get { return m_basePoint; }
            // Setting the point does not turn on UseBasePoint. That flag must be set on its own.
            set { m_basePoint = value; }
        }

        /// <summary>
        /// Gets or sets whether or not the base point of the
        /// operation will be used instead of the ending point. 
        /// </summary>
        ///
        /// <value>
        /// <b>true</b> if the base point returned. 
        /// <b>false</b> otherwise.
        /// </value>
        public bool UseBasePoint
        {
            get { return m_useBasePoint; }
            set { m_useBasePoint = value; }
        }
    }
}
