namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature for the begin-plot event.
	/// </summary>
	public delegate void BeginPlotEventHandler(object sender, BeginPlotEventArgs e);
}
