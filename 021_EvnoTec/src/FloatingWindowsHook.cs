/*
 * Tracks one WinForms Form or WPF Window, calling Disable when it loads and Enable when it closes.
 * The base constructor stores the target and then immediately calls the subclass's HookEvents.
 * Dispose(true) calls UnhookEvents, which detaches the same pair of handlers.
 */
using System;
using System.Windows.Forms;
using System.Windows.Interop;

internal abstract partial class FloatingWindowsHook : IDisposable
{
    bool m_bEnabled;
    object m_form = null;

    #region Props
    protected object TargetWindow
    {
        get { return m_form; }
    }

    #endregion

    // Event handlers
    protected abstract void HookEvents();
    protected abstract void UnhookEvents();

    /// <summary>
    /// HookEvents runs inside the base constructor, before any derived constructor body, so an
    /// override can rely only on TargetWindow, which is assigned just before the call.
    /// </summary>
    public FloatingWindowsHook(object form)
    {
        m_bEnabled = true;
        m_form = form;

        HookEvents();
    }

    // Dispose
    protected virtual void Dispose(bool disposing)
    {
        // Handlers are detached only when Dispose(true) is called; the false path does nothing.
        if (disposing)
        {
            UnhookEvents();
        }
    }

    public void Dispose()
    {
        Dispose(true);
        System.GC.SuppressFinalize(this);
    }

}

internal class FloatingWindowsHookWinForm : FloatingWindowsHook
{
    public FloatingWindowsHookWinForm(Form form) : base(form)
    {
    }

    protected override void HookEvents()
    {
        Form targetFormToHook = (System.Windows.Forms.Form)TargetWindow;
        if (null != targetFormToHook)
        {
            targetFormToHook.Load += new EventHandler(OnFormLoad);
            targetFormToHook.Closed += new EventHandler(OnFormClosed);
        }
    }

    protected override void UnhookEvents()
    {
        Form targetFormToHook = (System.Windows.Forms.Form)TargetWindow;
        if (null != targetFormToHook)
        {
            // Removing a newly created delegate still works, because delegates compare equal when
            // their target and method match.
            targetFormToHook.Load -= new EventHandler(OnFormLoad);
            targetFormToHook.Closed -= new EventHandler(OnFormClosed);
        }
    }

    public void OnFormClosed(object sender, EventArgs e)
    {
        Enable();
    }

    public void OnFormLoad(object sender, EventArgs e)
    {
        Disable();
    }
}

internal class FloatingWindowsHookWPF : FloatingWindowsHook
{
    public FloatingWindowsHookWPF(System.Windows.Window form) : base(form)
    {
    }

    protected override void HookEvents()
    {
        System.Windows.Window targetFormToHook = (System.Windows.Window)TargetWindow;
        if (null != targetFormToHook)
        {
            // For WPF, SourceInitialized serves as the load point and fires once the Win32 handle
            // exists.
            targetFormToHook.SourceInitialized += new EventHandler(OnFormLoad);
            targetFormToHook.Closed += new EventHandler(OnFormClosed);
        }
    }

    protected override void UnhookEvents()
    {
        System.Windows.Window targetFormToHook = (System.Windows.Window)TargetWindow;
        if (null != targetFormToHook)
        {
            targetFormToHook.SourceInitialized -= new EventHandler(OnFormLoad);
            targetFormToHook.Closed -= new EventHandler(OnFormClosed);
        }
    }

    public void OnFormClosed(object sender, EventArgs e)
    {
        Enable();
    }

    public void OnFormLoad(object sender, EventArgs e)
    {
        Disable();
    }
}
