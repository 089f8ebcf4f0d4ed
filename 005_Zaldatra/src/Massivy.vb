' Holds program-wide state for the drawing tools and starts the companion executables. The
' constants are AutoCAD entity type names for comparing against an object's type name. The Public
' fields and fixed-size arrays belong to a Module, so any code in the project can read and change
' them without qualification, and values persist between calls. Each Run_ sub reads the install
' drive and other startup values from the ZaldaTra/Startup registry section, calls DKLK4_close_p
' when hdev is positive, and then starts one program under Disk\san\prof without waiting for it.
' Option Strict Off lets the Object-typed fields be used late-bound.
Option Strict Off
Option Explicit On
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports ADODB

Module Massivy

    ''' <summary>
    ''' Type names as reported by an entity's ObjectName, for matching selected objects by kind.
    ''' St_MText and St_MText1 differ only in letter case, so an exact string comparison can accept
    ''' either spelling.
    ''' </summary>
    Public Const St_Block As String = "AcDbBlockReference" 'Блок
    Public Const St_Line As String = "AcDbLine"            'Отрезки
    Public Const St_Circle As String = "AcDbCircle"        'Окружности
    Public Const St_Ellipse As String = "AcDbEllipse"      'Эллипс
    Public Const St_Point As String = "AcDbPoint"          'Точка
    Public Const St_Polyline As String = "AcDbPolyline"    'Полилиния
    Public Const St_2dPolyline As String = "AcDb2dPolyline" '2D-полилиния
    Public Const St_3dPolyline As String = "AcDb3dPolyline" '3D-полилиния
    Public Const St_Text As String = "AcDbText"             'Однострочный текст
    Public Const St_MText As String = "AcDbMText"           'Многострочный текст
    Public Const St_MText1 As String = "AcDbMtext"          'Многострочный текст

    Public AcCiv As String
    Public frmPri As Integer
    Public Names_Frag As String
    Public adActiveDwg As AcadDocument
    Public angel1 As Double
    Public N_To As Integer
    Public Priv_dob As Double
    ''' <summary>
    ''' In VB.NET a trailing As applies to every name in the list, so both bounds here get Double
    ''' rather than Object, and the same holds for the other comma lists in this module.
    ''' </summary>
    Public D_RACKA_min, D_RACKA_max As Double
    Public VidAcad As String
    Public Podpic_glyb, Podpic_poloch, Podpic_Priv As Integer
    Public El As AcadObject
    Public Red_Priv, Gri_Priv As Integer
    Public Lev_v As AcadLayers
    Public AX_Z, Posl_To As Single
    Public Верт_уз As Single 'высоты верт. узлов при ординатах
    Public Razph As Single
    Public Pereckl_prof As Integer
    Public DOC_st As AcadDocument
    Public DirRdd, Deistvo, Ben_Menedge As String
    Public N_se, Met_Razm, Kam_Kol As Integer
    Public Ms_Acad, Prompt, Ms_mas As String
    Public X_s, Y_s As Double
    Public DelTime As Object
    Public stAppName, Name_plan, iseti, Stroka As String
    Public st0 As Long
    Public Dob_y, Dob_X, ygol1, ygol2, rad, r1, yyy, Ygol As Double
    Public ellObj As AcadEllipse
    Public arc1 As AcadArc
    Public RecNo, Rec As Integer
    Public scalefactor, rotationAngle As Double
    Public imageName As String
    Public Text As AcadText
    Public rasterObj As AcadRasterImage
    Public ssetObj As AcadSelectionSet
    Public x1, y1, Z, Z1 As Double
    Public layerObj As AcadLayer
    Public PrSeti As Integer
    Public lineLi As AcadLine
    Public Cir As AcadCircle
    Public plineObj As AcadLWPolyline
    Public TextObjm As AcadMText
    Public pline As AcadPolyline
    Public cn, cn1, cn2, cn3, cn4, cn5 As Connection
    Public Rs, Rs1, Rs2 As Recordset
    Public cmd, cmd1, cmd2, sql, sql1, sql2 As String
    Public SelObj, SelObjP, CO_SelObj_end, CO_SelObj, KanKol_SelObj, KanKol_SelObj_End, Det_SelObj_end, Det_SelObj, Prof_SelObj, SbodPlan_SelObj_End, Razm_SelObj_End, Razm_SelObj, Plan_SelObj_End, Plan_SelObj, SbodPlan_SelObj, Prof_SelObj_End As Long
    Public T1, T2, T3, T4, T5 As Object
    Public N_tryb_co, Met_FoRmCo As Object
    Public PriznCO As Integer
    Public Met_DBK As Object
    Public N_co, Nom_str_kol, Kolich_Vkol, Ris_Te As Integer
    Public Otm_min, Otm_max As Single 'для отметок коллекторов
    Public Ramka_H As Single
    Public Zap As Boolean
    Public Npos, Met_kor As Integer
    Public Bv, Kv, Gpv, Gnv, Tpv, Tnv, Komp_St As String
    Public H_srift, Raz_ruv, l_line, ReestrV As Integer
    Public H_Black, H_Red As Double
    Public NewMBlock As AcadMInsertBlock
    Public N_newMBlock As Integer
    Public TextObj As AcadText
    Public Koef_mas As Double
    Public Disk, FolderWork, DirR, Names As String
    Public Const Pi0 As Double = 3.14159265358979
    Public Const deltaXY As Double = 1.0E-12
    Public Ccir As AcadCircle
    Public Iw As Integer
    Public ru, BkPs As String
    Public Nomm1 As Integer
    Public dsa As Single
    Public Nomm2 As Integer
    Public dsa2 As Single
    Public Nomm3 As Integer
    Public dsa3 As Single
    Public Y_klon, aad1 As Single
    Public mas_x, mas_y, mas_x1, mas_y1 As Double
    Public Nz, nac, Kpr, Koltp, npazv, nekr, nzz, nac1, nzz1, nzzR, ntk As Integer
    Public hgm, hbm, AX, ay, A, B_minProf, aa, BB, zmax, zmin, otn1, otn2, Diam As Double
    Public Opis As String
    Public nom As Integer
    Public dlsi As Single
    Public NomPoz, lolaOpen, PodOpen As Integer
    Public PivHX, PivHY As Double
    Public nomDxf, jkonc As Integer
    Public X_cher, Y_cher As Double
    Public NaCris As Integer
    Public Cm_y As Double
    Public Konris, Rzdlt, Lxb As Integer
    Public Верх_Табл As Single
    Public njc As Integer
    Public Pas_t, Dli_t As Single
    Public Ris_PerOrd As Integer
    Public ox21, ox22, ox23, ox25, ox26, ox27, ox29, ox31, ox32, ox33, ox35, ox36, ox37 As Integer
    Public ox41, ox42, ox43, ox44, ox45, ox46, ox47, ox48, ox49, ox51, ox52, ox53, ox54, ox55, ox56, ox57, ox58, ox59 As Integer
    Public Podpic_Внимание As Integer

    'Значения минимальных диаметров для труб
    Public Min_диаметр(333), Max_Диаметр(333) As Double
    ''' <summary>
    ''' VB array declarations give the upper bound, so (211) means indexes 0 to 211, that is 212
    ''' elements. Likewise Min_диаметр(333) holds 334 values.
    ''' </summary>
    Public met_dl(211), Kam_dl(211), Kam_sir(211), Name_kam(211) As Integer
    Public Obpod(60) As String
    Public NizCloy(9) As Double
    Public center(2) As Double 'координаты центра окружности или полилинии
    Public Hyp(100) As AcadHyperlink
    Public points(5) As Double
    Public insertionPoint(2) As Double
    Public Nlin(10) As String
    Public points11(14) As Double
    Public Tt(35) As Object
    Public Tsbor(100, 15) As Object
    Public hyy(4) As Double
    Public dol(7) As Double
    Public Nomera(50) As Integer
    ''' <summary>
    ''' Bounds of 12, 70 and 20 give 13 x 71 x 21 = 19383 Integer cells, all allocated when the
    ''' module is first used.
    ''' </summary>
    Public Vynoski(12, 70, 20) As Integer
    Public BlokiBaz(100, 10) As Single
    Public Element(50) As Single
    Public Ixi(12), iyi(12) As Integer
    Public PriznRis(50) As Integer
    Public Oci_X(12), Oci_Y(12), Oci_Ug(12), Oci_Xv(12), Oci_Yv(12), Oci_Ugv(12) As Single
    Public N_KodKol_Co(200) As Object
    Public KodKol_Co(200) As Integer
    Public X_Vkol(200), Y_Vkol(200), Fi_Vkol(200) As Single
    Public Nbas_Vkol(200) As Integer
    Public Diam_Vkol(12, 200) As Integer
    Public Glyb_Vkol(200) As Integer
    ''' <summary>
    ''' Both color fields are created as standalone COM color objects in the module's initializer,
    ''' so they are not Nothing the first time a routine sets their color values.
    ''' </summary>
    Public Color_GEN As AcadAcCmColor = New AcadAcCmColorClass()
    Public color As AcadAcCmColor = New AcadAcCmColorClass()
    Public ig_bkol(200), kod_dor(200), h_kol(200), N_Vkol(200), N_Vpg(200) As Integer
    Public Color_Co(12) As Integer
    Public Ygl_to(211) As Single
    Public Ttr(15) As String
    Public Co_metka(211) As Integer
    Public EckHaim(211), EckPlan(211), Prim(211), EckProf(211), Ygol_Plan(211) As String
    Public dt3(2), dt4(2), tw0(2), tw1(2), tw2(2), tw3(2), tw4(2), tw5(2), tw6(2) As Double
    Public P_сверху(211), P_снизу(211), P_ординате(211) As Integer
    Public NomCloy(6) As Integer
    Public toc1(2), toc2(2) As Double
    Public zagl(211), zal(211), Xb(211), HHT(211), HAT(211), h(211), G(211), ont(211), Xhh(211), OKT(211), dl(211), hgmin(211) As Double
    Public DLOK(10, 16) As Double
    Public nt(211), ILOT(211), NCEC(211), NOMCB(211), IG(211), IZAK(211), Nse(211), NOMPG(211), No(211), NOMKOL(211), ICTEC(211), IDOR(211), NYZA(211), LO(211), NTTZ(211) As Integer
    Public hz(211), DLZ(211), DOGZ(211), DDAZ(211), HOZ(211), OKTZ(211), YKKL(211) As Double
    Public NY(211), ntt(211), nycy(211) As Integer
    Public oci(211), OHT(211), KoordX(211), KoordY(211), KoordXc(211), KoordYc(211) As Double
    Public haim(211) As String
    Public Ykl(211), DLYS(211), Dog(211), DDA(211), ADL(211), Ho(211), PAB(211), dob(211), p1(211) As Double
    Public LEV(20, 10), Prab(20, 10) As Integer
    Public ImyaGeo(50), HtryhGeo(50) As String
    Public NomGeo(50) As Integer
    Public nnGeo(10) As Integer
    Public HGeo(211, 10) As Single
    Public AngelGeo(50), ScalGeo(50) As Single
    Public Pod_pic_tryb(10, 5) As String
    Public Cka_Tryb(211), Cka_H(211), Cka_Hat(211), Pere_Ot(211) As Double
    Public Abris_to(211), Osnov_to(211), PodPlan(211), Pik_et(211), Pik_et_Nom(211) As String
    Public Pik_et_Priv(211) As Single
    Public Formaty(3) As String

    ''' <summary>
    ''' Bridges from the .NET document manager to the COM interop model: the active document's
    ''' AcadDocument property is typed Object and is cast here, so callers get the same document the
    ''' user is working in.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As AcadDocument
        Get
            Return CType(Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.AcadDocument, AcadDocument)
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other launchers it does not change the current directory, and it reads VidAcad
    ''' only after the hdev check. Vubor.exe opens with normal rather than maximized focus.
    ''' </summary>
    Sub run_vubor()

        Dim Str_star, Str_end As Object 'для формирования списка при входе
        Str_star = ""
        Str_end = ""

        ' GetSetting returns an empty string for a missing key. In that case Disk is empty and the
        ' launch path becomes "\san\prof\Vubor.exe", resolved against the current drive.
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        If hdev > 0 Then Call DKLK4_close_p()


        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")
        ' Shell returns at once with a process id that is discarded, so this sub ends while
        ' Vubor.exe keeps running on its own.
        Shell(Disk & "\san\prof\Vubor.exe", vbNormalFocus)

        GoTo 1

998:
        Stroka = "Внимание! Исходный файл подосновы имеет ошибки. Для продолжения работы необходимо: "
        Stroka = Stroka & "1. Закрыть LORRIRIO    2.Открыть в AUTOCAD исходный файл геодезической подосновы  3. Вставить недостающие шрифты  4. Записать чертеж  5. Запустить LORRIRIO с рабочего стола "
        MsgBox(Stroka, vbInformation + vbOKOnly, "LORRIRIO")

        Kill(DirR & "Podocnova ")
1:

99:

    End Sub

    ''' <summary>
    ''' Picks which cross-section program to start from the first character of the stored Names
    ''' value.
    ''' </summary>
    Sub Run_SechOb()

        Names = GetSetting("ZaldaTra", "Startup", "Names")

        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")



        ' Makes the drive root the current directory. For example, Disk "D:" gives "D:\", and the
        ' program launched below starts from there.
        ChDir(Disk & "\")
        If hdev > 0 Then Call DKLK4_close_p()


        ' The two tests are complementary, so exactly one executable starts. For Names "Teplo" the
        ' first character is "T" and SechObTeplo.exe runs. For an empty Names, Mid returns "",
        ' which is not "T", so SechOb.exe runs.
        If Mid(Names, 1, 1) <> "T" Then Shell(Disk & "\san\prof\SechOb.exe", vbNormalFocus)
        If Mid(Names, 1, 1) = "T" Then Shell(Disk & "\san\prof\SechObTeplo.exe", vbNormalFocus)

    End Sub

    ''' <summary>
    ''' Same sequence as the other launchers, but Boda.exe opens maximized.
    ''' </summary>
    Sub Run_Boda()
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")
        ChDir(Disk & "\")
        If hdev > 0 Then Call DKLK4_close_p()
        Shell(Disk & "\san\prof\Boda.exe", vbMaximizedFocus)

    End Sub
    ''' <summary>
    ''' Starts the same Kanaliz.exe as Run_Vubor_Kanaliz. The two differ only in the order in which
    ''' the settings are read and the directory is changed.
    ''' </summary>
    Sub Run_Kanaliz()
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")

        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        ChDir(Disk & "\")
        If hdev > 0 Then Call DKLK4_close_p()
        Shell(Disk & "\san\prof\Kanaliz.exe", vbMaximizedFocus)

    End Sub

    Sub Run_Vubor_Kanaliz()
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        ChDir(Disk & "\")
        If hdev > 0 Then Call DKLK4_close_p()
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")
        Shell(Disk & "\san\prof\Kanaliz.exe", vbMaximizedFocus)

    End Sub

    ''' <summary>
    ''' Reads both settings and sets the directory before the hdev check, then starts Gaz.exe
    ''' maximized.
    ''' </summary>
    Sub Run_Gaz()
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        ChDir(Disk & "\")
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")
        If hdev > 0 Then Call DKLK4_close_p()
        Shell(Disk & "\san\prof\Gaz.exe", vbMaximizedFocus)

    End Sub

    ''' <summary>
    ''' Same order of steps as Run_Gaz, launching Teplo.exe maximized.
    ''' </summary>
    Sub Run_Teplo()
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        ChDir(Disk & "\")
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")
        If hdev > 0 Then Call DKLK4_close_p()
        Shell(Disk & "\san\prof\Teplo.exe", vbMaximizedFocus)

    End Sub
    ''' <summary>
    ''' The only launcher that writes a setting: it guarantees VidAcad holds a value before
    ''' TexnPod.exe starts.
    ''' </summary>
    Sub Run_TexnPod()
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")
        ' Comparing a String with Nothing treats Nothing as an empty string, so both a missing key
        ' and an empty stored value take this branch. Saving "09" means later reads by any
        ' launcher find that value.
        If VidAcad = Nothing Then
            SaveSetting("ZaldaTra", "Startup", "VidAcad", "09")
            VidAcad = "09"
        End If
        If hdev > 0 Then Call DKLK4_close_p()
        ' The directory changes after the hdev check here, so DKLK4_close_p still runs with the
        ' previous current directory.
        ChDir(Disk & "\")
        Shell(Disk & "\san\prof\TexnPod.exe", vbNormalFocus)
    End Sub

End Module
