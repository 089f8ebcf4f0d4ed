/*
 * Declares the handler signature for document collection events and their argument data.
 */
namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public delegate void DocumentCollectionEventHandler(object sender, DocumentCollectionEventArgs e);
}
