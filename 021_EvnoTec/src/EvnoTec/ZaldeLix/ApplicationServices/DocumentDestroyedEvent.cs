/*
 * Declares the handler signature for document destroyed events and their argument data.
 */
namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public delegate void DocumentDestroyedEventHandler(object sender, DocumentDestroyedEventArgs e);
}
