/*
 * Carries one native point-filter callback to managed handlers. It keeps the native input, result
 * and filter pointers, exposes them through InputPointContext and PointFilterResult wrappers, and
 * lets a handler set CallNext. Dispose disposes any stored wrappers and clears the pointers.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using System.Runtime.InteropServices;
  using EvnoTec.ZaldeLix.Runtime;

  /// <summary>
  /// Summary description for PointFilterEventArgs.
  /// </summary>
  public sealed class PointFilterEventArgs : EventArgs, IDisposable
  {
    private bool m_callNext;
    private InputPointContext m_context;
    private unsafe ZcMgPointFilter* m_pFilter;
    private unsafe ZcEdInputPoint* m_pInputParams;
    private unsafe ZcEdInputPointFilterResult* m_pResultParams;
    private PointFilterResult m_result;

    internal unsafe PointFilterEventArgs(ZcEdInputPoint* pInputParams, ZcEdInputPointFilterResult* pResultParams, ZcMgPointFilter* pFilter)
    {
      // CallNext starts as true, so it stays true unless a handler changes it.
      this.m_callNext = true;
      this.m_pResultParams = pResultParams;
      this.m_pInputParams = pInputParams;
      this.m_context = (InputPointContext) null;
      this.m_result = (PointFilterResult) null;
      this.m_pFilter = pFilter;
    }

    /// <summary>
    /// The pointers are cleared first; the wrappers disposed afterwards keep their own copies of
    /// the pointers, so this order doesn't affect them.
    /// </summary>
    private unsafe void DisposeImp()
    {
      this.m_pInputParams = null;
      this.m_pResultParams = null;
      InputPointContext inputPointContext;
      IDisposable disposable;
      if ((inputPointContext = this.m_context) != null)
      {
        ((IDisposable) inputPointContext).Dispose();
      }
      if ((disposable = this.m_result) != null)
      {
        disposable.Dispose();
      }
      this.m_pFilter = null;
    }

    public bool CallNext
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get { return this.m_callNext; }
      [param: MarshalAs(UnmanagedType.U1)]
      set { this.m_callNext = value; }
    }

    public unsafe InputPointContext Context
    {
      get
      {
        InputPointContext context;
        context = m_context;

        // When m_context is null, a new wrapper is built around m_pInputParams.
        if (context == null)
        {
          context = new InputPointContext(this.m_pInputParams);
        }
        return context;
      }
    }

    public unsafe PointFilterResult Result
    {
      get
      {
        PointFilterResult result;
        result = m_result;

        // When m_result is null, a new PointFilterResult is built from the stored result and
        // filter pointers; after Dispose those pointers are null, and the new wrapper receives
        // null.
        if (result == null)
        {
          result = new PointFilterResult(this.m_pResultParams, this.m_pFilter);
        }
        return result;
      }
    }
    /// <summary>
    /// Only the explicit path (true) releases anything; false does nothing.
    /// </summary>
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
