''' <summary>
''' Holds the program's shared state as public module fields and fixed-size arrays, together with
''' routines that load, save and look up parts of it. read11 fills the network arrays from file
''' number 1 in a fixed order. Чтение_OGraw calls Форм_OGraw four times to append restriction
''' records from text files into Kod_ogr and its parallel arrays, and No_k finds a code's position
''' in Kod_ogr. The remaining routines write Disp_o to disk, ask the user to make a layer current,
''' and open or bring forward drawings in the nanoCAD session reached through ThisDrawing. Arrays
''' such as Xb, Xhh and zagl are written by more than one loader, so whichever loader ran last
''' decides what they hold.
''' </summary>
Module Massivy
    Public app As nanoCAD.Application
    Public ThisDrawing As nanoCAD.Document
    Public N_xyz As Int32
    Public frmS_ct As Object
    Public frmS_ct0 As Object
    Public N_T_ob As Int32
    Public avtomat As Int32
    Public N_Ych As Int32
    ''' <summary>
    ''' N_Gryp and nam_GrpE are the inputs to Форм_OGraw: the code base added to each record number
    ''' and the group suffix in the file name.
    ''' </summary>
    Public N_Gryp As Int32
    ''' <summary>
    ''' Ns_ogr is the running slot counter for restriction records across all groups; Чтение_OGraw
    ''' resets it to 0 and Форм_OGraw advances it.
    ''' </summary>
    Public Ns_ogr As Int32
    Public Kod_dop As Int32
    Public nam_GrpE As String
    ''' <summary>
    ''' No_i receives the index found by No_k.
    ''' </summary>
    Public No_i As Int32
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
    Public frmACAD1 As Object
    Public frmPodpr As Object
    Public frCysh As Object
    Public FrmZadKan0 As Object
    Public frmKorlin As Object
    Public Otm_min As Double
    Public Otm_max As Double
    ''' <summary>
    ''' BkPs is the line break that disp writes after each value.
    ''' </summary>
    Public Const BkPs As String = vbCrLf
    ''' <summary>
    ''' These constants are class names of drawing entities, kept for comparison against an entity's
    ''' type name.
    ''' </summary>
    Public Const St_Block As String = "AcDbBlockReference"
    Public Const St_Line As String = "AcDbLine"
    Public Const St_Circle As String = "AcDbCircle"
    Public Const St_Ellipse As String = "AcDbEllipse"
    Public Const St_Point As String = "AcDbPoint"
    Public Const St_Polyline As String = "AcDbPolyline"
    Public Const St_2dPolyline As String = "AcDb2dPolyline"
    Public Const St_3dPolyline As String = "AcDb3dPolyline"
    Public Const St_Face As String = "AcDbFace"
    Public St_Text As String
    Public AcCiv As String
    Public adActiveDwg As Object
    Public angel1 As Double
    Public N_To As Int32
    Public Priv_dob As Double
    Public D_RACKA_min As Double
    Public D_RACKA_max As Double
    Public VidAcad As String
    Public Podpic_glyb As Int32
    Public Podpic_poloch As Int32
    Public Podpic_Priv As Int32
    Public El As Object
    Public Red_Priv As Int32
    Public Gri_Priv As Int32
    Public Lev_v As Object
    Public AX_Z As Double
    Public Posl_To As Double
    Public Верт_уз As Double
    Public Razph As Double
    Public Pereckl_prof As Int32
    Public DOC_st As Object
    Public DirRdd As String
    Public Deistvo As String
    Public Ben_Menedge As String
    Public N_se As Int32
    Public Met_Razm As Int32
    Public Kam_Kol As Int32
    Public Ms_Acad As String
    Public ixb As Int32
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
    Public ellObj As Object
    Public arc1 As Object
    Public RecNo As Int32
    ''' <summary>
    ''' read11 sets Rec to 999, the same as Razmer, and uses it as the bound for its Rec-limited
    ''' loops.
    ''' </summary>
    Public Rec As Int32
    Public scalefactor As Double
    Public rotationAngle As Double
    Public imageName As String
    Public Text As Object
    Public MText As Object
    Public rasterObj As Object
    Public ssetObj As Object
    Public x1 As Double
    Public y1 As Double
    Public Z As Double
    Public Z1 As Double
    Public layerObj As Object
    Public PrSeti As Int32
    Public xmlString As String
    Public indKOD As Int32
    Public lineLi As Object
    Public Cir As Object
    Public plineObj As Object
    Public TextObjm As Object
    Public pline As Object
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
    Public PriznCO As Int32
    Public Met_DBK As Object
    Public N_co As Int32
    Public Nom_str_kol As Int32
    Public Kolich_Vkol As Int32
    Public Ris_Te As Int32
    Public Ramka_H As Double
    Public Zap As Boolean
    Public Npos As Int32
    Public Met_kor As Int32
    Public Bv As String
    Public Kv As String
    Public Gpv As String
    Public Gnv As String
    Public Tpv As String
    Public Tnv As String
    Public Komp_St As String
    Public H_srift As Int32
    Public Raz_ruv As Int32
    Public l_line As Int32
    Public ReestrV As Int32
    Public H_Black As Double
    Public H_Red As Double
    Public NewMBlock As Object
    Public N_NewMBlock As Int32
    Public TextObj As Object
    Public Koef_mas As Double
    Public Const deltaXY As Double = 0.000000000001
    Public Ccir As Object
    Public Iw As Int32
    Public Nomm1 As Int32
    Public dsa As Double
    Public Nomm2 As Int32
    Public dsa2 As Double
    Public Nomm3 As Int32
    Public dsa3 As Double
    Public Y_klon As Double
    Public aad1 As Double
    Public qText As Object
    Public mas_x As Double
    Public mas_y As Double
    Public mas_x1 As Double
    Public mas_y1 As Double
    Public Nz As Int32
    Public nac As Int32
    Public Kpr As Int32
    Public Koltp As Int32
    Public npazv As Int32
    Public nekr As Int32
    Public nzz As Int32
    Public nac1 As Int32
    Public nzz1 As Int32
    Public nzzR As Int32
    Public ntk As Int32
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
    Public nom As Int32
    Public dlsi As Double
    Public NomPoz As Int32
    Public lolaOpen As Int32
    Public PodOpen As Int32
    Public PivHX As Double
    Public PivHY As Double
    Public nomDxf As Int32
    Public jkonc As Int32
    Public X_cher As Double
    Public Y_cher As Double
    Public NaCris As Int32
    Public Konris As Int32
    Public Cm_y As Double
    Public Lxb As Int32
    Public Верх_Табл As Double
    Public njc As Int32
    Public Pas_t As Double
    Public Dli_t As Double
    Public Ris_PerOrd As Int32
    Public ox21 As Int32
    Public ox22 As Int32
    Public ox23 As Int32
    Public ox25 As Int32
    Public ox26 As Int32
    Public ox27 As Int32
    Public ox29 As Int32
    Public ox31 As Int32
    Public ox32 As Int32
    Public ox33 As Int32
    Public ox35 As Int32
    Public ox36 As Int32
    Public ox37 As Int32
    Public ox41 As Int32
    Public ox42 As Int32
    Public ox43 As Int32
    Public ox44 As Int32
    Public ox45 As Int32
    Public ox46 As Int32
    Public ox47 As Int32
    Public ox48 As Int32
    Public ox49 As Int32
    Public ox51 As Int32
    Public ox52 As Int32
    Public ox53 As Int32
    Public ox54 As Int32
    Public ox55 As Int32
    Public ox56 As Int32
    Public ox57 As Int32
    Public ox58 As Int32
    Public ox59 As Int32
    Public Podpic_Внимание As Int32
    Public Rain_net0 As Object
    Public Rain_net As Object
    ''' <summary>
    ''' disp writes only indexes 1 through 20, so index 0 is never saved.
    ''' </summary>
    Public Disp_o(20) As Int32
    Public ReDak As Object = "a"
    Public P_X(1000) As Double
    Public BL_zem(19000) As Double
    Public Red_zem(19000) As Double
    Public Picet_Rez(1000) As Double
    Public P_Y(1000) As Double
    Public P_Z(1000) As Double
    Public PoitX(1000) As Double
    Public PoitY(1000) As Double
    ''' <summary>
    ''' Razmer sets the upper bound of many arrays below, so each has indexes 0 to 999; the loaders
    ''' fill from index 1.
    ''' </summary>
    Public Razmer As Int32 = 999
    ''' <summary>
    ''' Форм_OGraw stores each code here as its group base plus the record number, starting at index
    ''' 1; No_k searches indexes 0 to 210 only.
    ''' </summary>
    Public Kod_ogr(1211) As Int32
    Public allpoints(400000) As Double
    Public Min_диаметр(333) As Double
    Public Max_Диаметр(333) As Double
    Public met_dl(Razmer) As Int32
    Public Kam_dl(Razmer) As Int32
    Public Kam_sir(Razmer) As Int32
    Public Name_kam(Razmer) As Int32
    Public Obpod(60) As String
    Public NizCloy(9) As Double
    Public center(2) As Double
    Public Hyp(100) As Object
    Public points(5) As Double
    Public insertionPoint(2) As Double
    Public Nlin(10) As String
    Public points11(14) As Double
    Public Tt(35) As Object
    Public Tsbor(100, 15) As Object
    Public hyy(4) As Double
    Public dol(7) As Double
    Public Nomera(50) As Int32
    Public Vynoski(12, 70, 20) As Int32
    Public BlokiBaz(100, 10) As Double
    Public Element(50) As Double
    Public Ixi(12) As Int32
    Public iyi(12) As Int32
    Public PriznRis(50) As Int32
    Public Oci_X(12) As Double
    Public Oci_Y(12) As Double
    Public Oci_Ug(12) As Double
    Public Oci_Xv(12) As Double
    Public Oci_Yv(12) As Double
    Public Oci_Ugv(12) As Double
    Public N_KodKol_Co(200) As Object
    Public KodKol_Co(200) As Int32
    Public X_Vkol(200) As Double
    Public Y_Vkol(200) As Double
    Public Fi_Vkol(200) As Double
    Public Nbas_Vkol(200) As Int32
    Public Diam_Vkol(12, 200) As Int32
    Public Glyb_Vkol(200) As Int32
    Public ig_bkol(200) As Int32
    Public kod_dor(200) As Int32
    Public h_kol(200) As Int32
    Public N_Vkol(200) As Int32
    Public N_Vpg(200) As Int32
    Public Color_Co(12) As Int32
    Public Ygl_to(Razmer) As Double
    Public Ttr(15) As String
    Public Co_metka(Razmer) As Int32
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
    Public P_сверху(Razmer) As Int32
    Public P_снизу(Razmer) As Int32
    Public P_ординате(Razmer) As Int32
    Public NomCloy(6) As Int32
    Public toc1(2) As Double
    Public toc2(2) As Double
    ''' <summary>
    ''' zagl, Xb and Xhh are filled by read11 with network data and by Форм_OGraw with restriction
    ''' records, so each load overwrites what the other stored.
    ''' </summary>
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
    ''' read11 fills only rows 1 to 10 and columns 1 to 16 of DLOK.
    ''' </summary>
    Public DLOK(100, 16) As Double
    Public nt(Razmer) As Int32
    Public ILOT(Razmer) As Int32
    Public NCEC(Razmer) As Int32
    Public NOMCB(Razmer) As Int32
    Public IG(Razmer) As Int32
    Public IZAK(Razmer) As Int32
    Public Nse(Razmer) As Int32
    Public NOMPG(Razmer) As Int32
    Public No(Razmer) As Int32
    Public NOMKOL(Razmer) As String
    Public ICTEC(Razmer) As Int32
    Public IDOR(Razmer) As Int32
    Public NYZA(Razmer) As Int32
    Public LO(Razmer) As Int32
    Public NTTZ(Razmer) As Int32
    Public hz(Razmer) As Double
    Public DLZ(Razmer) As Double
    Public DOGZ(Razmer) As Double
    Public DDAZ(Razmer) As Double
    Public HOZ(Razmer) As Double
    Public OKTZ(Razmer) As Double
    Public YKKL(Razmer) As Double
    Public NY(Razmer) As Int32
    Public ntt(Razmer) As Int32
    Public nycy(Razmer) As Int32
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
    Public LEV(20, 10) As Int32
    Public Prab(20, 10) As Int32
    Public ImyaGeo(50) As String
    Public HtryhGeo(50) As String
    Public NomGeo(50) As Int32
    Public nnGeo(10) As Int32
    Public HGeo(211, 10) As Double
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
    ''' Writes Disp_o(1) to Disp_o(20) to two text files in DirR, one named "disp" and one named
    ''' "disp_" followed by Names, with each value followed by a line break; file number 1 must be
    ''' free when this is called.
    ''' </summary>
    Public Sub disp()

        ' Output mode creates the file or empties an existing one, so each call replaces the
        ' previous contents.
        FileOpen(1, DirR & "disp", OpenMode.Output)
        Dim i As Int32
        For i = 1 To 20
            Print(1, Disp_o(i), BkPs)
        Next
        FileClose(1)
        FileOpen(1, DirR & "disp_" & Names, OpenMode.Output)
        For i = 1 To 20
            Print(1, Disp_o(i), BkPs)
        Next
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Adds the layer if no layer has that name, then asks the user to make it current by hand; On
    ''' Error Resume Next means any failing collection call is skipped silently.
    ''' </summary>
    Sub Sloi_Active(ByVal Sloi_Name As String) ' Создание и активизация слоя
        On Error Resume Next
        Dim sloi As Object
        Dim i, j As Int32
        i = ThisDrawing.Layers.Count 'количество  слоев
        ' Layers.Item is zero-based, hence j - 1; a name match jumps past Add, so an existing
        ' layer is never added twice.
        For j = 1 To i
            sloi = ThisDrawing.Layers.Item(j - 1)
            If sloi.Name = Sloi_Name Then GoTo 25
        Next
        ThisDrawing.Layers.Add(Sloi_Name)
        i = ThisDrawing.Layers.Count
        ' After Add, the last item in the collection is taken to be the layer just created.
        sloi = ThisDrawing.Layers.Item(i - 1)
25:
28:     rr = MsgBox(" В связи с тем, что в настоящее время в НАНОКАДе плохо работает команда создание активного слоя -активируйте вручную  в НАНОКАДе слой <<" & Sloi_Name & ">> Вы готовы?", _
        MsgBoxStyle.YesNo, "ИНЖКАД")
        ' Answering No jumps back to label 25 and asks again, so the routine returns only after
        ' the user answers Yes.
        If rr = MsgBoxResult.No Then GoTo 25
        ' Makes the application window visible so the user can switch layers there.
        app.Visible = True
999:
    End Sub

    ''' <summary>
    ''' Makes sure Ddd.dwg exists in DirR, copying it from the template path under Disk when it is
    ''' missing, then brings it to the front and opens it only if no open document already shows it.
    ''' </summary>
    Sub OpEngNetDwg() 'Открывает Ddd.dwg
        On Error Resume Next

        If Dir(DirR & "Ddd.dwg") = "" Then
            FileCopy(Disk & "\San\bas\acad\Ddd.dwg", DirR & "Ddd.dwg")
        End If
        Dim doc As Object

        ' A document matches when its window title contains the file name; the first match is
        ' activated and GoTo 15 skips opening a second copy.
        For Each doc In ThisDrawing.Application.Documents
            If InStr(doc.WindowTitle, "Ddd.dwg") Then
                If doc.Active <> "true" Then doc.Activate()
                GoTo 15
            End If
        Next
        ' After Open, a second pass over the documents activates the newly opened drawing.
        ThisDrawing.Application.Documents.Open(DirR & "Ddd.dwg")


        For Each doc In ThisDrawing.Application.Documents
            If InStr(doc.WindowTitle, "Ddd.dwg") Then : doc.Activate() : End If
        Next
15:
202:    Err.Number = 0
    End Sub

    ''' <summary>
    ''' Uses the same find-or-open steps as OpEngNetDwg for Подоснова.dwg, except that a missing
    ''' file produces a message and an early return instead of a copy.
    ''' </summary>
    Sub OpenPodDwg()
        Dim doc As Object
        If Dir(DirR & "Подоснова.dwg") = "" Then
            MsgBox("В рабочем каталоге нет файла " & "Подоснова.dwg", MsgBoxStyle.Critical, "ИНЖКАД")
            Exit Sub
        End If

        ' Errors are trapped only after the existence check, so the message above still appears
        ' when the file is absent.
        On Error Resume Next

        For Each doc In ThisDrawing.Application.Documents
            ' The match uses only the tail of the file name, so any open drawing whose title
            ' contains that text counts as already open.
            If InStr(doc.WindowTitle, "основа.dwg") Then
                If doc.Active <> "true" Then doc.Activate()
                GoTo 15
            End If
        Next
        ThisDrawing.Application.Documents.Open(DirR & "Подоснова.dwg")

        For Each doc In ThisDrawing.Application.Documents
            If InStr(doc.WindowTitle, "основа.dwg") Then : doc.Activate() : End If
        Next
15:
202:    Err.Number = 0
    End Sub

    ''' <summary>
    ''' Reads the network arrays from file number 1, which the caller must have opened for input at
    ''' the start; Input reads values in file order, so changing the order of these statements
    ''' misaligns every array read after the change.
    ''' </summary>
    Sub read11()  ' форма 1.1-93 Массивы исходных данных сети.

        Dim iStrIso As Int32 = 0
        Dim rr As Object
        ' Any read error jumps to label 22, which shows a message naming Names and closes file 1.
        On Error GoTo 22
        ' Because Rec equals Razmer, the Rec-bounded loops read the same 999 values per array as
        ' the others.
        Rec = 999
        ' Each loop fills indexes 1 to Razmer and leaves index 0 unchanged.
        For i = 1 To Razmer : Input(1, Xb(i)) : Next
        For i = 1 To Razmer : Input(1, Xhh(i)) : Next
        For i = 1 To Razmer : Input(1, zagl(i)) : Next
        Input(1, Nz)
        Input(1, AX)
        Input(1, Kpr)
        Input(1, Koltp)
        Input(1, A)
        Input(1, B_minProf)
        Input(1, aa)
        Input(1, BB)
        For i = 1 To Razmer : Input(1, HHT(i)) : Next
        For i = 1 To Rec : Input(1, HAT(i)) : Next
        ' На сеть
        For i = 1 To Razmer : Input(1, h(i)) : Next
        For i = 1 To Razmer : Input(1, OHT(i)) : Next
        For i = 1 To Razmer : Input(1, OKT(i)) : Next
        For i = 1 To Razmer : Input(1, dl(i)) : Next
        For i = 1 To Razmer : Input(1, nt(i)) : Next
        For i = 1 To Rec : Input(1, Ykl(i)) : Next
        For i = 1 To Razmer : Input(1, DLYS(i)) : Next
        For i = 1 To Razmer : Input(1, Dog(i)) : Next
        For i = 1 To Razmer : Input(1, DDA(i)) : Next
        For i = 1 To Razmer : Input(1, ADL(i)) : Next
        For i = 1 To Razmer : Input(1, PAB(i)) : Next
        For i = 1 To Razmer : Input(1, Nse(i)) : Next
        For i = 1 To Razmer : Input(1, Ho(i)) : Next
        For i = 1 To Razmer : Input(1, No(i)) : Next
        For i = 1 To Razmer : Input(1, IDOR(i)) : Next
        For i = 1 To Razmer : Input(1, ICTEC(i)) : Next
        For i = 1 To Razmer : Input(1, NOMKOL(i)) : Next
        For i = 1 To Razmer : Input(1, NOMPG(i)) : Next
        For i = 1 To Razmer : Input(1, G(i)) : Next
        For i = 1 To Razmer : Input(1, IG(i)) : Next
        For i = 1 To Razmer : Input(1, IZAK(i)) : Next
        For i = 1 To Razmer : Input(1, ILOT(i)) : Next
        For i = 1 To Razmer : Input(1, NOMCB(i)) : Next
        For i = 1 To Razmer : Input(1, hgmin(i)) : Next
        For i = 1 To Razmer : Input(1, NCEC(i)) : Next
        ' Reads DLOK row by row: 10 rows of 16 values, 160 values in total.
        For i = 1 To 10
            For j = 1 To 16
                Input(1, DLOK(i, j))
            Next
        Next
        Input(1, hgm)
        Input(1, hbm)
        ' OKT is read a second time here, and these values replace those read earlier; both blocks
        ' must still be read to keep the later arrays aligned.
        For i = 1 To Razmer : Input(1, OKT(i)) : Next
        For i = 1 To Razmer : Input(1, KoordXc(i)) : Next
        For i = 1 To Razmer : Input(1, KoordYc(i)) : Next
        For i = 1 To Razmer : Input(1, KoordX(i)) : Next
        For i = 1 To Razmer : Input(1, KoordY(i)) : Next
        For i = 1 To Rec : Input(1, Cka_Tryb(i)) : Next
        For i = 1 To Rec : Input(1, Cka_H(i)) : Next
        For i = 1 To Rec : Input(1, Cka_Hat(i)) : Next
        For i = 1 To Rec : Input(1, Pere_Ot(i)) : Next
        ' File 1 is closed here only on success; the error path closes it separately.
        FileClose(1)
        ' Disk and DirR are reloaded from the "ZaldaTra\Startup" registry settings after the read,
        ' replacing whatever values they held before.
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' nom gets the next free file number for later file operations.
        nom = FreeFile()
