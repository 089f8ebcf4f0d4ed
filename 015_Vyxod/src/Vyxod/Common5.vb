' Holds program-wide state in one shared partial module: counters, fixed-size arrays and form
' references that other code reads and writes directly. ThisDrawing gives the active AutoCAD
' drawing as a COM document.
Namespace Vyxod
Partial Module Common5

    ''' <summary>
    ''' VB bounds are upper indices, so each (99) array holds 100 elements, 0 to 99; declarations
    ''' without As are Object.
    ''' </summary>
    Public Stroi_nse(99), Stroi_Priv(99), Stroi_Shir(99), Stroi_Nctr
    Public tryb_nse(99), tryb_Priv(99), tryb_Dia(99), tryb_Nctr
    Public Yklo_min As Double
    Public n_Ctol As Integer = 0
    ''' <summary>
    ''' Bounds give 101 rows by 21 columns.
    ''' </summary>
    Public Cto_iz(100, 20)
    Public Kon_otm As Double
    Public Xod_b
    Public Razmo_Tr(100, 2)
    Public Met_Raz_lin As Integer
    Public frmSechbb0
    '    Переменные для таблицы режимов
    Public Mas_yzla
    Public frmTraspol
    Public frmPoit_x
    Public frmYzel
    Public frmTab
    Public FrmGeoCloi
    Public TRyb(200, 10) 'режим расчетов трасс  вертикальный  график

    Public frmTran
    Public frmzem
    Public frmNapr
    Public n_Str As Integer = 0
    Public frmVidISH
    Public frmSechbb
    Public PrizPlan As String
    ''' <summary>
    ''' Declared without bounds, so Nothing until ReDim.
    ''' </summary>
    Public Po_li() As Double
    Public Kol_L As Long
    Public Name_Plan_cet As String
    Public Name_Plan_cet_vun As String
    Public Stroka1 As String
    Public Risovat As Integer
    Public Met_Xap_toc As Integer
    Public n_te As Integer = 0
    Public n_tryb As Integer = 0
    Public Name_Row(55) As String
    Public Ярус_X(10) As Integer
    Public Ярус_Y(10) As Integer

    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            ' Evaluated on every access, so it follows whichever document is active at that
            ' moment.
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property

End Module
End Namespace
