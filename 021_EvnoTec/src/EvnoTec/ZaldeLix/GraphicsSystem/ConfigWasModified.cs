namespace EvnoTec.ZaldeLix.GraphicsSystem
{
	using System;
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares a handler for configuration-modified events that uses plain EventArgs, carrying no
	/// data.
	/// </summary>
	public delegate void ConfigWasModifiedEventHandler(object sender, System.EventArgs e);

}
