namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature for the end-document plot event.
	/// </summary>
	public delegate void EndDocumentEventHandler(object sender, EndDocumentEventArgs e);
}
