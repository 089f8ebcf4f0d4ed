/*
 * Carries one native point-monitor callback to managed handlers and keeps the native input, result
 * and monitor pointers. The context wrapper is built on first access and then reused. Dispose
 * disposes that wrapper and clears the pointers.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using System.Runtime.InteropServices;
  using EvnoTec.ZaldeLix.Runtime;

  /// <summary>
  /// Summary description for PointMonitorEventArgs.
  /// </summary>
  public sealed class PointMonitorEventArgs : EventArgs, IDisposable
  {
    private InputPointContext m_context;
    private unsafe ZcEdInputPoint* m_pInputParams;
    private unsafe ZcMgPointMonitor* m_pMonitor;
    private unsafe ZcEdInputPointMonitorResult* m_pResultParams;

    internal unsafe PointMonitorEventArgs(ZcEdInputPoint* pInputParams, ZcEdInputPointMonitorResult* pResultParams, ZcMgPointMonitor* pMonitor)
    {
      this.m_pResultParams = pResultParams;
      this.m_pInputParams = pInputParams;
      this.m_context = null;
      this.m_pMonitor = pMonitor;
    }

    /// <summary>
    /// The cached context keeps its own copy of the input pointer, so clearing m_pInputParams first
    /// does not change how it is disposed.
    /// </summary>
    private unsafe void DisposeImp()
    {
      this.m_pInputParams = null;
      this.m_pResultParams = null;
      InputPointContext inputPointContext;
      if ((inputPointContext = this.m_context) != null)
      {
        ((IDisposable) inputPointContext).Dispose();
      }
      this.m_pMonitor = null;
    }

    public void AppendToolTipText(string value)
    {
    }

    public unsafe InputPointContext Context
    {
      get
      {
        // The first call builds and stores the wrapper. Later calls return that same object, even
        // after Dispose, by which time its pointer has been cleared.
        if (this.m_context == null)
        {
          this.m_context = new InputPointContext(this.m_pInputParams);
        }
        return this.m_context;
      }
    }
    protected void Dispose([MarshalAs(UnmanagedType.U1)] bool explicitDisposing)
    {
      if (explicitDisposing)
      {
        this.DisposeImp();
      }
    }

    public void Dispose()
    {
      this.Dispose(true);
      GC.SuppressFinalize(this);
    }
  }
}
