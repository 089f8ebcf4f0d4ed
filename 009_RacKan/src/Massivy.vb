''' <summary>
''' Holds the program's shared state as public module fields, mostly arrays with upper bound 211
''' that the readers fill from index 1, plus helpers that act on the active AutoCAD drawing and load
''' network data. ThisDrawing maps the managed active document to its COM interop document, and
''' Sloi_Active, OpEngNetDwg and OpenPodDwg go through it to switch layers or bring a drawing to the
''' front. read11 fills the per-point arrays and scalars from the file number already held in nom,
''' in one fixed order. Чтение_OGraw overlays names, labels and norms from an XML file into some of
''' the same arrays (haim, Xb, Xhh, zagl), so for indexes both touch, whichever runs later decides
''' the values.
''' </summary>
Module Massivy
''' <summary>
''' Upper bound 400000 gives 400001 Double elements, index 0 included.
''' </summary>
Public allpoints(400000) As Double

''' <summary>
''' In VB.NET every name in a comma list without its own As takes the type of the next As clause, so
''' lineObj here is Object and frmLinex through frmKorlin are Object too.
''' </summary>
Public lineObj, frGeoPod As Object, nam_SE As String, frmnam_SE0 As Object, met_surf As String, frmLinex, frmVyborPov1, frmNachRab, frmPicet, frmZapzon, FrmGeo, Frm, frmACAD1, frmPodpr, frCysh, frmKorlin As Object
''' <summary>
''' By the same rule Otm_min and Otm_max are Double, not Object.
''' </summary>
Public Min_диаметр(333), Max_Диаметр(333), Otm_min, Otm_max As Double
''' <summary>
''' Carriage return plus line feed, for building multi-line message text.
''' </summary>
Public Const BkPs = vbCrLf
''' <summary>
''' These strings match the ObjectName values AutoCAD gives its entity types, so an entity's kind
''' can be tested by plain string comparison.
''' </summary>
Public Const St_Block As String = "AcDbBlockReference"
Public Const St_Line As String = "AcDbLine"
Public Const St_Circle As String = "AcDbCircle"
Public Const St_Ellipse As String = "AcDbEllipse"
Public Const St_Point As String = "AcDbPoint"
Public Const St_Polyline As String = "AcDbPolyline"
Public Const St_2dPolyline As String = "AcDb2dPolyline"
Public Const St_3dPolyline As String = "AcDb3dPolyline"
Public St_Text As String
Public AcCiv As String
Public adActiveDwg As Autodesk.AutoCAD.Interop.AcadDocument
Public angel1 As Double
Public N_To As Integer
''' <summary>
''' Priv_dob and D_RACKA_min are Double as well, typed by the trailing As clause.
''' </summary>
Public Priv_dob, D_RACKA_min, D_RACKA_max As Double
Public VidAcad As String
Public Podpic_glyb As Integer
Public Podpic_poloch As Integer
Public Podpic_Priv As Integer
Public El As Object
Public Red_Priv As Integer
Public Gri_Priv As Integer
Public Lev_v As Autodesk.AutoCAD.Interop.Common.AcadLayers
Public AX_Z, Posl_To, Верт_уз, Razph As Double
Public Pereckl_prof As Integer
Public DOC_st As Autodesk.AutoCAD.Interop.AcadDocument
Public DirRdd, Deistvo, Ben_Menedge As String  'имя рабочего каталога
Public met_dl(211) As Integer    'признак кодирования метода задания длин труб (0 - по 6-ю м)
Public N_se As Integer
Public Met_Razm As Integer   'Метод размещения абриса
' переменные для расстановки колодцев
Public Kam_Kol As Integer
''' <summary>
''' Bound 211 matches the per-point arrays, so one point index can address all of them.
''' </summary>
Public Kam_dl(211) As Integer
Public Kam_sir(211) As Integer
Public Name_kam(211) As Integer
Public Ms_Acad As String
Public ixb As Integer
Public Prompt, Ms_mas As String
Public X_s, Y_s As Double
Public DelTime As Object
Public stAppName As String
Public Obpod(60) As String
Public Name_plan As String
Public iseti As String
Public Stroka As String
Public st0 As Long
Public NizCloy(9) As Double
Public Dob_y, Dob_X As Double
Public ygol1, ygol2, rad, r1, yyy, Ygol As Double, center(2) As Double
Public ellObj As Autodesk.AutoCAD.Interop.Common.AcadEllipse
Public arc1 As Autodesk.AutoCAD.Interop.Common.AcadArc
Public Hyp(100) As Autodesk.AutoCAD.Interop.Common.AcadHyperlink
Public RecNo, Rec As Integer
Public points(5) As Double
Public insertionPoint(2) As Double
Public scalefactor, rotationAngle As Double
Public imageName As String
Public Nlin(10) As String, Text As Autodesk.AutoCAD.Interop.Common.AcadText, MText As Autodesk.AutoCAD.Interop.Common.AcadMText
Public rasterObj As Autodesk.AutoCAD.Interop.Common.AcadRasterImage
Public ssetObj As Autodesk.AutoCAD.Interop.AcadSelectionSet
Public points11(14) As Double, Tt(35), Tsbor(100, 15) As Object, hyy(4), dol(7) As Double
Public x1, y1, Z, ZValueAlt As Double
Public layerObj As Autodesk.AutoCAD.Interop.Common.AcadLayer
Public PrSeti As Integer
Public Nomera(50) As Integer
Public xmlString As String
Public indKOD As Integer
Public lineLi As Autodesk.AutoCAD.Interop.Common.AcadLine
Public Cir As Autodesk.AutoCAD.Interop.Common.AcadCircle
Public plineObj As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline
Public TextObjm As Autodesk.AutoCAD.Interop.Common.AcadMText
Public pline As Autodesk.AutoCAD.Interop.Common.AcadPolyline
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
Public Iw As Integer
Public ru As String
''' <summary>
''' All seven names are Object, typed by the single trailing As clause.
''' </summary>
Public T1, T2, T3, T4, T5, N_tryb_co, Met_FoRmCo As Object
'Публикация найденных парметров КО
Public Vynoski(12, 70, 20) As Integer  'Номера выносных по тарябе
Public BlokiBaz(100, 10) As Double  'Элементы найденных блоков
Public Element(50) As Double
''' <summary>
''' All four names, including the two arrays of 12 and 50, are Integer.
''' </summary>
Public Ixi(12), iyi(12), PriznRis(50), PriznCO As Integer
Public Oci_X(12), Oci_Y(12), Oci_Ug(12) As Double
Public Oci_Xv(12), Oci_Yv(12), Oci_Ugv(12) As Double
Public Met_DBK As Object
Public N_KodKol_Co(200) As Object, KodKol_Co(200), N_co As Integer
Public X_Vkol(200) As Double
Public Y_Vkol(200) As Double
Public Fi_Vkol(200) As Double
Public Nbas_Vkol(200) As Integer
Public Diam_Vkol(12, 200) As Integer
Public Glyb_Vkol(200) As Integer
Public Nom_str_kol As Integer
Public Color_GEN As New Autodesk.AutoCAD.Interop.Common.AcadAcCmColor
Public Color As New Autodesk.AutoCAD.Interop.Common.AcadAcCmColor
Public ig_bkol(200) As Integer
Public kod_dor(200) As Integer
Public h_kol(200) As Integer
Public Kolich_Vkol As Integer
Public N_Vkol(200) As Integer
Public N_Vpg(200) As Integer
Public Color_Co(12) As Integer
Public Ris_Te As Integer
Public Ygl_to(211) As Double
Public Ramka_H As Double
Public Zap As Boolean
''' <summary>
''' Npos and Met_kor are Integer; Bv through Komp_St take the later As String.
''' </summary>
Public Npos, Met_kor As Integer, Bv, Kv, Gpv, Gnv, Tpv, Tnv, Komp_St As String
Public H_srift, Raz_ruv, l_line As Integer, ReestrV As Integer
Public H_Black, H_Red As Double
Public Ttr(15) As String
Public Co_metka(211) As Integer
'для новых блоков
Public NewMBlock As Autodesk.AutoCAD.Interop.Common.AcadMInsertBlock
Public N_NewMBlock As Integer
Public TextObj As Autodesk.AutoCAD.Interop.Common.AcadText
Public Koef_mas As Double
Public EckHaim(211) As String
Public EckPlan(211) As String
Public Prim(211) As String
Public EckProf(211) As String
Public Ygol_Plan(211) As String
Public Ccir As Autodesk.AutoCAD.Interop.Common.AcadCircle
Public Const deltaXY = 0.000000000001
''' <summary>
''' The (2) arrays hold three Doubles, indexes 0 to 2, the X, Y, Z layout AutoCAD COM calls take for
''' points; each name without its own As takes the type of the next As clause in the list.
''' </summary>
Public dt3(2), dt4(2), tw0(2), tw1(2), tw2(2), tw3(2), tw4(2) As Double, Nomm1 As Integer, dsa As Double, Nomm2 As Integer, dsa2 As Double, Nomm3 As Integer, dsa3, Y_klon, aad1 As Double
Public qText As Autodesk.AutoCAD.Interop.Common.AcadText
'Double для текстов на профиле
Public tw5(2), tw6(2) As Double
Public P_сверху(211) As Integer
Public P_снизу(211) As Integer
Public P_ординате(211) As Integer
Public NomCloy(6) As Integer
Public toc1(2), toc2(2), mas_x, mas_y, mas_x1, mas_y1 As Double
'Double-массивы
Public zagl(211), zal(211), Xb(211), HHT(211), HAT(211), h(211), G(211), ont(211), Xhh(211), OKT(211) As Double
Public dl(211), hgmin(211), Dogr(211), KoordXcr(211), KoordYcr(211) As Double
Public ONTr(211), KoordXr(211), KoordYr(211), OKTr(211), zaglr(211) As Double
''' <summary>
''' read11 fills this row by row: all 16 columns of row 1, then row 2, up to row 10.
''' </summary>
Public DLOK(10, 16) As Double
'Integer-массивы
Public nt(211), ILOT(211), NCEC(211), NOMCB(211), IG(211), IZAK(211), Nse(211), NOMPG(211), Nor(211) As Integer
Public dlsi As Double
Public Nz, nac, Kpr, Koltp As Integer
'String-массивы
Public haim(211) As String, No(211) As Integer, NOMKOL(211) As String
'для новой обготовки
Public ICTEC(211), IDOR(211) As Integer

Public npazv, nekr, nzz, nac1, nzz1, nzzR As Integer
Public NYZA(211) As Integer
Public ntk As Integer
Public LO(211), NTTZ(211) As Integer
Public hz(211), DLZ(211), DOGZ(211), DDAZ(211), HOZ(211), OKTZ(211), YKKL(211) As Double
Public NY(211), ntt(211), nycy(211) As Integer
Public oci(211), OHT(211) As Double
Public KoordX(211), KoordY(211), KoordXc(211), KoordYc(211) As Double
Public Ykl(211), DLYS(211), Dog(211), DDA(211), ADL(211), Ho(211), PAB(211) As Double
Public hgm, hbm As Double, AX, ay, A, B_minProf, aa, BB As Double
Public dob(211) As Double
Public p1(211), zmax, zmin, otn1, otn2, Diam As Double
Public Opis As String
Public nom As Integer
Public LEV(20, 10), Prab(20, 10) As Integer
Public ImyaGeo(50) As String 'Имя для стандартного блока
Public HtryhGeo(50) As String
Public NomGeo(50) As Integer
Public nnGeo(10) As Integer 'переменная подсчитвающая количество данных блоков в сети
Public HGeo(211, 10) As Double 'хранит отметки секций, вышедших на пикет
'Новые переменные для нового разреза
Public Cka_Tryb(211), Cka_H(211), Cka_Hat(211), Pere_Ot(211) As Double
Public AngelGeo(50), ScalGeo(50) As Double '50- секций в блоке
Public NomPoz As Integer
Public Pod_pic_tryb(10, 5) As String
'Переменные для Обрези труб
' Отметки для EX
Public lolaOpen, PodOpen As Integer
Public PivHX, PivHY As Double
Public Abris_to(211) As String
Public Osnov_to(211) As String
Public Lxb As Integer
Public Верх_Табл As Double
Public nomDxf As Integer

'Новая прорисовка от 14.08.2018
Public jkonc As Integer
Public PodPlan(211) As String
Public Pik_et(211) As String
Public Pik_et_Nom(211) As String
Public Pik_et_Priv(211) As Double
'координаты границы землеотвода
Public X_cher As Double
Public Y_cher As Double

Public NaCris As Integer
Public Konris As Integer
Public Cm_y As Double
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

    ''' <summary>
    ''' Nothing is cached: each access fetches the document that is active at that moment, so code
    ''' running after a drawing switch reaches the newly active document.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument( _
                  Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property

    ''' <summary>
    ''' Makes the named layer current and turns it on, adding the layer first when no existing name
    ''' matches; the chosen layer is left in the shared field layerObj.
    ''' </summary>
    Public Sub Sloi_Active(ByVal Sloi_Name As String)
        Dim Lays As Long, iLayers As Long
        Dim Sloix
        Lays = ThisDrawing.Layers.Count()
        ' Layers.Item is zero-based, so the 1-based counter is shifted by one on each access.
        For iLayers = 1 To Lays
            layerObj = ThisDrawing.Layers.Item(iLayers - 1)
            Sloix = ThisDrawing.Layers.Item(iLayers - 1).Name
            ' Jumping out here leaves layerObj pointing at the matching layer, which the code at
            ' label 100 then activates.
            If Sloix = Sloi_Name Then GoTo 100
        Next iLayers
        ' After Add the collection holds Lays + 1 layers, so the second scan runs one step further
        ' to reach the new entry.
        ThisDrawing.Layers.Add(Sloi_Name)
        For iLayers = 1 To Lays + 1
            layerObj = ThisDrawing.Layers.Item(iLayers - 1)
            If ThisDrawing.Layers.Item(iLayers - 1).Name = Sloi_Name Then GoTo 100
        Next iLayers
100:    ThisDrawing.ActiveLayer = layerObj
        layerObj.LayerOn = True
    End Sub

    ''' <summary>
    ''' Brings the working drawing Ddd.dwg to the front: copies it from the base folder when absent
    ''' from the working folder, activates it if an open document's title contains its name, else
    ''' opens and activates it.
    ''' </summary>
    Public Sub OpEngNetDwg()
        Dim Acaddoc As Autodesk.AutoCAD.Interop.AcadDocument
        ' Any failure in copying, opening or activating is passed over silently and the routine
        ' carries on to the next statement.
        On Error Resume Next
        ' Dir$ returns an empty string when the file is not found, which is what triggers the
        ' copy.
        If Dir$(Nastr.DirR + "Ddd.dwg", 0) = "" Then
            FileCopy(Nastr.Disk + "\San\bas\acad\Ddd.dwg", Nastr.DirR + "Ddd.dwg")
        End If
        For Each Acaddoc In ThisDrawing.Application.Documents
            If InStr(Acaddoc.WindowTitle, "Ddd.dwg") <> 0 Then
                If Acaddoc.Active <> "true" Then
                    Acaddoc.Activate()
                End If
                ' Skipping to 202 avoids opening a second copy of a drawing that is already open.
                GoTo 202
            End If
        Next
        ThisDrawing.Application.Documents.Open(Nastr.DirR + "Ddd.dwg")
        ' The open documents are scanned again because Open does not make the activation step
        ' here; if several titles match, each is activated in turn and the last one stays in
        ' front.
        For Each Acaddoc In ThisDrawing.Application.Documents
            If InStr(Acaddoc.WindowTitle, "Ddd.dwg") <> 0 Then
                Acaddoc.Activate()
            End If
        Next
202:    Err.Number = 0
    End Sub

    ''' <summary>
    ''' Brings Подоснова.dwg from the working folder to the front, reusing an open document when one
    ''' matches and warning the user instead when the file is absent.
    ''' </summary>
    Public Sub OpenPodDwg()
        Dim Acaddoc As Autodesk.AutoCAD.Interop.AcadDocument
        If Dir$(Nastr.DirR + "Подоснова.dwg", 0) = "" Then
            MsgBox("В рабочем каталоге нет файла Подоснова.dwg", vbCritical, "ИНЖКАД")
        Else
            ' Error skipping starts only inside this branch, so the existence check itself runs
            ' with normal error handling.
            On Error Resume Next
            For Each Acaddoc In ThisDrawing.Application.Documents
                ' The title test uses the substring "основа.dwg", so any open document whose title
                ' contains it counts as a match.
                If InStr(Acaddoc.WindowTitle, "основа.dwg") <> 0 Then
                    If Acaddoc.Active <> "true" Then
                        Acaddoc.Activate()
                    End If
                    GoTo 202
                End If
            Next
            ThisDrawing.Application.Documents.Open(Nastr.DirR + "Подоснова.dwg")
            For Each Acaddoc In ThisDrawing.Application.Documents
                If InStr(Acaddoc.WindowTitle, "основа.dwg") <> 0 Then
                    Acaddoc.Activate()
                End If
            Next
202:        Err.Number = 0
        End If
    End Sub

    ''' <summary>
    ''' Reads the network data from file number nom, which the caller must already have opened for
    ''' input; every value is consumed in a fixed order, so adding, removing or reordering a loop
    ''' shifts all later fields and mismatches the file.
    ''' </summary>
    Public Sub read11()
        Dim i, j As Integer
        Dim stroka As String
        Dim Res
        j = 0
        ' Any read failure jumps to label 19, which reports the error and closes the file, leaving
        ' the arrays partly filled.
        On Error GoTo 19
        ' Rec bounds the loops for HAT, Ykl and the Cka_/Pere_Ot arrays, so changing it changes
        ' how many values those blocks consume.
        Rec = 211
        For i = 1 To 211
            stroka = LineInput(nom)
            ' Keeps at most the first 20 characters of each line, the same cap Чтение_OGraw applies
            ' to haim.
            haim(i) = Mid(stroka, 1, 20)
        Next i
        For i = 1 To 211
            ' Each Input call consumes one delimited field, and the value is converted to the type
            ' of the target array.
            Input(nom, Xb(i))
        Next i
        For i = 1 To 211
            Input(nom, Xhh(i))
        Next i      'минимальное расстояние от от. планир. до вч
        For i = 1 To 211
            Input(nom, zagl(i))
        Next i
        ' Eight scalar values sit between the zagl block and the HHT block.
        Input(nom, Nz)
        Input(nom, AX)
        Input(nom, Kpr)
        Input(nom, Koltp)
        Input(nom, A)
        Input(nom, B_minProf)
        Input(nom, aa)
        Input(nom, BB)
        For i = 1 To 211
            Input(nom, HHT(i))
        Next i
        For i = 1 To Rec
            Input(nom, HAT(i))
        Next i
        For i = 1 To 211
            Input(nom, h(i))
        Next i
        For i = 1 To 211
            Input(nom, OHT(i))
        Next i
        For i = 1 To 211
            Input(nom, OKT(i))
        Next i
        For i = 1 To 211
            Input(nom, dl(i))
        Next i
        For i = 1 To 211
            Input(nom, nt(i))
        Next i
        For i = 1 To Rec
            Input(nom, Ykl(i))
        Next i
        For i = 1 To 211
            Input(nom, DLYS(i))
        Next i
        For i = 1 To 211
            Input(nom, Dog(i))
        Next i
        For i = 1 To 211
            Input(nom, DDA(i))
        Next i
        For i = 1 To 211
            Input(nom, ADL(i))
        Next i
        For i = 1 To 211
            Input(nom, PAB(i))
        Next i
        For i = 1 To 211
            Input(nom, Nse(i))
        Next i
        For i = 1 To 211
            Input(nom, Ho(i))
        Next i
        For i = 1 To 211
            Input(nom, No(i))
        Next i
        For i = 1 To 211
            Input(nom, IDOR(i))
        Next i
        For i = 1 To 211
            Input(nom, ICTEC(i))
        Next i
        For i = 1 To 211
            Input(nom, NOMKOL(i))
        Next i
        For i = 1 To 211
            Input(nom, NOMPG(i))
        Next i
        For i = 1 To 211
            Input(nom, G(i))
        Next i
        For i = 1 To 211
            Input(nom, IG(i))
        Next i
        For i = 1 To 211
            Input(nom, IZAK(i))
        Next i
        For i = 1 To 211
            Input(nom, ILOT(i))
        Next i
        For i = 1 To 211
            Input(nom, NOMCB(i))
        Next i
        For i = 1 To 211
            Input(nom, hgmin(i))
        Next i
        For i = 1 To 211
            Input(nom, NCEC(i))
        Next i
        ' The 160 DLOK values come in row order: i is the outer index and j runs 1 to 16 within
        ' each row.
        For i = 1 To 10
            For j = 1 To 16
                Input(nom, DLOK(i, j))
            Next j
        Next i
        Input(nom, hgm)
        Input(nom, hbm)
        ' The file holds a second block of 211 OKT values; it must be read to stay in step, and it
        ' overwrites the values read earlier.
        For i = 1 To 211
            Input(nom, OKT(i))
        Next i
        For i = 1 To 211
            Input(nom, KoordXc(i))
        Next i
        For i = 1 To 211
            Input(nom, KoordYc(i))
        Next i
        For i = 1 To 211
            Input(nom, KoordX(i))
        Next i
        For i = 1 To 211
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
        ' The file is closed before the settings are read, so a failure in GetSetting cannot leave
        ' it open.
        FileClose(nom)
        ' Disk and DirR are re-read from the stored settings of application ZaldaTra, section
        ' Startup.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        ' nom is left holding a free file number for the next routine that opens a file.
        nom = FreeFile()
9012:   Exit Sub
19:     Res = MsgBox("Ошибка при чтении исходных данных по сети  " + Nastr.Names, vbOKOnly, "Инжкад")
        ' Closing here releases the partly read file after the message is shown.
        FileClose(nom)
    End Sub

    ''' <summary>
    ''' Fills labels, names and norms for each point code from OGRAW&lt;x&gt;.xml, where x is the
    ''' first character of Nastr.Names, read line by line as plain text rather than through an XML
    ''' parser.
    ''' </summary>
    Public Sub Чтение_OGraw()   'OGRAW1.xml
        Dim i As Object, k As Integer
        Dim ks, kos As Object
        Dim Strf01, Strf02 As String
        k = 0
        ' For example, a Names value starting with "A" gives the tags <OGRAWA> and </OGRAWA>,
        ' which mark the start and end of each record.
        Strf01 = "<" + "OGRAW" + Mid(Nastr.Names, 1, 1) + ">"
        Strf02 = "</" + "OGRAW" + Mid(Nastr.Names, 1, 1) + ">"
        nom = FreeFile()
        FileOpen(nom, Nastr.Disk + "\san\BAS\" + ru + "\NormativXML\OGRAW" + Mid(Nastr.Names, 1, 1) + ".xml", OpenMode.Input)
        ' The Try starts after FileOpen, so a failure to open is thrown to the caller without any
        ' close attempt.
        Try

        Do While Not EOF(nom)     '------------Начало процесса чтения
            Stroka = LineInput(nom)
            If InStr(Stroka, Strf01) <> 0 Then
                Stroka = LineInput(nom)
                ' Values are taken from just after the first ">" to just before the first "</"; in
                ' "<Метка>3</Метка>" ks is 8 and kos is 9, so Mid yields "3".
                ks = InStr(Stroka, ">") + 1
                kos = InStr(Stroka, "</")
                ' The line after the opening tag must hold <Код>; otherwise k keeps its previous
                ' value (0 at first) and the record's fields land at that index.
                If InStr(Stroka, "<Код>") <> 0 Then k = Int(Mid(Stroka, ks, kos - ks))
                ' Only these four fields are reset for each record; the others keep earlier
                ' contents when their tag is missing or empty.
                P_снизу(k) = 0
                P_сверху(k) = 0
                P_ординате(k) = 0
                EckHaim(k) = " "

                ' At most 25 lines are read per record; if the closing tag comes later, the outer
                ' loop continues scanning from that point for the next opening tag.
                For i = 1 To 25
                    Stroka = LineInput(nom)
                    If InStr(Stroka, Strf02) <> 0 Then Exit For
                    ks = InStr(Stroka, ">") + 1
                    kos = InStr(Stroka, "</")
                    ' An empty element such as "<Примечание></Примечание>" gives ks = kos, so it
                    ' is skipped and the field keeps its current value.
                    If ks = kos Then Continue For
                    ' Each line is matched to one tag at most, and GoTo 1 jumps straight to the
                    ' next line once a field is stored.
                    If InStr(Stroka, "<ПодписьКомм>") <> 0 Then
                        EckHaim(k) = Mid(Stroka, ks, kos - ks)
                        GoTo 1
                    End If
                    If InStr(Stroka, "<ПодписьНаПлане>") <> 0 Then
                        PodPlan(k) = Mid(Stroka, ks, kos - ks)
                        GoTo 1
                    End If
                    If InStr(Stroka, "<ЭскизНаПлане>") <> 0 Then
                        EckPlan(k) = Mid(Stroka, ks, kos - ks)
                        GoTo 1
                    End If
                    If InStr(Stroka, "<ЭскизНаПроф>") <> 0 Then
                        EckProf(k) = Mid(Stroka, ks, kos - ks)
                        GoTo 1
                    End If

                    If InStr(Stroka, "<НаимТочки>") <> 0 Then
                        Dim pp As Integer
                        pp = kos - ks
                        ' Names longer than 20 characters are cut to 20, the same limit read11
                        ' applies to haim.
                        If pp > 20 Then pp = 20
                        haim(k) = Mid(Stroka, ks, pp)
                        GoTo 1
                    End If
                    If InStr(Stroka, "<Метка>") <> 0 Then
                        Co_metka(k) = Int(Mid(Stroka, ks, kos - ks))
                        GoTo 1
                    End If
                    If InStr(Stroka, "<Примечание>") <> 0 Then
                        Prim(k) = Mid(Stroka, ks, kos - ks)
                        GoTo 1
                    End If
                    If InStr(Stroka, "<ПодписьНизаТрубы>") <> 0 Then
                        P_снизу(k) = Int(Mid(Stroka, ks, kos - ks))
                        GoTo 1
                    End If
                    If InStr(Stroka, "<ПодписьВерхаТрубы>") <> 0 Then
                        P_сверху(k) = Int(Mid(Stroka, ks, kos - ks))
                        GoTo 1
                    End If
                    If InStr(Stroka, "<ПодписьНаОрдинате>") <> 0 Then
                        P_ординате(k) = Int(Mid(Stroka, ks, kos - ks))
                        GoTo 1
                    End If
                    If InStr(Stroka, "<МинОтВерхаДоКомм>") <> 0 Then
                        ' Val reads the leading number with "." as the decimal separator whatever
                        ' the regional settings, and stops at the first character that cannot be
                        ' part of a number.
                        Xhh(k) = Val(Mid(Stroka, ks, kos - ks))
                        GoTo 1
                    End If 'минимальное расстояние от от. планир. до вч
                    If InStr(Stroka, "<МинОтНизаДоКомм>") <> 0 Then
                        Xb(k) = Val(Mid(Stroka, ks, kos - ks))
                        GoTo 1
                    End If

                    If InStr(Stroka, "<НорматЗаглубление>") <> 0 Then
                        zagl(k) = Val(Mid(Stroka, ks, kos - ks))
                        GoTo 1
                    End If      'ввели нормативное заглубление

1:              Next
            End If ' "<Код>"
        Loop
        Finally
        ' The file is closed even when parsing throws, but the exception itself is not caught and
        ' still reaches the caller.
        FileClose(nom)
        End Try

    End Sub

End Module
