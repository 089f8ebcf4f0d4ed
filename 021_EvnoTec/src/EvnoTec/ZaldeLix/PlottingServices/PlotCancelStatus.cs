namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Plot cancel states; CancelStatusCount is implicitly 3, one past the last real state.
	/// </summary>
	public enum PlotCancelStatus
	{
		Continue = 0,
		CanceledByCaller = 1,
		CanceledByCancelAllButton = 2,
		CancelStatusCount
	}
}
