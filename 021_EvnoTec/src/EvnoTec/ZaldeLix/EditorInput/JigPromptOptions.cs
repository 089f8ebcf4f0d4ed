using System.Diagnostics;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Geometry;

namespace EvnoTec.ZaldeLix.EditorInput
{
    /// <summary>
    /// A class describing the options used in input request
    /// operations during jig operations.
    /// </summary>
    /// 
    public abstract class JigPromptOptions : PromptOptions
    {

        CursorType m_cursorType;
        UserInputControls m_uic;

        /// <overloads>
        /// Constructs an instance of the
        /// EvnoTec.ZwCAD.EditorInput.JigPromptOptions class.
        /// </overloads>
        ///
        /// <summary>
        /// Constructs a new instance of the <see
        /// cref="EvnoTec.ZwCAD.EditorInput.JigPromptOptions"/> 
        /// class that specifies the user input request.
        /// </summary>
        ///
        /// <param name="messageAndKeywords">
        /// Message that appears as a prompt when the input is needed.
        /// </param>
        /// <param name="globalKeywords">
        /// List of keywords in a single string alphabetical order.
        /// </param>
        protected internal JigPromptOptions(string messageAndKeywords,
                                   string globalKeywords)
            : base(messageAndKeywords, globalKeywords)
        {
            // Every new option set starts with the crosshair cursor and no input controls.
            m_cursorType = CursorType.Crosshair;
            m_uic = 0;
        }

        /// <summary>
        /// Constructs a new instance of the <see
        /// cref="EvnoTec.ZwCAD.EditorInput.JigPromptOptions"/>
        /// class that specifies the user input request.
        /// </summary>
        ///
        /// <param name="message">
        /// Message that appears as a prompt when the input is needed.
        /// </param>
        protected internal JigPromptOptions(string message)
            : base(message)
        {
            m_cursorType = CursorType.Crosshair;
            m_uic = 0;
        }

        /// <summary>
        /// Constructs a new instance of the <see
        /// cref="EvnoTec.ZwCAD.EditorInput.JigPromptOptions"/>
        /// class that specifies the user input request.
        /// </summary>
        protected internal JigPromptOptions()
            : base("")
        {
            // An empty message means no prompt text is shown.
            m_cursorType = CursorType.Crosshair;
            m_uic = 0;
        }

        protected internal void CalculateResult(ZcEdJig.DragStatus status, 
                                                PromptResult result)
        {
            // Positive statuses are keyword indexes, starting at 1. Zero and negative values are
            // fixed outcomes.
            if (status > 0)
            {
                // A keyword has been entered
                result.SetStatus(PromptStatus.Keyword);
                // Status 1 maps to Keywords[0], status 2 to Keywords[1], and so on.
                int index = (int) status - 1;  // skip over OK (0)
                Debug.Assert(Keywords.Count > index);
                // The global, language-independent name is returned, so code that checks the
                // result does not depend on the localized text.
                result.SetStringResult(Keywords[index].GlobalName);
            }
            else
            {
                switch (status)
                {
                    case ZcEdJig.DragStatus.kModeless:
                        result.SetStatus(PromptStatus.Modeless);
                        break;
                    case ZcEdJig.DragStatus.kCancel:
                        result.SetStatus(PromptStatus.Cancel);
                        break;
                    // For a null response, the default value is tried first, then the default
                    // keyword. Only if neither exists is the status None.
                    case ZcEdJig.DragStatus.kNull:
                        if (UseDefaultValue)
                        {
                            result.SetStatus(PromptStatus.OK);
                            result.SetValue(DefaultValueWorker);
                        }
                        else if (HasDefaultKeyword)
                        {
                            result.SetStatus(PromptStatus.Keyword);
                            result.SetStringResult(Keywords.Default);
                        }
                        else
                        {
                            result.SetStatus(PromptStatus.None);
                        }
                        break;
                    case ZcEdJig.DragStatus.kNormal:
                        result.SetStatus(PromptStatus.OK);
                        break;
                    // Any status not listed here is reported as Other rather than throwing.
                    default:
                        result.SetStatus(PromptStatus.Other);
                        break;
                }
            }
        }

        /// <summary>
        /// This resets the cursor and input controls to the same values the constructors use.
        /// </summary>
        protected internal void CommonInit()
        {
            m_cursorType = CursorType.Crosshair;
            m_uic = 0;
        }

        /// <summary>
        /// Gets or sets the input prompt cursor.
        /// </summary>
        /// <value>
        /// The type of cursor to be displayed in the AutoCAD window.
        /// </value>
        public CursorType Cursor
        {
            get { return m_cursorType; }
            set { m_cursorType = value; }
        }

        /// <summary>
        /// Gets or sets the various controls that are enabled in the user prompt sequence
        /// </summary>
        public UserInputControls UserInputControls
        {
            get { return m_uic; }
            // No read-only check is made here, unlike the editor prompt options.
            set { m_uic = value; }
        }
    }
}
