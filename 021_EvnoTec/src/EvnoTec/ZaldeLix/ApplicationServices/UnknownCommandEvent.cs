namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature raised for unknown commands, with their arguments.
	/// </summary>
	public delegate void UnknownCommandEventHandler(object sender, UnknownCommandEventArgs e);
}
