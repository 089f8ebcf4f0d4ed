using System;
using EvnoTec.ZaldeLix.Internal;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class describing editor input options made when  
  /// a prompt exists that takes a string result. 
  /// </summary>

  public sealed class PromptStringOptions : PromptEditorOptions
  {
    /// <summary>
    /// This defaults to false, so a space ends the input unless the caller enables multi-word
    /// input.
    /// </summary>
    bool m_allowSpaces;

    /// <summary>
    /// Constructs a new instance of the <see
    /// cref="EvnoTec.ZwCAD.EditorInput.PromptStringOptions"/>
    /// class that includes a string that is
    /// displayed when this type of prompt 
    /// is issued. 
    /// </summary>
    ///
    /// <param name="message">
    /// String to use when displayed for this prompt
    /// </param>
    ///
    /// <remarks>
    /// The <paramref name="message"/> is used as the
    /// prompt string. Messages to the user are separated
    /// by a line feed character ("\n"). When this character 
    /// is seen in the user input processing, all text will 
    /// be displayed as the user's prompt.
    /// </remarks>
    ///
    public PromptStringOptions(string message)
      : base(message)
      {
      }

    /// <summary>
    /// Internal use only
    /// </summary>
    internal unsafe PromptStringOptions(Char* promptString, 
                                        Int32 initGetFlags)
      : base(promptString, initGetFlags, null)
      {

      }

    /// <summary>
    /// Gets or sets whether the input can have multiple words.
    /// </summary>
    ///
    /// <value>
    /// <b>true</b> if multiple words are allowed in response
    /// <b>false</b> otherwise
    /// </value>
    ///
    public bool AllowSpaces
    {
      // Reading is always allowed. Writing checks the read-only state.
      get { return m_allowSpaces; }

      set
      {
        throwIfReadOnly();
        m_allowSpaces = value;
      }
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
    public new Boolean UseDefaultValue
    {
      // This is redeclared with new to expose the base flag. The value is kept in the base class.
      get { return base.UseDefaultValue; }
      set { base.UseDefaultValue = value; }
    }

    /// <summary>
    /// Gets or sets the default value to pass 
    /// if the user presses only ENTER.
    /// </summary>
    ///
    /// <value>
    /// String of default value
    /// </value>
    ///
    public string DefaultValue
    {
     // The getter casts the shared DefaultValueWorker to String. Anything else stored there would
     // make the cast throw.
     get { return (String)this.DefaultValueWorker; }
     set { this.DefaultValueWorker = value; }
    }
	}
}
