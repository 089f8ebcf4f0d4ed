/*
 * Holds a linetype ObjectId and an IncludeByBlockByLayer flag around a modal dialog, with
 * ShowDialog mapping ShowModal's true to OK and false to Cancel.
 */
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.Windows
{
  public sealed partial class LinetypeDialog
  {
    private bool m_bIncludeByBlockByLayer;
    private ObjectId m_linetype;

    public LinetypeDialog()
    {
      // Starts as ObjectId.Null, so a caller reading Linetype without setting it gets the null id.
      ObjectId objectId = ObjectId.Null;
      this.m_linetype = objectId;
    }

    public System.Windows.Forms.DialogResult ShowDialog()
    {
      return (this.ShowModal() ? System.Windows.Forms.DialogResult.OK : System.Windows.Forms.DialogResult.Cancel);
    }

    public bool IncludeByBlockByLayer
    {
      get
      {
        return this.m_bIncludeByBlockByLayer;
      }
      set
      {
        this.m_bIncludeByBlockByLayer = value;
      }
    }

    public ObjectId Linetype
    {
      get
      {
        return this.m_linetype;
      }
      set
      {
        this.m_linetype = value;
      }
    }
  }
}
