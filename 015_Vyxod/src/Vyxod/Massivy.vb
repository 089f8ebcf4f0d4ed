' Holds the program's shared state as module-level fields and arrays, and provides routines that
' work on it through the running AutoCAD session. The table loaders fill parallel arrays indexed
' by a shared record number. read11 and write1 move the same arrays between a sequential text file
' and memory through the file number held in nom, and No_k maps a stored code back to its array
' index. The drawing helpers make a layer current, or bring a working drawing to the front,
' opening or copying it first when needed. Several routines take inputs and return results through
' these globals, so callers must set fields such as nom, N_Gryp, nam_GrpE and Ns_ogr before
' calling.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

Namespace Vyxod
Module Massivy
    Public met_cb_pl As Integer
    Public X_minG As Double
    Public Y_minG As Double
    Public X_maxG As Double
    Public Y_maxG As Double
    Public Internet
    Public N_xyz As Integer
    Public frmS_ct, frmS_ct0
    Public N_T_ob As Integer
    Public avtomat As Integer
    Public N_Ych As Integer
    ''' <summary>
    ''' Code offset that Форм_OGraw adds to each table number. Чтение_OGraw sets it to 1000, 2000,
    ''' 3000 or 4000 before each group.
    ''' </summary>
    Public N_Gryp As Integer
    ''' <summary>
    ''' Running record index shared across Форм_OGraw calls. Each call writes from Ns_ogr + 1 onward
    ''' and stores the last kg it reached here, so groups load one after another.
    ''' </summary>
    Public Ns_ogr As Integer
    Public Kod_dop As Integer
    ''' <summary>
    ''' Group name that Форм_OGraw appends to the table file name. It must be set before each call.
    ''' </summary>
    Public nam_GrpE As String
    ''' <summary>
    ''' Result of No_k: the first index in Kod_ogr holding the searched code, or 211 when none of
    ''' slots 0 to 210 matched.
    ''' </summary>
    Public No_i As Integer
    Public lineObj
    Public frmKanSet0, Kan_kol, frmBuff, frmBuff0, frmKan_kol0
    Public frGeoPod
    Public nam_SE As String
    Public frmnam_SE0
    Public met_surf As String
    Public frmLinex, frmVyborPov1
    Public frmNachRab, frmPicet, frmZapzon, FrmGeo, Frm, frmacad1, frmСечения, frmPodpr, frCysh, FrmZadKan0, frmKorlin
    Public Otm_min As Double
    Public Otm_max As Double
    Public Const BkPs As String = vbNewLine
    ''' <summary>
    ''' These strings match the ObjectName values AutoCAD reports for the matching entity kinds, so
    ''' entities can be told apart by comparing names.
    ''' </summary>
    Public Const St_Block As String = "AcDbBlockReference"
    Public Const St_Line As String = "AcDbLine"
    Public Const St_Arc As String = "AcDbArc"
    Public Const St_Circle As String = "AcDbCircle"
    Public Const St_Ellipse As String = "AcDbEllipse"
    Public Const St_Point As String = "AcDbPoint"
    Public Const St_Polyline As String = "AcDbPolyline"
    Public Const St_2dPolyline As String = "AcDb2dPolyline"
    Public Const St_3dPolyline As String = "AcDb3dPolyline"
    Public Const St_Face As String = "AcDbFace"
    Public St_Text As String = "AcDbText"
    Public AcCiv As String
    Public adActiveDwg As Autodesk.AutoCAD.Interop.AcadDocument
    ''' <summary>
    ''' Resolved again on every access from the document manager's active document, so it returns
    ''' the COM document of whichever drawing is active at the moment of the call. It is not cached
    ''' in adActiveDwg.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return CType(Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument), Autodesk.AutoCAD.Interop.AcadDocument)
        End Get
    End Property
    Public sfrw As Autodesk.AutoCAD.Interop.Common.AcadShape
    Public angel1 As Double
    Public N_To As Integer
    Public Priv_dob As Double
    Public D_RACKA_min As Double
    Public D_RACKA_max As Double
    Public Vidacad As String
    Public Podpic_glyb As Integer
    Public Podpic_poloch As Integer
    Public Podpic_Priv As Integer
    Public El
    Public Red_Priv As Integer
    Public Gri_Priv As Integer
    Public Lev_v As Autodesk.AutoCAD.Interop.Common.AcadLayers
    Public AX_Z As Double
    Public Posl_To As Double
    Public Верт_уз As Double
    Public Razph As Double
    Public Pereckl_prof As Integer
    Public DOC_st As Autodesk.AutoCAD.Interop.AcadDocument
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
    Public DelTime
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
    Public ellObj As Autodesk.AutoCAD.Interop.Common.AcadEllipse
    Public arc1 As Autodesk.AutoCAD.Interop.Common.AcadArc
    Public RecNo As Integer
    Public Rec As Integer
    Public scalefactor As Double
    Public rotationAngle As Double
    Public imageName As String
    Public Text As Autodesk.AutoCAD.Interop.Common.AcadText
    Public MText As Autodesk.AutoCAD.Interop.Common.AcadMText
    Public rasterObj As Autodesk.AutoCAD.Interop.Common.AcadRasterImage
    Public ssetObj As Autodesk.AutoCAD.Interop.AcadSelectionSet
    Public x1 As Double
    Public y1 As Double
    Public Z As Double
    Public Z1 As Double
    Public layerObj As Autodesk.AutoCAD.Interop.Common.AcadLayer
    Public PrSeti As Integer
    Public xmlString As String
    Public indKOD As Integer
    Public lineLi As Autodesk.AutoCAD.Interop.Common.AcadLine
    Public Cir As Autodesk.AutoCAD.Interop.Common.AcadCircle
    Public plineObj As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline
    Public TextObjm As Autodesk.AutoCAD.Interop.Common.AcadMText
    Public pline As Autodesk.AutoCAD.Interop.Common.Acad3DPolyline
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
    Public T1
    Public T2
    Public T3
    Public T4
    Public T5
    Public N_tryb_co
    Public Met_FoRmCo
    Public PriznCO As Integer
    Public Met_DBK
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
    Public NewMBlock As Autodesk.AutoCAD.Interop.Common.AcadMInsertBlock
    Public N_NewMBlock As Integer
    Public TextObj As Autodesk.AutoCAD.Interop.Common.AcadText
    Public Const deltaXY As Double = 1e-12
    Public Koef_mas As Double
    Public Ccir As Autodesk.AutoCAD.Interop.Common.AcadCircle
    Public Iw As Integer
    Public Nomm1 As Integer
    Public dsa As Double
    Public Nomm2 As Integer
    Public dsa2 As Double
    Public Nomm3 As Integer
    Public dsa3 As Double
    Public Y_klon As Double
    Public aad1 As Double
    Public qText As Autodesk.AutoCAD.Interop.Common.AcadText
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
    ''' <summary>
    ''' File number shared by read11, write1 and Форм_OGraw. read11 and write1 expect it already
    ''' open; read11 closes it and leaves a fresh FreeFile number here on success.
    ''' </summary>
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
    ''' <summary>
    ''' Bound for the record arrays declared after it, giving each 1000 elements (0 to 999). It is
    ''' initialized before them because it is declared first. read11 and write1 loop from 1 to
    ''' Razmer, so index 0 is never read or written by them.
    ''' </summary>
    Public Razmer As Integer = 999
    ''' <summary>
    ''' Holds the group offset plus the table number of each record loaded by Форм_OGraw, at the
    ''' same index as that record's Xhh, Xb, zagl and text fields; No_k searches it.
    ''' </summary>
    Public Kod_ogr(1211) As Integer
    Public Min_диаметр(333) As Double
    Public Max_Диаметр(333) As Double
    Public P_X(1000) As Double
    Public Red_zem(19000) As Double
    Public BL_zem(19000) As Double
    Public Picet_Rez(1000) As Double
    Public met_dl(Razmer) As Integer
    Public Kam_dl(Razmer) As Integer
    Public Kam_sir(Razmer) As Integer
    Public Name_kam(Razmer) As Integer
    Public Obpod(60) As String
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
    Public Color_GEN As New Autodesk.AutoCAD.Interop.Common.AcadAcCmColor
    Public Color As New Autodesk.AutoCAD.Interop.Common.AcadAcCmColor
    Public NizCloy(9) As Double
    Public P_Y(1000) As Double
    Public P_Z(1000) As Double
    Public PoitX(1000) As Double
    Public PoitY(1000) As Double
    Public allpoints(400000) As Double
    Public ig_bkol(200) As Integer
    Public kod_dor(200) As Integer
    Public h_kol(200) As Integer
    Public N_Vkol(200) As Integer
    Public N_Vpg(200) As Integer
    Public Color_Co(12) As Integer
    Public Hyp(100) As Autodesk.AutoCAD.Interop.Common.AcadHyperlink
    Public Ygl_to(Razmer) As Double
    Public Ttr(15) As String
    Public Co_metka(Razmer) As Integer
    Public EckHaim(Razmer) As String
    Public EckPlan(Razmer) As String
    Public Prim(Razmer) As String
    Public EckProf(Razmer) As String
    Public Ygol_Plan(Razmer) As String
    Public Ygol_Peres(Razmer) As String
    Public center(2) As Double
    Public dt3(2) As Double
    Public dt4(2) As Double
    Public points(5) As Double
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
    Public insertionPoint(2) As Double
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
    ''' Makes the named layer current and turns it on, creating the layer when no existing layer has
    ''' exactly that name.
    ''' </summary>
    Public Sub Sloi_Active(ByVal Sloi_Name As String)
        ' Any COM error jumps to the end, and the routine returns without reporting it. layerObj
        ' may then still refer to the last layer examined.
        On Error GoTo L1
        Dim kol As Integer = ThisDrawing.Layers.Count
        Dim kl As Integer
        Dim Sloi_Name0 As String
        For kl = 1 To kol
            ' The Layers collection is indexed from 0, hence kl - 1. layerObj is assigned before
            ' the name test, so on a match the jump to L28 leaves it pointing at the found layer.
            layerObj = ThisDrawing.Layers.Item(kl - 1)
            Sloi_Name0 = ThisDrawing.Layers.Item(kl - 1).Name
            If Sloi_Name0 = Sloi_Name Then
                GoTo L28
            End If
        Next
        ' Reached only after every layer was checked without a match.
        layerObj = ThisDrawing.Layers.Add(Sloi_Name)
L28:
        ThisDrawing.ActiveLayer = layerObj
        ' Turning the layer on after making it current ensures that an existing layer which was
        ' switched off becomes visible.
        layerObj.LayerOn = True
L999:
L1:
    End Sub

    ''' <summary>
    ''' Brings Ddd.dwg from the working folder to the front. It reuses an open window whose title
    ''' contains that name, and otherwise opens the file and activates it.
    ''' </summary>
    Public Sub OpEngNetDwg()

        ' With Resume Next, a failing copy, open or activate is skipped silently, and the routine
        ' still runs to its end.
        On Error Resume Next

        Dim document As Autodesk.AutoCAD.Interop.AcadDocument

        ' When the working folder has no Ddd.dwg, the template under Nastr.Disk\San\bas\acad is
        ' copied there first, so the Open below has a file to load.
        If Dir$(Nastr.DirR & "Ddd.dwg") = "" Then FileCopy(Nastr.Disk & "\San\bas\acad\Ddd.dwg", Nastr.DirR & "Ddd.dwg")
        ' Matching is by substring of the window title, so any open drawing whose title contains
        ' Ddd.dwg counts as the target.
        For Each document In ThisDrawing.Application.Documents
            If InStr(document.WindowTitle, "Ddd.dwg") <> 0 Then
                If document.Active <> "true" Then document.Activate()
                GoTo L202
            End If
        Next

        ThisDrawing.Application.Documents.Open(Nastr.DirR & "Ddd.dwg")
        ' The newly opened drawing is found again by its title because the value returned by Open
        ' is not kept.
        For Each document In ThisDrawing.Application.Documents
            If InStr(document.WindowTitle, "Ddd.dwg") <> 0 Then document.Activate()
        Next
L202:
        ' Clears any error left by a skipped step, so a caller testing Err afterwards sees none.
        Err.Number = 0
    End Sub
    ''' <summary>
    ''' Same activation logic as OpEngNetDwg, but for Подоснова.dwg; a missing file is reported to
    ''' the user and nothing is copied.
    ''' </summary>
    Public Sub OpenPodDwg()
        Dim docum As Autodesk.AutoCAD.Interop.AcadDocument
        ' This check runs before Resume Next is enabled. If the file is absent from the working
        ' folder, a critical message is shown and the routine exits without touching any document.
        If Dir$(Nastr.DirR & "Подоснова.dwg") = "" Then MsgBox("В рабочем каталоге нет файла Подоснова.dwg", MsgBoxStyle.Critical, "ИНЖКАД") : Exit Sub
        On Error Resume Next

        For Each docum In ThisDrawing.Application.Documents
            ' Only the text основа.dwg is searched for in the title, so any open window containing
            ' it is treated as the base drawing.
            If InStr(docum.WindowTitle, "основа.dwg") <> 0 Then
                If docum.Active <> "true" Then docum.Activate()
                GoTo L202
            End If
        Next
        ThisDrawing.Application.Documents.Open(Nastr.DirR & "Подоснова.dwg")

        For Each docum In ThisDrawing.Application.Documents
            If InStr(docum.WindowTitle, "основа.dwg") <> 0 Then docum.Activate()
        Next
L202:
        Err.Number = 0
    End Sub
    ''' <summary>
    ''' Fills the network arrays from the file already open as nom, one Input call per value, in a
    ''' fixed block order. From Xb onward, that order matches the order in which write1 writes the
    ''' same arrays.
    ''' </summary>
    Public Sub read11()
        Dim n_0 As Integer
        Dim n As Integer
        On Error GoTo L9012
        ' Rec is the loop bound for the HAT, Ykl, Cka_Tryb, Cka_H, Cka_Hat and Pere_Ot blocks.
        ' Being equal to Razmer, it makes them read the same 999 values as the other blocks.
        Rec = 999
        For n_0 = 1 To Razmer
            ' Indices run from 1 to Razmer, so slot 0 of each array keeps whatever it held before.
            Input(nom, Xb(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, Xhh(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, zagl(n_0))
        Next
        ' Eight scalars sit between the zagl and HHT blocks, and they must be read in exactly this
        ' order.
        Input(nom, Nz)
        Input(nom, AX)
        Input(nom, Kpr)
        Input(nom, Koltp)
        Input(nom, A)
        Input(nom, B_minProf)
        Input(nom, aa)
        Input(nom, BB)
        For n_0 = 1 To Razmer
            Input(nom, HHT(n_0))
        Next
        For n_0 = 1 To Rec
            Input(nom, HAT(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, h(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, OHT(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, OKT(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, dl(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, nt(n_0))
        Next
        For n_0 = 1 To Rec
            Input(nom, Ykl(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, DLYS(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, Dog(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, DDA(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, ADL(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, PAB(n_0))
        Next
        For n_0 = 1 To Razmer
L1:
            Input(nom, Nse(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, Ho(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, No(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, IDOR(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, ICTEC(n_0))
        Next
        For n_0 = 1 To Razmer
            ' write1 wraps each NOMKOL value in quotes, so Input returns the text inside them as
            ' one string even when it contains commas.
            Input(nom, NOMKOL(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, NOMPG(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, G(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, IG(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, IZAK(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, ILOT(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, NOMCB(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, hgmin(n_0))
        Next
        For n_0 = 1 To Razmer
            Input(nom, NCEC(n_0))
        Next
        ' DLOK is read as rows 1 to 10 with columns 1 to 16. Row 0, column 0 and rows 11 to 100
        ' are left unchanged.
        For n = 1 To 10
            For n_0 = 1 To 16
                Input(nom, DLOK(n, n_0))
            Next n_0
        Next n
        Input(nom, hgm)
        Input(nom, hbm)
        ' OKT is read a second time, and these values replace those from the earlier OKT block.
        For n_0 = 1 To Razmer
            Input(nom, OKT(n_0))
        Next n_0

        For n_0 = 1 To Razmer
            Input(nom, KoordXc(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            Input(nom, KoordYc(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            Input(nom, KoordX(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            Input(nom, KoordY(n_0))
        Next n_0

        For n_0 = 1 To Rec
            Input(nom, Cka_Tryb(n_0))
        Next n_0
        For n_0 = 1 To Rec
            Input(nom, Cka_H(n_0))
        Next n_0
        For n_0 = 1 To Rec
            Input(nom, Cka_Hat(n_0))
        Next n_0
        For n_0 = 1 To Rec
            Input(nom, Pere_Ot(n_0))
        Next n_0
        FileClose(nom)
        ' After the read, the drive and working folder are reloaded from the "ZaldaTra" Startup
        ' registry settings.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        ' Leaves nom holding an unused file number for the next FileOpen.
        nom = FreeFile()
        Exit Sub
' Any read error lands here, including reaching the end of the file early. The message names the
' dataset from Nastr.Names, the file is closed, and the arrays keep whatever was read before the
' failure. Disk, DirR and nom are not refreshed on this path.
L9012:
        Dim MsgTemp = MsgBox("Ошибка при чтении исходных данных по сети  " & Nastr.Names, vbOKOnly, "Инжкад")
        FileClose(nom)
    End Sub
    ''' <summary>
    ''' Loads the four restriction tables one after another into the same arrays. Because Ns_ogr
    ''' carries over between calls, each group is appended after the previous one, and the offsets
    ''' 1000 to 4000 keep their codes apart.
    ''' </summary>
    Public Sub Чтение_OGraw()
        Dim kol As Integer
        ' Reset so that the first group starts writing at index 1.
        Ns_ogr = 0
        N_Gryp = 1000
        nam_GrpE = "kol"
        Форм_OGraw()
        kol = Ns_ogr
        N_Gryp = 2000
        nam_GrpE = "xart"
        Форм_OGraw()
        kol = Ns_ogr
        nam_GrpE = "sych"
        N_Gryp = 3000
        Форм_OGraw()
        kol = Ns_ogr
        Ns_ogr = kol
        nam_GrpE = "per"
        N_Gryp = 4000
        Форм_OGraw()
    End Sub
    ''' <summary>
    ''' Reads one restriction table file and appends its records to the shared arrays from index
    ''' Ns_ogr + 1, using N_Gryp and nam_GrpE as set by the caller.
    ''' </summary>
    Public Sub Форм_OGraw()
        Dim kl As Object
        Dim i As Object
        Dim j0 As Object
        Dim Str_ogr As String
        Dim ii As Object
        Dim kol1 As Integer
        Dim kg As Object
        Kod_dop = 0
        kg = Ns_ogr
        nom = FreeFile()
        ' The handler is set after the open, so a missing table file raises to the caller. The
        ' file name is built from the first character of Nastr.Names plus the group name.
        FileOpen(nom, Nastr.Disk & "\san\BAS\Rus\NormativTxt\OGRAW" & Mid(Nastr.Names, 1, 1) & nam_GrpE & ".txt", OpenMode.Input)
        On Error GoTo L33    '           ОБРАБОТЧИК
        ' The first line gives a count kol1. The loop then discards kol1 + 1 lines and the next
        ' statement one more, so with kol1 = 3, five lines are skipped before the first record.
        kol1 = LineInput(nom)
        For i = 0 To kol1
            Str_ogr = LineInput(nom)
        Next
        Str_ogr = LineInput(nom)
L14:
        ' A line reading ZZZ in place of a code ends the group.
        For j0 = 1 To 9999
            ' kg is advanced before the terminator test, so the ZZZ slot is counted. From Ns_ogr =
            ' 0 with two records, kg is 1 and 2 for them and 3 at ZZZ; Ns_ogr then becomes 3,
            ' which puts the next group's first record at index 4.
            kg = kg + 1
            i = 0
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then Exit For
            ii = Int(Val(Str_ogr))
            Kod_ogr(kg) = N_Gryp + ii
            Str_ogr = LineInput(nom)
            ' Each record takes 16 lines: the code, 13 fields and two trailing lines. In the
            ' fields, ZZZ stands for an empty value, stored as 0 for numbers and a single space
            ' for text.
            If Str_ogr = "ZZZ" Then Xhh(kg) = Val(0) Else Xhh(kg) = Val(Str_ogr)
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then Xb(kg) = Val(0) Else Xb(kg) = Val(Str_ogr)
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then zagl(kg) = Val(0) Else zagl(kg) = Val(Str_ogr)
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then haim(kg) = " " Else haim(kg) = Str_ogr
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then Prim(kg) = " " Else Prim(kg) = Str_ogr
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then EckPlan(kg) = " " Else EckPlan(kg) = Str_ogr
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then EckProf(kg) = " " Else EckProf(kg) = Str_ogr
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then PodPlan(kg) = " " Else PodPlan(kg) = Str_ogr
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then EckHaim(kg) = " " Else EckHaim(kg) = Str_ogr
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then Co_metka(kg) = Val(0) Else Co_metka(kg) = Int(Val(Str_ogr))
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then P_сверху(kg) = Val(0) Else P_сверху(kg) = Int(Val(Str_ogr))
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then P_снизу(kg) = Val(0) Else P_снизу(kg) = Int(Val(Str_ogr))
            Str_ogr = LineInput(nom)
            If Str_ogr = "ZZZ" Then P_ординате(kg) = Val(0) Else P_ординате(kg) = Int(Val(Str_ogr))
            ' The two trailing lines of the record are read and discarded.
            Str_ogr = LineInput(nom)
            Str_ogr = LineInput(nom)
        Next
' Two paths reach this label: Exit For on "ZZZ", and any read error after the open, such as
' running past the end of the file or an index past the array bounds. Either way the file is
' closed and the count so far is kept.
L33:
        ' Reached both after ZZZ and after an error. Ns_ogr takes the last kg, so the next call
        ' continues from there.
        FileClose(nom)
        Ns_ogr = kg
    End Sub
    ''' <summary>
    ''' Finds the first index in Kod_ogr holding the code n_0 and stores it in No_i; nothing is
    ''' returned directly.
    ''' </summary>
    Public Sub No_k(ByVal n_0 As Integer)
        Dim k As Integer
        ' Only slots 0 to 210 are scanned. When nothing matches, the For loop leaves k at 211, and
        ' that becomes No_i. Форм_OGraw never fills slot 0, so while it holds 0, searching for 0
        ' returns index 0.
        For k = 0 To 210
            If n_0 = Kod_ogr(k) Then
                GoTo L124
            End If
        Next
L124:
        No_i = k
    End Sub
    ''' <summary>
    ''' Writes the network arrays to the file already open as nom, one value per line, starting with
    ''' the haim names. The caller opens and closes the file.
    ''' </summary>
    Public Sub write1()
        Dim n_0 As Integer
        Dim n As Integer
        For n_0 = 1 To Razmer
            Stroka = haim(n_0)
            PrintLine(nom, Stroka)
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, Xb(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, Xhh(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, zagl(n_0))
        Next
        PrintLine(nom, Nz)
        PrintLine(nom, AX)
        PrintLine(nom, Kpr)
        PrintLine(nom, Koltp)
        PrintLine(nom, A)
        PrintLine(nom, B_minProf)
        PrintLine(nom, aa)
        PrintLine(nom, BB)
        For n_0 = 1 To Razmer
            PrintLine(nom, HHT(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, HAT(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, h(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, OHT(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, OKT(n_0))
        Next
        ' Before dl is written, dl(Nz) is recalculated as the straight-line distance from
        ' (KoordXc, KoordYc) to (KoordX, KoordY). With the points (0, 0) and (3, 4) it becomes 5.
        ' Nz must lie between 0 and 999, or this line raises, and there is no error handler here.
        dl(Nz) = Math.Sqrt((KoordXc(Nz) - KoordX(Nz)) ^ 2 + (KoordY(Nz) - KoordYc(Nz)) ^ 2)
        For n_0 = 1 To Razmer
            PrintLine(nom, dl(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, nt(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, Ykl(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, DLYS(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, Dog(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, DDA(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, ADL(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, PAB(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, Nse(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, Ho(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, No(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, IDOR(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, ICTEC(n_0))
        Next
        For n_0 = 1 To Razmer
            ' Quoting with Chr(34) lets Input in read11 take the whole value as one string, even
            ' with commas or leading spaces.
            Stroka = Chr(34) & NOMKOL(n_0) & Chr(34)
            PrintLine(nom, Stroka)
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, NOMPG(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, G(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, IG(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, IZAK(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, ILOT(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, NOMCB(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, hgmin(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, NCEC(n_0))
        Next
        ' Same layout read11 expects: rows 1 to 10, columns 1 to 16.
        For n = 1 To 10
            For n_0 = 1 To 16
                PrintLine(nom, DLOK(n, n_0))
            Next n_0
        Next n
        PrintLine(nom, hgm)
        PrintLine(nom, hbm)
        ' OKT is written a second time, at the same position where read11 reads it again.
        For n_0 = 1 To Razmer
            PrintLine(nom, OKT(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            PrintLine(nom, KoordXc(n_0))
        Next
        For n_0 = 1 To Razmer
            PrintLine(nom, KoordYc(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            PrintLine(nom, KoordX(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            PrintLine(nom, KoordY(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            PrintLine(nom, Cka_Tryb(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            PrintLine(nom, Cka_H(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            PrintLine(nom, Cka_Hat(n_0))
        Next n_0
        For n_0 = 1 To Razmer
            PrintLine(nom, Pere_Ot(n_0))
        Next n_0
    End Sub

End Module
End Namespace
