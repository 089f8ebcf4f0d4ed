/*
 * Carries the outcome of a drag to event handlers. The constructor converts the native prompt
 * status and copies the native pick point and offset vector into managed values, so the read-only
 * properties don't depend on the native memory afterwards.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using Zcad;
  using EvnoTec.ZaldeLix.Geometry;

  /// <summary>
  /// Summary description for DraggingEndedEventArgs.
  /// </summary>
  public sealed class DraggingEndedEventArgs : EventArgs
  {
    private Vector3d m_offset;
    private Point3d m_pickPoint;
    private PromptStatus m_status;

    internal unsafe DraggingEndedEventArgs(Zcad.PromptStatus returnStatus, ZcGePoint3d* pickPoint, ZcGeVector3d* vec)
    {
      // The status is converted by its numeric value from one PromptStatus enum to the other.
      this.m_status = (PromptStatus) returnStatus;
      Vector3d vector;
      // Reads three consecutive doubles at byte offsets 0, 8 and 16 (0x10) as the first, second
      // and third coordinates; the vector below is read with the same layout.
      Point3d point = new Point3d(*((double*) pickPoint), *((double*) (((byte*) pickPoint) + 8)), *((double*) (((byte*) pickPoint) + 0x10)));
      this.m_pickPoint = point;
      vector = new Vector3d(*((double*) vec), *((double*) (((byte*) vec) + 8)), *((double*) (((byte*) vec) + 0x10)));
      this.m_offset = vector;
    }

    public Vector3d Offset
    {
      get
      {
        return this.m_offset;
      }
    }

    public Point3d PickPoint
    {
      get
      {
        return this.m_pickPoint;
      }
    }

    public PromptStatus Status
    {
      get
      {
        return this.m_status;
      }
    }


  }
}
