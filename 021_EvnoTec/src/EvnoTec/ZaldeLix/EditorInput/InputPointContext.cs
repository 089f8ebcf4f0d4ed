/*
 * Wraps a native input-point pointer for the point filter and point monitor event args, which
 * build it on demand and dispose it along with themselves. Disposing only drops the stored
 * pointer; nothing is freed. The query methods and properties return fixed values (null arrays and
 * objects, the origin, DidNotPick, None and false) without reading the pointer, so they give the
 * same answer before and after Dispose.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using System.Runtime.InteropServices;
  using EvnoTec.ZaldeLix.ApplicationServices;
  using EvnoTec.ZaldeLix.DatabaseServices;
  using EvnoTec.ZaldeLix.Geometry;
  using EvnoTec.ZaldeLix.GraphicsInterface;
  using EvnoTec.ZaldeLix.Runtime;

  /// <summary>
  /// Summary description for InputPointContext.
  /// </summary>
  public sealed class InputPointContext : IDisposable
  {
    private Curve3d[] m_alignmentPaths;
    private CustomObjectSnapMode[] m_customOsnapModeOverrides;
    private CustomObjectSnapMode[] m_customOsnapModes;
    private FullSubentityPath[] m_keyEntities;
    private FullSubentityPath[] m_pickedEntities;
    /// <summary>
    /// Borrowed native pointer set by the constructor; this class's code only ever sets it to null
    /// and never frees what it points to.
    /// </summary>
    private unsafe ZcEdInputPoint* m_pImp;

    /// <summary>
    /// The pointer is stored as given with no null check, so a context built from null looks the
    /// same as one built from a live pointer.
    /// </summary>
    internal unsafe InputPointContext(ZcEdInputPoint* @params)
    {
      this.m_pImp = @params;
    }

    private unsafe void DisposeImp()
    {
      this.m_pImp = null;
    }

    public CustomObjectSnapMode[] GetCustomObjectSnapModes()
    {
      return (CustomObjectSnapMode[])null;
    }

    private unsafe CustomObjectSnapMode[] GetCustomObjectSnapModes(wd** arr)
    {
      return (CustomObjectSnapMode[])null;
    }

    public CustomObjectSnapMode[] GetCustomObjectSnapOverrides()
    {
      return (CustomObjectSnapMode[])null;
    }

    public Curve3d[] GetAlignmentPaths()
    {
      return (Curve3d[])null;
    }

    public FullSubentityPath[] GetKeyPointEntities()
    {
      return (FullSubentityPath[])null;
    }

    public FullSubentityPath[] GetPickedEntities()
    {
      return (FullSubentityPath[])null;
    }

    public Point3d CartesianSnappedPoint
    {
      get
      {
        return new Point3d(0.0,0.0,0.0);
      }
    }

    public Point3d ComputedPoint
    {
      get
      {
        return new Point3d(0.0, 0.0, 0.0);
      }
    }

    public Document Document
    {
      get
      {
        return (Document)null;
      }
    }

    public ViewportDraw DrawContext
    {
      get
      {
        return (ViewportDraw)null;
      }
    }

    public Point3d GrippedPoint
    {
      get
      {
        return new Point3d(0.0, 0.0, 0.0);
      }
    }

    public PointHistoryBits History
    {
      get
      {
        return PointHistoryBits.DidNotPick;
      }
    }

    public Point3d LastPoint
    {
      get
      {
        return new Point3d(0.0, 0.0, 0.0);
      }
    }

    public ObjectSnapMasks ObjectSnapMask
    {
      get { return ObjectSnapMasks.None; }
    }

    public ObjectSnapMasks ObjectSnapOverrides
    {
      get { return ObjectSnapMasks.None; }
    }

    public Point3d ObjectSnappedPoint
    {
      get
      {
        return new Point3d(0.0, 0.0, 0.0);
      }
    }

    public bool PointComputed
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        return false;
      }
    }

    public Point3d RawPoint
    {
      get
      {
        return new Point3d(0.0, 0.0, 0.0);
      }
    }

    public string ToolTipText
    {
      get
      {
        return (string)null;
      }
    }
    /// <summary>
    /// Dispose(false) leaves the pointer in place; only the explicit path clears it, and a second
    /// call does no harm since it just assigns null.
    /// </summary>
    protected unsafe void Dispose([MarshalAs(UnmanagedType.U1)] bool explicitDisposing)
    {
      if (explicitDisposing)
      {
        this.m_pImp = null;
      }
    }

    /// <summary>
    /// Runs the explicit disposal path, then tells the garbage collector to skip finalization for
    /// this object.
    /// </summary>
    public void Dispose()
    {
      this.Dispose(true);
      GC.SuppressFinalize(this);
    }
  }
}
