/*
 * Wraps the native filter-result and filter pointers passed in by PointFilterEventArgs.Result. Its
 * getters return fixed values (false, the origin and null), and its setters discard what they are
 * given, so a value set here is never read back. Dispose drops only the result pointer.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using System.Runtime.InteropServices;
  using EvnoTec.ZaldeLix.Geometry;
  using EvnoTec.ZaldeLix.Runtime;

  /// <summary>
  /// Summary description for PointFilterResult.
  /// </summary>
  public sealed class PointFilterResult : IDisposable
  {
    private unsafe ZcMgPointFilter* m_pFilter;
    /// <summary>
    /// Borrowed pointer; Dispose sets it to null but does not free it.
    /// </summary>
    private unsafe ZcEdInputPointFilterResult* m_pImp;

    internal unsafe PointFilterResult(ZcEdInputPointFilterResult* @params, ZcMgPointFilter* pFilter)
    {
      this.m_pFilter = pFilter;
      this.m_pImp = @params;
    }

    private unsafe void DisposeImp()
    {
      this.m_pImp = null;
    }

    public bool DisplayObjectSnapGlyph
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        return false;
      }
      [param: MarshalAs(UnmanagedType.U1)]
      set
      {
      }
    }

    public Point3d NewPoint
    {
      get
      {
        Point3d point3d = new Point3d(0.0, 0.0, 0.0);
        return point3d;
      }
      set
      {
      }
    }

    public bool Retry
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        return false;
      }
      [param: MarshalAs(UnmanagedType.U1)]
      set
      {
      }
    }

    public string ToolTipText
    {
      get
      {
        return null;
      }
      set
      {
      }
    }
    /// <summary>
    /// Only the explicit path clears the pointer; a repeated Dispose does no harm since it just
    /// assigns null.
    /// </summary>
    protected unsafe void Dispose([MarshalAs(UnmanagedType.U1)] bool explicitDisposing)
    {
      if (explicitDisposing)
      {
        this.m_pImp = null;
      }
    }

    public void Dispose()
    {
      this.Dispose(true);
      GC.SuppressFinalize(this);
    }
  }
}
