' Partial definition of a Windows Forms window that declares its controls and the form-wide state
' that the rest of the class works on. The controls are combo boxes, labels, a list box, text
' boxes, buttons, a group box and three data grid views with their text columns, all Friend and
' WithEvents so that handlers elsewhere in the class can bind to them through Handles clauses.
' After them come private scalars, strings and fixed-size arrays that live as long as the form and
' are visible to every member of the class. The constructor runs InitializeComponent before
' anything else, and Dispose releases the components container before handing off to the base
' form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents ties any Handles clause to whatever object the field currently holds, so
    ''' assigning a new control to one of these fields moves its handlers to the new instance and
    ''' detaches them from the old one.
    ''' </summary>
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents ComboBox3 As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Label4 As Label
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ComboBox5 As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents ComboBox6 As ComboBox
    Friend WithEvents ComboBox7 As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents ComboBox8 As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label17 As Label
    Friend WithEvents ComboBox9 As ComboBox
    Friend WithEvents Button7 As Button
    Friend WithEvents DataGridView3 As DataGridView
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents ComboBox10 As ComboBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents Button3 As Button
    ''' <summary>
    ''' Code reaches grid columns through these fields, and the digits in a name do not follow
    ''' declaration order (Column17 comes right after Column4), so a name tells nothing about a
    ''' column's position in its grid.
    ''' </summary>
    Friend WithEvents Column0 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column17 As DataGridViewTextBoxColumn
    Friend WithEvents Column18 As DataGridViewTextBoxColumn
    Friend WithEvents Column19 As DataGridViewTextBoxColumn
    Friend WithEvents Column20 As DataGridViewTextBoxColumn
    Friend WithEvents Column21 As DataGridViewTextBoxColumn
    Friend WithEvents Column22 As DataGridViewTextBoxColumn
    Friend WithEvents Column23 As DataGridViewTextBoxColumn
    Friend WithEvents Column24 As DataGridViewTextBoxColumn
    Friend WithEvents Column30 As DataGridViewTextBoxColumn
    Friend WithEvents Column31 As DataGridViewTextBoxColumn
    Friend WithEvents Column32 As DataGridViewTextBoxColumn
    Friend WithEvents Column33 As DataGridViewTextBoxColumn
    Friend WithEvents Column34 As DataGridViewTextBoxColumn
    Friend WithEvents Column35 As DataGridViewTextBoxColumn
    Friend WithEvents Column36 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents Column37 As DataGridViewTextBoxColumn
    Friend WithEvents Column38 As DataGridViewTextBoxColumn
    Friend WithEvents Column39 As DataGridViewTextBoxColumn
    Friend WithEvents Column40 As DataGridViewTextBoxColumn
    Friend WithEvents Column41 As DataGridViewTextBoxColumn
    Friend WithEvents Column42 As DataGridViewTextBoxColumn
    Friend WithEvents Column43 As DataGridViewTextBoxColumn
    Friend WithEvents Column44 As DataGridViewTextBoxColumn
    Friend WithEvents Column45 As DataGridViewTextBoxColumn
    Friend WithEvents Column46 As DataGridViewTextBoxColumn
    Friend WithEvents Column47 As DataGridViewTextBoxColumn
    Friend WithEvents Column48 As DataGridViewTextBoxColumn
    Friend WithEvents Column49 As DataGridViewTextBoxColumn
    Friend WithEvents Column50 As DataGridViewTextBoxColumn
    Friend WithEvents Column51 As DataGridViewTextBoxColumn
    Friend WithEvents Column52 As DataGridViewTextBoxColumn
    Friend WithEvents Column53 As DataGridViewTextBoxColumn
    Friend WithEvents Column54 As DataGridViewTextBoxColumn
    Friend WithEvents Column55 As DataGridViewTextBoxColumn
    Friend WithEvents Column56 As DataGridViewTextBoxColumn
    Friend WithEvents Column57 As DataGridViewTextBoxColumn
    Friend WithEvents Column58 As DataGridViewTextBoxColumn
    Friend WithEvents Column59 As DataGridViewTextBoxColumn
    Friend WithEvents Column60 As DataGridViewTextBoxColumn
    Friend WithEvents Column61 As DataGridViewTextBoxColumn
    Friend WithEvents Column62 As DataGridViewTextBoxColumn
    Friend WithEvents Column63 As DataGridViewTextBoxColumn
    Friend WithEvents Column64 As DataGridViewTextBoxColumn
    Friend WithEvents Column65 As DataGridViewTextBoxColumn
    Friend WithEvents Column66 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column15 As DataGridViewTextBoxColumn
    Friend WithEvents Column13 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column12 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    Friend WithEvents Column14 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewTextBoxColumn
    Friend WithEvents Column25 As DataGridViewTextBoxColumn
    Friend WithEvents Column26 As DataGridViewTextBoxColumn
    Friend WithEvents Column27 As DataGridViewTextBoxColumn
    Friend WithEvents Column28 As DataGridViewTextBoxColumn
    Friend WithEvents Column29 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column16 As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Unlike its neighbours, this column field has a Cyrillic identifier, and any code that refers
    ''' to it must use exactly that spelling.
    ''' </summary>
    Friend WithEvents ТолщПесчОснования As DataGridViewTextBoxColumn
    Friend WithEvents Column67 As DataGridViewTextBoxColumn
    Friend WithEvents Column68 As DataGridViewTextBoxColumn
    Friend WithEvents Column69 As DataGridViewTextBoxColumn
    Friend WithEvents Column70 As DataGridViewTextBoxColumn
    Friend WithEvents Column71 As DataGridViewTextBoxColumn
    Friend WithEvents Label23 As Label

    ''' <summary>
    ''' vbNewLine is the carriage-return and line-feed pair. As a Const, its value is compiled into
    ''' every place BkPs is used.
    ''' </summary>
    Const BkPs As String = vbNewLine
    ''' <summary>
    ''' In VB the number in the declaration is the upper bound, not the count, so Name_Row and
    ''' Name_Row_sech_O each hold 31 strings at indices 0 through 30, and all of them start as
    ''' Nothing.
    ''' </summary>
    Private Name_Row(30) As String
    Private Name_Row_sech_O(30) As String
    Private n_Ctol As Integer
    Private n_DG_3 As Integer 'Номер строки в таблице1
    Private N_bas_s As Integer
    Private kod_tr As Integer
    Private nom_Sec As Integer

    Private R_Str As String     ' строка в XML файле
    Private Nam_Tab_xml As String
    Private Nam_Tryb As String
    Private Nam_Tab_xml0 As String
    Private Materialy As String
    Private Nas As String
    Private Diametry As Integer
    Private D1 As Double
    Private D2 As Double
    Private Stroka As String
    Private FileName As String
    Private dia_tr As Integer
    Private tol_st As Double
    Private dlina As Double
    Private Vucota As Double

    'переменные для отрисовки секции
    Private dlinaT As Double
    Private VucotaT As Double
    Private X_0 As Integer                            'переменная значение координаты X начала координаты участка
    Private Y_0 As Integer                            'переменная значение координаты Y начала координаты участка
    Private Y As Integer                                     'переменная значение координаты Y

    ''' <summary>
    ''' An upper bound of 999 gives 1000 slots, indices 0 to 999. Index 1000 throws
    ''' IndexOutOfRangeException rather than growing the array.
    ''' </summary>
    Private Rez_Tol_izo(999) As Integer      'Строка Результирующий массив толщин изоляции'
    Private n_ctr_ob As Integer              'Количество участков обвязки
    Private x_c As Integer             'Координаты начала строительства
    Private y_c As Integer
    Private Rez_kodcoT As Integer
    Private N_Rez As Integer

    ''' <summary>
    ''' Every Rez_ array is declared with the same upper bound of 999, so any index from 0 to 999 is
    ''' valid in all of them, even though their element types differ (String, Integer, Double).
    ''' </summary>
    Private Rez_KodCeti(999) As String
    Private Rez_NomCech(999) As Integer
    Private Rez_KodCo(999) As Integer
    Private Rez_TolIzol(999) As Double
    Private Rez_PrCO(999) As Integer
    Private Rez_Priv_X(999) As Integer
    Private Rez_Priv_Y(999) As Integer

    ''' <summary>
    ''' Rez_tol_st holds Integers while tol_st is a Double, so a value converted from one to the
    ''' other is rounded with banker's rounding: 4.5 becomes 4 and 5.5 becomes 6.
    ''' </summary>
    Private Rez_dia_tr(999) As Integer
    Private Rez_tol_st(999) As Integer
    Private Rez_yar(999) As Integer
    Private X_MAX As Integer
    Private Y_MAX As Integer
    Private mas As Double
    Private Rez_KodCoz As Integer
    ''' <summary>
    ''' Because gab_L and gab_H are typed Object, they accept any value, and any member used on them
    ''' is resolved at run time, so a missing member shows up as an exception while the program runs
    ''' rather than when it is compiled.
    ''' </summary>
    Private gab_L As Object
    Private gab_H As Object
    Private Ns_G2 As Integer
    Private Nct_g2 As Integer
    ''' <summary>
    ''' A two-dimensional array with bounds 5 and 99 holds 6 by 100, or 600 strings. The first index
    ''' runs 0 to 5 and the second 0 to 99.
    ''' </summary>
    Private Popp_P(5, 99) As String

    ''' <summary>
    ''' The controls declared above remain Nothing until InitializeComponent runs, so any code added
    ''' to the constructor that touches them has to come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even when disposing the components
        ' container throws.
        Try
            ' When disposing is False, the call comes from finalization, and other managed objects
            ' such as the container must not be touched. The check for Nothing covers a form that
            ' never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form call disposes the form's window handle and its child controls, so it
            ' must run last, after the container has been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
