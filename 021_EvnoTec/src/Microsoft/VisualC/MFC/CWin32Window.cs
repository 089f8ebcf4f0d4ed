/*
 * Wraps a raw window handle as an IWin32Window for Windows Forms owner parameters; Handle returns
 * the stored pointer as is.
 */
using System;
using System.Windows.Forms;

namespace Microsoft.VisualC.MFC
{
  public class CWin32Window : IWin32Window
  {
    private unsafe HWND__* m_hWnd;

    public unsafe CWin32Window(HWND__* hWnd)
    {
      this.m_hWnd = hWnd;
    }

    public virtual unsafe IntPtr Handle
    {
      get
      {
        return (IntPtr) (void*) this.m_hWnd;
      }
    }
  }
}
