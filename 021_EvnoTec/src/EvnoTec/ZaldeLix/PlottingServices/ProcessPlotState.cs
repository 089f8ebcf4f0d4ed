namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Plot process states, implicitly numbered 0 to 2 in the order listed.
	/// </summary>
	public enum ProcessPlotState
	{
		NotPlotting,
		ForegroundPlotting,
		BackgroundPlotting
	}
}
