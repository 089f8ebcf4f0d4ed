Imports ZWCAD
Imports EvnoTec.ZaldeLix.Runtime

Namespace Z_Vyxod
Partial Module Common5
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            ' Read anew on every access, so it returns whichever drawing is active at that moment
            ' rather than one captured earlier.
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    ''' <summary>
    ''' The number is the upper bound, so each array holds 100 elements, indices 0 to 99. With no
    ''' type given, elements are Object.
    ''' </summary>
    Public Stroi_nse(99), Stroi_Priv(99), Stroi_Shir(99), tryb_nse(99), tryb_Priv(99), tryb_Dia(99)
    Public n_Ctol As Integer = 0 '+ nomer stolba

    Public Cto_iz(100, 20) 'ToXML, Stolb_MyXMl, Gost
    Public Razmo_Tr(100, 2) 'ToXML, Kolvo_Raszm, Kolvo_Traspol 
    Public TRyb(200, 10) 'ToXML, te_raszmerexistem, te_tra
    Public n_Str As Integer = 0 'kol stro = to xml
    Public n_te As Integer = 0 '+ kol str_te toxml 
    Public n_tryb As Integer = 0 ' kol str_te toxml *2
    Public Name_Row(55) As String, Xod_b As Object
    Public frmSechbb0, Mas_yzla
    Public PrizPlan As String  'Plan 1 material iz (1 7 79 etc)
    ''' <summary>
    ''' Declared without a size, so it stays Nothing until ReDim gives it bounds.
    ''' </summary>
    Public Po_li() As Double  'regulyar = l
    Public frmTraspol, frmPoit_x, frmYzel, frmTab, FrmGeoCloi, frmTran, frmzem, frmNapr, frmVidISH, frmSechbb
    Public Ярус_X(10) As Integer
    Public Ярус_Y(10) As Integer
    Public Name_Plan_cet As String, Name_Plan_cet_vun As String 'Okno peredachi informacii ('упоряд','упоряд x')
    Public Stroka1 As String 'Texy v Coth (пересчитать в Call_Translate_2
    Public Kol_L As Long  'Kol_str pri pomowu regular  Name_Plan_cet_vun
    Public Risovat As Integer  ''kod risyetsa v simvele Vstavka_vo_Vstavku
    Public Met_Raz_lin As Integer  'Kod Метрической (1) или Линейной (2) системе исчисления 
    Public Met_Xap_toc As Integer  'ГОСТ Точность вставки для Cтантартной, промежуточной / потерь, допусков
End Module
End Namespace
