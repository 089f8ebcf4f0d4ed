/*
 * Exposes application-wide services as static members of a class that cannot be instantiated from
 * outside. The reactor-backed events set a flag on a shared native reactor when their first
 * handler subscribes and release it when their last handler leaves. Internal Fire and add methods
 * raise events with a null sender and pass the collected dialog tabs to the native tab manager.
 * The show helpers open WinForms and WPF dialogs with a resolved owner and the application icon,
 * and can remember their bounds. The bounds work in pairs: a load-time handler reads "Bounds" from
 * a per-dialog configuration section, and a close-time handler writes it back.
 */
using System;
using System.Reflection;
using System.Windows.Forms;
using System.Collections;
using System.Windows;
using System.Windows.Interop;
using System.Runtime.InteropServices;

[assembly: AssemblyVersion("1.1.2.2"), AssemblyFileVersion("1.1.2.2")]

namespace EvnoTec.ZaldeLix.ApplicationServices
{
    public partial class Application
    {
        /// <summary>
        /// Native reactor shared by every reactor-backed event, with each event contributing its
        /// own flag; it is created by the first reactorAddRef call.
        /// </summary>
        private static unsafe CApplicationReactorImpl* m_appReactor;
        /// <summary>
        /// Extensions added through AddDefaultContextMenuExtension; null until the first add or
        /// remove call, and it never holds the same extension twice.
        /// </summary>
        private static ArrayList m_defaultContextMenuExts;
        private static DocumentCollection m_docman;
        private static ArrayList m_objectContextMenuExts;
        /// <summary>
        /// A non-null backing delegate means the event has at least one handler, and that is what
        /// decides when the reactor flag is set or released.
        /// </summary>
        private static EventHandler m_pBeginQuitEvent;
        /// <summary>
        /// Invoked only by the matching FireDisplaying* method, with a null sender.
        /// </summary>
        private static TabbedDialogEventHandler m_pDisplayingCustomizeDialogEvent;
        private static TabbedDialogEventHandler m_pDisplayingDraftingSettingsDialogEvent;
        private static TabbedDialogEventHandler m_pDisplayingOptionDialogEvent;
        private static EventHandler m_pQuitAbortedEvent;
        private static EventHandler m_pQuitWillStartEvent;
        private static SystemVariableChangedEventHandler m_pSystemVariableChangedEvent;
        private static SystemVariableChangingEventHandler m_pSystemVariableChangingEvent;
        private static EvnoTec.ZaldeLix.Publishing.Publisher m_Publisher;
        private static UserConfigurationManager m_userConfigMan;
        /// <summary>
        /// This event has no reactor flag: its accessors only combine and remove delegates, and
        /// FirePreTranslateMessage checks the field for null.
        /// </summary>
        private static PreTranslateMessageEventHandler m_pPreTranslateMessageEvent;

        public static event EventHandler BeginQuit
        {
            // The flag is set only when the first handler subscribes; later handlers just join the
            // delegate list. Each event uses its own flag: BeginQuit 4, QuitWillStart 8,
            // QuitAborted 0x10, SystemVariableChanged 1, SystemVariableChanging 2.
            add
            {
                if (m_pBeginQuitEvent == null)
                {
                    reactorAddRef(4);
                }
                m_pBeginQuitEvent = (EventHandler)Delegate.Combine(m_pBeginQuitEvent, value);
            }
            remove
            {
                // The handler is removed before the null check, so the check sees the list without
                // it; when the last handler leaves, the event's flag is released.
                m_pBeginQuitEvent = (EventHandler)Delegate.Remove(m_pBeginQuitEvent, value);
                if (m_pBeginQuitEvent == null)
                {
                    reactorRelease(4);
                }
            }
        }

        public static event TabbedDialogEventHandler DisplayingCustomizeDialog;

        public static event TabbedDialogEventHandler DisplayingDraftingSettingsDialog;

        public static event TabbedDialogEventHandler DisplayingOptionDialog;

        public static event EventHandler QuitAborted
        {
            add
            {
                if (m_pQuitAbortedEvent == null)
                {
                    reactorAddRef(0x10);
                }
                m_pQuitAbortedEvent = (EventHandler)Delegate.Combine(m_pQuitAbortedEvent, value);
            }
            remove
            {
                m_pQuitAbortedEvent = (EventHandler)Delegate.Remove(m_pQuitAbortedEvent, value);
                if (m_pQuitAbortedEvent == null)
                {
                    reactorRelease(0x10);
                }
            }
        }

