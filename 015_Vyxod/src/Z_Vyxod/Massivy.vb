' Holds the program's shared state as module-level fields and arrays, and supplies the routines
' that fill and use them. ThisDrawing resolves the active drawing each time it is read.
' Sloi_Active selects or creates a layer, and OpEngNetDwg and OpenPodDwg bring a working drawing
' from DirR to the front, opening it when no window shows it. read11 loads tables from an already
' open sequential file into the Razmer-sized arrays. Чтение_OGraw calls Форм_OGraw once per group
' to append text-file records into Kod_ogr and parallel arrays, which No_k then searches. Because
' read11 and Форм_OGraw both write Xhh, Xb and zagl, whichever runs last decides those values.
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.EditorInput
Imports ZWCAD
Namespace Z_Vyxod
''' <summary>
''' Every field is Public and module-level, so one copy exists for the whole loaded assembly and any
''' routine may read or change it between calls.
''' </summary>
Module Massivy

    Public met_cb_pl As Integer
    Public X_minG As Double
    Public Y_minG As Double
    Public X_maxG As Double
    Public Y_maxG As Double
    Public Internet As Object
    Public N_xyz As Integer
    Public frmS_ct As Object
    Public frmS_ct0 As Object
    Public N_T_ob As Integer
    Public avtomat As Integer
    Public N_Ych As Integer
    Public N_Gryp As Integer
    Public Ns_ogr As Integer
    Public Kod_dop As Integer
    Public nam_GrpE As String
    Public No_i As Integer
    Public lineObj As Object
    Public frmKanSet0 As Object
    Public Kan_kol As Object
    Public frmBuff As Object
    Public frmBuff0 As Object
    Public frmKan_kol0 As Object
    Public frGeoPod As Object
    Public nam_SE As String
    Public frmnam_SE0 As Object
    Public met_surf As String
    Public frmLinex As Object
    Public frmVyborPov1 As Object
    Public frmNachRab As Object
    Public frmPicet As Object
    Public frmZapzon As Object
    Public FrmGeo As Object
    Public Frm As Object
    Public frmacad1 As Object
    Public frmСечения As Object
    Public frmPodpr As Object
    Public frCysh As Object
    Public FrmZadKan0 As Object
    Public frmKorlin As Object
    Public Otm_min As Double
    Public Otm_max As Double
    Public Const BkPs As String = vbCrLf
    Public Const St_Block As String = "AcDbBlockReference"
    Public Const St_Line As String = "AcDbLine"
    Public Const St_Circle As String = "AcDbCircle"
    Public Const St_Ellipse As String = "AcDbEllipse"
    Public Const St_Point As String = "AcDbPoint"
    Public Const St_Polyline As String = "AcDbPolyline"
    Public Const St_2dPolyline As String = "AcDb2dPolyline"
    Public Const St_3dPolyline As String = "AcDb3dPolyline"
    Public Const St_Face As String = "AcDbFace"
    Public AcCiv As String
    Public adActiveDwg As ZcadDocument
    Public sfrw As ZcadShape
    Public angel1 As Double
    Public N_To As Integer
    Public Priv_dob As Double
    Public D_RACKA_min As Double
    Public D_RACKA_max As Double
    Public Vidacad As String
    Public Podpic_glyb As Integer
    Public Podpic_poloch As Integer
    Public Podpic_Priv As Integer
    Public El As Object
    Public Red_Priv As Integer
    Public Gri_Priv As Integer
    Public Lev_v As ZcadLayers
    Public AX_Z As Double
    Public Posl_To As Double
    Public Верт_уз As Double
    Public Razph As Double
    Public Pereckl_prof As Integer
    Public DOC_st As ZcadDocument
    Public DirRdd As String
    Public Deistvo As String
    Public Ben_Menedge As String
    Public N_se As Integer
    Public Met_Razm As Integer
    Public Kam_Kol As Integer
    Public Ms_acad As String
    Public ixb As Integer
    Public Prompt As String
    Public Ms_mas As String
    Public X_s As Double
    Public Y_s As Double
    Public DelTime As Object
    Public stAppName As String
    Public Name_plan As String
    Public iseti As String
    Public Stroka As String
    Public st0 As Long
    Public Dob_y As Double
    Public Dob_X As Double
    Public ygol1 As Double
    Public ygol2 As Double
    Public rad As Double
    Public r1 As Double
    Public yyy As Double
    Public Ygol As Double
    Public ellObj As ZcadEllipse
    Public arc1 As ZcadArc
    Public RecNo As Integer
    Public Rec As Integer
    Public scalefactor As Double
    Public rotationAngle As Double
    Public imageName As String
    Public Text As ZcadText
    Public MText As ZcadMText
    Public rasterObj As ZcadRasterImage
    Public ssetObj As ZcadSelectionSet
    Public x1 As Double
    Public y1 As Double
    Public Z As Double
    Public Z1 As Double
    Public layerObj As ZcadLayer
    Public PrSeti As Integer
    Public xmlString As String
    Public indKOD As Integer
    Public lineLi As ZcadLine
    Public Cir As ZcadCircle
    Public plineObj As ZcadLWPolyline
    Public TextObjm As ZcadMText
    Public pline As Zcad3DPolyline
    Public SelObj As Long
    Public Nnn As Long
    Public SelObjP As Long
    Public CO_SelObj_end As Long
    Public CO_SelObj As Long
    Public Det_SelObj_end As Long
    Public Det_SelObj As Long
    Public Prof_SelObj As Long
    Public SbodPlan_SelObj_End As Long
    Public Razm_SelObj_End As Long
    Public Razm_SelObj As Long
    Public Plan_SelObj_End As Long
    Public Plan_SelObj As Long
    Public SbodPlan_SelObj As Long
    Public Prof_SelObj_End As Long
    Public T1 As Object
    Public T2 As Object
    Public T3 As Object
    Public T4 As Object
    Public T5 As Object
    Public N_tryb_co As Object
    Public Met_FoRmCo As Object
    Public PriznCO As Integer
    Public Met_DBK As Object
    Public N_co As Integer
    Public Nom_str_kol As Integer
    Public Kolich_Vkol As Integer
    Public Ris_Te As Integer
    Public Ramka_H As Double
    Public Zap As Boolean
    Public Npos As Integer
    Public Met_kor As Integer
    Public Bv As String
    Public Kv As String
    Public Gpv As String
    Public Gnv As String
    Public Tpv As String
    Public Tnv As String
    Public Komp_St As String
    Public H_srift As Integer
    Public Raz_ruv As Integer
    Public l_line As Integer
    Public ReestrV As Integer
    Public H_Black As Double
    Public H_Red As Double
    Public NewMBlock As ZcadMInsertBlock
    Public N_NewMBlock As Integer
    Public TextObj As ZcadText
    Public Koef_mas As Double
    Public Const deltaXY As Double = 1.0E-12
    Public Ccir As ZcadCircle
    Public Iw As Integer
    Public Nomm1 As Integer
    Public dsa As Double
    Public Nomm2 As Integer
    Public dsa2 As Double
    Public Nomm3 As Integer
    Public dsa3 As Double
    Public Y_klon As Double
    Public aad1 As Double
    Public qText As ZcadText
    Public mas_x As Double
    Public mas_y As Double
    Public mas_x1 As Double
    Public mas_y1 As Double
    Public Nz As Integer
    Public nac As Integer
    Public Kpr As Integer
    Public Koltp As Integer
    Public npazv As Integer
    Public nekr As Integer
    Public nzz As Integer
    Public nac1 As Integer
    Public nzz1 As Integer
    Public nzzR As Integer
    Public ntk As Integer
    Public hgm As Double
    Public hbm As Double
    Public AX As Double
    Public ay As Double
    Public A As Double
    Public B_minProf As Double
    Public aa As Double
    Public BB As Double
    Public zmax As Double
    Public zmin As Double
    Public otn1 As Double
    Public otn2 As Double
    Public Diam As Double
    Public Opis As String
    Public nom As Integer
    Public dlsi As Double
    Public NomPoz As Integer
    Public lolaOpen As Integer
    Public PodOpen As Integer
    Public PivHX As Double
    Public PivHY As Double
    Public nomDxf As Integer
    Public jkonc As Integer
    Public X_cher As Double
    Public Y_cher As Double
    Public NaCris As Integer
    Public Konris As Integer
    Public Cm_y As Double
    Public Lxb As Integer
    Public Верх_Табл As Double
    Public njc As Integer
    Public Pas_t As Double
    Public Dli_t As Double
    Public Ris_PerOrd As Integer
    Public ox21 As Integer
    Public ox22 As Integer
    Public ox23 As Integer
    Public ox25 As Integer
    Public ox26 As Integer
    Public ox27 As Integer
    Public ox29 As Integer
    Public ox31 As Integer
    Public ox32 As Integer
    Public ox33 As Integer
    Public ox35 As Integer
    Public ox36 As Integer
    Public ox37 As Integer
    Public ox41 As Integer
    Public ox42 As Integer
    Public ox43 As Integer
    Public ox44 As Integer
    Public ox45 As Integer
    Public ox46 As Integer
    Public ox47 As Integer
    Public ox48 As Integer
    Public ox49 As Integer
    Public ox51 As Integer
    Public ox52 As Integer
    Public ox53 As Integer
    Public ox54 As Integer
    Public ox55 As Integer
    Public ox56 As Integer
    Public ox57 As Integer
    Public ox58 As Integer
    Public ox59 As Integer
    Public Podpic_Внимание As Integer
    Public VidZcad As String = "Zcad"
    Public P_X(1000) As Double
    Public BL_zem(19000) As Double
    Public Red_zem(19000) As Double
    Public Picet_Rez(1000) As Double
    Public P_Y(1000) As Double
    Public P_Z(1000) As Double
    Public PoitX(1000) As Double
    Public PoitY(1000) As Double
    ''' <summary>
    ''' Arrays declared with Razmer take its initial value 999 as upper bound, giving indices 0 to
    ''' 999. Assigning Razmer later does not resize them.
    ''' </summary>
    Public Razmer As Integer = 999
    ''' <summary>
    ''' Форм_OGraw fills this from index 1 upward, but No_k only searches indices 0 to 210.
    ''' </summary>
    Public Kod_ogr(1211) As Integer
    Public allpoints(400000) As Double
    Public St_Text As String = "AcDbText"
    Public Min_диаметр(333) As Double
    Public Max_Диаметр(333) As Double
    Public met_dl(Razmer) As Integer
    Public Kam_dl(Razmer) As Integer
    Public Kam_sir(Razmer) As Integer
    Public Name_kam(Razmer) As Integer
    Public Obpod(60) As String
    Public NizCloy(9) As Double
    Public center(2) As Double
    Public Hyp(100) As ZcadHyperlink
    Public points(5) As Double
    Public insertionPoint(2) As Double
    Public Nlin(10) As String
    Public points11(14) As Double
    Public Tt(35) As Object
    Public Tsbor(100, 15) As Object
    Public hyy(4) As Double
    Public dol(7) As Double
    Public Nomera(50) As Integer
    Public Vynoski(12, 70, 20) As Integer
    Public BlokiBaz(100, 10) As Double
    Public Element(50) As Double
    Public Ixi(12) As Integer
    Public iyi(12) As Integer
    Public PriznRis(50) As Integer
    Public Oci_X(12) As Double
    Public Oci_Y(12) As Double
    Public Oci_Ug(12) As Double
    Public Oci_Xv(12) As Double
    Public Oci_Yv(12) As Double
    Public Oci_Ugv(12) As Double
    Public N_KodKol_Co(200) As Object
    Public KodKol_Co(200) As Integer
    Public X_Vkol(200) As Double
    Public Y_Vkol(200) As Double
    Public Fi_Vkol(200) As Double
    Public Nbas_Vkol(200) As Integer
    Public Diam_Vkol(12, 200) As Integer
    Public Glyb_Vkol(200) As Integer
    Public Color_GEN As New ZcadZcCmColor
    Public Color As New ZcadZcCmColor
    Public ig_bkol(200) As Integer
    Public kod_dor(200) As Integer
    Public h_kol(200) As Integer
    Public N_Vkol(200) As Integer
    Public N_Vpg(200) As Integer
    Public Color_Co(12) As Integer
    Public Ygl_to(Razmer) As Double
    Public Ttr(15) As String
    Public Co_metka(Razmer) As Integer
    Public EckHaim(Razmer) As String
    Public EckPlan(Razmer) As String
    Public Prim(Razmer) As String
    Public EckProf(Razmer) As String
    Public Ygol_Plan(Razmer) As String
    Public Ygol_Peres(Razmer) As String
    Public dt3(2) As Double
    Public dt4(2) As Double
    Public tw0(2) As Double
    Public tw1(2) As Double
    Public tw2(2) As Double
    Public tw3(2) As Double
    Public tw4(2) As Double
    Public tw5(2) As Double
    Public tw6(2) As Double
    Public P_сверху(Razmer) As Integer
    Public P_снизу(Razmer) As Integer
    Public P_ординате(Razmer) As Integer
    Public NomCloy(6) As Integer
    Public toc1(2) As Double
    Public toc2(2) As Double
    Public zagl(Razmer) As Double
    Public zal(Razmer) As Double
    Public Xb(Razmer) As Double
    Public HHT(Razmer) As Double
    Public HAT(Razmer) As Double
    Public h(Razmer) As Double
    Public G(Razmer) As Double
    Public ont(Razmer) As Double
    Public Xhh(Razmer) As Double
    Public OKT(Razmer) As Double
    Public dl(Razmer) As Double
    Public hgmin(Razmer) As Double
    ''' <summary>
    ''' read11 fills only rows 1 to 10 and columns 1 to 16 of this table.
    ''' </summary>
    Public DLOK(100, 16) As Double
    Public nt(Razmer) As Integer
    Public ILOT(Razmer) As Integer
    Public NCEC(Razmer) As Integer
    Public NOMCB(Razmer) As Integer
    Public IG(Razmer) As Integer
    Public IZAK(Razmer) As Integer
    Public Nse(Razmer) As Integer
    Public NOMPG(Razmer) As Integer
    Public No(Razmer) As Integer
    Public NOMKOL(Razmer) As String
    Public ICTEC(Razmer) As Integer
    Public IDOR(Razmer) As Integer
    Public NYZA(Razmer) As Integer
    Public LO(Razmer) As Integer
    Public NTTZ(Razmer) As Integer
    Public hz(Razmer) As Double
    Public DLZ(Razmer) As Double
    Public DOGZ(Razmer) As Double
    Public DDAZ(Razmer) As Double
    Public HOZ(Razmer) As Double
    Public OKTZ(Razmer) As Double
    Public YKKL(Razmer) As Double
    Public NY(Razmer) As Integer
    Public ntt(Razmer) As Integer
    Public nycy(Razmer) As Integer
    Public oci(Razmer) As Double
    Public OHT(Razmer) As Double
    Public KoordX(Razmer) As Double
    Public KoordY(Razmer) As Double
    Public KoordXc(Razmer) As Double
    Public KoordYc(Razmer) As Double
    Public haim(Razmer) As String
    Public Ykl(Razmer) As Double
    Public DLYS(Razmer) As Double
    Public Dog(Razmer) As Double
    Public DDA(Razmer) As Double
    Public ADL(Razmer) As Double
    Public Ho(Razmer) As Double
    Public PAB(Razmer) As Double
    Public dob(Razmer) As Double
    Public p1(Razmer) As Double
    Public LEV(20, 10) As Integer
    Public Prab(20, 10) As Integer
    Public ImyaGeo(50) As String
    Public HtryhGeo(50) As String
    Public NomGeo(50) As Integer
    Public nnGeo(10) As Integer
    Public HGeo(Razmer, 10) As Double
    Public AngelGeo(50) As Double
    Public ScalGeo(50) As Double
    Public Pod_pic_tryb(100, 5) As String
    Public Cka_Tryb(Razmer) As Double
    Public Cka_H(Razmer) As Double
    Public Cka_Hat(Razmer) As Double
    Public Pere_Ot(Razmer) As Double
    Public Abris_to(Razmer) As String
    Public Osnov_to(Razmer) As String
    Public PodPlan(Razmer) As String
    Public Pik_et(Razmer) As String
    Public Pik_et_Nom(Razmer) As String
    Public Pik_et_Priv(Razmer) As Double

    ''' <summary>
    ''' The document is looked up on every access, so after OpEngNetDwg or OpenPodDwg activate
    ''' another drawing, later calls act on that drawing.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZcadDocument
        Get
            Return CType(EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument, ZcadDocument)
        End Get
    End Property

    ''' <summary>
    ''' Makes the named layer current and visible, creating it first when no layer of that name
    ''' exists.
    ''' </summary>
    Public Sub Sloi_Active(Sloi_Name As String)
        ' Any error jumps to the end and reports nothing, so the routine silently stops at
        ' whichever step failed.
        On Error GoTo L1

        Dim i As Integer
        ' The loop counts from 1 but addresses the zero-based Layers collection with i - 1.
        For i = 1 To ThisDrawing.Layers.Count
            ' layerObj is set before the name test, so on the jump to L0 it already holds the
            ' matching layer.
            layerObj = ThisDrawing.Layers.Item(i - 1)
            If ThisDrawing.Layers.Item(i - 1).Name = Sloi_Name Then GoTo L0
        Next i
        ' Reached only when no name matched, which includes a drawing whose layer table is empty.
        layerObj = ThisDrawing.Layers.Add(Sloi_Name)

L0:
28:     CObj(ThisDrawing).ActiveLayer = layerObj
        ' Switching the layer on keeps objects drawn on the now-current layer visible even if it
        ' had been turned off.
        layerObj.LayerOn = True
L1:
999:
    End Sub

    ''' <summary>
    ''' Brings the working drawing Ddd.dwg from DirR to the front. It first seeds it from the
    ''' template under Disk when DirR has no copy.
    ''' </summary>
    Public Sub OpEngNetDwg()
        ' With Resume Next, a failed copy, activation or open does not stop the routine; execution
        ' goes on with the following statement.
        On Error Resume Next
        ' FileCopy runs only when Dir finds no such file in DirR, so an existing working copy is
        ' never overwritten.
        If Dir(DirR & "Ddd.dwg") = "" Then FileCopy(Disk & "\San\bas\acad\Ddd.dwg", DirR & "Ddd.dwg")
        For Each NnnDoc As ZcadDocument In ThisDrawing.Application.Documents
            ' InStr returns a position, and any value above 0 counts as a match. Any window whose
            ' title contains Ddd.dwg qualifies, and the first one found wins.
            If InStr(NnnDoc.WindowTitle, "Ddd.dwg") Then
                ' Active is read late-bound and compared with the string "true". Both branches end
                ' at L0, so a drawing that is already active is left as it is.
                If CObj(NnnDoc).Active <> "true" Then
                    CObj(NnnDoc).Activate()
                    GoTo L0
                Else
                    GoTo L0
                End If
            End If
        Next
        ' Reached only when no open window matched, so the file is opened once rather than
        ' duplicated.
        ThisDrawing.Application.Documents.Open(DirR & "Ddd.dwg")
        ' A second pass activates the newly opened drawing. If several titles match, each is
        ' activated in turn and the last stays active.
        For Each NnnDoc As ZcadDocument In ThisDrawing.Application.Documents
            If InStr(NnnDoc.WindowTitle, "Ddd.dwg") Then CObj(NnnDoc).Activate()
        Next
' Resetting Err.Number after the label keeps errors swallowed by Resume Next from showing up in a
' caller's Err checks.
L0:
202:    Err.Number = 0

    End Sub

    ''' <summary>
    ''' Unlike OpEngNetDwg, this routine copies nothing. A missing Подоснова.dwg in DirR only shows
    ''' a message and ends the routine.
    ''' </summary>
    Public Sub OpenPodDwg()
        If Dir(DirR & "Подоснова.dwg") = "" Then
            MsgBox("В рабочем каталоге нет файла Подоснова.dwg", MsgBoxStyle.Critical, "ИНЖКАД")
            Exit Sub
        End If
        ' Resume Next is enabled after the existence check, so the message path runs with normal
        ' error handling.
        On Error Resume Next
        For Each NnnDoc As ZcadDocument In ThisDrawing.Application.Documents
            ' The match is on the substring "основа.dwg", so any open drawing whose title ends
            ' that way counts, not only Подоснова.dwg.
            If InStr(NnnDoc.WindowTitle, "основа.dwg") Then
                If CObj(NnnDoc).Active <> "true" Then
                    CObj(NnnDoc).Activate()
                    GoTo L0
                Else
                    GoTo L0
                End If
            End If
        Next
        ThisDrawing.Application.Documents.Open(DirR & "Подоснова.dwg")
        For Each NnnDoc As ZcadDocument In ThisDrawing.Application.Documents
            If InStr(NnnDoc.WindowTitle, "основа.dwg") Then CObj(NnnDoc).Activate()
        Next
L0:
202:    Err.Number = 0

    End Sub

    ''' <summary>
    ''' Reads one fixed sequence of values from file number nom, which the caller must already have
    ''' opened for Input. Sequential Input carries no field names, so the order of reads must match
    ''' the order the file was written in exactly.
    ''' </summary>
    Public Sub read11()
        On Error GoTo L0
        Dim i As Integer
        Dim j As Integer
        ' Rec equals Razmer here, so the loops bounded by Rec cover the same indices 1 to 999 as
        ' the others. Index 0 of every array is never filled.
        Rec = 999
        For i = 1 To Razmer
            Input(nom, Xb(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Xhh(i))
        Next i
        For i = 1 To Razmer
            Input(nom, zagl(i))
        Next i
        ' Scalars sit between the array blocks. A single missing or extra value shifts every later
        ' read onto the wrong variable.
        Input(nom, Nz)
        Input(nom, AX)
        Input(nom, Kpr)
        Input(nom, Koltp)
        Input(nom, A)

        Input(nom, B_minProf)
        Input(nom, aa)
        Input(nom, BB)
        For i = 1 To Razmer
            Input(nom, HHT(i))
        Next i
        For i = 1 To Rec
            Input(nom, HAT(i))
        Next i
        For i = 1 To Razmer
            Input(nom, h(i))
        Next i
        For i = 1 To Razmer
            Input(nom, OHT(i))
        Next i

        For i = 1 To Razmer
            Input(nom, OKT(i))
        Next i
        For i = 1 To Razmer
            Input(nom, dl(i))
        Next i
        For i = 1 To Razmer
            Input(nom, nt(i))
        Next i
        For i = 1 To Rec
            Input(nom, Ykl(i))
        Next i
        For i = 1 To Razmer
            Input(nom, DLYS(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Dog(i))
        Next i
        For i = 1 To Razmer
            Input(nom, DDA(i))
        Next i
        For i = 1 To Razmer
            Input(nom, ADL(i))
        Next i
        For i = 1 To Razmer
            Input(nom, PAB(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Nse(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Ho(i))
        Next i

        For i = 1 To Razmer
            Input(nom, No(i))
        Next i
        For i = 1 To Razmer
            Input(nom, IDOR(i))
        Next i
        For i = 1 To Razmer
            Input(nom, ICTEC(i))
        Next i
        For i = 1 To Razmer
            Input(nom, NOMKOL(i))
        Next i
        For i = 1 To Razmer
            Input(nom, NOMPG(i))
        Next i
        For i = 1 To Razmer
            Input(nom, G(i))
        Next i
        For i = 1 To Razmer
            Input(nom, IG(i))
        Next i
        For i = 1 To Razmer
            Input(nom, IZAK(i))
        Next i

        For i = 1 To Razmer
            Input(nom, ILOT(i))
        Next i
        For i = 1 To Razmer
            Input(nom, NOMCB(i))
        Next i
        For i = 1 To Razmer
            Input(nom, hgmin(i))
        Next i
        For i = 1 To Razmer
            Input(nom, NCEC(i))
        Next i
        ' Only the first 10 of DLOK's rows are read, 16 values each, row by row.
        For i = 1 To 10
            For j = 1 To 16
                Input(nom, DLOK(i, j))
            Next j
        Next i
        Input(nom, hgm)
        Input(nom, hbm)
        ' This second OKT block overwrites what the earlier OKT loop read, so only these values
        ' remain in OKT.
        For i = 1 To Razmer
            Input(nom, OKT(i))
        Next i
        For i = 1 To Razmer
            Input(nom, KoordXc(i))
        Next i
        For i = 1 To Razmer
            Input(nom, KoordYc(i))
        Next i
        For i = 1 To Razmer
            Input(nom, KoordX(i))
        Next i
        For i = 1 To Razmer
            Input(nom, KoordY(i))
        Next i
        For i = 1 To Rec
            Input(nom, Cka_Tryb(i))
        Next i
        For i = 1 To Rec
            Input(nom, Cka_H(i))
        Next i
        For i = 1 To Rec
            Input(nom, Cka_Hat(i))
        Next i
        For i = 1 To Rec
            Input(nom, Pere_Ot(i))
        Next i
        ' Disk and DirR are reloaded from the ZaldaTra/Startup registry settings. They become empty
        ' strings if those settings are missing.
        FileClose(nom)
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        ' After the close, nom receives a fresh unused file number, so the next FileOpen on nom
        ' does not collide with an open file.
        nom = FreeFile()
9012:   Exit Sub
' On any read error the file is closed and the message names Names. Disk and DirR are not
' reloaded, and nom keeps the closed number.
L0:
        MsgBox("Ошибка при чтении исходных данных по сети  " & Names, vbOKOnly, "Инжкад")
        FileClose(nom)
    End Sub

    ''' <summary>
    ''' Rebuilds the lookup table from index 1 by loading four groups in a fixed order. Each group's
    ''' codes are offset by 1000, 2000, 3000 or 4000, so equal codes from different groups stay
    ''' distinct. This routine has no error handler, so a missing group file also stops the groups
    ''' after it.
    ''' </summary>
    Public Sub Чтение_OGraw()
        Ns_ogr = 0
        ' For example, a record coded 7 in the "kol" file is stored in Kod_ogr as 1007.
        N_Gryp = 1000 : nam_GrpE = "kol"
        Call Форм_OGraw()
        N_Gryp = 2000 : nam_GrpE = "xart"
        Call Форм_OGraw()
        nam_GrpE = "sych" : N_Gryp = 3000
        Call Форм_OGraw()
        Ns_ogr = Ns_ogr
        nam_GrpE = "per" : N_Gryp = 4000
        Call Форм_OGraw()


    End Sub

    ''' <summary>
    ''' Appends one group's records after index Ns_ogr. The file name is built from the first
    ''' character of Names and nam_GrpE. A missing file is not handled here and reaches the
    ''' caller.
    ''' </summary>
    Public Sub Форм_OGraw()
        Dim s As String
        Dim i, i1 As Object
        Dim nn As Integer
        ' nn is incremented before each write, so the first record of this group lands at Ns_ogr +
        ' 1.
        nn = Ns_ogr
        nom = FreeFile()
        FileOpen(nom, Disk & "\san\BAS\Rus\NormativTxt\OGRAW" & Mid(Names, 1, 1) & nam_GrpE & ".txt", OpenMode.Input)
        ' Any later error, such as a short header or end of file before "ZZZ", ends the group.
        ' Records already read are kept.
        On Error GoTo L0
        ' The For bound consumes the first line as a count, and the body then reads count + 1 more
        ' lines. Another line is skipped after the loop. With a count of 3, the header spans 1 + 4
        ' + 1 = 6 lines.
        For i = 0 To CInt(LineInput(nom))
            s = LineInput(nom)
        Next i
        s = LineInput(nom)
14:     For i = 1 To 9999
            ' nn is incremented before the "ZZZ" test, so the end marker also uses up an index.
            ' With two records after index 0, nn stops at 3 and the next group starts at 4,
            ' leaving index 3 unwritten by this call.
            nn = nn + 1
            s = LineInput(nom)
            If s = "ZZZ" Then Exit For
            ' Val yields 0 for text that is not a number, and Int rounds down. "12.7" gives 12 and
            ' "-1.5" gives -2.
            i1 = Int(Val(s))
            Kod_ogr(nn) = CInt(N_Gryp + i1)
            s = LineInput(nom)
            ' A "ZZZ" inside a record only marks an empty field, set to 0 or a single space. The
            ' record continues with the same fixed line sequence.
            If s = "ZZZ" Then Xhh(nn) = 0 Else Xhh(nn) = Val(s)
            s = LineInput(nom)
            If s = "ZZZ" Then Xb(nn) = 0 Else Xb(nn) = Val(s)
            s = LineInput(nom)
            If s = "ZZZ" Then zagl(nn) = 0 Else zagl(nn) = Val(s)
            s = LineInput(nom)
            If s = "ZZZ" Then haim(nn) = " " Else haim(nn) = s
            s = LineInput(nom)
            If s = "ZZZ" Then Prim(nn) = " " Else Prim(nn) = s
            s = LineInput(nom)
            If s = "ZZZ" Then EckPlan(nn) = " " Else EckPlan(nn) = s
            s = LineInput(nom)
            If s = "ZZZ" Then EckProf(nn) = " " Else EckProf(nn) = s
            s = LineInput(nom)
            If s = "ZZZ" Then PodPlan(nn) = " " Else PodPlan(nn) = s
            s = LineInput(nom)
            If s = "ZZZ" Then EckHaim(nn) = " " Else EckHaim(nn) = s
            s = LineInput(nom)
            If s = "ZZZ" Then Co_metka(nn) = 0 Else Co_metka(nn) = Int(Val(s))
            s = LineInput(nom)
            If s = "ZZZ" Then P_сверху(nn) = 0 Else P_сверху(nn) = Int(Val(s))
            s = LineInput(nom)
            If s = "ZZZ" Then P_снизу(nn) = 0 Else P_снизу(nn) = Int(Val(s))
            s = LineInput(nom)
            If s = "ZZZ" Then P_ординате(nn) = 0 Else P_ординате(nn) = Int(Val(s))
            ' The last two lines of each record are read and discarded, so a record spans 16
            ' lines: one code line, 13 fields and these two.
            s = LineInput(nom)
            s = LineInput(nom)
        Next i

' Both the "ZZZ" exit and any error, including an index past an array's upper bound, arrive here.
' The file is closed and Ns_ogr advanced in every case that got past FileOpen.
L0:
33:     FileClose(nom)
        Ns_ogr = nn

    End Sub

    ''' <summary>
    ''' Linear search of Kod_ogr from index 0 for the code n_0, with the result left in No_i.
    ''' </summary>
    Public Sub No_k(ByVal n_0 As Integer)
        Dim i As Integer = 0
        ' If Kod_ogr(1) holds 1005 and n_0 is 1005, the loop stops at i = 1. Index 0 is compared
        ' too, although Форм_OGraw never writes it.
        While n_0 <> Kod_ogr(i)
            i = i + 1
            ' When no index from 0 to 210 matches, i reaches 211 and the loop ends.
            If i > 210 Then Exit While
        End While
        ' No_i is the matching index, or 211 when the code was not found. Callers must treat 211
        ' as "not found" rather than as a record.
        No_i = i

    End Sub
End Module
End Namespace
