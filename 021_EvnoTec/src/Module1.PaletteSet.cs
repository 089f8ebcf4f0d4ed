/*
 * Connects native palette-set, status-bar, application-reactor and container objects to managed
 * code through static helpers that take raw pointers and read or write fields at fixed byte
 * offsets. Managed objects (PaletteSet, Pane, List<MenuItem>, List<int>) stay reachable from
 * native memory because a GCHandle's value is stored as a 32-bit int in a slot. The *RootConstruct
 * helpers allocate an empty handle, *RootAssign sets its target, *RootGet and *RootArrow read it
 * back, and *RootDestroy frees it and zeroes the slot. The palette callbacks find their managed
 * PaletteSet through the handle at offset 724 and raise events on it, some after first calling a
 * native routine. The reactor callbacks raise Application events only when a matching bit is set
 * in the flag word at offset 8.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

using EvnoTec.ZaldeLix.Runtime; 
using EvnoTec.ZaldeLix.Windows;
using EvnoTec.ZaldeLix.ApplicationServices;

internal partial class Module1 {

        /// <summary>
        /// Returns true only when pqm reports true for this set and the managed PaletteSet does not
        /// have KeepFocus set. Because &amp;&amp; short-circuits, KeepFocus is never read when pqm
        /// returns false.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.U1)]
        internal static unsafe bool mii(ZcDnPaletteSet* a)  {
            if (pqm((CZdUiPaletteSet*)a) && !PaletteSetRootGet((cmg*)((int)a + 724)).KeepFocus) {
                return true;
            }
            return false;
	}

        /// <summary>
        /// Disconnects the managed PaletteSet while the handle at offset 724 can still be read,
        /// then calls pqw and stores 1 in the int at offset 88.
        /// </summary>
        internal static unsafe void mij(ZcDnPaletteSet* a)  {
            PaletteSetRootGet((cmg*)((int)a + 724)).Disconnect();
            pqw((CControlBar*)a);
            *(int*)((int)a + 88) = 1;
	}

        /// <summary>
        /// Remembers the value from ppl, forces it to true with ppk for the duration of pqv, then
        /// puts the remembered value back. The caller's setting is therefore unchanged afterwards,
        /// but no try/finally guards the restore, so an exception from pqv leaves the forced value
        /// in place.
        /// </summary>
        internal static unsafe void mik(ZcDnPaletteSet* a)  {
            bool saved = ppl((CZdUiDockControlBar*)a);
            ppk((CZdUiDockControlBar*)a, true);
            pqv((CZdUiDockControlBar*)a);
            ppk((CZdUiDockControlBar*)a, saved);
	}

	/// <summary>
	/// ORs the bits of flag into the int at offset 728; setting a bit that is already set changes
	/// nothing. Example: word 2, flag 4 gives 6.
	/// </summary>
	internal static unsafe void SetFlag(ZcDnPaletteSet* a, int flag) {
            *(int*)((int)a + 728) |= flag;
	}

        /// <summary>
        /// In debug builds, asserts that every bit of flag is currently set. It then clears those
        /// bits and reports whether the word is now empty. Example: word 6, clearing 4 leaves 2 and
        /// returns false; clearing 2 then leaves 0 and returns true.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.U1)]
        internal static unsafe bool ClearFlag(ZcDnPaletteSet* a, int flag)  {
            System.Diagnostics.Debug.Assert((*(int*)((int)a + 728) & flag) == flag);
            *(int*)((int)a + 728) &= ~flag;
            return *(int*)((int)a + 728) == 0;
	}

        /// <summary>
        /// Raises FireSaving with the native IUnknown and returns 1. If any exception escapes the
        /// handlers it returns 0 instead, so no managed exception reaches the native caller.
        /// </summary>
        internal static unsafe int min(ZcDnPaletteSet* a, IUnknown* pUnk)  {
            try {
                PaletteSetRootGet((cmg*)((int)a + 724)).FireSaving(pUnk);
            } catch (System.Exception ) {
                return 0;
            }
            return 1;
	}

        /// <summary>
        /// Same 1/0 result as min, but raises FireSave.
        /// </summary>
        internal static unsafe int mio(ZcDnPaletteSet* a, IUnknown* pUnk)  {
            try {
                PaletteSetRootGet((cmg*)((int)a + 724)).FireSave(pUnk);
            } catch (System.Exception ) {
                return 0;
            }
            return 1;
	}

   
        /// <summary>
        /// Same 1/0 result as min, but raises FireLoad.
        /// </summary>
        internal static unsafe int mip(ZcDnPaletteSet* a, IUnknown* pUnk)  {
            try {
                PaletteSetRootGet((cmg*)((int)a + 724)).FireLoad(pUnk);
            } catch (System.Exception ) {
                return 0;
            }
            return 1;
	}

	/// <summary>
	/// Raises FireTitleBarLocationChange; any exception from the handlers is swallowed, and nothing
	/// is reported back to the native side.
	/// </summary>
	internal static unsafe void mir(ZcDnPaletteSet* a, CZdUiPaletteSet.ZdUiTitleBarLocation newLoc)  {
            try {
                PaletteSetRootGet((cmg*)((int)a + 724)).FireTitleBarLocationChange();
            } catch (System.Exception ) {
            }
	}

	/// <summary>
	/// Passes both palette pointers, activated then deactivated, to the managed event; handler
	/// exceptions are swallowed.
	/// </summary>
	internal static unsafe void mis(ZcDnPaletteSet* a, CZdUiPalette* pActivated, CZdUiPalette* pDeactivated)  {
	    try {
                PaletteSetRootGet((cmg*)((int)a + 724)).FirePaletteActivated(pActivated, pDeactivated);
            } catch (System.Exception ) {
            }
	} 

        /// <summary>
        /// Returns whatever miw() returns, whatever the value of a.
        /// </summary>
        internal static unsafe AFX_MSGMAP* miv(ZcDnPaletteSet* a) {
            return miw();
	}

	/// <summary>
	/// Lets pqp process the position change first, then reads the flags member of the WINDOWPOS,
	/// which sits at offset 24 in the 32-bit layout. 64 is SWP_SHOWWINDOW and 128 is
	/// SWP_HIDEWINDOW. Show is tested first, so flags 0xC0 raise only Show, 0x80 raises Hide, and 0
	/// raises nothing.
	/// </summary>
	internal static unsafe void mix(ZcDnPaletteSet* a, tagWINDOWPOS* lpwndpos)  {
            pqp((CZdUiPaletteSet*)(a), lpwndpos);
            uint flags = (uint)(*(int*)((int)lpwndpos + 24));
            if (((uint)(( ((int)(flags))) & 64))!=0U) {
                PaletteSetRootGet((cmg*)((int)a + 724)).FireStateChange(StateEventIndex.Show);
            } else if ((((int)(flags)) & 128)!=0U) {
                PaletteSetRootGet((cmg*)((int)a + 724)).FireStateChange(StateEventIndex.Hide);
            }
	}

        /// <summary>
        /// Calls pqo with all arguments first; only cx and cy go on to FireSizeChange, so handlers
        /// see the new client size but not nType.
        /// </summary>
        internal static unsafe void miy(ZcDnPaletteSet* a, uint nType, int cx, int cy)  {
            pqo((CZdUiPaletteSet*)(a), nType, cx, cy);
            PaletteSetRootGet((cmg*)((int)a + 724)).FireSizeChange(cx, cy);
	}

        /// <summary>
        /// Calls poj with only the window pointer, then hands x and y to FireMoved.
        /// </summary>
        internal static unsafe void miz(ZcDnPaletteSet* a, int x, int y)  {
            poj((CWnd*)(a));
            PaletteSetRootGet((cmg*)((int)a + 724)).FireMoved(x, y);
	}

	/// <summary>
	/// Runs pqx before FireDestroy. The handle at offset 724 must still be allocated at that point,
	/// so PaletteSetRootDestroy for that slot may only run after this.
	/// </summary>
	internal static unsafe void mja(ZcDnPaletteSet* a)  {
            pqx((CControlBar*)(a));
            PaletteSetRootGet((cmg*)((int)a + 724)).FireDestroy();
	}

        /// <summary>
        /// Gets the menu-item list through the handle at offset 732 and calls OnCommand(nID) on
        /// every item in list order. An empty list does nothing, and a null target throws
        /// NullReferenceException. If a handler adds or removes items, the next MoveNext throws
        /// InvalidOperationException.
        /// </summary>
        internal static unsafe void mjb(ZcDnPaletteSet* a, uint nID)  {
           List<MenuItem>.Enumerator enumerator = MenuItemsRootGet((cos*)((int)a + 732)).GetEnumerator();
           if (enumerator.MoveNext()) {
              do {
                 enumerator.Current.OnCommand(nID);
              } while (enumerator.MoveNext());
           }
        }

	/// <summary>
	/// Any nonzero wparam becomes true for FireShowDockBar; lparam is not read, and the result is 0
	/// in every case.
	/// </summary>
	internal static unsafe int mjc(ZcDnPaletteSet* a, uint wparam, uint lparam)  {
            PaletteSetRootGet((cmg*)((int)a + 724)).FireShowDockBar(wparam != 0U);
            return 0;
	}

	/// <summary>
	/// Raises FireHelp and returns 1 every time.
	/// </summary>
	internal static unsafe int mjd(ZcDnPaletteSet* a, tagHELPINFO* lpHelpInfo)  {
            PaletteSetRootGet((cmg*)((int)a + 724)).FireHelp();
            return 1;
	}

        /// <summary>
        /// Reads the PaletteSet through the handle at offset 724, reached here from a cmc pointer.
        /// </summary>
        internal static unsafe PaletteSet mjg(cmc* a) {
           return PaletteSetRootGet((cmg*)((int)a + 724));
        }
        
        /// <summary>
        /// Sets the target of the handle already stored at offset 724. PaletteSetRootConstruct must
        /// have filled the slot first; a zero slot makes the GCHandle conversion throw
        /// InvalidOperationException.
        /// </summary>
        internal static unsafe void mjh(cmc* a, PaletteSet pRCW) {
           PaletteSetRootAssign((cmg*)((int)a + 724), pRCW);
        }

	[System.Diagnostics.DebuggerStepThrough()]
[System.Security.SecuritySafeCritical()]
internal static unsafe cos* MenuItemsRootConstruct(cos* a)
        {
            // GCHandle.Alloc(null) makes a Normal handle with no target. Its value is written into
            // the first 4 bytes of the slot, and the handle stays allocated until
            // MenuItemsRootDestroy frees it.
            global::System.IntPtr handlePtr = (global::System.IntPtr)global::System.Runtime.InteropServices.GCHandle.Alloc(null);
            *( (int*)a) = (int)handlePtr;
            return a;
	}
        /// <summary>
        /// Frees the handle and zeroes the slot. After this, Get, Assign or a second Destroy on the
        /// same slot throws, because zero is not a valid handle.
        /// </summary>
        [System.Security.SecurityCritical()]
[System.Diagnostics.DebuggerStepThrough()]
internal static unsafe void MenuItemsRootDestroy(cos* a)
        {
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            handle.Free();
            *( (int*)a) = 0;
	}
        /// <summary>
        /// Replaces the target inside the existing handle, so the slot value stays the same and any
        /// native copy of it still refers to the same handle. The list is kept alive until the
        /// target changes or the handle is freed. Returns a.
        /// </summary>
        [System.Security.SecurityCritical()]
[System.Diagnostics.DebuggerStepThrough()]
internal static unsafe cos* MenuItemsRootAssign(cos* a, List<MenuItem> t)
        {
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            handle.Target = t;
            return a;
        }
        /// <summary>
        /// Returns the current target cast to List&lt;MenuItem&gt;; it is null when nothing has
        /// been assigned since construction.
        /// </summary>
        [System.Security.SecuritySafeCritical()]
internal static unsafe List<MenuItem> MenuItemsRootGet(cos* a)
        {
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            return ( (global::System.Collections.Generic.List<EvnoTec.ZaldeLix.Windows.MenuItem>)(handle.Target));
        }
        /// <summary>
        /// Same lookup as MenuItemsRootGet.
        /// </summary>
        [System.Security.SecuritySafeCritical()]
internal static unsafe List<MenuItem> MenuItemsRootArrow(cos* a)
        {
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            return ( (global::System.Collections.Generic.List<EvnoTec.ZaldeLix.Windows.MenuItem>)(handle.Target));
        }
	 
	[System.Diagnostics.DebuggerStepThrough()]
[System.Security.SecuritySafeCritical()]
internal static unsafe cot* IntListRootConstruct(cot* a)
        {
            // Same empty-handle allocation as MenuItemsRootConstruct, for a List<int> slot.
            global::System.IntPtr handlePtr = (global::System.IntPtr)global::System.Runtime.InteropServices.GCHandle.Alloc(null);
            *( (int*)a) = (int)handlePtr;
            return a;
	}
        [System.Diagnostics.DebuggerStepThrough()]
[System.Security.SecurityCritical()]
internal static unsafe void IntListRootDestroy(cot* a)
        {
            // Frees the List<int> handle and zeroes the slot; the slot cannot be used afterwards.
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            handle.Free();
            *( (int*)a) = 0;
	}
        [System.Diagnostics.DebuggerStepThrough()]
[System.Security.SecurityCritical()]
internal static unsafe cot* IntListRootAssign(cot* a, List<int> t)
        {
            // Swaps in a new List<int> target without changing the handle value stored in the
            // slot.
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            handle.Target = t;
            return a;
        }
        [System.Security.SecuritySafeCritical()]
internal static unsafe List<int> IntListRootGet(cot* a)
        {
            // Returns the List<int> target, or null when none has been assigned.
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            return ( (global::System.Collections.Generic.List<System.Int32>)(handle.Target));
        }
        [System.Security.SecuritySafeCritical()]
internal static unsafe List<int> IntListRootArrow(cot* a)
        {
            // Same lookup as IntListRootGet.
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            return ( (global::System.Collections.Generic.List<System.Int32>)(handle.Target));
        }
	 
	[System.Diagnostics.DebuggerStepThrough()]
[System.Security.SecuritySafeCritical()]
internal static unsafe cmg* PaletteSetRootConstruct(cmg* a)
        {
            // Allocates the empty handle for the PaletteSet slot at offset 724. Every palette
            // callback above depends on this having run and on PaletteSetRootAssign having set a
            // target.
            global::System.IntPtr handlePtr = (global::System.IntPtr)global::System.Runtime.InteropServices.GCHandle.Alloc(null);
            *( (int*)a) = (int)handlePtr;
            return a;
	}
        [System.Diagnostics.DebuggerStepThrough()]
[System.Security.SecurityCritical()]
internal static unsafe void PaletteSetRootDestroy(cmg* a)
        {
            // Frees the PaletteSet handle and zeroes the slot. Any palette callback that runs
            // afterwards throws when it converts the zero slot.
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            handle.Free();
            *( (int*)a) = 0;
	}
        [System.Diagnostics.DebuggerStepThrough()]
[System.Security.SecurityCritical()]
internal static unsafe cmg* PaletteSetRootAssign(cmg* a, PaletteSet t)
        {
            // Points the existing handle at the given PaletteSet, which is then kept alive for as
            // long as the handle holds it.
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            handle.Target = t;
            return a;
        }
        [System.Security.SecuritySafeCritical()]
internal static unsafe PaletteSet PaletteSetRootGet(cmg* a)
        {
            // Returns the PaletteSet target. It is null before an assignment, so callers such as
            // mii would then throw NullReferenceException.
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            return ( (EvnoTec.ZaldeLix.Windows.PaletteSet)(handle.Target));
        }

	internal static unsafe void mle() {
            // Registers mlf with _atexit_m. The other parameterless helpers built the same way
            // register their own callback.
            _atexit_m((delegate*<void>)&mlf);
	}

    /// <summary>
    /// Stores the value in the int at offset 20 of the status-bar item; mlh reads the same field
    /// back.
    /// </summary>
    internal static unsafe void mlg(ZcStatusBarItem* a, int bChanged) {
        *( (int*)((int)a + 20)) = bChanged;
    }
    
    internal static unsafe int mlh(ZcStatusBarItem* a) {
        return *( (int*)((int)a + 20));
    }
    
    /// <summary>
    /// Stores the value in the int at offset 24, paired with the getter mlj.
    /// </summary>
    internal static unsafe void mli(ZcStatusBarItem* a, int bChanged) {
        *( (int*)((int)a + 24)) = bChanged;
    }
    
    internal static unsafe int mlj(ZcStatusBarItem* a) {
        return *( (int*)((int)a + 24));
    }
    
    internal static unsafe void mlm(cqu* a) {
        // Raises FireDeleted with EventArgs.Empty on the Pane held by the handle at offset 52 of
        // the cqu object.
        PaneRootArrow((cqv*)((int)a + 52)).FireDeleted(EventArgs.Empty);
    }
    
    [System.Security.SecuritySafeCritical()]
[System.Diagnostics.DebuggerStepThrough()]
internal static unsafe cqv* PaneRootConstruct(cqv* a)
    {
        // Allocates the empty handle for a Pane slot; mlm relies on this slot having been
        // constructed and assigned.
        global::System.IntPtr handlePtr = (global::System.IntPtr)global::System.Runtime.InteropServices.GCHandle.Alloc(null);
        *( (int*)a) = (int)handlePtr;
        return a;
    }
    [System.Diagnostics.DebuggerStepThrough()]
[System.Security.SecurityCritical()]
internal static unsafe void PaneRootDestroy(cqv* a)
    {
        // Frees the Pane handle and zeroes the slot.
        global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
        global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
        handle.Free();
        *( (int*)a) = 0;
    }
    [System.Security.SecurityCritical()]
[System.Diagnostics.DebuggerStepThrough()]
internal static unsafe cqv* PaneRootAssign(cqv* a, Pane t)
    {
        // Points the existing Pane handle at a new target without changing the slot value.
        global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
        global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
        handle.Target = t;
        return a;
    }
    [System.Security.SecuritySafeCritical()]
internal static unsafe Pane PaneRootGet(cqv* a)
    {
        // Returns the Pane target, or null before assignment.
        global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
        global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
        return ( (EvnoTec.ZaldeLix.Windows.Pane)(handle.Target));
    }
    [System.Security.SecuritySafeCritical()]
internal static unsafe Pane PaneRootArrow(cqv* a)
    {
        // Same lookup as PaneRootGet; this is the form mlm uses.
        global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
        global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
        return ( (EvnoTec.ZaldeLix.Windows.Pane)(handle.Target));
    }

	internal static unsafe void mnc() {
            _atexit_m((delegate*<void>)&mnd);
	}

	internal static unsafe void mok() {
            _atexit_m((delegate*<void>)&mol);
	}

	internal static unsafe void mps() {
            _atexit_m((delegate*<void>)&mpt);
	}

	internal static unsafe void mra() {
            _atexit_m((delegate*<void>)&mrb);
	}

	internal static unsafe void msj() {
            _atexit_m((delegate*<void>)&msk);
	}
	
	internal static unsafe void mtr() {
            _atexit_m((delegate*<void>)&mts);
	}

	internal static unsafe void muz() {
            _atexit_m((delegate*<void>)&mva);
	}

	internal static unsafe void mwh() {
            _atexit_m((delegate*<void>)&mwi);
	}

	internal static unsafe void mxp() {
            _atexit_m((delegate*<void>)&mxq);
	}

	internal static unsafe int SendMessage(HWND__* hWnd, uint Msg, uint wParam, int lParam) {
            // Passes all four arguments through unchanged and returns SendMessageW's result.
            return SendMessageW(hWnd, Msg, wParam, lParam);
	}
	 
	internal static unsafe void myx() {
            _atexit_m((delegate*<void>)&myy);
	}

	internal static unsafe int myz(CWnd* a)  {
            // Uses the int at offset 32 of the CWnd as the window handle and returns
            // IsWindowVisible's result: nonzero when the window is visible.
            return IsWindowVisible(*( (int*)((int)a + 32)));
	}

        internal static unsafe HICON__* mza(CWnd* a, HICON__* hIcon, int bBigIcon)  {
            // Message 128 is WM_SETICON. Nonzero bBigIcon selects the large icon and zero the
            // small one, and the return value is the icon previously set, as WM_SETICON defines.
            return SendMessageW(*( (int*)((int)a + 32)), 128U, (uint)bBigIcon, hIcon);
        }
	 
	internal static unsafe void nah() {
            _atexit_m((delegate*<void>)&nai);
	}

	[return: MarshalAsAttribute(UnmanagedType.U1)]
        internal static unsafe bool nam(ZcMgObjectFactoryBase* a)  {
            // Returns false every time.
            return false;
	}

        /// <summary>
        /// Builds a managed string from the null-terminated UTF-16 name and loads it through
        /// ExtensionLoader. Success returns eOk. Any exception is traced under
        /// TraceSettings.TraceCategory with its message and mapped to eLoadFailed, so the native
        /// caller only sees a status code.
        /// </summary>
        internal static unsafe Zcad.ErrorStatus LoadManagedDllInternal(char* fname) {
		 
                try {
                    EvnoTec.ZaldeLix.ApplicationServices.ExtensionLoader.Load(new System.String(fname));
                    return Zcad.ErrorStatus.eOk;
                }
                catch(System.Exception ex) {
                    System.Diagnostics.Trace.WriteLine(System.String.Format("LoadManagedDll: {0}", ex.Message), EvnoTec.ZaldeLix.Runtime.TraceSettings.TraceCategory);		 
                    return Zcad.ErrorStatus.eLoadFailed;
                }
	}

	[System.Runtime.CompilerServices.SpecialName()]
internal static unsafe dkb* nau(dkb* a, dkb* r)
{
            // Acts as a copy: it reads the handle in r and allocates a separate new handle for the
            // same target, storing it in a. The two slots own independent handles, so each must be
            // released by its own call to nav.
            global::System.IntPtr sourcePtr = new global::System.IntPtr(*( (int*)r));
            global::System.Runtime.InteropServices.GCHandle source = (global::System.Runtime.InteropServices.GCHandle)sourcePtr;
		global::System.IntPtr handlePtr = (global::System.IntPtr)global::System.Runtime.InteropServices.GCHandle.Alloc(source.Target);
		
           *( (int*)a) = (int)handlePtr;
		return a;
	}
        [System.Diagnostics.DebuggerStepThrough()]
[System.Security.SecurityCritical()]
internal static unsafe void nav(dkb* a)
        {
            // Frees the handle in the slot and zeroes it; for a slot copied by nau, this leaves
            // the other slot's handle untouched.
            global::System.IntPtr handlePtr = new global::System.IntPtr(*( (int*)a));
            global::System.Runtime.InteropServices.GCHandle handle = (global::System.Runtime.InteropServices.GCHandle)handlePtr;
            handle.Free();
            *( (int*)a) = 0;
        }
	
	internal static unsafe void ncc() {
            _atexit_m((delegate*<void>)&ncd);
	}

	/// <summary>
	/// The reactor notifications below have empty bodies and return without doing anything.
	/// </summary>
	internal static unsafe void nch(ZcRxEventReactor* a) {
		
	}

	internal static unsafe void nci(ZcEditorReactor* a) {
	}

	internal static unsafe void nck(ZcEditorReactor2* a, ZcDbDatabase* pDwg) {
	}

	internal static unsafe void ncl(ZcEditorReactor2* a, ZcDbDatabase* pDwg) {
	}

	internal static unsafe void ncm(ZcEditorReactor2* a, ZcDbDatabase* pDwg) {
	}

	internal static unsafe void ncn(ZcEditorReactor2* a, char* oldLayoutName, char* newLayoutName) {
	}

	internal static unsafe void nco(ZcEditorReactor2* a, int hwndDwgView) {
            
	}

	/// <summary>
	/// Returns 0 without using its arguments.
	/// </summary>
	internal static unsafe int ncs(CExtTabChildDialog* a, uint nIDTemplate, CWnd* pParentWnd) {
            return 0;
	}

	/// <summary>
	/// Returns null instead of a message map.
	/// </summary>
	internal static unsafe AFX_MSGMAP* nct(CExtTabChildDialog* a) {
            return null;
	}

	/// <summary>
	/// The drop-target callbacks return 0 or do nothing, whatever the data object, key state or
	/// point.
	/// </summary>
	internal static unsafe uint ncw(DropTargetImpl* a, CWnd* pWnd, COleDataObject* pDataObject, uint dwKeyState, CPoint point) {
            return 0;
	}

    internal static unsafe uint ncx(DropTargetImpl* a, CWnd* pWnd, COleDataObject* pDataObject, uint dwKeyState, CPoint point) {
        return 0U;
    }

    internal static unsafe int ncy(DropTargetImpl* a, CWnd* pWnd, COleDataObject* pDataObject, uint dropEffect, CPoint point) {
        return 0;
    }

    internal static unsafe uint ncz(DropTargetImpl* a, CWnd* pWnd, COleDataObject* pDataObject, uint dropDefault, uint dropList, CPoint point) {
        return 0U;
    }

    internal static unsafe void nda(DropTargetImpl* a, CWnd* pWnd) {
        
    }

    internal static unsafe void ndc(DropTargetImpl* a) {
        // Hands the drop target to pro as a COleDropTarget pointer.
        pro((COleDropTarget*)a);
    }

    internal static void onIdle() {
        // Forwards idle processing to Application.OnIdle.
        Application.OnIdle();
    }
    
    internal static unsafe int onPreTranslateMessage(tagMSG* tmsg) {
        // Passes the native message to Application.OnPreTranslateMessage and returns its result
        // unchanged.
        return Application.OnPreTranslateMessage(tmsg);
    }

	internal static unsafe void ndi(ZcEditorReactor2* a) {
	}

	/// <summary>
	/// ORs the bits into the reactor's flag word at offset 8. The callbacks below test these bits:
	/// 1 for SystemVariableChanged, 2 for SystemVariableChanging, 8 for QuitWillStart and 16 for
	/// QuitAborted.
	/// </summary>
	internal static unsafe void SetFlag(CApplicationReactorImpl* a, int flag) {
            *(int*)((int)a + 8) |= flag;
	}

        /// <summary>
        /// Clears the bits without checking that they were set, and returns true once no flag
        /// remains. Example: word 3, clearing 1 returns false; then clearing 2 returns true.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.U1)]
        internal static unsafe bool ClearFlag(CApplicationReactorImpl* a, int flag)  {
            *(int*)((int)a + 8) &= ~flag;
            return *(int*)((int)a + 8) == 0;
	}

    internal static unsafe void OnQuitAborted(CApplicationReactorImpl* a) {
        // Raises QuitAborted only while bit 16 is set in the flag word.
        if ((*(int*)((int)a + 8) & 16) == 16) {
            Application.FireQuitAborted(EventArgs.Empty);
        }
    }

	internal static unsafe void OnQuitWillStart(CApplicationReactorImpl* a) {
            // Raises QuitWillStart only while bit 8 is set.
            if ((*(int*)((int)a + 8) & 8) == 8) {
                Application.FireQuitWillStart(EventArgs.Empty);
            }
	}

	internal static unsafe void OnSystemVariableChanged(CApplicationReactorImpl* a, char* varName, int success) {		
            // Raises SystemVariableChanged only while bit 1 is set. Any nonzero success becomes
            // true, and the variable name is copied into a managed string.
            if ((*(int*)((int)a + 8) & 1) == 1) {
                Application.FireSystemVariableChanged( new EvnoTec.ZaldeLix.ApplicationServices.SystemVariableChangedEventArgs(success != 0, new System.String(varName)));
            }            
	}

    internal static unsafe void OnSystemVariableChanging(CApplicationReactorImpl* a, char* varName) {
        // Raises SystemVariableChanging only while bit 2 is set, with a managed copy of the name.
        if ((*(int*)((int)a + 8) & 2) == 2) {
            Application.FireSystemVariableChanging(new EvnoTec.ZaldeLix.ApplicationServices.SystemVariableChangingEventArgs(new System.String(varName)));
        }
    }

    /// <summary>
    /// Sets the first int of a to 0 and returns a; ndv and ndw do the same for their types.
    /// </summary>
    internal static unsafe ATL.dlv* ndr(ATL.dlv* a) {
        *( (int*)a) = 0;
        return a;
    }

    /// <summary>
    /// Reinterprets the object as the address of its stored interface pointer, so writing through
    /// the result updates that stored pointer.
    /// </summary>
    internal static unsafe IZcadApplication** ndt(ATL.dlx* a) {
        return (IZcadApplication**)a;
    }

    /// <summary>
    /// Returns the pointer stored in the first int of a.
    /// </summary>
    internal static unsafe ATL.dly* ndu(ATL.dlx* a) {
        return (ATL.dly*)(*( (int*)a));
    }

    internal static unsafe ATL.dlw* ndv(ATL.dlw* a) {
        *( (int*)a) = 0;
        return a;
    }

    internal static unsafe ATL.dlx* ndw(ATL.dlx* a) {
        *( (int*)a) = 0;
        return a;
    }

	internal static unsafe void nfe() {
            _atexit_m((delegate*<void>)&nff);
	}

	internal static unsafe void ngm() {
            _atexit_m((delegate*<void>)&ngn);
	}

	internal static unsafe ZcDbHostApplicationServices* zcdbHostApplicationServices() {
            // Dereferences __imp_s_pServices once and returns the pointer stored there.
            return (ZcDbHostApplicationServices*)(*( (int*)__imp_s_pServices));
	}
	 
	internal static unsafe uint ngt(std.dpr* a)  {
            // Returns the int at offset 8 of the container.
            return (uint)(*( (int*)((int)a + 8)));
	}

	internal static unsafe std.dpv* ngv(std.dpr* a, std.dpv* b)  {
            *( (int*)b) = (*( (int*)((int)a + 4)));
            return b;
	}

	internal static unsafe std.dpv* ngw(std.dpr* a, std.dpv* b, int* _Keyval)  {
            *( (int*)b) = ( nhi(a, _Keyval));
            return b;
	}

        internal static unsafe void ngy(std.dpw* a)  {
            // Deletes the pointer stored at offset 4.
            delete(*( (int*)((int)a + 4)));
	}
	 
	internal static unsafe int* ngz(std.dpx._Node* _Pnode) {
            // The value area of a node starts 12 bytes in, after the three link pointers at
            // offsets 0, 4 and 8.
            return (int*)((int)_Pnode + 12);
	}

	internal static unsafe std.dps* nha(std.dps* a) {
            return a;
	}

	[return: MarshalAsAttribute(UnmanagedType.U1)]
        internal static unsafe bool nhb(std.dou* a, int* _Left, int* _Right) {
            // Orders keys by the int they point to, ascending. Equal keys give false in both
            // directions, so neither key counts as less than the other.
            return (*(int*)_Left) < (*(int*)_Right);
	}

	internal static unsafe std.dpy* nhc(std.dpv* a){
            // Returns the value area 12 bytes past the node the iterator points to.
            return (std.dpy*)(*( (int*)a) + 12);
	}

	[return: MarshalAsAttribute(UnmanagedType.U1)]
        internal static unsafe bool nhd(std.dot* a, std.dot* _Right)  {
            return (*( (int*)a)) == (*( (int*)_Right));
	}

        internal static unsafe std.dpx._Node* nhe(std.dpz* a) {
            return (std.dpx._Node*)(*( (int*)a));
	}
	 
	/// <summary>
	/// Same value-area address as ngz.
	/// </summary>
	internal static unsafe std.dpy* nhk(std.dpx._Node* _Pnode){
            return (std.dpy*)((int)_Pnode + 12);
	}

	[System.Runtime.CompilerServices.SpecialName()]
internal static unsafe std.dps* nha(std.dps* a, std.dps* b) {
            return a;
	}
	 
	internal static unsafe void nhl(std.dqa* a, std.dpx._Node* _Ptr, uint __unnamed001) {
            // Frees the node; _Count does not affect the call.
            delete((void*)(_Ptr));
	}

	/// <summary>
	/// Stores the node pointer in the iterator; _Plist is not stored.
	/// </summary>
	internal static unsafe std.dpv* nhm(std.dpv* a, std.dpx._Node* _Pnode, std.dpw* _Plist)  {
            *( (int*)a) = (int)_Pnode;
            return a;
	}

	internal static unsafe std.dpy* nhn(std.dot* a){
            return (std.dpy*)(*( (int*)a) + 12);
	}

	/// <summary>
	/// Returns the address of link slot 0 in the node stored at offset 4 of the container; nhr and
	/// nie return slots 4 and 8 of that node.
	/// </summary>
	internal static unsafe std.dpx._Node** nhq(std.dpr* a){
            return (std.dpx._Node**)( (*( (int*)((int)a + 4))));
	}

	internal static unsafe std.dpx._Node** nhr(std.dpr* a){
            return (std.dpx._Node**)((*( (int*)((int)a + 4))) + 4);
	}

	/// <summary>
	/// Byte flag at offset 20 of the node; nht gives the byte at offset 21, which nic treats as the
	/// stop marker.
	/// </summary>
	internal static unsafe sbyte* nhs(std.dpx._Node* _Pnode) {
            return (sbyte*)((int)_Pnode + 20);
	}

	internal static unsafe sbyte* nht(std.dpx._Node* _Pnode) {
            return (sbyte*)((int)_Pnode + 21);
	}

	/// <summary>
	/// Addresses of the three link slots in a node, at offsets 0, 4 and 8.
	/// </summary>
	internal static unsafe std.dpx._Node** nhu(std.dpx._Node* _Pnode) {
            return (std.dpx._Node**)(_Pnode);
	}

	internal static unsafe std.dpx._Node** nhv(std.dpx._Node* _Pnode) {
            return (std.dpx._Node**)((int)_Pnode + 4);
	}

	internal static unsafe std.dpx._Node** nhw(std.dpx._Node* _Pnode) {
            return (std.dpx._Node**)((int)_Pnode + 8);
	}

	internal static unsafe std.dpx* nhx(std.dpx* a, std.dou* _Parg, std.dps* _Al)  {
            // Copies the comparator out of _Parg and returns a without changing it.
            std.dou comparator = (*_Parg);
            return a;
	}
	 
	internal static unsafe std.dpx._Node* nhy(std.dqa* a, uint _Count) {
            // Gets storage for _Count nodes from nis, passing 0 as its second argument.
            return (nis(_Count, ( (uint)(( 0 )))));
	}

	internal static unsafe std.dot* nhz(std.dot* a, std.dpx._Node* _Pnode, std.dpw* _Plist)  {
            *( (int*)a) = (int)_Pnode;
            return a;
	}

	[return: MarshalAsAttribute(UnmanagedType.U1)]
        internal static unsafe bool nib(std.dot* a, std.dot* _Right)  {
            // True when the iterators hold different node pointers.
            return (*( (int*)a)) != (*( (int*)_Right));
	}

	/// <summary>
	/// Frees a subtree. It recurses into the link at offset 8, then follows the link at offset 0 in
	/// a loop, deleting each node it visits until it reaches one whose byte at offset 21 is
	/// nonzero. Example: root R links at 8 to A and at 0 to S, A's links lead to S, and S has byte
	/// 1. R recurses into A, A's recursion stops at S, A is deleted, then R moves to S and R is
	/// deleted. Stack depth grows only along offset-8 links.
	/// </summary>
	internal static unsafe void nic(std.dpr* a, std.dpx._Node* _Rootnode)
        {
            std.dpx._Node* node = null;
            if ((*(sbyte*)((int)_Rootnode + 21)) == 0)
            {
                do
		{
                    node = _Rootnode;
                    nic(a, (std.dpx._Node*)(*( (int*)((int)_Rootnode + 8))));
                    _Rootnode = (std.dpx._Node*)(*( (int*)_Rootnode));
                    delete(node);
                } while ((*(sbyte*)((int)_Rootnode + 21)) == 0);
	    }
	}

	internal static unsafe std.dpx._Node** nie(std.dpr* a){
            return (std.dpx._Node**)((*( (int*)((int)a + 4))) + 8);
	}

	internal static unsafe std.dqc* nii(std.dqc* a, std.dou _Parg) {
            return a;
	}

	internal static unsafe std.dot* nia(std.dot* a) {
            nik((std.dpz*)a);
            return a;
	}

	internal static unsafe std.dpz* nij(std.dpz* a, std.dpx._Node* _Pnode, std.dpw* _Plist)  {
            *( (int*)a) = (int)_Pnode;
            return a;
	}

	internal static unsafe std.dpv* nil(std.dpr* a, std.dpv* b, std.dot _Where, std.dpy* _Val)  {
            // Builds the element with nje from _Val, then hands it, a copy of _Where, and b to
            // nit; returns b.
            nit(a, b, *( (std.dot*)&_Where), (nje((std.dpw*)a, _Val)));
            return b;
	}

	internal static unsafe int* nim(std.dpy* _Val) {
            return (int*)_Val;
	}
	 
	/// <summary>
	/// Swaps the two bytes.
	/// </summary>
	internal static unsafe void nio(sbyte* _Left, sbyte* _Right) {
            sbyte saved = *_Left;
            *(_Left) = *(_Right);
            *(_Right) = saved;
	}
	 
	internal static unsafe std.dpy* nip(std.dpy* _Val) {
            return _Val;
	}

	internal static unsafe void niq(std.dps* _Alval, std.dpy* _Pdest)
        {
	}
	 
	internal static unsafe std.dqa* nir(std.dqa* a, std.dps* b){
            return a;
	}

	internal static unsafe void niu(std.dps* a, std.dpy* _Ptr)
        {
	}

	/// <summary>
	/// Clears the iterator to a null node pointer.
	/// </summary>
	internal static unsafe std.dot* nhz(std.dot* a){
            *( (int*)a) = 0;
            return a;
	}

	internal static unsafe std.dot* niw(std.dot* a){
            // Calls niz on the same memory and returns a; niy does the same.
            niz((std.dpz*)a);
            return a;
	}

	internal static unsafe uint nix(std.dpr* a) {
            // Returns the constant 536870911, whatever the value of a.
            return ( (uint)(( 536870911 )));
	}
	 
	internal static unsafe std.dpv* niy(std.dpv* a){
            niz((std.dpz*)a);
            return a;
	}

        internal static unsafe std.dpz* nij(std.dpz* a){
            *( (int*)a) = 0;
            return a;
	}

	internal static unsafe uint njb(std.dps* a) {
            return ( (uint)(( 536870911 )));
	}

	internal static unsafe std.dpy* njd(std.dpy* _Arg)
        {
            return _Arg;
	}
	 
	internal static unsafe sbyte* njf(sbyte* _Arg) {
            return _Arg;
	}

	internal static unsafe void njg(std.dpy* _Ptr)
        {
	}

	internal static unsafe std.dpv* nji(std.dpv* _Arg) {
            return _Arg;
	}

	internal static unsafe bool* njj(bool* _Arg) {
            return _Arg;
	}

	/// <summary>
	/// Copies the two ints of _Src into _Pdest. A null destination returns with no write. The
	/// finally block calls delete on the destination only when the copy did not finish.
	/// </summary>
	internal static unsafe void njl(std.dps* _Alval, std.dpy* _Pdest, std.dpy* _Src)
        {
            std.dpy* dest = _Pdest;
            bool constructed = false;
            try
            {
                if (_Pdest == null)
                {
                    constructed = true;
                    return;
                }
                *( (int*)_Pdest) = ( (*( (int*)_Src)));
                *( (int*)((int)_Pdest + 4)) = ( (*( (int*)((int)_Src + 4))));
                constructed = true;
            }
            finally
            {
                if (!constructed)
                {
                    delete(( (void*)(dest)), ( (void*)(_Pdest)));
                }
            }
	}

	internal static unsafe std.dpv* njm(std.dpv* _Arg) {
            return _Arg;
	}

	internal static unsafe bool* njn(bool* _Arg) {
            return _Arg;
	}

        /// <summary>
        /// Same two-int copy with the same null and failure handling as njl.
        /// </summary>
        internal static unsafe void njp(std.dps* a, std.dpy* _Ptr, std.dpy* _Val)
        {
            std.dpy* dest = _Ptr;
            bool constructed = false;
            try
            {
                if (_Ptr == null)
                {
                    constructed = true;
                    return;
                }
                *( (int*)_Ptr) = ( (*( (int*)_Val)));
                *( (int*)((int)_Ptr + 4)) = ( (*( (int*)((int)_Val + 4))));
                constructed = true;
            }
            finally
            {
                if (!constructed)  {
                    delete(( (void*)(dest)), ( (void*)(_Ptr)));
                }
            }
	}

	/// <summary>
	/// Assigns both ints from _Right and returns a for chaining.
	/// </summary>
	internal static unsafe std.dpy* njq(std.dpy* a, std.dpy* _Right){
            *( (int*)a) = ( (*( (int*)_Right)));
            *( (int*)((int)a + 4)) = ( (*( (int*)((int)_Right + 4))));
            return a;
	}

	internal static unsafe int* njr(int* _Arg) {
            return _Arg;
	}

	internal static unsafe int* njt(int* _Arg)  {
            return _Arg;
	}

	internal static unsafe void nla() {
            // Registers nlb with _atexit_m.
            _atexit_m((delegate*<void>)&nlb);
	}
}
