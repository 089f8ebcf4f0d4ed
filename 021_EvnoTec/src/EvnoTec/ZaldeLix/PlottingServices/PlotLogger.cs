/*
 * Wraps native plot-logger and plot-object pointers as managed objects. PlotLogger keeps its
 * pointer in DisposableWrapper and hands it back typed through GetImpObj. PLObject can also build
 * a copy it owns from a native block: it allocates 8 bytes, moves one 32-bit value across at byte
 * offset 4, and wraps the new block with autoDelete true.
 */
using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
    /// <summary>
    /// PlotLogger class
    /// </summary>
    [Wrapper("AcPlPlotLogger")]
    public class PlotLogger : DisposableWrapper
    {
        /// <summary>
        /// Reinterprets the stored handle as the native logger type, with no check on the handle.
        /// </summary>
        internal unsafe ZcPlPlotLogger* GetImpObj()
        {
            return (ZcPlPlotLogger*)this.UnmanagedObject.ToPointer();
        }

        internal PlotLogger(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete)
            : base(unmanagedPointer, autoDelete)
        {
        }
    }


    /// <summary>
    /// Common Methods
    /// </summary>
    [Wrapper("AcEditor")]
    partial class PLObject : RXObject
    {

        /// <summary>
        /// Constructor for PLObject.
        /// </summary>
        public PLObject(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete)
            : base(unmanagedPointer, autoDelete)
        {
        }
        /// <summary>
        /// Static method for PLObject.
        /// </summary>
        public unsafe static PLObject CopyFromUnmanagedObject(IntPtr unmanagedPointer)
        {
            void* memory = operator_new(8u);
            ZcPlObject* result;
            ZcPlObject* plObject = (ZcPlObject*)memory;
            bool success = false;
            try
            {
                // Only the 4 bytes at offset 4 are read from the source and written to the same
                // offset in the new block.
                ZcPlObject* source = (ZcPlObject*)(unmanagedPointer.ToPointer());
                *((int*)((byte*)memory + 4)) = *((int*)((byte*)source + 4));
                success = true;
            }
            finally
            {
                // If the copy throws, success is still false here, so the new block is destroyed
                // and not leaked. On success the block passes to the returned wrapper.
                if (!success)
                {
                    AcPlObject_Deleting_Dtor(ref plObject);
                }
            }
            result = (ZcPlObject*)memory;

            IntPtr ptr = new IntPtr(((void*)result));
            return new PLObject(ptr, true);
        }

        internal unsafe ZcPlObject* GetImpObj()
        {
            return (ZcPlObject*)this.UnmanagedObject.ToPointer();
        }
    }
}