        public static event EventHandler QuitWillStart
        {
            add
            {
                if (m_pQuitWillStartEvent == null)
                {
                    reactorAddRef(8);
                }
                m_pQuitWillStartEvent = (EventHandler)Delegate.Combine(m_pQuitWillStartEvent, value);
            }
            remove
            {
                m_pQuitWillStartEvent = (EventHandler)Delegate.Remove(m_pQuitWillStartEvent, value);
                if (m_pQuitWillStartEvent == null)
                {
                    reactorRelease(8);
                }
            }
        }

        public static event SystemVariableChangedEventHandler SystemVariableChanged
        {
            add
            {
                if (m_pSystemVariableChangedEvent == null)
                {
                    reactorAddRef(1);
                }
                m_pSystemVariableChangedEvent = (SystemVariableChangedEventHandler)Delegate.Combine(m_pSystemVariableChangedEvent, value);
            }
            remove
            {
                m_pSystemVariableChangedEvent = (SystemVariableChangedEventHandler)Delegate.Remove(m_pSystemVariableChangedEvent, value);
                if (m_pSystemVariableChangedEvent == null)
                {
                    reactorRelease(1);
                }
            }
        }

        public static event SystemVariableChangingEventHandler SystemVariableChanging
        {
            add
            {
                if (m_pSystemVariableChangingEvent == null)
                {
                    reactorAddRef(2);
                }
                m_pSystemVariableChangingEvent = (SystemVariableChangingEventHandler)Delegate.Combine(m_pSystemVariableChangingEvent, value);
            }
            remove
            {
                m_pSystemVariableChangingEvent = (SystemVariableChangingEventHandler)Delegate.Remove(m_pSystemVariableChangingEvent, value);
                if (m_pSystemVariableChangingEvent == null)
                {
                    reactorRelease(2);
                }
            }
        }

        public static event PreTranslateMessageEventHandler PreTranslateMessage
        {
            add
            {
                m_pPreTranslateMessageEvent = (PreTranslateMessageEventHandler)Delegate.Combine(m_pPreTranslateMessageEvent, value);
            }
            remove
            {
                m_pPreTranslateMessageEvent = (PreTranslateMessageEventHandler)Delegate.Remove(m_pPreTranslateMessageEvent, value);
            }
        }

        /// <summary>
        /// Field-like event with no reactor flag, raised by OnIdle.
        /// </summary>
        public static event EventHandler Idle;

        /// <summary>
        /// Private, so code outside the class cannot create an instance and every member is used
        /// statically.
        /// </summary>
        private Application()
        {
        }

        /// <summary>
        /// Raises Idle with a null sender; the EventArgs is created even when nothing is
        /// subscribed.
        /// </summary>
        internal static void OnIdle()
        {
            EventArgs e = new EventArgs();
            if (Idle != null)
            {
                Idle(null, e);
            }
        }

        /// <summary>
        /// Handlers get a fresh TabbedDialogEventArgs through FireDisplayingCustomizeDialog, and
        /// the TabList they fill is then passed to addTabs together with the native tab manager.
        /// </summary>
        internal static unsafe void addCustomizeDlgTab(CZdUiTabExtensionManager* pTabMgr)
        {
            TabbedDialogEventArgs e = new TabbedDialogEventArgs();
            FireDisplayingCustomizeDialog(e);
            addTabs(pTabMgr, e.TabList);
        }

        /// <summary>
        /// Same sequence as addCustomizeDlgTab, using the options-dialog event.
        /// </summary>
        internal static unsafe void addOptionsDlgTab(CZdUiTabExtensionManager* pTabMgr)
        {
            TabbedDialogEventArgs e = new TabbedDialogEventArgs();
            FireDisplayingOptionDialog(e);
            addTabs(pTabMgr, e.TabList);
        }

        internal static unsafe void addTabs(CZdUiTabExtensionManager* pTabMgr, Hashtable tabs)
        {
        }

        internal static unsafe void addTabs(CZdUiTabExtensionManager* pTabMgr)
        {
        }

