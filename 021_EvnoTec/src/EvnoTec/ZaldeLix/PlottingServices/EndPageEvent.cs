namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature for the end-page plot event.
	/// </summary>
	public delegate void EndPageEventHandler(object sender, EndPageEventArgs e);
}