9012:   Exit Sub
22:     rr = MsgBox("Ошибка при чтении исходных данных по сети  " & Names, MsgBoxStyle.OkOnly, "Инжкад")
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Loads four restriction groups with code bases 1000, 2000, 3000 and 4000; Ns_ogr is reset
    ''' only once, so each group appends after the previous one. Example: record number 7 in the
    ''' second group's file is stored with code 2007.
    ''' </summary>
    Sub Чтение_OGraw() ' Подгрузка массива   (кодов ограничений:002001-002044,002009-002016,002018-002027,002029-002044,002005-002007,002107,002108)
        Ns_ogr = 0
        N_Gryp = 1000
        nam_GrpE = "kol"
        Форм_OGraw()
        N_Gryp = 2000
        nam_GrpE = "xart"
        Форм_OGraw()
        ' Both N_Gryp and nam_GrpE only need to be set before the call, so their order here does
        ' not matter.
        nam_GrpE = "sych"
        N_Gryp = 3000
        Форм_OGraw()
        nam_GrpE = "per"
        N_Gryp = 4000
        Форм_OGraw()
    End Sub

    ''' <summary>
    ''' Appends one group of restriction records to Kod_ogr and its parallel arrays. The file path
    ''' is built from Disk, the prefix OGRAW, the first character of Names and nam_GrpE.
    ''' </summary>
    Sub Форм_OGraw() ' Формирование файла  (кодов ограничений:002001-002044,002009-002016,002018-002027,002029-002044,002005-002007,002107,002108)
        Dim St As String
        Dim i, Kol, Np As Object
        ' nom is set to 1 to match the file number used below.
        nom = 1
        FileOpen(1, Disk & "\san\BAS\Rus\NormativTxt\OGRAW" & Mid(Names, 1, 1) & nam_GrpE & ".txt", OpenMode.Input)
        ' The first line holds a skip count; For i = 0 To St converts it to a number and reads St
        ' + 1 further lines. Example: "3" skips four lines before the header is read.
        St = LineInput(1)
        For i = 0 To St
            St = LineInput(1)
        Next
        St = LineInput(1) 'Строка вида- ZZZZZZ- строка заголовка
14:
        ' Each record takes 16 lines. "ZZZ" in the record-number line ends the group, while "ZZZ"
        ' in a field stores 0, or a single space for text fields.
        For i = 1 To 9999
            ' A read error, including reading past the end of the file, leaves the loop at label
            ' 15 and still closes the file.
            On Error GoTo 15
            ' The counter is incremented before the end marker is checked, so after a group it
            ' points one past its last record, and the next group leaves that slot empty. Example:
            ' records stored at 1 and 2, "ZZZ" reached at 3, next group starts at 4.
            Ns_ogr = Ns_ogr + 1

            Kol = 0
            St = LineInput(1)
            If St = "ZZZ" Then Exit For
            ' Int(Val(St)) takes the leading number of the line; a non-numeric line gives 0, so
            ' the code becomes the group base alone.
            Np = Int(Val(St))
            Kod_ogr(Ns_ogr) = N_Gryp + Np 'код ограничения на фоpму
            St = LineInput(1)
            If St = "ZZZ" Then Xhh(Ns_ogr) = 0 Else Xhh(Ns_ogr) = Val(St)
            St = LineInput(1)
            If St = "ZZZ" Then Xb(Ns_ogr) = 0 Else Xb(Ns_ogr) = Val(St)
            St = LineInput(1)
            If St = "ZZZ" Then zagl(Ns_ogr) = 0 Else zagl(Ns_ogr) = Val(St)
            St = LineInput(1)
            If St = "ZZZ" Then haim(Ns_ogr) = " " Else haim(Ns_ogr) = St
            St = LineInput(1)
            If St = "ZZZ" Then Prim(Ns_ogr) = " " Else Prim(Ns_ogr) = St
            St = LineInput(1)
            If St = "ZZZ" Then EckPlan(Ns_ogr) = " " Else EckPlan(Ns_ogr) = St
            St = LineInput(1)
            If St = "ZZZ" Then EckProf(Ns_ogr) = " " Else EckProf(Ns_ogr) = St
            St = LineInput(1)
            If St = "ZZZ" Then PodPlan(Ns_ogr) = " " Else PodPlan(Ns_ogr) = St
            St = LineInput(1)
            If St = "ZZZ" Then EckHaim(Ns_ogr) = " " Else EckHaim(Ns_ogr) = St
            St = LineInput(1)
            If St = "ZZZ" Then Co_metka(Ns_ogr) = 0 Else Co_metka(Ns_ogr) = Int(Val(St))
            St = LineInput(1)
            If St = "ZZZ" Then P_сверху(Ns_ogr) = 0 Else P_сверху(Ns_ogr) = Int(Val(St))
            St = LineInput(1)
            If St = "ZZZ" Then P_снизу(Ns_ogr) = 0 Else P_снизу(Ns_ogr) = Int(Val(St))
            St = LineInput(1)
            If St = "ZZZ" Then P_ординате(Ns_ogr) = 0 Else P_ординате(Ns_ogr) = Int(Val(St))
            ' The last two lines of each record are read and discarded to reach the next record.
            St = LineInput(1)
            St = LineInput(1)
        Next
15:
33:     FileClose(1)
    End Sub

    ''' <summary>
    ''' Searches Kod_ogr indexes 0 to 210 in order and stores the first matching index in No_i. With
    ''' no match the loop runs to the end, leaving i at 211, so No_i = 211 means not found. A code
    ''' of 0 matches index 0 whenever Kod_ogr(0) is still 0, because the loader starts at index 1.
    ''' </summary>
    Sub No_k(ByVal n_0 As Int32) 'Определение номера кода ограничения в массиве кодов ограничений  по номеру кода ограничения
        Dim i As Int32 = 0
        For i = 0 To 210
            If n_0 = Kod_ogr(i) Then Exit For
        Next i
        No_i = i
    End Sub

End Module
