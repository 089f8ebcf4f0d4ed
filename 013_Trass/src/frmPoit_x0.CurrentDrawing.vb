Partial Class frmPoit_x0
    ' 004's frmPoit_x0 (built into this part) names the drawing as its own part's global module did;
    ' here every module of Vyxod declares a ThisDrawing, so the form names the current one itself.
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
End Class
