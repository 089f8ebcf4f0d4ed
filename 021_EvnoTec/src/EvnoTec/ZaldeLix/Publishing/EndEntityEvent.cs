namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler for the end-entity event, using PublishEntityEventArgs.
	/// </summary>
	public delegate void EndEntityEventHandler(object sender, PublishEntityEventArgs e);
}
