using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
	/// <summary>
	/// This class implements a dialog for progress meter during a plot process.
	/// </summary>
	[Wrapper("AcPlPlotProgressDialog")]
	public class PlotProgressDialog : PlotProgress
	{
		new internal unsafe ZcPlPlotProgressDialog* GetImpObj()
		{
			// The same pointer as the base, viewed as a dialog. It is valid only when the native
			// object really is a progress dialog.
			return (ZcPlPlotProgressDialog*)base.GetImpObj();
		}

		internal PlotProgressDialog(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete) : base(unmanagedPointer, autoDelete)
		{
		}

		/// <summary>
		/// Destroys a PlotProgressDialog.
		/// </summary>
		public void Destroy()
		{
			if (this != null)
				((IDisposable)this).Dispose();
		}
	}
}
