
namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class describing user options made when opening a file.
  /// </summary>
  /// 
  public sealed class PromptOpenFileOptions : PromptFileOptions
  {
    /// <summary>
    /// Constructs a new instance of the <see cref="EvnoTec.ZwCAD.EditorInput.PromptOpenFileOptions"/>
    /// class.
    /// </summary>
    /// 
    ///<param name="message">
    /// The message to use when displayed as a prompt.
    ///</param>
    public PromptOpenFileOptions(string message)
      : base(message)
      {
        // Bit 8 is set, so SearchPathW starts false. Bit 9 is cleared, so TransferRemoteFiles
        // starts true.
        Flags |= (1 << 8);
        Flags &= ~(1 << 9);
      }

    /// <summary>
    /// Gets/sets whether to search the default path.
    /// </summary>
    public bool SearchPathW
    {
      get
      {
            // The bit is inverted: a clear bit 8 means the default path is searched.
            return (((Flags >> 8) & 0x1) & 0x01) == 0x00; 
      }
      set
      {
        if (value)
          Flags &= ~(1 << 8);
        else
          Flags |= (1 << 8);
      }
    }

    /// <summary>
    /// Gets/sets whether to enable the transfer remote files menu option and associated support.
    /// </summary>
    public bool TransferRemoteFiles
    {
      get 
      { 
        // The bit is inverted: a clear bit 9 means remote transfer is enabled.
        return (((Flags >> 9) & 0x1) & 0x01) == 0x00; 
      }
      set
      { 
        if (value)
          Flags &= ~(1 << 9); 
        else
          Flags |= (1 << 9); 
      }
    }
  }
}
