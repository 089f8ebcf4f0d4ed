/*
 * Holds plot style dialog settings and turns the modal result into a DialogResult. ShowModal
 * returns false, so ShowDialog reports Cancel and PlotStyle keeps whatever the caller set.
 */
using System.Windows.Forms;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.DatabaseServices;
namespace EvnoTec.ZaldeLix.Windows {
public sealed class PlotStyleDialog {
	private bool m_bIncludeByBlockByLayer;
	private string m_plotstyle;

	public PlotStyleDialog() {
		// By-block and by-layer styles are included unless the caller turns them off.
		m_bIncludeByBlockByLayer = true;
	}
	
	public System.Windows.Forms.DialogResult ShowDialog() {
		bool bok=ShowModal();
		System.Windows.Forms.DialogResult result = bok ? System.Windows.Forms.DialogResult.OK : System.Windows.Forms.DialogResult.Cancel;
		return result;
	}

	public bool ShowModal() {
		return false;
	}

	public bool IncludeByBlockByLayer {
		set {
			m_bIncludeByBlockByLayer = value;
		}

		get {
			return m_bIncludeByBlockByLayer;
		}
	}

	public string PlotStyle {
		set {
			m_plotstyle = value;
		}

		get {
			return m_plotstyle;
		}
	}
}}
