using System;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class describing editor input options made when  
  /// a prompt that takes an integer result. 
  /// </summary>

  public sealed class PromptIntegerOptions : PromptNumericalOptions
  {
    /// <summary>
    /// The constructors do not check that the lower limit is at most the upper limit, and neither
    /// do the setters.
    /// </summary>
    int m_lowerLimit;
    int m_upperLimit;

    /// <overloads>
    /// Constructs a new instance of the <see
    /// cref="EvnoTec.ZwCAD.EditorInput.PromptIntegerOptions"/>
    /// class, which describes
    /// the integer user input. 
    /// </overloads>
    ///
    /// <summary>
    /// Constructs a new instance of the <see
    /// cref="EvnoTec.ZwCAD.EditorInput.PromptIntegerOptions"/>
    /// class that contains two localizable strings that describe the message
    /// the upper and lower limits on the value returned.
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
    /// Language-independent keywords that correlate with, and
    /// appear in the same order as, the localized keywords
    /// </param>
    /// <param name="lowerLimit">
    /// Smallest accepted value
    /// </param>
    /// <param name="upperLimit">
    /// Greatest accepted value
    /// </param>
    ///
    public PromptIntegerOptions(string messageAndKeywords, 
                                              string globalKeywords, 
                                              Int32 lowerLimit, Int32 upperLimit)
      : base(messageAndKeywords, globalKeywords)
      {
        // The limits are stored exactly as given, including inverted ranges.
        m_lowerLimit = lowerLimit;
        m_upperLimit = upperLimit;
      }


    /// <summary>
    /// Constructs a new instance of the <see
    /// cref="EvnoTec.ZwCAD.EditorInput.PromptIntegerOptions"/>
    /// class that contains two localizable strings that describe 
    /// the message
    /// and upper and lower limits on the value returned.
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
    /// Language-independent keywords that correlate with, and
    /// appear in the same order as, the localized keywords
    /// </param>
    ///
    public PromptIntegerOptions(string messageAndKeywords, 
                                              string globalKeywords)
      : base(messageAndKeywords, globalKeywords)
      {
        // Without explicit limits the whole Int32 range is accepted, from -2147483648 to
        // 2147483647.
        m_lowerLimit = Int32.MinValue;
        m_upperLimit = Int32.MaxValue;
      }
      

    /// <summary>
    /// Constructs a new instance of the <see
    /// cref="EvnoTec.ZwCAD.EditorInput.PromptIntegerOptions"/>
    /// class that includes a string that is
    /// displayed when a prompt that takes an integer 
    /// result is issued. 
    /// </summary>
    ///
    /// <param name="message">
    /// Message to use when displayed as a prompt
    /// </param>
    ///
    /// <remarks>
    /// The specified message string is used as the prompt 
    /// string. Messages to the user are separated
    /// by a line feed character ("\n"). When this character 
    /// is seen in the user input processing, all text will 
    /// be displayed as the user's prompt.
    /// The set upper and lower limits will
    /// default to <see cref="System.Int32.MinValue"/> and 
    /// <see cref="System.Int32.MaxValue"/> from the <see cref="System"/>
    /// namespace.
    /// </remarks>
    ///
    public PromptIntegerOptions(string message)
      : base(message)
      {
        // These are the same defaults as in the keyword constructor: the full Int32 range.
        m_lowerLimit = Int32.MinValue;
        m_upperLimit = Int32.MaxValue;
      }
      
    /// <summary>
    /// Indicates the default value.
    /// </summary>
    ///
    /// <value>
    /// Integer default value
    /// </value>
    ///
    public int DefaultValue
    {
      // This is write-only. The value is boxed into the base DefaultValueWorker, and whatever
      // reads it back must unbox an int.
      set { this.DefaultValueWorker = value; }
    }

    /// <summary>
    /// Smallest accepted value
    /// </summary>
    ///
    /// <value>
    /// Minimum value
    /// </value>
    ///
    public int LowerLimit 
    {
      get {return m_lowerLimit;}
      // Unlike most setters in these option classes, this one does not call throwIfReadOnly, so
      // the limit can change at any time.
      set {m_lowerLimit = value;}
    }

    /// <summary>
    /// Largest accepted value
    /// </summary>
    ///
    /// <value>
    /// Maximum value
    /// </value>
    ///
    public int UpperLimit
    {
      get {return m_upperLimit;}
      // This setter also has no read-only check.
      set {m_upperLimit = value;}
    }
  }
}
