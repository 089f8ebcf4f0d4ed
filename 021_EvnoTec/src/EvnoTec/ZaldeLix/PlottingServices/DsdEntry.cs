using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
    /// <summary>
    /// DsdEntry represents a single entry to publish.
    /// </summary>
    [Wrapper("AcPlDSDEntry")]
    public sealed partial class DsdEntry : RXObject
    {
        internal unsafe ZcPlDSDEntry* GetImpObj()
        {
            return (ZcPlDSDEntry*)this.UnmanagedObject.ToPointer();
        }

        /// <summary>
        /// internal constructor for DsdEntry
        /// </summary>
        /// <param name="unmanagedPointer"></param>
        /// <param name="autoDelete"></param>
        internal DsdEntry(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete)
            : base(unmanagedPointer, autoDelete)
        {
        }

        /// <summary>
        /// Copies data from a DsdEntry object to an unmanaged array location of the underlying data layout represented by the DsdEntry object
        /// </summary>
        /// <param name="unmanagedPointer">
        /// The destination memory block 
        /// </param>
        public unsafe void CopyToUnmanagedObject(System.IntPtr unmanagedPointer)
        {
            AcPlDSDEntry_Copy((ZcPlDSDEntry*)unmanagedPointer.ToPointer(), GetImpObj());
        }

        /// <summary>
        /// Copies data from an unmanaged array to a DsdEntry object
        /// </summary>
        /// <param name="unmanagedPointer">
        /// The source memory block
        /// </param>
        public unsafe static DsdEntry CopyFromUnmanagedObject(IntPtr unmanagedPointer)
        {
            // The copy goes into fresh native memory so the returned entry owns its data and does
            // not alias the source.
            void* memory = operator_new(8u);
            ZcPlDSDEntry* result;
            ZcPlDSDEntry* entry = (ZcPlDSDEntry*)memory;
            bool success = false;
            try
            {
                result = AcPlDSDEntry_Copy((ZcPlDSDEntry*)memory, (ZcPlDSDEntry*)(unmanagedPointer.ToPointer()));
                success = true;
            }
            finally
            {
                if (!success)
                {
                    AcPlDSDEntry_Deleting_Dtor(ref entry);
                }
            }

            IntPtr ptr = new IntPtr(((void*)result));
            // autoDelete is true because the copy was allocated here and has no other owner.
            return new DsdEntry(ptr, true);
        }

        /// <summary>
        /// <p>PublishProperty.DWG</p>Drawing file name - if specified, overrides .dsd - may be null.  This is the name of the file that has the layout from which information should be copied in order to create a new named view in the output DWF.
        /// </summary>
        public unsafe string DwgName
        {
            get
            {
                // The native getter returns a char pointer that is turned into a new managed
                // string.
                char* r = AcPlDSDEntry_GetDwgName(GetImpObj());
                return new string(r);
            }
        }
        /// <summary>
        /// <p>PublishProperty.Layout</p>Model or paper space layout name.
        /// </summary>
        public unsafe string Layout
        {
            get
            {
                return new string(AcPlDSDEntry_GetLayout(GetImpObj()));
            }
        }
        /// <summary>
        /// <p>PublishProperty.Title</p>Title for indexing; overrides the layout name when the DWG has a named view.
        /// </summary>
        public unsafe string Title
        {
            get
            {
                return new string(AcPlDSDEntry_GetTitle(GetImpObj()));
            }
        }
        /// <summary>
        /// <p>PublishProperty.NPS</p>Name page setup; if null - use paper\model .dsd value.  The Named page setup will be used when creating a named view in the output DWF.
        /// </summary>
        public unsafe string Nps
        {
            get
            {
                return new string(AcPlDSDEntry_GetNps(GetImpObj()));
            }
        }
        /// <summary>
        /// <p>PublishProperty.NPS_SOURCE_DWG</p>If given & nps name is given, look for the name page setup in the given source DWG - if the source dwg is not specified, use current drawing else other drawings.    Do not check other dwgs.
        /// </summary>
        public unsafe string NpsSourceDwg
        {
            get
            {
                return new string(AcPlDSDEntry_GetNpsSourceDwg(GetImpObj()));
            }
        }

        /// <summary>
        /// Make a deep copy of this object
        /// </summary>
        public unsafe DsdEntry Copy()
        {
            // The new entry gets its own native object and the native copy fills it, so changes to
            // it do not reach this entry.
            DsdEntry copy = new DsdEntry();
            AcPlDSDEntry_Copy(copy.GetImpObj(), GetImpObj());
            return copy;
        }
    }
}