        /// <summary>
        /// Same sequence as addCustomizeDlgTab, using the drafting-settings event.
        /// </summary>
        internal static unsafe void addDrawingSettingsDlgTab(CZdUiTabExtensionManager* pTabMgr)
        {
            TabbedDialogEventArgs e = new TabbedDialogEventArgs();
            FireDisplayingDraftingSettingsDialog(e);
            addTabs(pTabMgr, e.TabList);
        }

        /// <summary>
        /// Each Fire method invokes its delegate with a null sender only when a handler is
        /// attached, so raising an event that has no subscribers does nothing.
        /// </summary>
        internal static void FireBeginQuit(EventArgs e)
        {
            if (m_pBeginQuitEvent != null)
            {
                m_pBeginQuitEvent(null, e);
            }
        }

        internal static void FireDisplayingCustomizeDialog(TabbedDialogEventArgs e)
        {
            if (m_pDisplayingCustomizeDialogEvent != null)
            {
                m_pDisplayingCustomizeDialogEvent(null, e);
            }
        }

        internal static void FireDisplayingDraftingSettingsDialog(TabbedDialogEventArgs e)
        {
            if (m_pDisplayingDraftingSettingsDialogEvent != null)
            {
                m_pDisplayingDraftingSettingsDialogEvent(null, e);
            }
        }

        internal static void FireDisplayingOptionDialog(TabbedDialogEventArgs e)
        {
            if (m_pDisplayingOptionDialogEvent != null)
            {
                m_pDisplayingOptionDialogEvent(null, e);
            }
        }

        internal static void FireQuitAborted(EventArgs e)
        {
            if (m_pQuitAbortedEvent != null)
            {
                m_pQuitAbortedEvent(null, e);
            }
        }

        internal static void FireQuitWillStart(EventArgs e)
        {
            if (m_pQuitWillStartEvent != null)
            {
                m_pQuitWillStartEvent(null, e);
            }
        }

        internal static void FireSystemVariableChanged(SystemVariableChangedEventArgs e)
        {
            if (m_pSystemVariableChangedEvent != null)
            {
                m_pSystemVariableChangedEvent(null, e);
            }
        }

        internal static void FireSystemVariableChanging(SystemVariableChangingEventArgs e)
        {
            if (m_pSystemVariableChangingEvent != null)
            {
                m_pSystemVariableChangingEvent(null, e);
            }
        }

        internal static void registerExtendedTabs()
        {
        }

        /// <summary>
        /// Returns 0 without calling the worker when no handler is attached; otherwise it returns
        /// the worker's int result unchanged.
        /// </summary>
        internal static unsafe int FirePreTranslateMessage(tagMSG* tmsg)
        {
            if (m_pPreTranslateMessageEvent != null)
            {
                return FirePreTranslateMessageWorker(tmsg);
            }
            return 0;
        }

        /// <summary>
        /// Forwards to FirePreTranslateMessage, so its result also follows the 0-when-unsubscribed
        /// rule.
        /// </summary>
        internal static unsafe int OnPreTranslateMessage(tagMSG* tmsg)
        {
            return FirePreTranslateMessage(tmsg);
        }

        /// <summary>
        /// Stores the form's current Bounds under "Bounds" in its dialog section. The finally block
        /// closes the section even if the write throws, and a sender that is not a Form is ignored.
        /// </summary>
        private static void OnFormClosed_Persistence(object sender, EventArgs e)
        {
            if (sender is Form form)
            {
                IConfigurationSection section = UserConfigurationManager.OpenDialogSection(form);
                try
                {
                    section.WriteProperty("Bounds", form.Bounds);
                }
                finally
                {
                    section.Close();
                }
            }
        }

