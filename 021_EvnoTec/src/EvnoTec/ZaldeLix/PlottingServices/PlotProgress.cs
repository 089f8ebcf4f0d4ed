/*
 * Wraps a native plot progress meter as a disposable object whose base class holds the native
 * pointer.
 */
using System;
using EvnoTec.ZaldeLix.Runtime;
using System.Runtime.InteropServices;

namespace EvnoTec.ZaldeLix.PlottingServices
{
    /// <summary>
    /// This class wraps a progress meter 
    /// during a plot process.
    /// </summary>
    [Wrapper("AcPlPlotProgress")]
    public class PlotProgress : DisposableWrapper
    {
        internal unsafe ZcPlPlotProgress* GetImpObj()
        {
            return (ZcPlPlotProgress*)UnmanagedObject.ToPointer();
        }

        internal PlotProgress(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete) : base(unmanagedPointer, autoDelete)
        {
        }

        /// <summary>
        /// Empty override, so disposing the wrapper does not free the native progress object.
        /// </summary>
        protected override void DeleteUnmanagedObject()
        {
        }
    }
}
