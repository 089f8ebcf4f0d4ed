/*
 * Holds the options of a file-open dialog and the names it selects, exposing results through
 * GetFilenames and Filename after ShowDialog. The constructor turns each null string into an empty
 * one and leaves the file list null, so Filename stays empty until a list is set.
 */
using System;
using System .Windows .Forms ;

namespace EvnoTec.ZaldeLix.Windows
{
  public sealed partial class OpenFileDialog
  {
    private string m_defaultName;
    private string m_dialogName;
    private string m_ext;
    private string[] m_files;
    private OpenFileDialog.OpenFileDialogFlags m_flags;
    public string Filename
    {
      get
      {
        // Only the first entry is returned; GetFilenames gives the whole array, which can be null.
        string[] strArray = this.m_files;
        if (strArray == null)
          return "";
        else
          return strArray[0];
      }
    }

    private string m_title;

    /// <summary>
    /// Values are distinct bits combined with |, so one flags argument can carry several options,
    /// such as AllowMultiple together with NoUrls.
    /// </summary>
    [Flags]
    public enum OpenFileDialogFlags
    {
      AllowMultiple = 4096,
      SearchPathW = 8,
      NoUrls = 128,
      NoShellExtensions = 1024,
      NoFtpSites = 512,
      ForceDefaultFolder = 256,
      DoNotTransferRemoteFiles = 64,
      DefaultIsFolder = 16,
      AllowFoldersOnly = 2048,
      AllowAnyExtension = 4,
    }


    public OpenFileDialog(string title, string defaultName, string extension, string dialogName, OpenFileDialog.OpenFileDialogFlags flags)
    {
      if (title != (string) null)
        this.m_title = title;
      else
        this.m_title = "";
      if (defaultName != (string) null)
        this.m_defaultName = defaultName;
      else
        this.m_defaultName = "";
      if (extension != (string) null)
        this.m_ext = extension;
      else
        this.m_ext = "";
      if (dialogName != (string) null)
        this.m_dialogName = dialogName;
      else
        this.m_dialogName = "";
      this.m_flags = flags;
      this.m_files = (string[]) null;
    }

    public string[] GetFilenames()
    {
      return this.m_files;
    }

    public System .Windows .Forms .DialogResult ShowDialog()
    {
      return (this.ShowModal() ? DialogResult.OK : DialogResult.Cancel);
    }
  }
}
