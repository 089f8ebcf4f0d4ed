/*
 * Wraps a native status bar pointer. Each read of Panes or TrayItems builds a new collection over
 * that same pointer, and Window returns null.
 */
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.DatabaseServices;
namespace EvnoTec.ZaldeLix.Windows {
[Wrapper("ZcApStatusBar")]
public sealed class StatusBar {
	unsafe private ZcApStatusBar *m_pImpObj;

	internal unsafe ZcApStatusBar* GetImpObj() {
		return m_pImpObj;
	}
	unsafe protected StatusBar(ZcApStatusBar *impObj) {
		m_pImpObj = impObj;
	}
	internal unsafe static StatusBar Create(ZcApStatusBar *a) {
		StatusBar sb = new StatusBar(a);
		return sb;
	}
	
	public unsafe PaneCollection Panes {
		get {
			return new PaneCollection(m_pImpObj);
		}
	}

	public unsafe TrayItemCollection TrayItems {
		get {
			return new TrayItemCollection(m_pImpObj);
		}
	}

	public Window Window {
		get {
			return null;
		}
	}
}}
