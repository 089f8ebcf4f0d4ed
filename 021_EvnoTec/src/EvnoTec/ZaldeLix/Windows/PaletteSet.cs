/*
 * Wraps a native palette set window so managed code can add Windows Forms or WPF palettes, index
 * and enumerate them, and control docking, opacity, roll-up and visibility. Every native call goes
 * through GetImpObj, which turns the wrapper's unmanaged pointer into the native object pointer.
 * Each event has its own handler field. The event accessors turn a native notification value on
 * when the first handler arrives and off when the last one leaves, and the internal Fire methods
 * invoke those fields when the native side reports. The indexer, both CopyTo methods and
 * PaletteEnumerator all build fresh Palette wrappers by index, bounded by Count.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Windows.Media;
using EvnoTec.ZaldeLix.Internal;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.Windows
{
    [EvnoTec.ZaldeLix.Runtime.WrapperAttribute("AdUiPaletteSet")]
    public partial class PaletteSet : Window, ICollection
    {
        // Fields
        private int m_keepFocus;
        /// <summary>
        /// While true, the next Visible = true docks the set before showing it; the Visible setter
        /// then clears it so the docking step runs only once.
        /// </summary>
        private bool m_visibleFirstTime;
        /// <summary>
        /// Handler lists behind the custom events. A null field means no subscribers, and the
        /// accessors use that to decide when to enable or disable the matching native notification.
        /// </summary>
        private PalettePersistEventHandler m_pLoadEvent;
        private PalettePersistEventHandler m_pSaveEvent;
        private PaletteSetStateEventHandler m_pStateEvent;
        private PaletteAddContextMenuEventHandler m_pAddContextMenuEvent;
        private PaletteSetDestroyEventHandler m_pDestroyEvent;
        private PaletteSetHelpEventHandler m_pHelpEvent;
        private PaletteSetMoveEventHandler m_pMovedEvent;
        private PaletteActivatedEventHandler m_pPaletteActivatedEvent;
        /// <summary>
        /// Save and Saving both depend on notification value 1, so it must stay on while either
        /// this field or m_pSaveEvent holds a handler.
        /// </summary>
        private PalettePersistEventHandler m_pSavingEvent;
        private PaletteSetShowDockBarEventHandler m_pShowDockBarEvent;
        private PaletteSetSizeEventHandler m_pSizeEvent;
        /// <summary>
        /// Unlike the other handler fields, this one is tied to no native notification value, so
        /// its accessors only combine and remove delegates.
        /// </summary>
        private PaletteSetTitleBarLocationChangeEventHandler m_pTitleBarLocationChanged;

        //EvnoTec Custom Events
        #region EvnoTec Custom Events
        public event PalettePersistEventHandler Load
        {
            // The null check runs before Combine, so only the first subscriber turns notification
            // 2 on and later subscribers don't enable it again.
            add
            {
                unsafe
                {
                    if (m_pLoadEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 2);
                    }
                }
                // Combine appends the handler; adding the same handler twice makes it run twice
                // for each notification.
                m_pLoadEvent = (PalettePersistEventHandler)Delegate.Combine(m_pLoadEvent, value);
            }
            remove
            {
                PalettePersistEventHandler remaining;
                unsafe
                {
                    // Delegate.Remove returns null once the last handler is gone, and only then is
                    // notification 2 switched off. Removing a handler that was never added leaves
                    // the list as it was.
                    remaining = (m_pLoadEvent = (PalettePersistEventHandler)Delegate.Remove(m_pLoadEvent, value));
                    if (remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 2);
                    }
                }
            }
        }

        public event PalettePersistEventHandler Save
        {
            add
            {
                unsafe
                {
                    // Save and Saving share notification 1, so it is enabled only when neither
                    // list has a handler yet.
                    if (m_pSaveEvent == null && m_pSavingEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 1);
                    }
                }
                m_pSaveEvent = (PalettePersistEventHandler)Delegate.Combine(m_pSaveEvent, value);
            }
            remove
            {
                PalettePersistEventHandler remaining;
                unsafe
                {
                    remaining = (m_pSaveEvent = (PalettePersistEventHandler)Delegate.Remove(m_pSaveEvent, value));
                    // Notification 1 is disabled only when Save and Saving are both left without
                    // handlers.
                    if (remaining == null && m_pSavingEvent == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 1);
                    }
                }
            }
        }

        /// <summary>
        /// Follows the same pattern as Load, using notification value 4: it is enabled on the first
        /// handler and disabled when Remove leaves none.
        /// </summary>
        public event PaletteSetStateEventHandler StateChanged
        {
            add
            {
                unsafe
                {
                    if (m_pStateEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 4);
                    }
                }
                m_pStateEvent = (PaletteSetStateEventHandler)Delegate.Combine(m_pStateEvent, value);
            }
            remove
            {
                PaletteSetStateEventHandler remaining;
                unsafe
                {
                    remaining = (m_pStateEvent = (PaletteSetStateEventHandler)Delegate.Remove(m_pStateEvent, value));
                    if (remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 4);
                    }
                }
            }
        }

        /// <summary>
        /// Same first-handler and last-handler pattern, using notification value 512.
        /// </summary>
        public event PaletteSetHelpEventHandler Help
        {
            add
            {
                unsafe
                {
                    if (m_pHelpEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 512);
                    }
                }
                m_pHelpEvent = (PaletteSetHelpEventHandler)Delegate.Combine(m_pHelpEvent, value);
            }
            remove
            {
                PaletteSetHelpEventHandler remaining;
                unsafe
                {
                    remaining = (m_pHelpEvent = (PaletteSetHelpEventHandler)Delegate.Remove(m_pHelpEvent, value));
                    if (remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 512);
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern, using notification value 8; FirePaletteActivated raises it.
        /// </summary>
        public event PaletteActivatedEventHandler PaletteActivated
        {
            add
            {
                unsafe
                {
                    if (m_pPaletteActivatedEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 8);
                    }
                }
                m_pPaletteActivatedEvent = (PaletteActivatedEventHandler)Delegate.Combine(m_pPaletteActivatedEvent, value);
            }
            remove
            {
                PaletteActivatedEventHandler remaining;
                unsafe
                {
                    remaining = (m_pPaletteActivatedEvent = (PaletteActivatedEventHandler)Delegate.Remove(m_pPaletteActivatedEvent, value));
                    if (remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 8);
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern, using notification value 16; handlers receive the menu item lists passed
        /// to FireAddContextMenuItems.
        /// </summary>
        public event PaletteAddContextMenuEventHandler PaletteAddContextMenu
        {
            add
            {
                unsafe
                {
                    if (m_pAddContextMenuEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 16);
                    }
                }
                m_pAddContextMenuEvent = (PaletteAddContextMenuEventHandler)Delegate.Combine(m_pAddContextMenuEvent, value);
            }
            remove
            {
                PaletteAddContextMenuEventHandler remaining;
                unsafe
                {
                    remaining = (m_pAddContextMenuEvent = (PaletteAddContextMenuEventHandler)Delegate.Remove(m_pAddContextMenuEvent, value));
                    if (remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 16);
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern, using notification value 64.
        /// </summary>
        public event PaletteSetDestroyEventHandler PaletteSetDestroy
        {
            add
            {
                unsafe
                {
                    if (m_pDestroyEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 64);
                    }
                }
                m_pDestroyEvent = (PaletteSetDestroyEventHandler)Delegate.Combine(m_pDestroyEvent, value);
            }
            remove
            {
                PaletteSetDestroyEventHandler remaining;
                unsafe
                {
                    remaining = (m_pDestroyEvent = (PaletteSetDestroyEventHandler)Delegate.Remove(m_pDestroyEvent, value));
                    if (remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 64);
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern, using notification value 256; handlers receive the x and y passed to
        /// FireMoved.
        /// </summary>
        public event PaletteSetMoveEventHandler PaletteSetMoved
        {
            add
            {
                unsafe
                {
                    if (m_pMovedEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 256);
                    }
                }
                m_pMovedEvent = (PaletteSetMoveEventHandler)Delegate.Combine(m_pMovedEvent, value);
            }
            remove
            {
                PaletteSetMoveEventHandler remaining;
                unsafe
                {
                    remaining = (m_pMovedEvent = (PaletteSetMoveEventHandler)Delegate.Remove(m_pMovedEvent, value));
                    if (remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 256);
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern, using notification value 128.
        /// </summary>
        public event PaletteSetShowDockBarEventHandler PaletteSetShowDockBar
        {
            add
            {
                unsafe
                {
                    if (m_pShowDockBarEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 128);
                    }
                }
                m_pShowDockBarEvent = (PaletteSetShowDockBarEventHandler)Delegate.Combine(m_pShowDockBarEvent, value);
            }
            remove
            {
                PaletteSetShowDockBarEventHandler remaining;
                unsafe
                {
                    remaining = (m_pShowDockBarEvent = (PaletteSetShowDockBarEventHandler)Delegate.Remove(m_pShowDockBarEvent, value));
                    if (remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 128);
                    }
                }
            }
        }

        public event PaletteSetTitleBarLocationChangeEventHandler PaletteSetTitleBarLocationChange
        {
            add
            {
                // No native notification is toggled here, so this accessor needs no check for a
                // first subscriber.
                m_pTitleBarLocationChanged = (PaletteSetTitleBarLocationChangeEventHandler)Delegate.Combine(m_pTitleBarLocationChanged, value);
            }
            remove
            {
                m_pTitleBarLocationChanged = (PaletteSetTitleBarLocationChangeEventHandler)Delegate.Remove(m_pTitleBarLocationChanged, value);
            }
        }
        
        public event PalettePersistEventHandler Saving
        {
            add
            {
                unsafe
                {
                    // This check mirrors the one in Save: notification 1 is enabled only if
                    // neither Save nor Saving had a handler yet.
                    if (m_pSaveEvent == null && m_pSavingEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 1);
                    }
                }
                m_pSavingEvent = (PalettePersistEventHandler)Delegate.Combine(m_pSavingEvent, value);
            }
            remove
            {
                PalettePersistEventHandler remaining;
                unsafe
                {
                    remaining = (m_pSavingEvent = (PalettePersistEventHandler)Delegate.Remove(m_pSavingEvent, value));
                    // Notification 1 goes off only when this removal empties Saving and Save is
                    // already empty.
                    if (m_pSaveEvent == null && remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 1);
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern, using notification value 32; FireSizeChange raises it.
        /// </summary>
        public event PaletteSetSizeEventHandler SizeChanged
        {
            add
            {
                unsafe
                {
                    if (m_pSizeEvent == null)
                    {
                        PaletteSet.EnableNotification(this.GetImpObj(), 32);
                    }
                }
                m_pSizeEvent = (PaletteSetSizeEventHandler)Delegate.Combine(m_pSizeEvent, value);
            }
            remove
            {
                PaletteSetSizeEventHandler remaining;
                unsafe
                {
                    remaining = (m_pSizeEvent = (PaletteSetSizeEventHandler)Delegate.Remove(m_pSizeEvent, value));
                    if (remaining == null)
                    {
                        PaletteSet.DisableNotification(this.GetImpObj(), 32);
                    }
                }
            }
        }
        #endregion

        // Methods
        internal unsafe ZcDnPaletteSet* GetImpObj()
        {
            // Reinterprets the wrapper's unmanaged pointer as the native palette set; every native
            // call in this class passes this pointer.
            return (ZcDnPaletteSet*)this.UnmanagedObject.ToPointer();
        }
        
        internal static void CleanUp()
        {
        }
        
        /// <summary>
        /// Activates the palette at index position, "index", in the collection.
        /// </summary>
        /// <param name="index">An integer containing the index number of the palette to be activated.</param>
        public unsafe void Activate(int index)
        {
            // The native success result is passed to Interop.CheckBoolean.
            Interop.CheckBoolean(SetActivePalette(GetImpObj(), index));
        }
        
        /// <summary>
        /// Adds a winform Palette to the palette set control.
        /// </summary>
        /// <param name="name">A string naming the palette to be added.</param>
        /// <param name="control">A Windows Forms Control to be added to the palette set.</param>
        public unsafe Palette Add(string name, Control control)
        {
            // Allocates a 276-byte native block and constructs the Windows Forms palette in place
            // inside it.
            ZcMgWinformPalette* pMemory = (ZcMgWinformPalette*)OperatorNew(276u);
            // success stays false only if ConstructWinformPalette throws, and in that case the
            // finally block frees the block so it does not leak.
            bool success = false;
            ZcMgWinformPalette* pPalette;
            try
            {
                if (pMemory != null)
                {
                    pPalette = ConstructWinformPalette(pMemory, control);
                    success = true;
                }
                else
                {
                    // When the allocation returned null, null is passed on to AddCore instead of a
                    // palette.
                    pPalette = null;
                    success = true;
                }
            }
            finally
            {
                if (!success)
                    OperatorDelete(pMemory);
            }
            
            // Hands the name and the native palette to the base class AddCore and returns its
            // result.
            return base.AddCore(name, (ZcDnPalette*)pPalette);
        }
        
        /// <summary>
        /// Adds a WPF palette to the palette set control.
        /// </summary>
        /// <param name="control">A WPF Visual containing a palette.</param>
        /// <param name="name">A string naming the palette to be added.</param>
        public unsafe Palette AddVisual(string name, Visual control)
        {
            // Uses the same allocate, construct and free-on-throw steps as Add, with a 164-byte
            // block that holds a WPF palette built around the Visual.
            ZcMgWPFPalette* pMemory = (ZcMgWPFPalette*)OperatorNew(164u);
            bool success = false;
            ZcMgWPFPalette* zdUiWPFPalettePtr;
            try
            {
                if (pMemory != null)
                {
                    zdUiWPFPalettePtr = ConstructWPFPalette(pMemory, control);
                    success = true;
                }
                else
                {
                    zdUiWPFPalettePtr = null;
                    success = true;
                }
            }
            finally
            {
                if (!success)
                    OperatorDelete(pMemory);
            }
            
            return base.AddCore(name, (ZcDnPalette*)zdUiWPFPalettePtr);
        }

        /// <summary>
        /// The untyped interface version; SetValue lets the target array's element type decide
        /// whether a Palette can be stored.
        /// </summary>
        void System.Collections.ICollection.CopyTo(Array arr, int index)
        {
            // The loop runs over Count and reads this[i] for every palette;
            // each copied item goes to position i + index.
            for (int i = 0; i < Count; i++)
                arr.SetValue(this[i], i + index);
        }

        /// <summary>
        /// Copies the contents of the PaletteSet into a one dimensional array.
        /// </summary>
        /// <param name="arr"> The array of palettes which will receive the copy.</param>
        /// <param name="index">The offset added to each array position that receives a palette.</param>
        public void CopyTo(Palette[] arr, int index)
        {
            // Example: with Count 3 and index 2, palettes 0, 1 and 2 land in arr[2], arr[3] and
            // arr[4], and each one is a new Palette built by the indexer.
            for (int i = 0; i < Count; i++)
                arr.SetValue(this[i], i + index);
        }
        
        internal void Disconnect()
        {
            // Auto-delete is set to false through Interop before Dispose runs.
            Interop.SetAutoDelete(this, false);
            if(this != null && this!=null)
                this.Dispose();
        }
        
        #region EvnoTec Custom Events
        /// <summary>
        /// Each Fire method below is called for a native notification and invokes its handler field
        /// only when there are subscribers; with none, nothing is raised.
        /// </summary>
        internal unsafe void FireLoad(IUnknown* pUnk)
        {
            PalettePersistEventArgs e = new PalettePersistEventArgs(null);
            if (m_pLoadEvent != null)
                m_pLoadEvent(this, e);
        }
        
        internal unsafe void FireSave(IUnknown* pUnk)
        {
            PalettePersistEventArgs e = new PalettePersistEventArgs(null);
            if (m_pSaveEvent != null)
                m_pSaveEvent(this, e);
        }
        
        internal void FireStateChange(StateEventIndex value)
        {
            if (m_pStateEvent != null)
            {
                PaletteSetStateEventArgs e = new PaletteSetStateEventArgs(value);
                m_pStateEvent(this, e);
            }
        }
        
        internal void FireAddContextMenuItems(List<MenuItem> menuitems, List<int> itemsIndex, int nHitFlag, int nRightClkTab)
        {
            PaletteAddContextMenuEventArgs e = new PaletteAddContextMenuEventArgs(menuitems, itemsIndex, nHitFlag, nRightClkTab);
            if (m_pAddContextMenuEvent != null)
                m_pAddContextMenuEvent(this, e);
        }
        
        internal void FireDestroy()
        {
            System.EventArgs e = new System.EventArgs();
            if (m_pDestroyEvent != null)
                m_pDestroyEvent(this, e);
        }
        
        internal void FireHelp()
        {
            if (m_pHelpEvent != null)
            {
                PaletteSetHelpEventArgs e = new PaletteSetHelpEventArgs();
                m_pHelpEvent(this, e);
            }
        }
        
        internal void FireMoved(int x, int y)
        {
            if (m_pMovedEvent != null)
            {
                PaletteSetMoveEventArgs e = new PaletteSetMoveEventArgs(x, y);
                m_pMovedEvent(this, e);
            }
        }
        
        /// <summary>
        /// A native pointer is wrapped in a new Palette only when it is non-null, so handlers can
        /// receive null for either the activated or the deactivated palette.
        /// </summary>
        internal unsafe void FirePaletteActivated(CZdUiPalette* pActivated, CZdUiPalette* pDeactivated)
        {
            Palette activated = null;
            Palette deactivated = null;
            if (pDeactivated != null)
                deactivated = new Palette(this, pDeactivated);
            if (pActivated != null)
                activated = new Palette(this, pActivated);
            PaletteActivatedEventArgs e = new PaletteActivatedEventArgs(activated, deactivated);
            if (m_pPaletteActivatedEvent != null)
                m_pPaletteActivatedEvent(this, e);
        }
        
        internal unsafe void FireSaving(IUnknown* pUnk)
        {
            PalettePersistEventArgs e = new PalettePersistEventArgs(null);
            if (m_pSavingEvent != null)
                m_pSavingEvent(this, e);
        }
        
        internal void FireShowDockBar([MarshalAs(UnmanagedType.U1)] bool bShow)
        {
            PaletteShowDockBarEventArgs e = new PaletteShowDockBarEventArgs(bShow);
            if (m_pShowDockBarEvent != null)
                m_pShowDockBarEvent(this, e);
        }
        
        /// <summary>
        /// The desktop scale is looked up only when a handler is subscribed.
        /// </summary>
        internal unsafe void FireSizeChange(int cx, int cy)
        {
            if (m_pSizeEvent != null)
            {
                IntPtr desktopWindow = new IntPtr(GetDesktopWindow());
                var dpi = GetDeviceIndependentScale(desktopWindow);
                // Pixel sizes are divided by the desktop window's scale. Example: with cx 300 and
                // a scale of 2 on X, the args carry 300 and 150.
                PaletteSetSizeEventArgs e = new PaletteSetSizeEventArgs(cx, cy, cx / dpi.X, cy / dpi.Y);
                m_pSizeEvent(this, e);
            }
        }
        
        internal void FireTitleBarLocationChange()
        {
            EventArgs e = new EventArgs();
            if (m_pTitleBarLocationChanged != null)
                m_pTitleBarLocationChanged(this, e);
        }

        /// <summary>
        /// Helper function to support the foreach enumeration of the PaletteSet .
        /// </summary>
        public virtual IEnumerator GetEnumerator()
        {
            // Each call returns a new enumerator placed before the first palette.
            return new PaletteEnumerator(this);
        }

        /// <summary>
        /// Removes the palette at index position, "index", from the collection.
        /// </summary>
        /// <param name="index">Index of the palette to remove.</param>
        public unsafe void Remove(int index)
        {
            // Like Activate, this passes the native success result to Interop.CheckBoolean.
            Interop.CheckBoolean(RemovePalette(GetImpObj(), index));
        }
        #endregion
        
        #region Properties
        public unsafe bool AutoRollUp
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                int autoRollUpImpl = GetAutoRollUp(GetImpObj());
                // The native getter returns an int, and any nonzero value reads as true.
                return autoRollUpImpl != 0;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                // Maps true to 1 and false to 0 for the native setter, whose result is passed to
                // Interop.CheckBoolean.
                int enable = (!value)?0:1;
                Interop.CheckBoolean(SetAutoRollUp(GetImpObj(), enable));
            }
        }

        public virtual unsafe int Count
        {
            get
            {
                // Read from the native object on every access, so loops bounded by Count see
                // palettes added or removed meanwhile.
                int paletteCountImpl = ZdUiPaletteSetGetPaletteCount(GetImpObj());
                return paletteCountImpl;
            }
        }

        public unsafe DockSides Dock
        {
            get
            {
                int dockImpl = IsFloating(GetImpObj());
                // A docked set (IsFloating returns 0) reports the full 61440 mask, and a floating
                // one reports 0.
                DockSides dockSides = (DockSides)((dockImpl == 0) ? 61440 : 0);
                return dockSides;
            }
        }

        public unsafe DockSides DockEnabled
        {
            get
            {
                // Reads the enabled dock sides directly from the int at byte offset 168 of the
                // native object and keeps only the bits in the 61440 mask. The setter goes through
                // EnableDocking instead.
                int dockImpl = *(int *)((byte *)this.GetImpObj() + 168);
                DockSides dockSides = (DockSides)(dockImpl & 61440);
                return dockSides;
            }
            set
            {
                EnableDocking(GetImpObj(), (uint)value);
            }
        }
    
        /// <summary>
        /// Indexer method for the PaletteSet. Can be used to retrieve a Palette in the PaletteSet by index position.
        /// </summary>
        /// <param name="index">An integer containing the index number of the palette to retrieve.</param>
        public Palette this[int index] => new Palette(this, index);

        /// <summary>
        /// Works as a nesting counter rather than a flag. Each true increments it, each false
        /// decrements it but never below zero, and the getter reports true while it is positive.
        /// Example: setting true, true, false leaves 1, so KeepFocus still reads true.
        /// </summary>
        public virtual bool KeepFocus
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_keepFocus > 0;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                if (value)
                    m_keepFocus++;
                else
                {
                    int keepFocus = m_keepFocus;
                    if (keepFocus > 0)
                        m_keepFocus = keepFocus - 1;
                }
            }
        }
        
        public override unsafe System.Drawing.Point Location
        {
            set
            {
                // A floating set is moved by moving its mini frame ancestors, starting from the
                // window handle stored at byte offset 32. A docked set uses the base Location.
                int dockImpl = IsFloating(GetImpObj());
                if (dockImpl != 0)
                {
                    CWnd* pParent = WindowFromHandle(GetParent(*(int *)((byte *)this.GetImpObj() + 32)));
                    // The loop does not stop at the first mini frame; it keeps climbing until
                    // WindowFromHandle returns null, and it moves every matching ancestor.
                    for ( ; pParent!=null; pParent = WindowFromHandle(GetParent(*(int *)((byte *)pParent + 32))))
                    {
                        if (IsKindOf((CObject*)pParent, GetMiniFrameWndClass()) == 1)
                        {
                            int x = value.X;
                            int y = value.Y;
                            SetWindowPos(pParent, 0, x, y, 0, 0, 21u);
                        }
                    }
                }
                else
                {
                    base.Location = value;
                }
            }
        }

        public System.Drawing.Size MinimumSize
        {
            get
            {
                System.Drawing.Size size = new System.Drawing.Size(0, 0);
                return size;
            }
            set
            {
                int height = value.Height;
                int width = value.Width;
            }
        }

        public unsafe int Opacity
        {
            get
            {
                int opacityImpl = GetOpacity(GetImpObj());
                return opacityImpl;
            }
            set
            {
                // Values above 100 throw before anything reaches the native object.
                if (value > 100)
                    throw new System.ArgumentOutOfRangeException();
                SetOpacity(GetImpObj(), value);
            }
        }

        public unsafe bool RolledUp
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                int rolledUpImpl = IsRolledUp(GetImpObj());
                return rolledUpImpl != 0;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                // true rolls the set up; false calls RollOut with true.
                if (value)
                    RollUp(GetImpObj());
                else
                    RollOut(GetImpObj(), true);
            }
        }
        
        public unsafe PaletteSetStyles Style
        {
            get
            {
                // Style and TitleBarLocation are plain casts between the managed enums and the
                // native values, with no validation in this code.
                PaletteSetStyles styleImpl = (PaletteSetStyles)GetPaletteSetStyle(GetImpObj());
                return styleImpl;
            }
            set
            {
                SetPaletteSetStyle(GetImpObj(), (uint)value);
            }
        }

        public unsafe PaletteSetTitleBarLocation TitleBarLocation
        {
            get
            {
                PaletteSetTitleBarLocation titleBarLocationImpl = (PaletteSetTitleBarLocation)GetTitleBarLocation(GetImpObj());
                return titleBarLocationImpl;
            }
            set
            {
                SetTitleBarLocation(GetImpObj(), (CZdUiPaletteSet.ZdUiTitleBarLocation)value);
            }
        }

        public override unsafe bool Visible
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return base.Visible;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                // Docking happens once, on the first show while m_visibleFirstTime is true. If
                // DockEnabled equals exactly DockSides.Top, the set docks to that side; any other
                // combination docks with the fixed value 59420. The flag is then cleared so later
                // shows skip this step.
                if (m_visibleFirstTime && value)
                {
                    if (DockEnabled == DockSides.Top)
                        DockControlBar(GetImpObj(), (uint)DockEnabled, 0);
                    else
                        DockControlBar(GetImpObj(), 59420u, 0);
                    m_visibleFirstTime = false;
                }
                // The managed visibility is set first, and then the frame's control bar is shown
                // or hidden to match, passing 1 or 0.
                base.Visible = value;
                ShowControlBar(zcedGetZcadFrame(), GetImpObj(), value ? 1 : 0, 0);
            }
        }

        /// <summary>
        /// The set itself is the sync root and IsSynchronized is false, so callers who share it
        /// across threads must lock it themselves.
        /// </summary>
        object System.Collections.ICollection.SyncRoot => this;

        bool System.Collections.ICollection.IsSynchronized => false;
        #endregion
    }
}

/// <summary>
/// Walks the set by index. m_i starts at -1 so the first MoveNext lands on 0, and Count is read
/// again on every step, so the range follows palettes added or removed during enumeration.
/// </summary>
internal class PaletteEnumerator : IEnumerator
{
    public PaletteEnumerator(EvnoTec.ZaldeLix.Windows.PaletteSet col)
    {
        m_col = col;
        m_i = -1;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool MoveNext()
    {
        // Example: with Count 2, MoveNext returns true for 0 and 1, then false when m_i reaches 2.
        return ++m_i < m_col.Count;
    }

    public virtual void Reset()
    {
        m_i = -1;
    }

    public virtual object Current
    {
        get
        {
            // Current throws InvalidOperationException before the first MoveNext, after Reset, or
            // once m_i reaches Count; otherwise it builds a new Palette for that index.
            if (m_i >= 0)
            {
                int count = m_i;
                if (count < m_col.Count)
                    return new EvnoTec.ZaldeLix.Windows.Palette(m_col, count);
            }
            throw new InvalidOperationException();
        }
    }

    private EvnoTec.ZaldeLix.Windows.PaletteSet m_col;
    private int m_i;
}
