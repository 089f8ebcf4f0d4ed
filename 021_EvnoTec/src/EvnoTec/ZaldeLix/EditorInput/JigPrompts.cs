using System;
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class grouping methods that are used to request
  /// different types of user input during a jig operation.
  /// </summary>
  /// 
  public sealed class JigPrompts
  {
    //--------------------------------------------------------------
    //--Member -- begin

    /// <summary>
    /// Drag status returned by the last drag request
    /// </summary>
    ZcEdJig.DragStatus m_dragStatus; 

    ///<summary>The jig object to which to add methods.</summary>
    Jig m_jig;

    /// <summary>
    /// The user input result of the most recently called AcquireXxx method.
    /// </summary>
    PromptResult m_result;

    //Member -- end
    //--------------------------------------------------------------

    /// <summary>
    /// Constructs a new instance of a EvnoTec.ZwCAD.EditorInput.JigPrompts object.
    /// </summary>
    ///
    /// <param name="jig">
    /// The Jig object for which the JigPrompts object is created.
    /// </param>
    internal JigPrompts(Jig jig)
    {
      // The jig is held so that each Acquire call works on its behalf. One JigPrompts exists per
      // Jig.
      m_jig = jig;
    }

    /// <method>
    /// <summary>
    /// Requests an angle from the user. 
    /// </summary>
    /// <param name="messageAndKeywords">
    /// String containing the localized prompt.
    ///</param>
    /// <param name="globalKeywords">
    /// String containing the language-independent keywords. 
    /// </param> 
    /// <returns>
    /// Angle requested.
    /// </returns>
    /// <remarks>
    /// <para>
    /// If <paramref name="messageAndKeywords"/> 
    /// contains a line feed character, it is a string that contains 
		/// both a prompt and a list of keywords. 
		/// The substring delimited by the line feed character 
		/// contains the keywords that the user may enter. For example: 
    /// "String prompt\nKeyword1 Keyword2 ...". Only the substring after 
    /// the line feed is significant within it. In this case, 
    /// <paramref name="globalKeywords"/> is 
    /// a space-delimited string that provides the list of 
    /// language-independent keywords for each of the localized 
    /// keywords in the string.
    /// </para>
    /// <para>
    /// <paramref name="globalKeywords"/> is only processed through a string 
    /// comparison if <paramref name="messageAndKeywords"/> contains some 
    /// keywords. Otherwise, 
    /// <paramref name="globalKeywords"/> is
    /// ignored and can be null.
    /// </para>
    /// </remarks>
    ///</method>
    public PromptDoubleResult AcquireAngle(string messageAndKeywords,
                                           string globalKeywords)
    {
      // Each call builds fresh options with default settings. Use the options overload to change
      // the cursor, the input controls or the default value.
      return AcquireAngle(new JigPromptAngleOptions(messageAndKeywords, globalKeywords));
    }

    /// <summary>
    /// Gets an angle result using the specified prompt.
    /// </summary>
    ///
    /// <param name="message">
    /// Message to use when displayed as a prompt.
    /// </param>
    /// <returns>
    /// Response to user prompting
    /// </returns>
    ///
    /// <remarks>
    /// The specified message string is used as the prompt string. 
    /// Messages to the user are separated
    /// by a line feed character ("\n"). When this character 
    /// is seen in the user input processing, all text will 
    /// be displayed as the user's prompt.
    /// </remarks>
    ///
    public PromptDoubleResult AcquireAngle(string message)
    {
      // This uses a message with no separate global keywords.
      return AcquireAngle(new JigPromptAngleOptions(message));
    }

    /// <summary>
    /// Gets an angle result with no description.
    /// </summary>
    ///
    /// <returns>
    /// Response to user prompting
    /// </returns>
    ///
    /// <remarks>
    /// No prompt will be displayed; default settings 
    /// will be used.
    /// </remarks>
    ///
    public PromptDoubleResult AcquireAngle()
    {
      // The options carry an empty message, so no prompt text is shown.
      return AcquireAngle(new JigPromptAngleOptions());
    }

    /// <summary>
    /// Requests a distance from the user.
    /// </summary>
    /// <param name="messageAndKeywords">
    /// String containing the localized prompt.
    ///</param>
    /// <param name="globalKeywords">
    /// String containing the language-independent keywords. 
    /// </param> 
    /// <returns>
    /// Distance requested.
    /// </returns>
    public PromptDoubleResult AcquireDistance(string messageAndKeywords,
                                              string globalKeywords)
    {
      // This builds fresh distance options each time, with no base point in use.
      return AcquireDistance(new JigPromptDistanceOptions(messageAndKeywords, globalKeywords));
    }

    /// <summary>
    /// Gets a distance result using the specified prompt.
    /// </summary>
    ///
    /// <param name="message">
    /// Message to use when displayed as a prompt.
    /// </param>
    /// <returns>
    /// Response to user prompting
    /// </returns>
    ///
    public PromptDoubleResult AcquireDistance(string message)
    {
      // This uses a message with no separate global keywords.
      return AcquireDistance(new JigPromptDistanceOptions(message));
    }

    /// <summary>
    /// Gets a distance result with no prompt description.
    /// </summary>
    ///
    /// <returns>
    /// Response to user prompting
    /// </returns>
    ///
    public PromptDoubleResult AcquireDistance()
    {
      // The options carry an empty message.
      return AcquireDistance(new JigPromptDistanceOptions());
    }

    /// <method>
    /// <summary>
    /// Requests a point from the user.
    /// </summary>
    /// <param name="messageAndKeywords">
    /// String containing the localized prompt.
    ///</param>
    /// <param name="globalKeywords">
    /// String containing the language-independent keywords. 
    /// </param> 
    /// <returns>
    /// The point requested.
    /// </returns>
    /// <remarks>
    /// <para>
    /// If <paramref name="messageAndKeywords"/> 
    /// contains a line feed character, it is a string that contains 
		/// both a prompt and a list of keywords. 
		/// The substring delimited by the line feed character 
		/// contains the keywords that the user may enter. For example: 
    /// "String prompt\nKeyword1 Keyword2 ...". Only the substring after 
    /// the line feed is significant within it. In this case, 
    /// <paramref name="globalKeywords"/> is 
    /// a space-delimited string that provides the list of 
    /// language-independent keywords for each of the localized 
    /// keywords in the string.
    /// </para>
    /// <para>
    /// <paramref name="globalKeywords"/> is only processed through a string 
    /// comparison if <paramref name="messageAndKeywords"/> contains some 
    /// keywords. Otherwise, 
    /// <paramref name="globalKeywords"/> is
    /// ignored and can be null.
    /// </para>
    /// </remarks>
    ///</method>
    public PromptPointResult AcquirePoint(string messageAndKeywords,
                                          string globalKeywords)
    {
       // This builds fresh point options each time, with UseBasePoint false.
       return AcquirePoint(new JigPromptPointOptions(messageAndKeywords, globalKeywords));
    }

    /// <summary>
    /// Gets a point result using the specified prompt.
    /// </summary>
    ///
    /// <param name="message">
    /// Message to use when displayed as a prompt.
    /// </param>
    /// <returns>
    /// Response to user prompting
    /// </returns>
    ///
    /// <remarks>
    /// The specified message string is used as the prompt string. 
    /// Messages to the user are separated
    /// by a line feed character ("\n"). When this character 
    /// is seen in the user input processing, all text will 
    /// be displayed as the user's prompt.
    /// </remarks>
    ///
    public PromptPointResult AcquirePoint(string message)
    {
      // This uses a message with no separate global keywords.
      return AcquirePoint(new JigPromptPointOptions(message));
    }

    /// <summary>
    /// Gets a point result with no prompt description.
    /// </summary>
    ///
    /// <returns>
    /// Response to user prompting
    /// </returns>
    ///
    /// <remarks>
    /// No prompt will be displayed; default settings 
    /// will be used.
    /// </remarks>
    ///
    public PromptPointResult AcquirePoint()
    {
      // The options carry an empty message.
      return AcquirePoint(new JigPromptPointOptions());
    }

    /// <method>
    /// <summary>
    /// Requests a string from the user.
    /// </summary>
    /// <param name="messageAndKeywords">
    /// String containing the localized prompt.
    ///</param>
    /// <param name="globalKeywords">
    /// String containing the language-independent keywords. 
    /// </param> 
    /// <returns>
    /// The string requested.
    /// </returns>
    /// <remarks>
    /// <para>
    /// If <paramref name="messageAndKeywords"/> 
    /// contains a line feed character, it is a string that contains 
		/// both a prompt and a list of keywords. 
		/// The substring delimited by the line feed character 
		/// contains the keywords that the user may enter. For example: 
    /// "String prompt\nKeyword1 Keyword2 ...". Only the substring after 
    /// the line feed is significant within it. In this case, 
    /// <paramref name="globalKeywords"/> is 
    /// a space-delimited string that provides the list of 
    /// language-independent keywords for each of the localized 
    /// keywords in the string.
    /// </para>
    /// <para>
    /// <paramref name="globalKeywords"/> is only processed through a string 
    /// comparison if <paramref name="messageAndKeywords"/> contains some 
    /// keywords. Otherwise, 
    /// <paramref name="globalKeywords"/> is
    /// ignored and can be null.
    /// </para>
    /// </remarks>
    ///</method>
    public PromptResult AcquireString(string messageAndKeywords,
                                      string globalKeywords)
    {
      // This builds fresh string options each time, with no default string.
      return AcquireString(new JigPromptStringOptions(messageAndKeywords, globalKeywords));
    }

    /// <summary>
    /// Gets a string result using the specified prompt.
    /// </summary>
    ///
    /// <param name="message">
    /// Message to use when displayed as a prompt.
    /// </param>
    /// <returns>
    /// Response to user prompting
    /// </returns>
    ///
    /// <remarks>
    /// The specified message string is used as the prompt string. 
    /// Messages to the user are separated
    /// by a line feed character ("\n"). When this character 
    /// is seen in the user input processing, all text will 
    /// be displayed as the user's prompt.
    /// </remarks>
    ///
    public PromptResult AcquireString(string message)
    {
      // This uses a message with no separate global keywords.
      return AcquireString(new JigPromptStringOptions(message));
    }

    /// <summary>
    /// Gets a string result with no prompt description.
    /// </summary>
    ///
    /// <returns>
    /// Response to user prompting
    /// </returns>
    ///
    /// <remarks>
    /// No prompt will be displayed; default settings 
    /// will be used.
    /// </remarks>
    ///
    public PromptResult AcquireString()
    {
      // The options carry an empty message.
      return AcquireString(new JigPromptStringOptions());
    }

    /// <summary>
    /// Drag status returned by the last drag request.
    /// </summary>
    /// <value>A drag status value.</value>
    internal ZcEdJig.DragStatus DragStatus
    {
      // This reflects only the most recent drag request and is overwritten by the next one.
      get {return m_dragStatus;}
    }

    /// <summary>
    /// The user input result of the most recently called AcquireXxx method.
    /// </summary>
    /// <value>A Result object.</value>
    internal PromptResult Result
    {
      // This is null until an Acquire call has stored a result.
      get {return m_result;}
    }
  }
}
