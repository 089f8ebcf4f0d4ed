/*
 * Plot status codes: three negative values sit below PlotStart at 0, with codes 1 to 4 above it.
 */
namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public enum AppPlotStatus
	{
		NoPlotYet = -1,
		PlottingMessage = -2,
		DwfFilePlotted = -3,
		PlotStart = 0,
		ViewPlotLog = 1,
		PlotSuccessful = 2,
		PlotHadErrors  = 3,
		PlotHadSystemError = 4
	}
}
