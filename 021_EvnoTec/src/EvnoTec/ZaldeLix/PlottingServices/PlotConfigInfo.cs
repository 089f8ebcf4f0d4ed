using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
    /// <summary>
    /// This class stores information about the plot device and paper size,
    /// in your plot device (PC2) and paper (PMP) files.
    /// </summary>
    [Wrapper("AcPlPlotConfigInfo")]
    public sealed class PlotConfigInfo : RXObject
    {
        unsafe internal ZcPlPlotConfigInfo* GetImpObj()
        {
            IntPtr x = UnmanagedObject;
            return (ZcPlPlotConfigInfo*)x.ToPointer();
        }

        internal PlotConfigInfo(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete) : base(unmanagedPointer, autoDelete)
        {
        }

        /// <summary>
        /// The result is wrapped with autoDelete true, so the returned wrapper owns it.
        /// </summary>
        public new static unsafe PlotConfigInfo CopyFromUnmanagedObject(IntPtr unmanagedPointer)
        {
            void* stackMemory;
            // 8-byte scratch buffer for the native call. If the call throws, the destructor runs
            // on this buffer before the exception is rethrown.
            stackMemory = CLRInterface.GetStackBuffer(8);
            ZcPlPlotConfigInfo* stackPtr = (ZcPlPlotConfigInfo*)stackMemory;
            ZcPlPlotConfigInfo* pObj = null;
            try
            {
                pObj = Module1.Utilities_CopyFromUmnanagedObject((ZcPlPlotConfigInfo*)stackMemory, (ZcPlPlotConfigInfo*)unmanagedPointer.ToPointer());
            }
            catch
            {
                CLRInterface.GetStackBufferCallDestructorUnwind(
                        (delegate*<void*, void>)(&Module1.ZcPlPlotConfigInfo_Destructor), (void*)stackPtr);
                throw;
            }
            IntPtr x = new IntPtr((void*)pObj);
            return new PlotConfigInfo(x, true);
        }

        /// <summary>
        /// Returns the full path for this device configuration.
        /// </summary>
        public unsafe string FullPath
        {
            get
            {
                // The native characters are copied into a new string up to the first null
                // character.
                return new string(Module1.ZcPlPlotConfigInfo_FullPath(GetImpObj()));
            }
        }

        /// <summary>
        /// Returns the Device Name
        /// </summary>
        public unsafe string DeviceName
        {
            get
            {
                return new string(Module1.ZcPlPlotConfigInfo_DeviceName(GetImpObj()));
            }
        }

        /// <summary>
        /// Returns or sets the device type
        /// </summary>
        public unsafe DeviceType DeviceType
        {
            get { return (DeviceType)Module1.ZcPlPlotConfigInfo_DeviceType(GetImpObj()); }
            // The managed enum is cast straight to the native one, so both must keep identical
            // numeric values.
            set { Module1.ZcPlPlotConfigInfo_setDeviceType(GetImpObj(), (global::DeviceType)value); }
        }

        /// <summary>
        /// Clones the <see cref="PlotConfigInfo" />
        /// </summary>
        public sealed override unsafe object Clone()
        {
            PlotConfigInfo clone = new PlotConfigInfo();
            // Native assignment copies this object's state into the clone, and the two then change
            // independently.
            Module1.ZcPlPlotConfigInfo_Assign(clone.GetImpObj(), GetImpObj());
            return clone;
        }
    }
}
