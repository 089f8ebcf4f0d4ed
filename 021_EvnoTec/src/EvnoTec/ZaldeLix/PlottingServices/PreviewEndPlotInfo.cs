using System;
using EvnoTec.ZaldeLix.Runtime;
using System.Runtime.InteropServices;

namespace EvnoTec.ZaldeLix.PlottingServices
{
	/// <summary>
	/// Holds the status reported at the end of a plot preview.
	/// </summary>
	[Wrapper("ACPL_PREVIEWENDPLOT")]
	public sealed class PreviewEndPlotInfo : DisposableWrapper
	{
		internal unsafe ZCPL_PREVIEWENDPLOT* GetImpObj()
		{
			return (ZCPL_PREVIEWENDPLOT*)UnmanagedObject.ToPointer();
		}

		internal PreviewEndPlotInfo(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete) : base(unmanagedPointer, autoDelete)
		{
		}

		/// <summary>
		/// Returns the status.
		/// </summary>
		public unsafe PreviewEndPlotStatus Status
		{
			// Reads the first int of the native struct as the status. That field must stay first
			// and match the PreviewEndPlotStatus values.
			get { return (PreviewEndPlotStatus)(*(int*)GetImpObj()); }
		}

		protected override unsafe void DeleteUnmanagedObject()
		{
			// Runs when an owning wrapper is disposed and deletes the native struct.
			Module1.delete(GetImpObj());
		}
	}
}
