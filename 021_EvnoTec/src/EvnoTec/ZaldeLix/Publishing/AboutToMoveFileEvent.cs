namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler for the about-to-move-file event, using PublishEventArgs.
	/// </summary>
	public delegate void AboutToMoveFileEventHandler(object sender, PublishEventArgs e);
}
