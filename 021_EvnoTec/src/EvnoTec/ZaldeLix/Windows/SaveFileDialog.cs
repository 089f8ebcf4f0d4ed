using System;
using System.Windows.Forms;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Geometry;
namespace EvnoTec.ZaldeLix.Windows {
public sealed partial class SaveFileDialog {
	private string m_title;
	private string m_defaultName;
	private string m_ext;
	private string m_dialogName;
	private string m_file;
	private SaveFileDialogFlags m_flags;

	[System.Flags]
	public enum SaveFileDialogFlags {
	    /// <summary>
	    /// Values are distinct single bits and can be combined with bitwise OR.
	    /// </summary>
	    AllowAnyExtension=4,                // Allow any file extension.
	    DefaultIsFolder=16,                // Default file to be the folder name.
	    DoNotWarnIfFileExist=32,           // Do not warn if the selected file exists.
	    DoNotTransferRemoteFiles=64,       // Do not transfer remote files.
	    ForceDefaultFolder=256,            // Force using the default folder.
	    NoFtpSites=512,                    // Don't display FTP sites.
	    NoShellExtensions=1024,             // Don't include shell extensions.
		NoUrls=128                        // Don't use URLs.
	}
    public SaveFileDialog(string title, string defaultName, string extension, string dialogName, SaveFileDialogFlags flags) {
    	// Null arguments become empty strings, so the fields are never null after construction.
    	if(title != null) {
    		m_title = title;
    	}
    	else {
    		m_title = "";
    	}
    	if(defaultName != null) {
    		m_defaultName = defaultName;
    	}
    	else {
    		m_defaultName = "";
    	}
    	if(extension != null) {
    		m_ext = extension;
    	}
    	else {
    		m_ext = "";
    	}
    	if(dialogName != null) {
    		m_dialogName = dialogName;
    	}
    	else {
    		m_dialogName = "";
    	}
		m_flags = flags;
		// Filename reads as an empty string until a file has been chosen.
		m_file = "";
    }

	public System.Windows.Forms.DialogResult ShowDialog() {
		bool bok=ShowModal();
		// True from ShowModal gives OK and false gives Cancel.
		System.Windows.Forms.DialogResult result = bok ? System.Windows.Forms.DialogResult.OK : System.Windows.Forms.DialogResult.Cancel;
		return result;
	}
	
	public string Filename {
		get {
			return m_file;
		}
	}
}}
