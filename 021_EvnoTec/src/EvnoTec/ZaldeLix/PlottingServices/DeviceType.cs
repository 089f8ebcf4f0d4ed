/*
 * Names a plot device kind; Uninitialized is -1, below every other kind.
 */
namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public enum DeviceType
	{
		Uninitialized = -1,
		SystemPrinter = 0,
		PC3File = 1,
		OneOffConfig = 2
	}
}
