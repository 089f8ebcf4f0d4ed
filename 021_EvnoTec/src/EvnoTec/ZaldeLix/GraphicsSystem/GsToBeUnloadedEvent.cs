namespace EvnoTec.ZaldeLix.GraphicsSystem
{
	using System;
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares a handler for graphics-system unload events that uses plain EventArgs.
	/// </summary>
	public delegate void GsToBeUnloadedEventHandler(object sender, System.EventArgs e);
}
