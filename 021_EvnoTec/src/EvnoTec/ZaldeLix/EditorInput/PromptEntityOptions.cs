using System;
using System.Collections;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Geometry;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class describing editor input options made when
  /// selecting entities in a database.
  /// </summary>

  public sealed class PromptEntityOptions : PromptEditorOptions
  {
    /// <summary>
    /// Entries are AllowedClass objects, keyed by the native class pointer. The list stays null
    /// until the first AddAllowedClass call.
    /// </summary>
    ArrayList m_allowedClasses;
    /// <summary>
    /// Both public constructors set this to false. The internal constructor takes it from the
    /// caller.
    /// </summary>
    bool m_allowObjectOnLockedLayer;
    /// <summary>
    /// AddAllowedClass needs this to be non-null, so SetRejectMessage must be called before any
    /// class is added.
    /// </summary>
    string m_rejectMessage;

    /// <overloads>
    /// Constructs a new instance of the <see
    /// cref="EvnoTec.ZwCAD.EditorInput.PromptEntityOptions"/>
    /// class, which describes the user input possibilities
    /// presented after a Select object prompt. 
    /// </overloads>
    ///
    /// <summary>
    /// Constructs a new instance of the
    /// EvnoTec.ZwCAD.EditorInput.PromptEntityOptions
    /// class that contains two localizable strings that describe
    /// the user input when a Select object prompt is invoked. 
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
    public PromptEntityOptions(string messageAndKeywords,
                               string globalKeywords)
      : base(messageAndKeywords, globalKeywords)               
      {
        // Objects on locked layers are excluded unless the caller enables them.
        m_allowObjectOnLockedLayer = false;               
      }

    /// <summary>
    /// Constructs a new instance of the
    /// EvnoTec.ZwCAD.EditorInput.PromptEntityOptions
    /// class that includes a string that is displayed 
    /// with an object selection prompt message.
    /// </summary>
    ///
    /// <param name="message">
    /// Message described by the PromptEntityOptions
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
    public PromptEntityOptions(string message)
      : base(message)
      {
        m_allowObjectOnLockedLayer = false;               
      }

    /// <summary>
    /// For internal use only
    /// </summary>
    internal unsafe PromptEntityOptions(Char* promptString, 
                                        Int32 initGetFlags, 
                                        Char* pKeywords,
                                        Boolean allowObjectOnLockedLayer)
      : base(promptString, initGetFlags, pKeywords)
    {
      // The native caller supplies the locked-layer setting directly, so the public default does
      // not apply here.
      m_allowObjectOnLockedLayer = allowObjectOnLockedLayer;
    }

    /// <summary>
    /// Restricts which entity class the selected class
    /// may be. If exactMatch is set to true, 
    /// the object must be of exactly the same class, 
    /// otherwise it may be derived from the specified class.
    /// </summary>
    ///
    /// <param name="type">
    /// Object type restriction
    /// </param>
    /// <param name="exactMatch">
    /// Whether derived objects are rejected or not
    /// </param> 
    ///
    public unsafe void AddAllowedClass(Type type, 
                                       Boolean exactMatch)
    {
      // Changes are refused once the options are read-only, and this check runs before any
      // validation.
      throwIfReadOnly();

      // Calling this before SetRejectMessage throws InvalidOperationException. A rejected pick
      // must always have a message to show.
      if (m_rejectMessage == null)
      {
        throw new InvalidOperationException("Use SetRejectMessage first.");
      }

      Int32 i;
      AllowedClass ac;
      Int32 len;

      // Classes are compared by native class pointer, not by the managed Type. Two Types that map
      // to the same native class count as one entry.
      RXClass rxClass = RXObject.GetClass(type);

      ZcRxClass *pRXClass = (ZcRxClass*)rxClass.UnmanagedObject.ToPointer();
      if (m_allowedClasses == null)
      {
        m_allowedClasses = new ArrayList();
      }

      // Adding a class that is already present only updates its ExactMatch flag, so the list never
      // holds duplicates.
      len = m_allowedClasses.Count;
      for (i = 0; i < len; i++)
      {
        ac = (AllowedClass)m_allowedClasses[i];
        if ((ZcRxClass *)ac.ClassToMatch.UnmanagedObject.ToPointer() == pRXClass)
        {
          ac.ExactMatch = exactMatch;
          return;
        }
      }

      // A new class goes at the end, so entries keep the order in which they were first added.
      ac = new AllowedClass(rxClass, exactMatch);
      m_allowedClasses.Add(ac);
    }

    /// <summary>
    /// Removes the class restriction imposed on selected objects 
    /// previously added using 
    /// the AddAllowedClass method.
    /// </summary>
    ///
    /// <param name="type">
    /// Type of entity to which restrictions are applied
    /// </param>
    ///
    public unsafe void RemoveAllowedClass(Type type)
    {
      throwIfReadOnly();

      // If no class was ever added, there is nothing to remove and the call does nothing.
      if (m_allowedClasses != null)
      {
        ZcRxClass *pRXClass= (ZcRxClass*)RXObject.GetClass(type).UnmanagedObject.ToPointer();
        Int32 len = m_allowedClasses.Count;
        // Only the first match is removed. AddAllowedClass never stores a class twice, so one
        // removal is enough.
        for (Int32 i = 0; i < len; i++)
        {
          if ((ZcRxClass*)((AllowedClass)m_allowedClasses[i]).ClassToMatch.UnmanagedObject.ToPointer() == pRXClass)
          {
            m_allowedClasses.RemoveAt(i);
            break;
          }
        }
      }
    }

    /// <summary>
    /// Sets an error message that is passed to the user
    /// if any objects are not of the correct type.
    /// </summary>
    ///
    /// <param name="message">
    /// Message to display when entity does not meet desired criteria
    /// </param> 
    ///
    /// <remarks>
    /// The message string must contain the "%1" or "%1%2"
    /// substring, where the first string is replaced by the 
    /// object type string and the second is replaced by the 
    /// object name string.
    /// </remarks>
    ///
    public void SetRejectMessage(String message)
    {
      // This only stores the message. The "%1" or "%1%2" format is not checked here.
      throwIfReadOnly();
      m_rejectMessage = message;
    }

    /// <summary>
    /// Indicates whether AllowNone can be selected.
    /// </summary>
    ///
    /// <value>
    /// <b>true</b> if an empty selection 
    /// is allowed. 
    /// <b>false</b> otherwise.
    /// </value>
    ///
    public new Boolean AllowNone
    {
      // This is redeclared with new only to make the inherited setting public on this type. The
      // value is kept in the base class.
      get { return base.AllowNone; }
      set { base.AllowNone = value; }
    }

    /// <summary>
    /// Indicates whether selection prompts will 
    /// allow an object that resides on a locked layer.
    /// </summary>
    ///
    /// <value>
    /// <b>true</b> if locked layer layers are selectable.
    /// <b>false</b> if selection prompts ignore objects on locked layers.
    /// </value>
    ///
    /// <remarks>
    /// <para>
    /// Objects on locked layers appear at the usual intensity 
    /// in ZwCAD drawing windows and Entity Grips changes can be 
    /// performed on entities that reside on locked layers. 
    /// On the other hand, entities on locked layers can not be erased,
    /// moved, copied, or scaled.
    /// </para>
    /// </remarks>
    ///
    public Boolean AllowObjectOnLockedLayer
    {
      // Reading is allowed at any time. Writing goes through the read-only check.
      get { return m_allowObjectOnLockedLayer; }      
      set 
      { 
        throwIfReadOnly();
        m_allowObjectOnLockedLayer = value; 
      }
    }    
  }
}
