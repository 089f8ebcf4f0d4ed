using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
	/// <summary>
	/// This class keeps track of the current actively plotting device.
	/// </summary>
	[Wrapper("AcPlPlotFactory")]
	public sealed class PlotFactory
	{
		/// <summary>
		/// Returns the state of plotting engine.
		/// </summary>
		public static ProcessPlotState ProcessPlotState
		{
			// The native value is cast directly, so the enum must keep the native numbering.
			get { return (ProcessPlotState)Module1.zcplProcessPlotState(); }
		}

		private PlotFactory()
		{
			// static class
		}
	}
}
