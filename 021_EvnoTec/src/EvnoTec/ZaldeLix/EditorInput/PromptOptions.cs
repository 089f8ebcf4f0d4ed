/*
 * Holds the message, keywords, default value and read-only state shared by every prompt option
 * type, and builds the prompt line shown to the user. Instances come two ways: the char*
 * constructors copy a native message, optional keyword list and default and mark the object
 * read-only, while the string constructors leave it writable. Each setter in this class checks
 * m_readOnly and throws InvalidOperationException when it is set. FormatPrompt joins the trimmed
 * message, the keyword display string and the default into one line ending in ": ".
 */
using System;
using System.Text;
using EvnoTec.ZaldeLix.Colors;
namespace EvnoTec.ZaldeLix.EditorInput {
public abstract class PromptOptions
    {
    // Members
    private bool m_appendKeywords;
    /// <summary>
    /// Boxed default value; null means there is no default, and UseDefaultValue and FormatPrompt
    /// both test for null.
    /// </summary>
    private object m_defaultValue;
    /// <summary>
    /// Created lazily by Keywords and FormatPrompt, so it can be null until first read.
    /// </summary>
    private KeywordCollection m_keywords;
    private string m_message;
    private bool m_readOnly;

    // Methods

    internal unsafe PromptOptions(char* promptString, char* pKeywords, object defVal)
    {
        CommonInitReadOnly(promptString, pKeywords, defVal);
    }

    internal unsafe PromptOptions(char* promptString, char* pKeywords)
    {
        CommonInitReadOnly(promptString, pKeywords, null);
    }

    protected internal PromptOptions(string messageAndKeywords, string globalKeywords)
    {
        m_message = null;
        m_keywords = null;
        m_readOnly = false;
        m_appendKeywords = true;
        m_defaultValue = null;
        // PromptParser splits messageAndKeywords and globalKeywords into the message and keyword
        // collection; m_readOnly is cleared first, so the call is permitted.
        SetMessageAndKeywords(messageAndKeywords, globalKeywords);
    }

    protected internal PromptOptions(string message)
    {
        m_message = message;
        m_keywords = null;
        m_readOnly = false;
        m_appendKeywords = true;
        m_defaultValue = null;
        // A null message is rejected with ArgumentException.
        if (message == null)
        {
            throw new ArgumentException();
        }
    }

    /// <summary>
    /// Same trim as FormatPrompt: it removes any run of trailing spaces and colons, so "Angle : "
    /// becomes "Angle".
    /// </summary>
    internal static string TrimTrailingCharacters(string message)
    {
        return message.TrimEnd(new char[] { ' ', ':' });
    }

    private void CommonInit(string message)
    {
        m_message = message;
        m_keywords = null;
        m_readOnly = false;
        m_appendKeywords = true;
        m_defaultValue = null;
    }

    private unsafe void CommonInitReadOnly(char* promptString, char* pKeywords, object defVal)
    {
        // Copies the native zero-terminated string into a managed one; keywords are read only when
        // pKeywords is non-null, otherwise m_keywords stays null until first read.
        m_message = new string(promptString);
        m_readOnly = true;
        m_appendKeywords = true;
        m_defaultValue = defVal;
        if (pKeywords != null)
        {
            m_keywords = new KeywordCollection(pKeywords);
        }
    }

    /// <summary>
    /// Base implementation produces no result and returns null.
    /// </summary>
    protected internal virtual PromptResult DoIt()
    {
        return null;
    }

