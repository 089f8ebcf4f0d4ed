using System;
using System.Security.Permissions;
using System.Security;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.ApplicationServices;

namespace EvnoTec.ZaldeLix.ApplicationServices
{  
	#region Class Application
	/// <summary>
	/// Static entry point to the document manager.
	/// </summary>
	public static class Application
	{		
		#region DocumentManager
		private static readonly DocumentCollection m_docman = new DocumentCollection();
		/// <summary>
		/// <para>Provides a .NET wrapper around class ZcAp::zcDocManager.</para>
		/// </summary>
		public static DocumentCollection DocumentManager
		{
			get
			{
				return m_docman;
			}
		}
		#endregion

		#region activateAcDoc
		/// <summary>
		/// Accepts any handle, including zero, and does nothing.
		/// </summary>
		public static void ActivateAcDoc(IntPtr hWnd)
		{
		}
		#endregion

		/// <summary>Shows the form as the host's modal dialog.</summary>
		public static System.Windows.Forms.DialogResult ShowModalDialog(System.Windows.Forms.Form formToShow)
		{
			return formToShow.ShowDialog();
		}

		/// <summary>Shows the form as the host's modeless dialog.</summary>
		public static void ShowModelessDialog(System.Windows.Forms.Form formToShow)
		{
			formToShow.Show();
		}
	} 
	#endregion
}
