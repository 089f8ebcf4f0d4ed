namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Implicit values from 0 in declaration order; inserting a member renumbers the ones after it.
	/// </summary>
	public enum StdConfiguration
	{
		NoneDevice, // no plotting, mainly for publish (ctb)
		DefaultWindowsSysPrinter,
		Dwf6ePlot, // Publish dsd and a couple of others
		DwfEplotOptForPlotting, // "Batch plot"
		DwfEplotOptForViewing, // DWF Viewer Preview, View overrides (dsd and others)
		PublishToWebDwf,
		PublishToWebJpg,
		PublishToWebPng
	}
}
