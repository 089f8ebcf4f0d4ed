namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature raised before Lisp starts, with its arguments.
	/// </summary>
	public delegate void LispWillStartEventHandler(object sender, LispWillStartEventArgs e);
}
