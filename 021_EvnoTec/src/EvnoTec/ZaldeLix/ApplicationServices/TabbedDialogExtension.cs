/*
 * Bundles a WinForms control with up to three TabbedDialogAction callbacks for OK, Cancel and
 * Help. The shorter constructors leave the omitted callbacks null, and nothing can be changed
 * after construction.
 */
using SysWinForm = System.Windows.Forms;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
    public sealed class TabbedDialogExtension
    {
        #region Private Members

        SysWinForm.Control m_control;
        TabbedDialogAction m_onCancel;
        TabbedDialogAction m_onHelp;
        TabbedDialogAction m_onOk;

        #endregion

        #region Constructors

        public TabbedDialogExtension(SysWinForm.Control control, TabbedDialogAction onOK,
            TabbedDialogAction onCancel, TabbedDialogAction onHelp)
        {
            m_control = control;
            m_onCancel = onCancel;
            m_onHelp = onHelp;
            m_onOk = onOK;
        }

        /// <summary>
        /// OnHelp stays null with this constructor, so callers must check it before invoking.
        /// </summary>
        public TabbedDialogExtension(SysWinForm.Control control, TabbedDialogAction onOK,
            TabbedDialogAction onCancel)
        {
            m_control = control;
            m_onCancel = onCancel;
            m_onOk = onOK;
        }

        /// <summary>
        /// Only the control and the OK action are set; OnCancel and OnHelp remain null.
        /// </summary>
        public TabbedDialogExtension(SysWinForm.Control control, TabbedDialogAction onOK)
        {
            m_control = control;
            m_onOk = onOK;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Returns the control exactly as it was passed, including null.
        /// </summary>
        public SysWinForm.Control Control
        {
            get { return m_control; }
        }

        public TabbedDialogAction OnCancel
        {
            get { return m_onCancel; }
        }

        public TabbedDialogAction OnHelp
        {
            get { return m_onHelp; }
        }

        public TabbedDialogAction OnOk
        {
            get { return m_onOk; }
        }
        #endregion
    }
}
