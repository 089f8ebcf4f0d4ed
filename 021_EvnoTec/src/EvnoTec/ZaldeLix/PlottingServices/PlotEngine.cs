/*
 * Wraps a native plot engine as a disposable object. CopyFromUnmanagedObject allocates a 4-byte
 * native instance and returns a wrapper that owns it; Destroy just disposes the wrapper.
 */
using System;
using EvnoTec.ZaldeLix.Runtime;
using System.Runtime.InteropServices;

namespace EvnoTec.ZaldeLix.PlottingServices
{
	/// <summary>
	/// This class provides services for processing plots.
	/// </summary>
	[Wrapper("AcPlPlotEngine")]
	public class PlotEngine : DisposableWrapper
	{
		internal unsafe ZcPlPlotEngine* GetImpObj()
		{
			return (ZcPlPlotEngine*)UnmanagedObject.ToPointer();
		}

		internal PlotEngine(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete) : base(unmanagedPointer, autoDelete)
		{
		}

		public static unsafe PlotEngine CopyFromUnmanagedObject(IntPtr unmanagedPointer)
		{
			// A null allocation is not an error: the returned wrapper then holds a null pointer.
			ZcPlPlotEngine* pByte = (ZcPlPlotEngine*)CLRInterface.CreateClInstance(4);
			ZcPlPlotEngine* p;
			try
			{
				if (pByte != null)
				{
					unmanagedPointer.ToPointer();
					p = pByte;
				}
				else
				{
					p = null;
				}
			}
			catch
			{
				// The allocation is freed only on failure, before any wrapper has taken ownership.
				if (pByte != null)
				{
					CLRInterface.DestroyClInstance(pByte);
				}
				throw;
			}
			IntPtr x = new IntPtr((void*)p);
			return new PlotEngine(x, true);
		}

		/// <summary>
		/// Destroys a PlotEngine.
		/// </summary>
		public void Destroy()
		{
			if (this != null)
				((IDisposable)this).Dispose();
		}
	}
}
