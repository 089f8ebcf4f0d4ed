/*
 * Holds a LineWeight value and an IncludeByBlockByLayer flag as plain get/set state around a modal
 * dialog, with ShowDialog mapping ShowModal returning true to OK and false to Cancel.
 */
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.Windows
{
  public sealed partial class LineWeightDialog
  {
    private bool m_bIncludeByBlockByLayer;
    private LineWeight m_lineWeight;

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

    public LineWeight LineWeight
    {
      get
      {
        return this.m_lineWeight;
      }
      set
      {
        this.m_lineWeight = value;
      }
    }
  }
}
