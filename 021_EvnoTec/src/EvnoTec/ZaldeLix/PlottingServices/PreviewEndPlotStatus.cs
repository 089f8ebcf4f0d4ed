namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Preview end states; the members are listed out of order, with Cancel being 2.
	/// </summary>
	public enum PreviewEndPlotStatus
	{
		Normal   = 0,
		Plot     = 1,
		Next	 = 3,
		Previous = 4,
		Cancel   = 2
	}
}
