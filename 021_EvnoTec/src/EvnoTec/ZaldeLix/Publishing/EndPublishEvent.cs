namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler for the end-publish event, using PublishEventArgs.
	/// </summary>
	public delegate void EndPublishEventHandler(object sender, PublishEventArgs e);
}
