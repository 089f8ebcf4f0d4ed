/*
 * Wraps native status bar items, and their pane subtype, as disposable managed objects that raise
 * managed events when an item is deleted or pressed with the mouse. Native code is reached through
 * GetImpObj, which reinterprets the wrapper's unmanaged pointer, and Pane narrows that pointer to
 * its own native type. The internal Fire methods first invoke the private handler fields and then
 * the public events, passing the same args object to both. StatusBarMouseDownEventArgs carries the
 * button, the click position and the double-click flag as read-only values.
 */
using System;
using EvnoTec.ZaldeLix.Internal;

namespace EvnoTec.ZaldeLix.Windows
{
    #region EventArgs
    public sealed class StatusBarMouseDownEventArgs : EventArgs
    {
        private System.Windows.Forms.MouseButtons m_button;
        private int m_x;
        private int m_y;
        private bool m_doubleclick;
        /// <summary>
        /// Can be built only inside this assembly; the doubleclick flag is marshaled as a one-byte
        /// value.
        /// </summary>
        internal StatusBarMouseDownEventArgs([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool doubleclick, int x, int y, System.Windows.Forms.MouseButtons button)
        {
            m_doubleclick = doubleclick;
            m_x = x;
            m_y = y;
            m_button = button;
        }

        public System.Windows.Forms.MouseButtons Button => m_button;

        public bool DoubleClick => m_doubleclick;

        public int X => m_x;

        public int Y => m_y;
    }
    #endregion

    #region StatusBarItem Classes
    [EvnoTec.ZaldeLix.Runtime.WrapperAttribute("AcStatusBarItem")]
    public class StatusBarItem : EvnoTec.ZaldeLix.Runtime.DisposableWrapper
    {
        /// <summary>
        /// FireDeleted and FireMouseDown invoke the private handler fields and then the public
        /// Deleted and MouseDown events, through raise_Deleted and raise_MouseDown.
        /// </summary>
        private EventHandler m_pDeletedEvent;
        private StatusBarMouseDownEventHandler m_pMouseDownEvent;

        public event EventHandler Deleted;
        [System.Runtime.CompilerServices.SpecialName]
        protected void raise_Deleted(object sender, EventArgs e)
        {
            // The event is copied to a local before the null check, so a handler removed on
            // another thread between the check and the call cannot cause a null invocation.
            EventHandler handler = Deleted;
            if (handler != null)
            {
                handler(sender, e);
            }
        }

        public event StatusBarMouseDownEventHandler MouseDown;
        [System.Runtime.CompilerServices.SpecialName]
        protected void raise_MouseDown(object sender, StatusBarMouseDownEventArgs e)
        {
            StatusBarMouseDownEventHandler handler = MouseDown;
            if (handler != null)
            {
                handler(sender, e);
            }
        }

        // Methods
        internal unsafe ZcStatusBarItem* GetImpObj()
        {
            return (ZcStatusBarItem*)this.UnmanagedObject.ToPointer();
        }

        protected StatusBarItem(IntPtr unmanagedPointer, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool autoDelete) : base(unmanagedPointer, autoDelete)
        {
        }

        protected StatusBarItem()
        {
        }

        /// <summary>
        /// Wraps an existing native pointer; autoDelete is passed on to the DisposableWrapper base.
        /// </summary>
        internal static StatusBarItem Create(IntPtr unmanagedPointer, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool autoDelete)
        {
            return new StatusBarItem(unmanagedPointer, autoDelete);
        }

        /// <summary>
        /// Handlers in m_pDeletedEvent run before subscribers of the public Deleted event, and both
        /// receive this item as sender along with the same args.
        /// </summary>
        internal void FireDeleted(EventArgs e)
        {
            if (this.m_pDeletedEvent != null)
                this.m_pDeletedEvent(this, e);
            this.raise_Deleted(this, e);
        }

        /// <summary>
        /// The order is the same as FireDeleted: the private field's handlers run first, then
        /// MouseDown subscribers, all sharing one args object.
        /// </summary>
        internal void FireMouseDown(StatusBarMouseDownEventArgs e)
        {
            if (this.m_pMouseDownEvent != null)
                this.m_pMouseDownEvent(this, e);
            this.raise_MouseDown(this, e);
        }

        public void DisplayContextMenu(System.Windows.Forms.ContextMenu menu, System.Drawing.Point p)
        {
        }
    }

    [EvnoTec.ZaldeLix.Runtime.WrapperAttribute("AcPane")]
    public sealed class Pane : StatusBarItem
    {
        /// <summary>
        /// Hides the base GetImpObj with the same pointer cast to the pane type; a call made
        /// through a StatusBarItem reference still gets the base version.
        /// </summary>
        internal new unsafe ZcPane* GetImpObj()
        {
            return (ZcPane*)base.GetImpObj();
        }

        protected Pane(IntPtr unmanagedPointer, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool autoDelete) : base(unmanagedPointer, autoDelete)
        {
        }

        /// <summary>
        /// Pane's constructor is protected and the class is sealed, so code outside Pane creates
        /// instances through this factory.
        /// </summary>
        internal static Pane Create(IntPtr unmanagedPointer, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool autoDelete)
        {
            return new Pane(unmanagedPointer, autoDelete);
        }
    }
    #endregion
}