        /// <summary>
        /// Restores what OnFormClosed_Persistence saved. The form's current Bounds are the default
        /// for the read, so when nothing is stored the form keeps its bounds.
        /// </summary>
        private static void OnFormLoad_Persistence(object sender, EventArgs e)
        {
            if (sender is Form form)
            {
                IConfigurationSection section = UserConfigurationManager.OpenDialogSection(form);
                try
                {
                    {
                        System.Drawing.Rectangle size = new System.Drawing.Rectangle(0, 0, 0, 0);
                        // Any exception while reading or applying the bounds is swallowed by the
                        // empty catch, and the form keeps whatever bounds it had by then.
                        try
                        {
                            size = form.Bounds;
                            System.Drawing.Rectangle r = (System.Drawing.Rectangle)section.ReadProperty("Bounds", size);

                            // Only Sizable and SizableToolWindow borders take the saved size;
                            // every other border style keeps its designed size and only moves to
                            // the saved Location.
                            if (form.FormBorderStyle != FormBorderStyle.Sizable && form.FormBorderStyle != FormBorderStyle.SizableToolWindow)
                            {
                                // Scenario of MessageBox-like dialogs with fixed size
                                form.Location = r.Location;
                            }
                            else
                            {
                                form.Bounds = r;
                            }
                        }
                        catch
                        {
                        }
                    }
                }
                finally
                {
                    section.Close();
                }
            }
        }

        /// <summary>
        /// Attached to SourceInitialized, when the Win32 handle already exists, so
        /// WindowInteropHelper.Handle is valid here. Only a window with no Icon gets the
        /// application icon, sent as WM_SETICON with wParam 0.
        /// </summary>
        private static void OnWpfFormLoad_IconWorkaround(object sender, EventArgs e)
        {
            var win = sender as System.Windows.Window;
            if (null != win
                && win.Icon == null)
            {
                unsafe
                {
                    // No Icon was set, use the application's icon
                    var hIcon = Module1.ZcUiGetAppIcon(0, false);
                    var helper = new WindowInteropHelper(win);
                    var hWnd = (HWND__*)helper.Handle.ToPointer();
                    Module1.SendMessageW(hWnd, 0x0080 /* WM_SETICON */, 0 /* Using ICON_SMALL */, hIcon);
                }
            }
        }

        /// <summary>
        /// WPF counterpart of OnFormLoad_Persistence: RestoreBounds is the default when no "Bounds"
        /// value is stored. The saved size is applied only for CanResize and CanResizeWithGrip; the
        /// position is always applied and then clamped.
        /// </summary>
        private static void OnWpfFormLoad_Persistence(object sender, EventArgs e)
        {
            var win = sender as Window;
            if (null != win)
            {
                IConfigurationSection section = UserConfigurationManager.OpenDialogSection(win);
                try
                {
                    {
                        Rect bounds = win.RestoreBounds;
                        Rect r = (Rect)section.ReadProperty("Bounds", bounds);

                        if (win.ResizeMode == System.Windows.ResizeMode.CanResize 
                            || win.ResizeMode == System.Windows.ResizeMode.CanResizeWithGrip)
                        {
                            win.Width = r.Width;
                            win.Height = r.Height;
                        }

                        win.Left = r.Left;
                        win.Top = r.Top;

                        // Clamp to VirtualScreen
                        if (win.Left < System.Windows.SystemParameters.VirtualScreenLeft)
                        {
                            win.Left = System.Windows.SystemParameters.VirtualScreenLeft;
                        }

                        if (win.Top < SystemParameters.VirtualScreenTop)
                        {
                            win.Top = SystemParameters.VirtualScreenTop;
                        }

                        // The right edge is compared with VirtualScreenWidth. Example:
                        // VirtualScreenWidth 1920 and a window with Width 400 at Left 1600 give
                        // dRight 2000, so Left becomes 1920 - 401 = 1519.
                        double dRight = win.Width + win.Left;

                        if (dRight > SystemParameters.VirtualScreenWidth)
                        {
                            win.Left = SystemParameters.VirtualScreenWidth - (win.Width + 1);
                        }

                        // Same rule vertically. Example: a window with Height 300 at Top 900 on a
                        // virtual screen 1080 high gives dBottom 1200, so Top becomes 1080 - 301 =
                        // 779.
                        double dBottom = win.Height + win.Top;

                        if (dBottom > SystemParameters.VirtualScreenHeight)
                        {
                            win.Top = SystemParameters.VirtualScreenHeight - (win.Height + 1);
                        }
                    }
                }
                finally
                {
                    section.Close();
                }
            }
        }

        /// <summary>
        /// Writes a Rect built from the window's current Left, Top, Width and Height under
        /// "Bounds"; the finally block closes the section.
        /// </summary>
        private static void OnWpfFormClosed_Persistence(object sender, EventArgs e)
        {
            var win = sender as Window;
            if (null != win)
            {
                IConfigurationSection section = UserConfigurationManager.OpenDialogSection(win);
                try
                {
                    Rect r = new Rect(win.Left, win.Top, win.Width, win.Height);
                    section.WriteProperty("Bounds", r);
                }
                finally
                {
                    section.Close();
                }
            }
        }

