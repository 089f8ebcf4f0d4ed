namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature for system variable changes that have completed.
	/// </summary>
	public delegate void SystemVariableChangedEventHandler(object sender, SystemVariableChangedEventArgs e);
}
