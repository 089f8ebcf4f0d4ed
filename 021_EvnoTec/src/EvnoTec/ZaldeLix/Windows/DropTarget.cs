/*
 * Abstract base for drag-and-drop receivers: subclasses must implement OnDrop, while enter, leave
 * and over default to doing nothing and are overridden only as needed.
 */
using System.Windows.Forms;
using System.Windows;
using EvnoTec.ZaldeLix.Windows;

namespace EvnoTec.ZaldeLix.Windows
{
  public abstract class DropTarget
  {
    public virtual void OnDragEnter(System.Windows.Forms.DragEventArgs e)
    {
    }

    public virtual void OnDragLeave()
    {
    }

    public abstract void OnDrop(System.Windows.Forms.DragEventArgs e);

    public virtual void OnDragOver(System.Windows.Forms.DragEventArgs e)
    {
    }

    protected DropTarget()
    {
    }
  }
}
