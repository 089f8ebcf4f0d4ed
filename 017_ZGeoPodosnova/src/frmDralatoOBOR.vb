Imports EvnoTec.ZaldeLix
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports System.Runtime.InteropServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even when disposing the component container throws, so
        ' the form's window handle and child controls are still released.
        Try
            ' Managed components are disposed only when disposing is True. On the finalizer path
            ' (False), other managed objects may already be finalized, so they are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Declared without As, so these are Object and late-bound. Each starts as Nothing and takes
    ''' the type of whatever is assigned.
    ''' </summary>
    Dim metka, pod, dobax, Met_poz

    ''' <summary>
    ''' These Public Integer fields start at 0 until set by the form or from outside.
    ''' </summary>
    Public n_CtR_Tryb As Integer 'переменная типа линия связи от фонаря на стене
    'Выбор количеств и диаметров труб для расчета и прокладки
    Public N_DataGridView5 As Integer 'Переменная количества строк в таблице Excel DataGridView5 для выбора диаметров
    Public nn_DataGridView4 As Integer 'Переменная количества строк в таблице Excel DataGridView4 для выбора материалов
    Public Nct_g2 As Integer 'Переменная количества строк в таблице Excel DataGridView1
    Public n_DataGridView1 As Integer 'Переменная количества строк в таблице Excel DataGridView1
    ''' <summary>
    ''' X_oci has 17 slots (0 to 16), the same size as y_oci below. The angles and diameters start
    ''' at 0.
    ''' </summary>
    Dim X_oci(16) As Double, ygol_1 As Double, ygol_2 As Double, ygol_3 As Double, ygol_4 As Double, Dia_1 As Double, Dia_2 As Double, Dia_3 As Double, Dia_4 As Double
    ''' <summary>
    ''' Each point array has three slots, indices 0 to 2.
    ''' </summary>
    Dim C_xyz0(2) As Double, C_xyz1(2) As Double, C_xyz2(2) As Double, C_xyz3(2) As Double, C_xyz4(2) As Double
    Dim Ygol_Gor As Double, Ygol_Ver As Double

    ''' <summary>
    ''' Each of the six joint arrays here and on the next line holds 21 values, indices 0 to 20, so
    ''' at most 21 joints can be stored.
    ''' </summary>
    Dim X_ctyk(20) As Double, Y_ctyk(20) As Double, Z_ctyk(20) As Double
    Dim Xn_ctyk(20) As Double, Yn_ctyk(20) As Double, Zn_ctyk(20) As Double

    Dim Nn_ctyk As Integer = 0 'количество стыков 
    'Расчет трассы
    Dim y_oci(16) As Double 'массив расстояний по оси трассы между скважинами
    Dim p_pol
    Dim N_obor As Integer

    Public N_p_o As Integer = 1  'Переменная переключения последовательности ввода последовательности ввода вверх 1 ввниз 2


    Public G135 As Integer = 0 'Переменная переключения строк при разной направленности  с директриса 1-3-5
    Public G7911 As Integer = 0 'Переменная переключения строк при разной направленности  с директриса 7-9-11
    Public B246 As Integer = 0
    Public B81012 As Integer = 0

    Public Kolod As String ' Переменная колодец мы в нем или нет

    Dim N_detbas As Integer 'Номер дета

    ''' <summary>
    ''' VB bounds are upper indices, so each of these five arrays has 1000 slots, 0 to 999. One
    ''' shared index from 0 to 999 is valid in all of them.
    ''' </summary>
    Dim Im_n(999) As String, Dmi_n(999) As Integer, Dma_x(999) As Integer
    Dim DLi_n(999) As Integer, Sir_x(999) As Integer, Disk As String, DirR As String, Names As String
    ''' <summary>
    ''' 21 slots, indices 0 to 20.
    ''' </summary>
    Dim L_S(20) As Double 'Сечение контур
    Dim ru As String, Nom_Yzl As String, Stroka As String 'Номер узла труб 
    Dim Vol_bas As Integer, Vol_CO As Integer
    Dim Diam As String, Creda As String, Mater As String
    Dim NamOgrawBegin As String, NamOgrawEnd As String, Nam_Tab_xml As String 'имя файла в которое записывается строка из таблицы для заполнения Excel
    Dim n_Ctol As Integer, n_Ob As Integer   'номер столбца таблицы Excel и номер обоймы
    ''' <summary>
    ''' Name_Row and N_Si_Row both have 31 slots, 0 to 30, so one column index fits both.
    ''' </summary>
    Dim Name_Row(30) As String  'Номер столбца таблицы Excel
    Dim N_Si_Row(30) As Integer  'Номер круга столбца таблицы Excel
    Dim Nom_sech_In As String, Nom_sech_Out As String 'Номер сечения входного и выходного клапанов
    Dim n_strok_sech As Integer 'Количество строк в таблицах на которые находятся сечения
    Dim Nom_Kod_str As Integer = 0 'Номер строки в таблице кодов
    Dim Nom_Kod_arm As Integer = 0 'Номер арматуры в таблице кодов
    ''' <summary>
    ''' Two-dimensional: 201 rows (0 to 200) by 3 columns (0 to 2). A row index of 201 or more
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Dim Nom_Kod(200, 2) As Integer 'Номер строки и арматуры строки таблицы кодов
    ''' <summary>
    ''' Object-typed, like dia_tr, D1 and D2 below, and Nothing until first assigned.
    ''' </summary>
    Dim Materialy, Diametry, Nas  'Материалы
    Dim N_dop_tr As Integer = 0 'Номер диаметра трубы
    Dim dia_tr, D1, D2

    ''' <summary>
    ''' InitializeComponent creates every control declared above, and until it returns those fields
    ''' are Nothing. Any constructor code that touches controls must follow this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' These start at 1 and -1 rather than the Double default of 0.
    ''' </summary>
    Dim Rasst_x As Double = 1
    Dim Rasst_y As Double = -1
    ''' <summary>
    ''' Object-typed and Nothing until assigned.
    ''' </summary>
    Dim Name_yz, Kol_yz 'Название узла и количество таких узлов

    Dim Ygol_det1 As Double  'Угол поворота участка дета между соседними деталями канала
    Dim Name_d
End Class 'Конец исполняемой формы
