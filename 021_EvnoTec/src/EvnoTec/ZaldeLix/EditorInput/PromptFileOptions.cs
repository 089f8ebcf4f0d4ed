using System;
using System.IO;
using System.Text;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A base class for Open and Save file dialog options.
  /// </summary>
  /// 
  public abstract class PromptFileOptions
  {
    /// <summary>
    /// When this is null, the dialog caption falls back to m_message.
    /// </summary>
    string m_caption;
    string m_dialogName;
    /// <summary>
    /// This is the native dialog flag word. Bit 10 is AllowUrls (inverted), bit 19 is
    /// PreferCommandLine, and derived classes use bits 0, 8, 9, 11, 15 and 17.
    /// </summary>
    int m_flags;
    string m_filter;
    int m_filterIndex;
    string m_initialDirectory;
    string m_initialFileName;
    string m_message;
    bool m_showReadOnly;

    /// <summary>
    /// Constructs a new PromptFileOptions instance.
    /// </summary>
    /// <param name="message"></param>
    protected PromptFileOptions(string message)
    {
      // Bit 10 is cleared so that AllowUrls starts out true.
      m_message = message;
      m_flags = m_flags & ~(1 << 10);
    }

    string GetCommandLinePrompt()
    {
        return m_message;
    }

    string GetDescriptions()
    {
      // Without a filter there are no descriptions, and null is returned.
      if (m_filter == null)
        return null;
      
      StringBuilder descriptions = new StringBuilder();
      // The filter alternates descriptions and patterns, as in "Drawings|*.dwg;*.dxf|All|*.*". An
      // odd number of parts is rejected.
      string[] fileTypes = m_filter.Split(new char[]{'|'});
      if (fileTypes.Length % 2 != 0)
        throw new ArgumentException("Bad filter string");

      for (int i = 0; i < fileTypes.Length; i += 2)
      {
        // An empty description skips its pair entirely, patterns included.
        if (fileTypes[i].Length > 0)
        {
          // The '|' separator is written only between entries, never before the first one.
          if (descriptions.Length != 0)
            descriptions.Append('|');
          descriptions.Append(fileTypes[i]);
          string[] extensions = fileTypes[i + 1].Split(new char[] { ';' });
          for (int j = 1; j < extensions.Length; j++)
          {
            descriptions.Append('|');
            descriptions.Append(fileTypes[i]);
          }
        }
      }
      return descriptions.ToString();
    }

    string GetDialogCaption()
    {
      // An explicit caption takes precedence over the prompt message.
      if (m_caption != null)
          return m_caption;
      return m_message;
    }

    string GetDialogName()
    {
      // An explicit dialog name is returned as it was set.
      if (m_dialogName != null)
          return m_dialogName;
      
      string str;
      if (m_caption != null)
        str = m_caption;
      else
        str = m_message;

      if (str == null)
        return null;
      
      // Spaces become underscores. For example, "Select file" becomes "Select_file".
      return str.Replace(" ", "_");
    }

    string GetExtensions()
    {
      if (m_filter == null)
        return null;

      StringBuilder extensions = new StringBuilder();
      string[] fileTypes = m_filter.Split(new char[] { '|' });
      char[] nameSplitChars = new char[] { ';' };
      int len = fileTypes.Length;
      
      // The same even-part rule applies as in GetDescriptions. Only the odd-indexed parts, the
      // patterns, are read below.
      if (len % 2 != 0)
        throw new ArgumentException("Bad filter string");

      for (int i = 1; i < len; i += 2)
      {
        string[] names = fileTypes[i].Split(nameSplitChars);
        for (int j = 0; j < names.Length; j++)
        {
          if (extensions.Length != 0)
            extensions.Append(';');
          // The first two characters of each pattern are dropped, so "*.dwg" becomes "dwg". Each
          // pattern must be at least two characters long, or Substring throws.
          extensions.Append(names[j].Substring(2));
        }
      }
      return extensions.ToString();
    }

    /// <summary>
    /// Gets/sets the flags for the FileOpenSaveDialog.
    /// </summary>
    protected int Flags
    {
      get { return m_flags; }
      set { m_flags = value; }
    }

    /// <summary>
    /// Gets/sets whether to initially show the dialog as read-only.
    /// </summary>
    protected bool ShowReadOnlyCore
    {
      get { return m_showReadOnly; }
      set { m_showReadOnly = value; }
    }

    /// <summary>
    /// Gets/sets whether to allow urls.
    /// </summary>
    public bool AllowUrls
    {
      get 
      { 
        // The bit is inverted: a clear bit 10 means URLs are allowed.
        return (((m_flags >> 10) & 0x1) & 0x01) == 0x00; 
      }
      set 
      {
        // Setting true clears bit 10, and setting false sets it.
        if (value) 
          m_flags &= ~(1 << 10); 
        else
          m_flags |= (1 << 10);
      }
    }

    /// <summary>
    /// Gets/sets the dialog's caption.
    /// </summary>
    public string DialogCaption
    {
      get { return GetDialogCaption(); }
      set { m_caption = value; }
    }

    /// <summary>
    /// Gets/sets the dialog's name.
    /// </summary>
    public string DialogName
    {
        get { return GetDialogName(); }
        set { m_dialogName = value; }
    }

    /// <summary>
    /// Gets/sets the dialog's filter.
    /// </summary>
    public string Filter
    {
      get { return m_filter; }
      set { m_filter = value; }
    }

    /// <summary>
    /// Gets/sets the dialog's filter index.
    /// </summary>
    public int FilterIndex
    {
      get { return m_filterIndex; }
      set { m_filterIndex = value; }
    }

    /// <summary>
    /// Gets/sets the dialog's initial directory.
    /// </summary>
    public string InitialDirectory
    {
      get { return m_initialDirectory; }
      set
      {
            // A trailing separator is always stored. For example, "C:\\dir" and "C:\\dir\\\\" both
            // become "C:\\dir\\". Null clears the value.
            if (value != null)
            {
                char[] trimChars = {Path.DirectorySeparatorChar};
                m_initialDirectory = value.TrimEnd(trimChars) + new string(trimChars[0], 1);
            }
            else
                m_initialDirectory = null;
      }
    }

    /// <summary>
    /// Gets/sets the dialog's initial file name.
    /// </summary>
    public string InitialFileName
    {
      get { return m_initialFileName; }
      set { m_initialFileName = value; }
    }

    /// <summary>
    /// Gets/sets the prompt's message.
    /// </summary>
    public string Message 
    {
        get { return m_message; }
        set { m_message = value; }
    }

    /// <summary>
    /// Gets/sets whether to show the command line prompt instead of the dialog.
    /// </summary>
    public bool PreferCommandLine
    {
      get
      {
        // The bit is direct: bit 19 set means the command line is preferred over the dialog.
        return (((m_flags >> 19) & 0x1) & 0x01) != 0x00; 
      }
      set
      {
        if (value) 
          m_flags |= (1 << 19); 
        else
          m_flags &= ~(1 << 19);
      }
    }
  }
}
