namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares a tabbed-dialog event handler and a parameterless action delegate that returns
	/// nothing.
	/// </summary>
	public delegate void TabbedDialogEventHandler(object sender, TabbedDialogEventArgs e);

	public delegate void TabbedDialogAction();

}
