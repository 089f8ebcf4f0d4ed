/*
 * Index-based enumerator shared by PaneCollection, which passes false as the tray-item flag, and
 * TrayItemCollection, which passes true.
 */
using System.Collections;
using EvnoTec.ZaldeLix.Runtime;
namespace EvnoTec.ZaldeLix.Windows {
		internal sealed partial class StatusBarEnumeratorImpl :System.Collections.IEnumerator {
			unsafe private ZcApStatusBar *m_statusbarImpl;
			private bool m_bTrayItem;
	        private int m_index;

			unsafe internal StatusBarEnumeratorImpl(ZcApStatusBar* impl, bool trayItem) {
				this.m_statusbarImpl = impl; this.m_bTrayItem = trayItem; this.m_index = -1; 
			}

			/// <summary>
			/// The index advances only while it stays below getCount(): with two items, calls
			/// starting from -1 return true, true, then false, and the index is left at 1.
			/// </summary>
			public bool MoveNext() {
			    int i = this.m_index + 1; 
			    if( i < getCount()) {
			    	this.m_index = i; 
			    	return true; 
			    } else { 
			    	return false; 
			    }
			}

			 public void Reset() {
			 	this.m_index = -1; 
		}
	}
}
