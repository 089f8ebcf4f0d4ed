namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler for cancelled or failed publishing, using PublishEventArgs.
	/// </summary>
	public delegate void CancelledOrFailedPublishingEventHandler(object sender, PublishEventArgs e);
}
