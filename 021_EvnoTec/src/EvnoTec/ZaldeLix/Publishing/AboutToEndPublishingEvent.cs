namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler for the about-to-end-publishing event, using PublishEventArgs.
	/// </summary>
	public delegate void AboutToEndPublishingEventHandler(object sender, PublishEventArgs e);
}
