using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
	/// <summary>
	/// This class allows to get paths and installed devices. 
	/// </summary>
	[Wrapper("AcPlPlotConfigManager")]
	public sealed class PlotConfigManager
	{
		/// <summary>
		/// Private so no instances can be created.
		/// </summary>
		private PlotConfigManager()
		{
			//  static class only
		}
	}
}