        /// <summary>
        /// On first use, 12 bytes from Module1.@new are handed to Module1.ndf, and its result
        /// becomes m_appReactor. If that throws, the block is freed with Module1.delete and the
        /// exception is rethrown, so the field stays null and a later call tries again. The
        /// caller's flag is then set on the reactor.
        /// </summary>
        private static unsafe void reactorAddRef(int flag)
        {
            if (m_appReactor == null)
            {
                uint size = 12;
                void* memory = Module1.@new(size);
                try
                {
                    m_appReactor = memory != null ? Module1.ndf((CApplicationReactorImpl*)memory) : (CApplicationReactorImpl*)0;
                }
                catch (Exception)
                {
                    if (memory != null)
                    {
                        Module1.delete(memory);
                    }
                    throw;
                }
            }
            Module1.SetFlag(m_appReactor, flag);
        }

        /// <summary>
        /// A non-null owner is returned unchanged. Otherwise the main window from zdsw_zcadMainWnd
        /// is used if it is enabled; if it is disabled, its last active popup is used instead.
        /// </summary>
        private static unsafe HWND__* GetSafeOwner(HWND__* owner)
        {
            if (owner != (void*)0)
                return owner;
            HWND__* hMainWnd = Module1.zdsw_zcadMainWnd();
            if (Module1.IsWindowEnabled(hMainWnd) != 0)
                return hMainWnd;
            return Module1.GetLastActivePopup(hMainWnd);
        }

        /// <summary>
        /// Throws ArgumentNullException for null and creates the list on first use. An extension
        /// that is already present is neither added again nor registered twice, so Register runs
        /// once for each distinct extension until it is removed.
        /// </summary>
        public static void AddDefaultContextMenuExtension(EvnoTec.ZaldeLix.Windows.ContextMenuExtension menuExtension)
        {
            if (menuExtension == null)
            {
                throw new ArgumentNullException();
            }
            if (m_defaultContextMenuExts == null)
            {
                m_defaultContextMenuExts = new ArrayList();
            }
            if (!m_defaultContextMenuExts.Contains(menuExtension))
            {
                m_defaultContextMenuExts.Add(menuExtension);
                menuExtension.Register();
            }
        }

        public static void InvokeContextHelp(IntPtr window, int contextId)
        {
        }

        public static unsafe void Quit()
        {
            // Reads a window handle 272 bytes into the object returned by zcedGetZcadFrame and
            // sends it WM_CLOSE; SendMessageA returns only after that window has handled the
            // message.
            Module1.SendMessageA(*(HWND__**)((byte*)Module1.zcedGetZcadFrame() + 272), 0x10 /* WM_CLOSE */, 0, 0);
        }

        /// <summary>
        /// Counterpart of AddDefaultContextMenuExtension: Unregister runs only if the extension was
        /// in the list, so removing an unknown or already removed extension does nothing.
        /// </summary>
        public static void RemoveDefaultContextMenuExtension(EvnoTec.ZaldeLix.Windows.ContextMenuExtension menuExtension)
        {
            if (menuExtension == null)
            {
                throw new ArgumentNullException();
            }
            if (m_defaultContextMenuExts == null)
            {
                m_defaultContextMenuExts = new ArrayList();
            }
            if (m_defaultContextMenuExts.Contains(menuExtension))
            {
                m_defaultContextMenuExts.Remove(menuExtension);
                menuExtension.Unregister();
            }
        }

        /// <summary>
        /// Both owner overloads forward with persistence turned on. ShowModalDialog(Form) passes a
        /// null owner, which binds to the IWin32Window overload because null cannot convert to
        /// IntPtr.
        /// </summary>
        public static DialogResult ShowModalDialog(System.Windows.Forms.IWin32Window owner, Form formToShow)
        {
            return ShowModalDialog(owner, formToShow, true);
        }

        public static DialogResult ShowModalDialog(IntPtr owner, Form formToShow)
        {
            return ShowModalDialog(owner, formToShow, true);
        }

        public static DialogResult ShowModalDialog(Form formToShow)
        {
            return ShowModalDialog(null, formToShow);
        }

