/*
 * Indexes plot progress messages; SheetName through SheetSetProgressCaption count up implicitly
 * from 1 to 5, and MessageCount is 10, one past the highest index.
 */
namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public enum PlotMessageIndex
	{
		DialogTitle = 0,

		SheetName,
		SheetNameToolTip,
		Status,
		SheetProgressCaption,
		SheetSetProgressCaption,
		MessageCancelingCurrent = 7,

		MessageCanceling = 6,
		MessageCount = 10,
		CancelSheetButtonMessage = 8,
		CancelJobButtonMessage = 9
	}
}
