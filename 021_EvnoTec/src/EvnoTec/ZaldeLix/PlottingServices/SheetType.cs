namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Sheet output kinds, numbered 0 to 2.
	/// </summary>
	public enum SheetType
	{
		SingleDwf = 0,
		MultiDwf = 1,
		OriginalDevice = 2
	}
}
