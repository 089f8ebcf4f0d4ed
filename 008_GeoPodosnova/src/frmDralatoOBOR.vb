' Declares a Windows Forms form class, its controls and its working state; the class derives from
' Form and carries the designer-generated attribute. The control fields are declared Friend
' WithEvents, so code in the same assembly can reach them and methods of the class can handle
' their events through Handles clauses. The remaining fields are class-level state: those marked
' Public can be read or set by any code holding the form instance, while those declared with Dim
' are private to the class. Every field starts at its type's default until assigned: zero for
' numbers and Nothing for strings and objects.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form

    'Требуется для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one of them detaches any
    ''' Handles-bound handlers from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A column field only holds the column object; the column appears in a grid only after it is
    ''' added to that grid's Columns collection.
    ''' </summary>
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
    ''' In a Dim list that ends with one As clause, every name takes that type, so both names here
    ''' are Object, and Dim at class level makes them Private.
    ''' </summary>
    Dim metka, _support As Object
    ''' <summary>
    ''' All four names share the single As Double, so each starts at 0.0.
    ''' </summary>
    Dim _pickDistance, DirectionX, DirectionY, DirectionZ As Double
    Dim dobax, ViewMode As Object
    ''' <summary>
    ''' These Public fields have no property wrapper, so outside writes reach the field directly,
    ''' with no validation and no change notification.
    ''' </summary>
    Public N_DataGridView5 As Integer
    Public nn_DataGridView4 As Integer
    Public Nct_g2 As Integer
    Public n_DataGridView1 As Integer
    ''' <summary>
    ''' All eight names share the single As Double and none is declared as an array, so each holds
    ''' exactly one value.
    ''' </summary>
    Dim _angle1, _angle2, _angle3, _angle4, _diameter1, _diameter2, _diameter3, _diameter4 As Double
    Dim LineAngle, _angleVertical As Double
    Dim p_pol As Object
    Dim N_obor As Integer
    Public Kolod As String
    Dim N_detbas As Integer
    Dim Disk As String
    Dim DirR As String
    Dim Names As String
    Dim ru As String
    Dim _nodeNumber As String
    Dim Stroka As String
    ''' <summary>
    ''' Both are Integer, so a Double passed through CInt into them is rounded to the nearest whole
    ''' number with halves going to the even neighbour; for example, 2.5 becomes 2 and 3.5 becomes
    ''' 4.
    ''' </summary>
    Dim Vol_bas, Vol_CO As Integer
    Dim Diam As String
    Dim Creda As String
    Dim Mater As String
    ''' <summary>
    ''' Until they are assigned, both strings are Nothing, so calling an instance member such as
    ''' Length on them throws NullReferenceException, while Len() returns 0.
    ''' </summary>
    Dim NamOgrawBegin, NamOgrawEnd As String
    Dim Nam_Tab_xml As String
    Dim n_Ctol As Integer
    Dim n_Ob As Integer
    Dim Nom_sech_In, Nom_sech_Out As String
    Dim n_strok_sech As Integer
    ''' <summary>
    ''' Typed as Object, these fields can hold any value, such as an array or a collection, and
    ''' using its members needs either a cast or late binding.
    ''' </summary>
    Dim Materialy, Diametry, Nas As Object
    Dim dia_tr, _diameterOne, _diameterTwo As Object
    Dim Name_yz, _countYz As Object
    Dim _angleDetail As Double
    Dim Name_d As Object
End Class
