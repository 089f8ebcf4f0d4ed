/*
 * Flag set naming plot settings; each member is one bit, so several combine, for example
 * PlotPaperSize | PlotOrigin = 0x14. Members are listed out of numeric order, with
 * CanonicalMediaName 0x8 ahead of PlotPaperSize 0x4.
 */
namespace EvnoTec.ZaldeLix.PlottingServices
{
	using System;
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	[Flags]
	public enum MergeStatus
	{
		PlotConfigurationName = 0x00000001,
		CanonicalMediaName = 0x00000008,
		PlotPaperSize = 0x00000004,
		PlotPaperMargins = 0x00000002,
		PlotOrigin = 0x00000010,
		PlotPaperUnits = 0x00000020,
		PlotViewportBorders = 0x00000040,
		PlotPlotStyles = 0x00000080,
		ShowPlotStyles = 0x00000100,
		PlotRotation = 0x00000200,
		PlotCentered = 0x00000400,
		PlotHidden = 0x00000800,
		ShadePlot = 0x00001000,
		ShadePlotResLevel = 0x00002000,
		ShadePlotCustomDpi = 0x00004000,
		PlotType = 0x00008000,
		PlotWindowArea = 0x00010000,
		PlotViewName = 0x00020000,
		Scale = 0x00040000,
		CurrentStyleSheet = 0x00080000,
		ScaleLineWeights = 0x00100000,
		PrintLineWeights = 0x00200000,
		DrawViewportsFirst = 0x00400000,

		/// <summary>
		/// NoChanges is zero, so compare the whole value with it; HasFlag(NoChanges) is true for
		/// any value.
		/// </summary>
		NoChanges = 0x00000000
	}
}
