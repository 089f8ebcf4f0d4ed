/*
 * Declares the handler signature raised when a document begins closing.
 */
namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public delegate void DocumentBeginCloseEventHandler(object sender, DocumentBeginCloseEventArgs e);
}
