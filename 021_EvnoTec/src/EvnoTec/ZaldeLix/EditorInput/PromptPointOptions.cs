using System;
using EvnoTec.ZaldeLix.Geometry;
using EvnoTec.ZaldeLix.Colors;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class describing editor input options made with a
  /// point prompt.
  /// </summary>

  public class PromptPointOptions : PromptCornerOptions
  {
      /// <summary>
      /// This is set only by the internal constructor and the UseBasePoint setter.
      /// </summary>
      bool m_useBasePoint;

      /// <summary>
      /// Constructs a new instance of the <see
      /// cref="EvnoTec.ZwCAD.EditorInput.PromptPointOptions"/>
      /// class that describes a point prompt via a pointer
      /// to a native base point.
      /// If the specified <paramref name="promptString"/> contains
      /// any keywords, then the <paramref name="pKeywords" />
      /// parameter should reference a list of those keywords in
      /// alphabetical order.
      /// </summary>
      ///
      /// <param name="pointIn">
      /// Pointer to the native base point, or null if there is none
      /// </param>
      /// <param name="promptString">
      /// Prompt to display when soliciting user input
      /// </param>
      /// <param name="initGetFlags">
      /// Input control flags
      /// </param>
      /// <param name="pKeywords">
      /// Keywords contained in <paramref name="promptString" />
      /// </param>
      ///
      internal unsafe PromptPointOptions(ZcGePoint3d* pointIn,
                                         Char* promptString, 
                                         Int32 initGetFlags, 
                                         Char* pKeywords)
        : base(pointIn, promptString, initGetFlags, pKeywords)
      {
        // A null native point means there is no base point, so the rubber-band line starts off
        // disabled.
        Boolean enabled = pointIn != null;
        m_useBasePoint  = enabled;
      }


    /// <summary>
    /// Flag indicating whether rubber-band line should
    /// stretch from the base point.
    /// </summary>
    ///
    /// <value>
    /// <b>true</b> if the <see cref="PromptPointOptions.BasePoint"/> is used.
    /// <b>false</b> otherwise
    /// </value>
    ///
    public Boolean UseBasePoint
    {
      get { return m_useBasePoint; }

      set
      {
        // Changes are refused once the options are read-only.
        throwIfReadOnly();
        m_useBasePoint = value;
      }
    }
  }
}
