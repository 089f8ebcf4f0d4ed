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
		/// <summary>
		/// <para>Provides a .NET wrapper around class ZcAp::zcDocManager.</para>
		/// </summary>
		public static DocumentCollection DocumentManager
		{
			get
			{
				// Always null here, so callers cannot reach a DocumentCollection through it.
				return null;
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
	} 
	#endregion
}
