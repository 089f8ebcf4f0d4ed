namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler for the begin-sheet event, using PublishSheetEventArgs.
	/// </summary>
	public delegate void BeginSheetEventHandler(object sender, PublishSheetEventArgs e);
}
