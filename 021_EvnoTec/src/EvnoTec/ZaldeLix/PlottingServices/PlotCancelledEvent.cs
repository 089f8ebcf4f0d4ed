namespace EvnoTec.ZaldeLix.PlottingServices
{
	using System;
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares a handler for plot-cancelled events that uses plain EventArgs.
	/// </summary>
	public delegate void PlotCancelledEventHandler(object sender, System.EventArgs e);
}
