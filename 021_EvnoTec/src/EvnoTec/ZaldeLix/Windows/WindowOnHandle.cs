/*
 * Window wrapper built on an existing HWND. GetWnd looks up the matching CWnd from that handle on
 * every call, and disposal forwards to the base class on both paths.
 */
using Microsoft.Win32.SafeHandles;
using System.Runtime.ExceptionServices;
using System.Security;

namespace EvnoTec.ZaldeLix.Windows
{
	using System.Runtime.InteropServices;

	unsafe internal class WindowOnHandle : Window
	{
		public WindowOnHandle(HWND__* hwnd)
			: base(hwnd, false)
		{
		}

		internal override CWnd* GetWnd()
		{
			return Module1.WndFromHandle(((HWND__*)this.UnmanagedObject.ToPointer()));
		}

		[HandleProcessCorruptedStateExceptions]
		protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
			if (disposing)
			{
				try
				{

				}
				finally
				{
					base.Dispose(true);
				}
			}
			else
			{
				base.Dispose(false);
			}
		}
	};
}
