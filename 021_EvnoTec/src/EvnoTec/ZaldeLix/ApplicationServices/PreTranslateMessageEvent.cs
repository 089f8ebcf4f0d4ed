namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature for pre-translate message events and their arguments.
	/// </summary>
	public delegate void PreTranslateMessageEventHandler(object sender, PreTranslateMessageEventArgs e);
}
