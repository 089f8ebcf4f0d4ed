namespace EvnoTec.ZaldeLix.PlottingServices
{
	using System;
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Single-bit preview flags that can be ORed, for example Plot | NextSheet = 0x3.
	/// </summary>
	[Flags]
	public enum PreviewEngineFlags
	{
		Plot		  = 0x0000001,
		NextSheet	  = 0x0000002,
		PreviousSheet = 0x0000004
	}
}
