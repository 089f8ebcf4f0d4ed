using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class describing editor input options made with a
  /// keyword prompt.
  /// </summary>

  public sealed class PromptKeywordOptions : PromptEditorOptions
  {
    /// <overloads>
    /// Constructs a new instance of the <see
    /// cref="EvnoTec.ZwCAD.EditorInput.PromptKeywordOptions"/>
    /// class, which describes
    /// the keyword user input. 
    /// </overloads>
    ///
    /// <summary>
    /// Constructs a new instance of the <see
    /// cref="EvnoTec.ZwCAD.EditorInput.PromptKeywordOptions"/>
    /// class that contains a localizable string that 
    /// describes the user prompt.
    /// </summary>
    /// 
    /// <remarks>
    /// <para>
    /// The <paramref name="messageAndKeywords"/> string 
    /// describes the user prompt.
    /// Keywords and messages to the user are separated
    /// by a line feed character ("\n").
    /// When this character 
    /// is seen in the user input processing, 
    /// all text up to 
    /// this point is displayed 
    /// as the user's prompt and all user input 
    /// is validated or verified to be the 
    /// <paramref name="localizedKeywords"/>, 
    /// with the entity selection prompting logic
    /// occurring after the "\n".
    /// </para>
    /// <para>
    /// The <paramref name="globalKeywords"/> parameter lists the 
    /// entity keywords that do not need to be localized.
    /// These keywords must be listed in the same alphabetical 
    /// order as the localized keywords or the result is undefined.
    /// </para>
    /// </remarks>
    ///
    /// <param name="messageAndKeywords">
    /// Prompt message and localized keywords
    /// </param>
    /// <param name="globalKeywords">
    /// Language-independent keywords
    /// </param>
    ///
    public PromptKeywordOptions(string messageAndKeywords, string globalKeywords)
      : base(messageAndKeywords, globalKeywords)
      {
      }

    /// <summary>
    /// Constructs a new instance of the <see
    /// cref="EvnoTec.ZwCAD.EditorInput.PromptKeywordOptions"/>
    /// class that includes a string that is
    /// displayed when a prompt that takes a keyword 
    /// result is issued. 
    /// </summary>
    ///
    /// <param name="message">
    /// Message to include when the prompt is displayed
    /// </param>
    ///
    /// <remarks>
    /// The <paramref name="message"/> is used as the 
    /// prompt string.  Messages to the user are separated
    /// by a line feed character ("\n"). When this character 
    /// is seen in the user input processing, all text will 
    /// be displayed as the user's prompt.
    /// </remarks>
    ///
    public PromptKeywordOptions(string message)
      : base(message)
      {
      }

    /// <summary>
    /// For internal use only
    /// </summary>
    internal unsafe PromptKeywordOptions(Char* promptString, 
                                        Int32 initGetFlags, 
                                        Char* pKeywords)
      : base(promptString, initGetFlags, pKeywords)
      {

      }

    /// <summary>
    /// Indicates that the user is allowed to enter any text,
    /// not just the specified keywords.
    /// </summary>
    ///
    /// <value>
    /// <b>true</b> if any input is allowed
    /// <b>false</b> otherwise
    /// </value>
    ///
    public new Boolean AllowArbitraryInput
    {
      // This is redeclared with new to expose the base setting publicly. The value is kept in the
      // base class.
      get { return base.AllowArbitraryInput; }
      set { base.AllowArbitraryInput = value; }
    }

    /// <summary>
    /// Indicates whether the default return value will be passed 
    /// if the user presses only ENTER.
    /// </summary>
    ///
    /// <value>
    /// <b>true</b> if user is allowed to select no response,
    /// <b>false</b> otherwise.
    /// </value>
    ///
    public new Boolean AllowNone
    {
      // This forwards to the base class. Pressing ENTER is accepted only when this is true.
      get { return base.AllowNone; }
      set { base.AllowNone = value; }
    }
  }
}
