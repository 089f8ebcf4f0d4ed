/*
 * Refers to one palette of a PaletteSet by its position rather than by pointer, and resolves the
 * native palette again on each GetImpObj call, so it yields whatever palette sits at that index at
 * call time.
 */
using Microsoft.VisualC.MFC;
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Windows;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Windows;

namespace EvnoTec.ZaldeLix.Windows
{
  [Wrapper("AdUiPalette")]
  public sealed class Palette
  {
    private int m_index;
    private PaletteSet m_set;

    public PaletteSet PaletteSet
    {
      get
      {
        return this.m_set;
      }
    }

    internal unsafe ZcDnPalette* GetImpObj()
    {
      CZdUiPaletteSet* impObj = (CZdUiPaletteSet*) this.m_set.GetImpObj();
      return (ZcDnPalette*) Module1.AfxDynamicDownCast(Module1.mdx(), (CObject*) Module1.ppg(impObj, this.m_index));
    }

    /// <summary>
    /// Finds pPal's index by scanning the set's entries from zero; if pPal is not among them an
    /// ArgumentOutOfRangeException is thrown and no wrapper results.
    /// </summary>
    internal unsafe Palette(PaletteSet set, CZdUiPalette* pPal)
    {
      this.m_set = set;
      CZdUiPaletteSet* impObj = (CZdUiPaletteSet*) set.GetImpObj();
      int count = Module1.ppf(impObj);
      for (int index = 0; index < count; ++index)
      {
        if ((IntPtr) Module1.ppg(impObj, index) == (IntPtr) pPal)
        {
          this.m_index = index;
          return;
        }
      }
      throw new ArgumentOutOfRangeException();
    }

    internal Palette(PaletteSet set, int index)
    {
      this.m_index = index;
      this.m_set = set;
    }
  }
}
