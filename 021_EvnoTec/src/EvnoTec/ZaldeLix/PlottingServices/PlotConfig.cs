using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
	/// <summary>
	/// A database object that stores a plot configuration.
	/// </summary>
	[Wrapper("AcPlPlotConfig")]
	public sealed class PlotConfig : RXObject
	{
		/// <summary>
		/// The pointer is valid only while the wrapped native configuration exists.
		/// </summary>
		internal unsafe ZcPlPlotConfig* GetImpObj()
		{
			return (ZcPlPlotConfig*)UnmanagedObject.ToPointer();
		}

		internal PlotConfig(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete) : base(unmanagedPointer, autoDelete)
		{
		}
	}
}
