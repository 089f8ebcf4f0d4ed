/*
 * Declares the handler signature for command events: a sender plus CommandEventArgs.
 */
namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;
	using EvnoTec.ZaldeLix.DatabaseServices;

	public delegate void CommandEventHandler(object sender, CommandEventArgs e);
}
