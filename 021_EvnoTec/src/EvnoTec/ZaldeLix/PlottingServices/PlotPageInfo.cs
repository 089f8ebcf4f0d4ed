using System;
using EvnoTec.ZaldeLix.Runtime;
using System.Runtime.InteropServices;

namespace EvnoTec.ZaldeLix.PlottingServices
{
	/// <summary>
	/// A collection of data captured during metafile plotting.
	/// </summary>
	[Wrapper("AcPlPlotPageInfo")]
	public sealed class PlotPageInfo : RXObject
	{
		/// <summary>
		/// The pointer is valid only while the native page info exists.
		/// </summary>
		internal unsafe ZcPlPlotPageInfo* GetImpObj()
		{
			return (ZcPlPlotPageInfo*)UnmanagedObject.ToPointer();
		}

		internal PlotPageInfo(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete) : base(unmanagedPointer, autoDelete)
		{
		}

		/// <summary>
		/// Returns the plot entity count of the page.
		/// </summary>
		public unsafe int EntityCount
		{
			// Each count covers only this page, as reported by the native object.
			get { return Module1.ZcPlPlotPageInfo_entityCount(GetImpObj()); }
		}

		/// <summary>
		/// Returns the plot raster count of the page.
		/// </summary>
		public unsafe int RasterCount
		{
			get { return Module1.ZcPlPlotPageInfo_rasterCount(GetImpObj()); }
		}

		/// <summary>
		/// Returns the plot OLE object count of the page.
		/// </summary>
		public unsafe int OleObjectCount
		{
			get { return Module1.ZcPlPlotPageInfo_oleObjectCount(GetImpObj()); }
		}

		/// <summary>
		/// Returns the plot gradient count of the page.
		/// </summary>
		public unsafe int GradientCount
		{
			get { return Module1.ZcPlPlotPageInfo_gradientCount(GetImpObj()); }
		}

		/// <summary>
		/// Returns the shaded viewport type of the page.
		/// </summary>
		public unsafe int ShadedViewportType
		{
			// Returned as a raw int rather than an enum, so callers interpret the value
			// themselves.
			get { return Module1.ZcPlPlotPageInfo_shadedViewportType(GetImpObj()); }
		}
	}
}
