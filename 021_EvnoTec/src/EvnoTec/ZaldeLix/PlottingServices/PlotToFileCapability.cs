namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Plot-to-file capability, from not allowed (0) through allowed (1) to required (2).
	/// </summary>
	public enum PlotToFileCapability
	{
		NoPlotToFile = 0,
		PlotToFileAllowed = 1,
		MustPlotToFile = 2
	}
}
