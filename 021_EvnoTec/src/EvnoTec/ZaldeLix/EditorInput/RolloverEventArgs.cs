/*
 * Passes the picked sub-entity path and the path to highlight to handlers. Both native paths are
 * copied into managed FullSubentityPath values when the object is built.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using System.Runtime;
  using Zcad;
  using EvnoTec.ZaldeLix.DatabaseServices;
  using EvnoTec.ZaldeLix.Runtime;

  /// <summary>
  /// Summary description for RolloverEventArgs.
  /// </summary>
  public sealed class RolloverEventArgs : EventArgs
  {
    private FullSubentityPath m_highlightPath;
    private FullSubentityPath m_subentPath;

    internal unsafe RolloverEventArgs(ZcDbFullSubentPath* subEntityPath, ZcDbFullSubentPath* highlightPath)
    {
      FullSubentityPath highlighted;
      System.IntPtr highlightPtr;
      FullSubentityPath picked;
      System.IntPtr path = new System.IntPtr((void*)subEntityPath);
      picked =  Marshaler.CopyToManagedFullSubentityPath(path);
      this.m_subentPath = picked;
      highlightPtr = new System.IntPtr((void*) highlightPath);
      highlighted =  Marshaler.CopyToManagedFullSubentityPath(highlightPtr);
      this.m_highlightPath = highlighted;
    }

    public FullSubentityPath Highlighted
    {
      get
      {
        return this.m_highlightPath;
      }
      // The setter only replaces the managed copy held here; this class never writes to the native
      // highlight path given to the constructor.
      set
      {
        this.m_highlightPath = value;
      }
    }

    /// <summary>
    /// Picked has no setter, so a handler can change only Highlighted.
    /// </summary>
    public FullSubentityPath Picked
    {
      get
      {
        return this.m_subentPath;
      }
    }
  }
}
