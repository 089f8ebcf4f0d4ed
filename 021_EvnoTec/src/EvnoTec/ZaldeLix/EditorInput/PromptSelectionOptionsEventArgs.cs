/*
 * Passes selection prompt options to handlers along with a point array and a selection filter,
 * both converted from native data once, in the constructor.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using EvnoTec.ZaldeLix.Geometry;
  using EvnoTec.ZaldeLix.Runtime;

  /// <summary>
  /// Summary description for PromptSelectionOptionsEventArgs.
  /// </summary>
  public sealed class PromptSelectionOptionsEventArgs : EventArgs
  {
    private SelectionFilter m_filter;
    private PromptSelectionOptions m_options;
    private Point3d[] m_points;

    internal unsafe PromptSelectionOptionsEventArgs(PromptSelectionOptions options, uc* points, resbuf* entMask)
    {
      this.m_options = options;
      this.m_points = Module1.ToPoint3dArray(points);
      this.m_filter = new SelectionFilter(entMask);
    }

    /// <summary>
    /// Returns the stored array itself, not a copy, so any change a caller makes is seen by every
    /// later call.
    /// </summary>
    public Point3d[] GetPoints()
    {
      return this.m_points;
    }

    public SelectionFilter Filter
    {
      get { return this.m_filter; }
    }

    public PromptSelectionOptions Options
    {
      get { return this.m_options; }
    }
  }
}
