namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler for the end-sheet event, using PublishSheetEventArgs.
	/// </summary>
	public delegate void EndSheetEventHandler(object sender, PublishSheetEventArgs e);
}