    /// <summary>
    /// Example: message "Enter value: " with a default of 5 and keyword appending off trims to
    /// "Enter value", gains " &lt;5&gt;" and then ": ", giving "Enter value &lt;5&gt;: ".
    /// </summary>
    protected internal string FormatPrompt()
    {
        int defaultValue = 0;
        StringBuilder sb;
        string message;
        string keywordString;

        message = m_message.TrimEnd(new char[] { ' ', ':' });
        if (m_defaultValue != null)
        {
            defaultValue = 1;
        }
        bool hasDefaultValue = defaultValue != 0;
        if (m_keywords == null)
        {
            m_keywords = new KeywordCollection();
        }
        // The display string is told whether a default exists; a null result leaves the message
        // without keywords even when appending is on.
        keywordString = m_keywords.GetDisplayString(hasDefaultValue);
        if (m_appendKeywords && (keywordString != null))
        {
            // Capacity covers the message, the joining space and the keyword string plus one spare
            // char; the builder grows for the default and the colon.
            sb = new StringBuilder(message.Length + keywordString.Length + 2);
            sb.AppendFormat("{0} {1}", message, keywordString);
        }
        else
        {
            sb = new StringBuilder(message);
        }
        if (m_defaultValue != null)
        {
            sb.AppendFormat(" <{0}>", GetDefaultValueString());
        }
        sb.Append(": ");
        // Leading spaces are trimmed last, which drops the joining space when the message trims to
        // empty.
        return sb.ToString().TrimStart(new char[] { ' ' });
    }

    /// <summary>
    /// Overridable; the base uses ToString and throws NullReferenceException when no default is
    /// set, which FormatPrompt avoids by checking first.
    /// </summary>
    protected internal virtual string GetDefaultValueString()
    {
        object defaultValue = m_defaultValue;
        if (defaultValue == null)
        {
            throw new NullReferenceException("DefaultValue is not set.");
        }
        return defaultValue.ToString();
    }

    public void SetMessageAndKeywords(string messageAndKeywords, string globalKeywords)
    {
        if (m_readOnly)
        {
            throw new InvalidOperationException();
        }
        // Replaces both the message and the keywords with the parser's result, discarding any
        // keywords added earlier.
        PromptParser parser = new PromptParser();
        parser.Parse(messageAndKeywords, globalKeywords);
        m_message = parser.Prompt;
        m_keywords = parser.Keywords;
    }

    private protected void throwIfReadOnly()
    {
        if (m_readOnly)
        {
            throw new InvalidOperationException();
        }
    }

    // Properties

    private protected object DefaultValueWorker
    {
        // Reading with no default throws NullReferenceException, so check UseDefaultValue first;
        // writing null clears the default.
        get
        {
            object defaultValue = m_defaultValue;
            if (defaultValue == null)
            {
                throw new NullReferenceException("DefaultValue is not set.");
            }
            return defaultValue;
        }
        set
        {
            if (m_readOnly)
            {
                throw new InvalidOperationException();
            }
            m_defaultValue = value;
        }
    }

    private protected bool UseDefaultValue
    {
        get
        {
            int defaultValue = 0;

            if (m_defaultValue != null)
            {
                defaultValue = 1;
            }
            return defaultValue != 0;
        }
        // Only false has an effect, clearing the default; true passes the read-only check but
        // changes nothing.
        set
        {
            if (m_readOnly)
            {
                throw new InvalidOperationException();
            }
            else if (!value)
            {
                m_defaultValue = null;
            }
        }
    }

    private protected bool HasDefaultKeyword
    {
        // True only when a keyword collection exists and its Default is non-null; a missing
        // collection is not created here.
        get
        {
            int hasKeyword = 0;
            KeywordCollection collection = m_keywords;
            if ((collection != null) && (collection.Default != null))
            {
                hasKeyword = 1;
            }

            if ((byte)hasKeyword == 0)
            {
                return ((byte)hasKeyword != 0);
            }
            return true;
        }            
    }

    public bool AppendKeywordsToMessage
    {
        get 
        {
            return m_appendKeywords;
        }
        set 
        {
            if (m_readOnly)
            {
                throw new InvalidOperationException();
            }
            m_appendKeywords = value;
        }
    }

    public bool IsReadOnly
    {
        get { return m_readOnly; }
    }

    public KeywordCollection Keywords
    {
        // Lazily creates an empty collection, even on a read-only instance, so this getter never
        // returns null.
        get 
        {
            if (m_keywords == null)
            {
                m_keywords = new KeywordCollection();
            }
            return m_keywords;
        }
    }

    public string Message
    {
        get
        {
            return m_message;
        }
        set
        {
            if (m_readOnly)
            {
                throw new InvalidOperationException();
            }
            m_message = value;
        }
    }

    }
}
