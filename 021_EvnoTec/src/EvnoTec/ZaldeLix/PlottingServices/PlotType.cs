namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Kinds of plot run, numbered 0 to 3; BackgroundPackaging is noted as the Publish command.
	/// </summary>
	public enum PlotType
	{
		Plot = 0,
		Preview = 1,
		BackgroundPackaging = 2, // Publish command
		BackgroundPlot = 3
	}
}
