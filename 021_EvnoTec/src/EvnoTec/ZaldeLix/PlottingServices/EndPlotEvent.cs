namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature for the end-plot event.
	/// </summary>
	public delegate void EndPlotEventHandler(object sender, EndPlotEventArgs e);
}
