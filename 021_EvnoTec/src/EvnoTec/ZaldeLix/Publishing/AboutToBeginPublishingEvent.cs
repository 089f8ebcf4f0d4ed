namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature raised before publishing begins, with its arguments.
	/// </summary>
	public delegate void AboutToBeginPublishingEventHandler(object sender, AboutToBeginPublishingEventArgs e);
}
