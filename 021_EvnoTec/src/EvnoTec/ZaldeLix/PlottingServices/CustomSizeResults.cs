namespace EvnoTec.ZaldeLix.PlottingServices
{
	using System;
	using System.Runtime.InteropServices;
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	[Flags]
	public enum CustomSizeResults
	{
	    // if possible create the .PC3 and the device refresh will not be needed
	    // to re-create a device after the plot size is added
	    Possible = 0,

	    // indicates that the .PC3 was not and cannot be created in the PC3 dir
	    // so change PrintFileLocation and create the .PC3 or
	    // DEVICE::Refresh() will have to be called after adding the custom
	    // size
	    MustCreatePC3 = 1,

	    // width/height switching occurred to accomodate the limits of the device
	    // and if possible flip the orientation of the paper to match
	    RotationRequired = 2,

	    // no .PC3 directory could be found in the host app. path or search path
	    PC3DirReadOnly = 4,

	    // no .PMP directory could be found in the host app. path or search path
	    PmpDirReadOnly = 8,

	    // the PmpFileLocation should be changed before recreating the
	    // device to enable serialization of the plot size if it cannot be
	    // done now. In the event that it must change DEVICE::Refresh() will
	    // have to be called after adding the custom size.
	    PmpDirMissing = 16, // add size but change PmpFileLocation

	    // permissions error writing to PMP directory or set in PmpFileLocation
	    UnknownErrPmpDir = 32,

	    // permissions error writing to PC3 directory or set in PrintFileLocation
	    PC3FileReadOnly = 64,

	    // something went wrong with the size, all height and width must be <= 25M
	    // inches at this time if not an InvalidInput Exception will also be thrown
	    SizeTooBig = 128,

	    /// <summary>
	    /// 256 is taken by Exception, declared last below.
	    /// </summary>
	    UnknownErrPC3File = 512, // permissions error creating .PC3

	    UnknownErrPmpFile = 1024, // unknown .PMP file error

	    PmpFileReadOnly = 2048, // .PMP FILE IS READ ONLY, CHANGE PmpFileName

	    WidthAndHeightMustBePositive = 4096, // width and height must both be positive

	    DeviceLoadFailed = 8192, // DEVICE::LoadInfoFromConfigFile() FAILED

	    /// <summary>
	    /// Declared last but numerically between SizeTooBig (128) and UnknownErrPC3File (512).
	    /// </summary>
	    Exception = 256 // indicates that an Exception was thrown
	}
}