        /// <summary>
        /// Reading formToShow.Handle creates the native window if it does not exist yet, so an
        /// owner can be assigned before Show. An owner that is a Form goes through the managed
        /// Owner property. Any other owner, or null, becomes a raw handle that GetSafeOwner
        /// resolves, and the result is stored with SetWindowLongW at index -8.
        /// </summary>
        public static unsafe void ShowModelessDialog(System.Windows.Forms.IWin32Window owner, Form formToShow, bool persistSizeAndPosition)
        {
            HWND__* hWnd = (HWND__*)formToShow.Handle.ToPointer();
            if (hWnd != (void*)0)
            {
                Form ownerForm = owner as Form;
                if (ownerForm != null)
                {
                    formToShow.Owner = ownerForm;
                }
                else
                {
                    HWND__* ptrOwnerHwnd = (HWND__*)0;
                    if (owner != null)
                    {
                        IntPtr handle = owner.Handle;
                        ptrOwnerHwnd = (HWND__*)handle.ToPointer();
                    }
                    Module1.SetWindowLongW(hWnd, -8, GetSafeOwner(ptrOwnerHwnd));
                }
            }
            // The persistence handlers are attached before Show, so Load already finds them.
            if (persistSizeAndPosition)
            {
                formToShow.Load += new EventHandler(OnFormLoad_Persistence);
                formToShow.Closed += new EventHandler(OnFormClosed_Persistence);
            }
            System.Drawing.Icon icon;
            unsafe
            {
                // The form's Icon is built from the application icon handle returned by
                // ZcUiGetAppIcon.
                HICON__* hIcon = Module1.ZcUiGetAppIcon(0, false);
                IntPtr iconHandle = new IntPtr(hIcon);
                icon = System.Drawing.Icon.FromHandle(iconHandle);
            }
            formToShow.Icon = icon;
            formToShow.Show();
        }

        public static void ShowModelessDialog(System.Windows.Forms.IWin32Window owner, Form formToShow)
        {
            ShowModelessDialog(owner, formToShow, true);
        }

        public static void ShowModelessDialog(IntPtr owner, Form formToShow)
        {
            ShowModelessDialog(owner, formToShow, true);
        }

        public static void ShowModelessDialog(Form formToShow)
        {
            ShowModelessDialog(null, formToShow);
        }

        /// <summary>
        /// The Window overloads convert the owner to its Win32 handle with WindowInteropHelper; a
        /// null owner becomes IntPtr.Zero, and the call is forwarded to the IntPtr overload.
        /// </summary>
        public static Nullable<bool> ShowModalWindow(Window owner, Window formToShow, bool persistSizeAndPosition)
        {
            IntPtr hOwnerWnd = IntPtr.Zero;
            if (null != owner)
            {
                WindowInteropHelper helper = new WindowInteropHelper(owner); // owner's win32 wndow
                hOwnerWnd = helper.Handle;
            }
            return ShowModalWindow(hOwnerWnd, formToShow, persistSizeAndPosition);
        }

        public static Nullable<bool> ShowModalWindow(Window owner, Window formToShow)
        {
            IntPtr hOwnerWnd = IntPtr.Zero;
            if (null != owner)
            {
                WindowInteropHelper helper = new WindowInteropHelper(owner); // owner's win32 wndow
                hOwnerWnd = helper.Handle;
            }
            return ShowModalWindow(hOwnerWnd, formToShow, true);
        }

        public static Nullable<bool> ShowModalWindow(IntPtr owner, Window formToShow)
        {
            return ShowModalWindow(owner, formToShow, true);
        }

        public static Nullable<bool> ShowModalWindow(Window formToShow)
        {
            return ShowModalWindow(IntPtr.Zero, formToShow, true);
        }

        public static void ShowModelessWindow(Window owner, Window formToShow, bool persistSizeAndPosition)
        {
            IntPtr hOwnerWnd = IntPtr.Zero;
            if (null != owner)
            {
                WindowInteropHelper helper = new WindowInteropHelper(owner); // owner's win32 wndow
                hOwnerWnd = helper.Handle;
            }
            ShowModelessWindow(hOwnerWnd, formToShow, persistSizeAndPosition);
        }

