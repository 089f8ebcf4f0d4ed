namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Refresh options; All is zero, while the other two members are single bits.
	/// </summary>
	public enum RefreshCode
	{
		RefreshDevicesList = 0x00000001,
		RefreshStyleList = 0x00000002,
		All = 0x00000000
	}
}
