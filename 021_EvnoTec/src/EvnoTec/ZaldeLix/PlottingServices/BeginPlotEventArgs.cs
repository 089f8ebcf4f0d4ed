using System;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.PlottingServices
{
	/// <summary>
	/// Event arguments for <see cref="PlotProtocolExtension.OnBeginPlot"/>.
	/// </summary>
	public class BeginPlotEventArgs : EventArgs
	{
		/// <summary>
		/// Hidden so the progress and the plot type are always supplied together.
		/// </summary>
		private BeginPlotEventArgs() {}

		/// <summary>
		/// Constructor for <see cref="BeginPlotEventArgs"/> class that
		/// takes <see cref="PlotProgress"/> and <see cref="PlotType"/>
		/// </summary>
		/// <param name="progress"><see cref="PlotProgress"/> of this 
		/// <see cref="BeginPlotEventArgs"/>.</param>
		/// <param name="plotType"><see cref="PlotType"/> of this 
		/// <see cref="BeginPlotEventArgs"/>.
		/// </param>
		public BeginPlotEventArgs(PlotProgress progress, PlotType plotType)
		{
			// Stored as given with no null check, so PlotProgress can return null.
			m_pProgress = progress;
			m_plotType = plotType;
		}

		/// <summary>
		/// Returns the <see cref="PlotProgress"/> for the <see cref="BeginPlotEventArgs"/>.
		/// </summary>
		public PlotProgress PlotProgress
		{
			get { return m_pProgress; }
		}

		/// <summary>
		/// Returns the <see cref="PlotType"/> of this 
		/// <see cref="BeginPlotEventArgs"/>.
		/// </summary>
		public PlotType PlotType
		{
			get { return m_plotType; }
		}

		PlotProgress m_pProgress;
		PlotType m_plotType;
	}
}
