namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature for the begin-document plot event.
	/// </summary>
	public delegate void BeginDocumentEventHandler(object sender, BeginDocumentEventArgs e);
}
