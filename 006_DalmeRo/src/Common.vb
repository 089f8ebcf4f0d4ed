' Holds the program's shared state in one module: an accessor for the active drawing's COM
' document, many public fields and fixed-size arrays that other routines read and write, and
' object-type name constants. Nothing here synchronizes or resets these fields, so whatever one
' routine leaves in them is what the next routine sees. The only routine, Sechen, reads start-up
' settings from the registry. It then copies a template database into the working folder if the
' database is absent, and shows the user an instruction message.
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.ApplicationServices

Partial Module Common


    ''' <summary>
    ''' The value is fetched again on every access from the document manager's active document, so
    ''' it refers to whichever drawing is active at that moment, not the one active when the module
    ''' loaded. It needs an open active document.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            ThisDrawing = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property
 

    Public PrPov As Integer
    Public PrPov2 As Integer

    Public N_pop As Integer
    ''' <summary>
    ''' Array bounds are upper indexes, so each of these arrays has 1000 slots, 0 through 999.
    ''' Writing to index 1000 throws IndexOutOfRangeException.
    ''' </summary>
    Public PK_pop(999) As Integer
    Public PDop_pop(999) As Double
    Public Dl_m_pop(999) As Double
    Public Vie_pop(999) As Double
    Public Nac_pop(999) As Double

    ''' <summary>
    ''' Const values are fixed at compile time, and unlike the fields around them, no routine can
    ''' reassign them.
    ''' </summary>
    Public Const X_ved As Double = -500
    Public Const Y_ved As Double = 0
    Public DLIna_c As Double
    Public YMIN_Tab As Double
    Public Sym_Vie_pop As Double
    Public Sym_Nac_pop As Double

    Public Const koli As Integer = 50
    Public N_pic1 As Integer
    Public N_pic2 As Integer

    ''' <summary>
    ''' These arrays are declared without bounds, so they are Nothing until sized with ReDim.
    ''' Indexing one before that throws NullReferenceException.
    ''' </summary>
    Public PrivyazkiL_N() As Double
    Public PrivyazkiP_N() As Double
    Public Dor_Uklon_L_N() As Double
    Public Dor_Uklon_P_N() As Double
    Public Dor_VertRazm_L_N() As Double
    Public Dor_VertRazm_P_N() As Double
    Public K_Polos_l_N As Integer
    Public K_Polos_P_N As Integer
    Public Dl_L() As Double
    Public Dl_P() As Double
    Public Ugol_L() As Double
    Public Ugol_P() As Double
    Public X_oci_poper As Double
    Public L_R() As Double
    Public Z_R() As Double
    Public Jmm As Integer
    Public X0_L() As Double
    Public Y0_L() As Double
    Public Z0_L() As Double
    Public X0_P() As Double
    Public Y0_P() As Double
    Public Z0_P() As Double
    Public X0_osi As Double
    Public Y0_osi As Double
    Public Z0_Osi As Double
    Public Dl_Z() As Double
    Public Otm_Z() As Double
    Public Kol_Tzemli As Integer
    Public Hag_Z As Double
    Public X_L_z() As Double
    Public Y_L_z() As Double
    Public Z_L_Z() As Double
    Public X_P_z() As Double
    Public Y_P_z() As Double
    Public Z_P_Z() As Double
    Public Lev() As Double
    Public Prav() As Double
    Public il As Integer
    ''' <summary>
    ''' These four have no As clause, so they are Object and every use is late-bound. The same holds
    ''' for T1, T2, Niz_шапки and the Sech_Name elements.
    ''' </summary>
    Public NomP, NomR, Frm, FrmPop


    Public Almaz As Almaz.Almaz3x000004

    Public Prompt As String
    Public SelObj As Long

    ''' <summary>
    ''' These strings have the form of AutoCAD ObjectName values, so an entity's ObjectName can be
    ''' compared against them to pick entities by type.
    ''' </summary>
    Public Const St_Block As String = "AcDbBlockReference"
    Public Const St_Line As String = "AcDbLine"
    Public Const St_Circle As String = "AcDbCircle"
    Public Const St_Ellipse As String = "AcDbEllipse"
    Public Const St_Point As String = "AcDbPoint"
    Public Const St_Polyline As String = "AcDbPolyline"
    Public Const St_2dPolyline As String = "AcDb2dPolyline"
    Public Const St_3dPolyline As String = "AcDb3dPolyline"
    Public Const St_Text As String = "AcDbText"
    Public Const St_MText As String = "AcDbMText"
    ''' <summary>
    ''' This differs from St_MText only in the case of one letter, so a case-sensitive comparison
    ''' against both accepts either spelling.
    ''' </summary>
    Public Const St_MText1 As String = "AcDbMtext"

    Public ssobjs As Autodesk.AutoCAD.Interop.AcadSelectionSet

    '  Глобальные переменные  **********************************************************

    Public Const Pi As Double = 3.14159265358979
    ''' <summary>
    ''' The color object is created when the module is first used and is shared by all callers, so a
    ''' color one routine sets stays in effect until another routine changes it.
    ''' </summary>
    Public Color As New AcadAcCmColor
    Public Color_Gen As New AcadAcCmColor
    Public frmPri As Double

    Public Stroka As String

    Public Rast As Double
    Public ChagPic As Double
    Public Npic As Integer

    Public Mas_type As Double

    Public Ug As Double
    Public Z1 As Double
    Public Z2 As Double
    Public Zr As Double

    Public Dlina As Double
    Public Niz_шапки

    '  ********************************************************************
    Public Nnn_b As Long
    Public Nnn As Long
    ' Disk, DirR, Ru, Names and FolderWork are the host's settings in the shared module Nastr (App),
    ' the ones DKLK5 reads and sets.

  
    Public stAppName As String


    Public n_per As Integer

    ''' <summary>
    ''' An upper bound of 1000 gives 1001 slots, 0 through 1000, one more than the 999-bound arrays
    ''' above.
    ''' </summary>
    Public X1_per(1000) As Double
    Public Y1_per(1000) As Double

    Public X2_per(1000) As Double
    Public Y2_per(1000) As Double

    Public Z1_per(1000) As Double
    Public Z2_per(1000) As Double
    Public D_per(1000) As Double
    Public Z_norm(1000) As Double
    Public L_per(1000) As Double
    Public Haim(1000) As String

    Public T1, T2
    ''' <summary>
    ''' Each array has three elements, indexes 0 to 2, which is the size AutoCAD COM methods take
    ''' for a point's X, Y and Z.
    ''' </summary>
    Public tw0(2) As Double
    Public tw1(2) As Double
    Public tw2(2) As Double
    Public tw3(2) As Double
    Public tw4(2) As Double
    Public tw5(2) As Double
    Public tw6(2) As Double
    Public tw7(2) As Double

    Public Mass_x As Double
    Public Mass_y As Double
    Public Mash_x As Double
    Public Mash_y As Double
    Public N_tec As Integer
    Public N_tras As Integer

    ''' <summary>
    ''' An upper bound of 80 gives 81 slots. The (200) arrays below have 201 slots and the (500)
    ''' arrays have 501.
    ''' </summary>
    Public KoordXc_isx(80) As Double
    Public KoordYc_isx(80) As Double
    Public KoordX_isx(80) As Double
    Public KoordY_isx(80) As Double

    Public KoordXc(80) As Double
    Public KoordYc(80) As Double
    Public KoordX(80) As Double
    Public KoordY(80) As Double
    Public LL1(80) As Double
    Public LL2(80) As Double
    Public Radius(80) As Double
    Public Hat_c(80) As Double
    Public Hat(80) As Double
    Public Uchirenie(80) As Double
    Public LLotr(80) As Double
    Public LLokr(80) As Double
    Public Xokr(80) As Double
    Public Yokr(80) As Double
    Public Xp(80) As Double
    Public Yp(80) As Double
    Public Xl1(80) As Double
    Public Yl1(80) As Double
    Public Xl2(80) As Double
    Public Yl2(80) As Double

    Public Xklot(200) As Double
    Public Yklot(200) As Double
    Public Xklo As Double
    Public Yklo As Double
    Public N_klot As Integer
    Public Dlin_B As Double
    Public Dlin_V As Double
    Public Napr(80) As Integer
    Public Nkk(80) As String
    Public Kkk(80) As String
    Public NkkP(80) As String
    Public KkkP(80) As String
    Public Nko(80) As String
    Public Kko(80) As String
    Public NkoP(80) As String
    Public KkoP(80) As String
    Public Vug(80) As String
    Public VugP(80) As String
    Public Ntr As String
    Public Ktr As String
    Public KT1(80) As Double
    Public KT2(80) As Double
    Public Dt1(80) As Double
    Public Dt2(80) As Double
    Public p1(80) As Double
    Public p2(80) As Double
    Public Bisekt(80) As Double
    Public Domer(80) As Double
    Public Alfa(80) As Double
    Public bt1(80) As Double
    Public bt2(80) As Double

    ''' <summary>
    ''' These arrays are two-dimensional and unbounded. ReDim must give both dimensions before use,
    ''' and ReDim Preserve can only change the last one.
    ''' </summary>
    Public X_ort_line(,) As Double
    Public Y_ort_line(,) As Double
    Public Z_Hat(,) As Double
    Public Uklon_L(,) As Double
    Public Uklon_P(,) As Double
    Public Uklon(,) As Double

    Public X_pic() As Double
    Public Y_pic() As Double
    Public Z_pic() As Double
    Public L_pic() As Double
    Public Z_pic_Kr() As Double
    Public Nom_Sech() As Integer
    Public xm() As Double
    Public ym() As Double
    Public beta() As Double
    Public N_pic As Integer

    Public Pas As Double
    Public jm As Long
    ''' <summary>
    ''' These are Long, not Double, so a fractional value assigned here is rounded to a whole number
    ''' by the conversion.
    ''' </summary>
    Public Z_min As Long
    Public Z_max As Long

    'Вспомогательные для сечений
    Public DeltaL As Double
    Public DeltaP As Double

    ' Глобальные переменные - все имена!!!!

    'Массивы Для поперечников
    Public Dor_Haim_L() As String
    Public Dor_Haim_P() As String

    Public PrivyazkiL() As Double
    Public PrivyazkiP() As Double
    Public Dor_Uklon_L() As Double
    Public Dor_Uklon_P() As Double
    Public Dor_VertRazm_L() As Double
    Public Dor_VertRazm_P() As Double
    Public K_Polos_l As Integer
    Public K_Polos_P As Integer
    Public X_osi As Double
    Public Y_osi As Double
    Public Z_Osi As Double
    Public Z_Hat_osi As Double
    Public X_L() As Double
    Public Y_L() As Double
    Public Z_L() As Double
    Public Z_hat_L() As Double
    Public X_P() As Double
    Public Y_P() As Double
    Public Z_P() As Double
    Public Z_hat_P() As Double

    'Массивы для сеток 

    '**********************************
    Public Sech_kol As Integer
    ''' <summary>
    ''' With no As clause, each element is Object, so a section name can be stored here without
    ''' conversion.
    ''' </summary>
    Public Sech_Name(500)
    Public Sech_Npic(500) As Long
    Public Sech_Dlin(500) As Double
    Public Sech_Zk(500) As Double
    Public Sech_razm_L(500) As Double
    Public Sech_razm_P(500) As Double
    Public Sech_Uklon_L(500) As Double
    Public Sech_Uklon_P(500) As Double

    '**********************************

    Public lineLi As AcadLine
    Public layerObj As AcadLayer
    Public Psi As Double

    ''' <summary>
    ''' Sechen reads three settings from the registry under application ZaldaTra, section Startup,
    ''' into the shared fields. It then makes sure the working folder holds Дорога.mdb and tells the
    ''' user which tables to fill. It never opens or reads the database itself.
    ''' </summary>
    Sub Sechen()
        '*************************************
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        ' The file name is appended to DirR directly, so DirR must end with a path separator for
        ' the check and the copy to land in the folder.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Ru = GetSetting("ZaldaTra", "Startup", "Rus")

        ' Dir returns an empty string when no matching file exists, so the template is copied only
        ' when the database is absent. An existing, already filled database is left untouched.
        If Dir(DirR + "Дорога.mdb", FileAttribute.Normal) = "" Then
            ' The source path is Disk, then \Dorogi\bas\, then the Ru setting as a subfolder. If
            ' that file is missing, FileCopy throws and the message is never shown.
            FileCopy(Disk + "\Dorogi\bas\" + Ru + "\Дорога.mdb", DirR +
                     "Дорога.mdb")
        End If
        ' vbOKOnly shows a modal box with a single button, so Sechen returns only after the user
        ' dismisses it. The text names the tables НаименованияСеченийПоперечников and
        ' Sechen_Dor_elm and says the database can move from object to object, gaining new data.
        Dim b As Object = MsgBox("Средствами Access MSOfice открыть в рабочем каталоге  базу данных Дорога.mdb" + vbCrLf +
                               "Заполнить таблицы 'НаименованияСеченийПоперечников' и  'Sechen_Dor_elm'" +
                               vbCrLf +
                               "Созданная база сечений может переходить из объекта в объект, пополняясь новыми  данными." + vbCrLf,
                               vbOKOnly, "ИНЖКАД дороги")

    End Sub
    '*******************************************


End Module
