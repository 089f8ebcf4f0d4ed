using System;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Geometry;
using EvnoTec.ZaldeLix.Internal;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class describing editor input options made when
  /// selecting entities in a database where nested
  /// entities are allowed.
  /// </summary>

  public sealed class PromptNestedEntityOptions : PromptEditorOptions
  {
    /// <summary>
    /// This is meaningful only while m_useNonInteractivePickPoint is true. Until it is set, it
    /// keeps the default Point3d value.
    /// </summary>
    Point3d m_nonInteractivePickPoint;
    Boolean m_useNonInteractivePickPoint;

    /// <overloads>
    /// Constructs a new instance of the
    /// EvnoTec.ZwCAD.EditorInput.PromptNestedEntityOptions
    /// class. 
    /// </overloads>
    ///
    /// <summary>
    /// Constructs a new instance of the
    /// EvnoTec.ZwCAD.EditorInput.PromptNestedEntityOptions
    /// class that contains two localizable string that describe the 
    /// message and keywords that the user will select from.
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
    public PromptNestedEntityOptions(string messageAndKeywords,
                                     string globalKeywords)
      : base(messageAndKeywords, globalKeywords)
      {
        // The public constructors always start in interactive mode.
        m_useNonInteractivePickPoint = false;
      }

    /// <summary>
    /// Constructs a new instance of the
    /// EvnoTec.ZwCAD.EditorInput.PromptNestedEntityOptions
    /// class that includes a string that is
    /// displayed when a prompt that takes an entity selection 
    /// result is issued. 
    /// </summary>
    ///
    /// <param name="message">
    /// Message to use when displayed as a prompt
    /// </param>
    ///
    /// <remarks>
    /// The <paramref name="message"/> is used as the prompt 
    /// string. Messages to the user are separated
    /// by a line feed character ("\n"). When this character 
    /// is seen in the user input processing, all text will 
    /// be displayed as the user's prompt.
    /// </remarks>
    ///
    public PromptNestedEntityOptions(string message)
      : base(message)
      {
        // This is the same default as in the keyword constructor: interactive picking.
        m_useNonInteractivePickPoint = false;
      }

    /// <summary>
    /// For internal use only
    /// </summary>
    internal unsafe PromptNestedEntityOptions(Char* promptString, 
                                        Int32 pickFlag,
                                        Int32 initGetFlags,
                                        Char* pKeywords)
      : base(promptString, initGetFlags, pKeywords)
      {
        // Any non-zero pickFlag turns on the non-interactive pick point.
        Boolean enabled = Convert.ToBoolean(pickFlag);
        m_useNonInteractivePickPoint  = enabled;
      }

    /// <summary>
    /// Indicates whether the user is allowed to press
    /// ENTER without making a selection.
    /// </summary>
    ///
    /// <value>
    /// <b>true</b> if user is allowed to select no object. 
    /// <b>false</b> otherwise.
    /// </value>
    ///
    public new Boolean AllowNone
    {
      // This forwards to the base AllowNone. Pressing ENTER without a pick is allowed only when
      // this is true.
      get { return base.AllowNone; }
      set { base.AllowNone = value; }
    }

    /// <summary>
    /// Gets or sets whether the Non-Interactive Pick Point is used.
    /// </summary>
    ///
    /// <value>
    /// <b>true</b> if <see cref="NonInteractivePickPoint"/>
    /// is used instead of an interactive pick.
    /// <b>false</b> otherwise.
    /// </value>
    ///
    public Boolean UseNonInteractivePickPoint
    {
      get { return m_useNonInteractivePickPoint; }
      set 
      { 
        // Switching between interactive and preset picking is refused once the options are
        // read-only.
        throwIfReadOnly();
        m_useNonInteractivePickPoint = value; 
      }
    }

    /// <summary>
    /// Gets the current Non-Interactive Pick Point.
    /// </summary>
    ///
    /// <value>
    /// Used only when <b>UseNonInteractivePickPoint</b>
    /// is <b>true</b>. For more information, please see 
    /// <see cref="UseNonInteractivePickPoint"/>
    /// </value>
    ///
    public Point3d NonInteractivePickPoint
    {
      get { return m_nonInteractivePickPoint; }

      set
      {
        // The point can be set whether or not UseNonInteractivePickPoint is on. It is used only
        // when that flag is true.
        throwIfReadOnly();
        m_nonInteractivePickPoint = value;
      }
    }
  }
}