        /// <summary>
        /// The icon workaround is always attached, and the persistence handlers only when
        /// requested. Owner resolution repeats GetSafeOwner's rules inline: a zero owner falls back
        /// to the enabled main window or to its last active popup.
        /// </summary>
        public static unsafe void ShowModelessWindow(IntPtr owner, Window formToShow, bool persistSizeAndPosition)
        {
            formToShow.SourceInitialized += new EventHandler(OnWpfFormLoad_IconWorkaround);

            if (persistSizeAndPosition)
            {
                formToShow.SourceInitialized += new EventHandler(OnWpfFormLoad_Persistence);
                formToShow.Closed += new EventHandler(OnWpfFormClosed_Persistence);
            }

            // Owner correction
            HWND__* hOwnerWnd = (HWND__*)(owner.ToPointer());
            HWND__* hSafeOwner;
            if (hOwnerWnd == (void*)0)
            {
                HWND__* hMainWnd = Module1.zdsw_zcadMainWnd();
                if (0 != Module1.IsWindowEnabled(hMainWnd))
                {
                    hSafeOwner = hMainWnd;
                }
                else
                {
                    hSafeOwner = Module1.GetLastActivePopup(hMainWnd);
                }
            }
            else
            {
                hSafeOwner = hOwnerWnd;
            }

            // The owner is set through WindowInteropHelper before Show, so the window already has
            // its owner when it appears.
            WindowInteropHelper helper = new WindowInteropHelper(formToShow);
            IntPtr ownerHandle = new IntPtr(hSafeOwner);
            helper.Owner = ownerHandle;
            formToShow.Show();
        }

        public static void ShowModelessWindow(Window owner, Window formToShow)
        {
            IntPtr hOwnerWnd = IntPtr.Zero;
            if (null != owner)
            {
                WindowInteropHelper helper = new WindowInteropHelper(owner); // owner's win32 wndow
                hOwnerWnd = helper.Handle;
            }
            ShowModelessWindow(hOwnerWnd, formToShow, true);
        }

        public static void ShowModelessWindow(IntPtr owner, Window formToShow)
        {
            ShowModelessWindow(owner, formToShow, true);
        }

        public static void ShowModelessWindow(Window formToShow)
        {
            ShowModelessWindow(IntPtr.Zero, formToShow, true);
        }

        public static void UpdateScreen()
        {
            Module1.zcedUpdateDisplay();
        }

        /// <summary>
        /// Gets an interface pointer from ZaldelixGetIDispatch(1) and wraps it with
        /// Marshal.GetObjectForIUnknown, returning a COM runtime callable wrapper for late-bound
        /// calls.
        /// </summary>
        public static unsafe Object ZcadApplication
        {
            get
            {
                var ptr = Module1.ZaldelixGetIDispatch(1);
                return Marshal.GetObjectForIUnknown(new IntPtr((void*)ptr));
            }
        }

        /// <summary>
        /// Created on first access and cached in m_docman; the null check runs without a lock.
        /// </summary>
        public static DocumentCollection DocumentManager
        {
            get
            {
                if (m_docman == null)
                {
                    m_docman = new DocumentCollection();
                }
                return m_docman;
            }
        }

        public static EvnoTec.ZaldeLix.Publishing.Publisher Publisher
        {
            get
            {
                if (m_Publisher == null)
                {
                    m_Publisher = new EvnoTec.ZaldeLix.Publishing.Publisher();
                }
                return m_Publisher;
            }
        }

        /// <summary>
        /// Unlike the cached properties, each get builds a new wrapper around the native status bar
        /// through StatusBar.Create.
        /// </summary>
        public static unsafe EvnoTec.ZaldeLix.Windows.StatusBar StatusBar
        {
            get
            {
                return EvnoTec.ZaldeLix.Windows.StatusBar.Create(Module1.zcedGetApplicationStatusBar());
            }
        }

        public static UserConfigurationManager UserConfigurationManager
        {
            get
            {
                if (m_userConfigMan == null)
                {
                    m_userConfigMan = UserConfigurationManager.Create();
                }
                return m_userConfigMan;
            }
        }

        /// <summary>
        /// Reports the version of the executing assembly, which is the value the AssemblyVersion
        /// attribute at the top of this file sets.
        /// </summary>
        public static Version Version
        {
            get
            {
                return Assembly.GetExecutingAssembly().GetName().Version;
            }
        }
    }
}
