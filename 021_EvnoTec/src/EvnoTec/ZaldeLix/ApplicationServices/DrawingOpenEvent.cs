/*
 * Declares the handler signature for drawing-open events and their argument data.
 */
namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public delegate void DrawingOpenEventHandler(object sender, DrawingOpenEventArgs e);
}
