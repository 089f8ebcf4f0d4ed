namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler for the begin-entity event, using PublishEntityEventArgs.
	/// </summary>
	public delegate void BeginEntityEventHandler(object sender, PublishEntityEventArgs e);
}
