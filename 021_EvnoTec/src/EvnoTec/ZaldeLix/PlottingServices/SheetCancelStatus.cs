namespace EvnoTec.ZaldeLix.PlottingServices
{
	using System;
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public enum SheetCancelStatus
	{
		SheetContinue = 0,
		SheetCanceledByCancelButton = 1, // due to "Cancel Sheet" button in
										 // the "Plot Progress" dialog
		SheetCanceledByCancelAllButton = 2, // due to "Cancel Job" button in
										 // the "Plot Progress" dialog
		SheetCanceledByCaller = 3, // because ENDPAGE was called indicating
										 // that the sheet was cancelled
		SheetCancelStatusCount
	}
}
