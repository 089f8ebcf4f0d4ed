/*
 * HwndSource subclass that hosts content under a given native parent window.
 */
using System;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Forms;
using EvnoTec.ZaldeLix.Windows;

namespace EvnoTec.ZaldeLix.Windows
{
  internal class PaletteHwndSource : HwndSource
  {
    private unsafe HwndSourceParameters CreateParams(HWND__* hParent)
    {
      HwndSourceParameters hwndSourceParameters = new HwndSourceParameters();
      hwndSourceParameters.ParentWindow = (IntPtr) (void*) hParent;
      hwndSourceParameters.WindowStyle = 1342177280;
      return hwndSourceParameters;
    }

    /// <summary>
    /// Message 135 is marked handled and answered with 4; every other message returns zero
    /// unhandled so default processing continues.
    /// </summary>
    private IntPtr HwndHook(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
    {
      if (msg == 135)
      {
        handled = true;
        return new IntPtr(4);
      }
      else
        return IntPtr.Zero;
    }
  }
}
