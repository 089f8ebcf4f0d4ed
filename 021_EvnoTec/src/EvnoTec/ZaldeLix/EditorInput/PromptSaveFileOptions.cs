using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class describing user options made when saving a file.
  /// </summary>
  /// 
  public sealed class PromptSaveFileOptions : PromptFileOptions
  {
    /// <summary>
    /// Constructs a new instance of the <see cref="EvnoTec.ZwCAD.EditorInput.PromptSaveFileOptions"/>
    /// class that includes a string that is
    /// displayed when this type of request is made.
    /// </summary>
    /// 
    ///<param name="message">
    /// The message to use when displayed as a prompt.
    ///</param>
    public PromptSaveFileOptions(string message)
      : base(message)
      {
        // This assigns rather than ORs, so it replaces the whole word set by the base constructor.
        // Bit 10 stays clear and AllowUrls starts true.
        Flags = (1 << 0);
      }

    /// <summary>
    /// Gets/sets whether to generate an initial file name from the drawing's name.
    /// </summary>
    public bool DeriveInitialFilenameFromDrawingName
    {
      get 
      { 
        // The bit is inverted: a clear bit 11 means the name is derived from the drawing. Since
        // the constructor leaves it clear, this defaults to true.
        return (((Flags >> 11) & 0x1) & 0x01) == 0x00; 
      }
      set
      { 
        if (value) 
          Flags &= ~(1 << 11); 
        else
          Flags |= (1 << 11);
      }
    }

    /// <summary>
    /// Gets or sets whether to enable the 'Save Options' menu item.
    /// </summary>
    public bool DisplaySaveOptionsMenuItem
    {
      get 
      { 
        // The bit is direct: bit 15 set enables the menu item. It starts cleared.
        return (((Flags >> 15) & 0x1) & 0x01) != 0x00; 
      }
      
      set
      { 
        if (value) 
          Flags |= (1 << 15); 
        else
          Flags &= ~(1 << 15); 
      }
    }

    /// <summary>
    /// Gets/sets whether to enable the virus-detection message for LISP and script files.
    /// </summary>
    public bool ForceOverwriteWarningForScriptsAndLisp
    {
      get
      {
        // The bit is direct: bit 17 set enables the warning. It starts cleared.
        return (((Flags >> 17) & 0x1) & 0x01) != 0x00; 
      }
      
      set
      {
        if (value) 
          Flags |= (1 << 17);
        else
          Flags &= ~(1 << 17);
      }
    }
  }
}
