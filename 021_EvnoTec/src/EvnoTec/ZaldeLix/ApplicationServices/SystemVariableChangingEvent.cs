namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature for system variable changes that are about to happen.
	/// </summary>
	public delegate void SystemVariableChangingEventHandler(object sender, SystemVariableChangingEventArgs e);
}
