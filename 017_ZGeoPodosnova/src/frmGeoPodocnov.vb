Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGeoPodocnov
    Inherits System.Windows.Forms.Form

    'Требуется для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a WithEvents field moves its Handles-clause handlers to the new control.
    ''' </summary>
    Friend WithEvents Label5 As Label
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Button1 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Button8 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Button14 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents LinkLabel3 As LinkLabel
    Friend WithEvents Label2 As Label
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents Button16 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents Button18 As Button
    Friend WithEvents LinkLabel4 As LinkLabel
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents Button19 As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents TextBox10 As TextBox
    Friend WithEvents Button20 As Button
    Friend WithEvents Button21 As Button
    Friend WithEvents Button22 As Button
    Friend WithEvents Button23 As Button
    Friend WithEvents Button24 As Button
    Friend WithEvents Button26 As Button
    Friend WithEvents Button27 As Button
    Friend WithEvents Button28 As Button
    Friend WithEvents Button29 As Button
    Friend WithEvents Button25 As Button
    Friend WithEvents Button30 As Button
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Button33 As Button
    Friend WithEvents Button34 As Button

    Dim Nom_poz As Integer 'текущая позиция транзакция
    Dim KolT As Long
    ''' <summary>
    ''' Declared without a type, these are Object, so calls on them bind at run time.
    ''' </summary>
    Dim xxN, xxK
    Dim Circus As ZWCAD.ZcadCircle
    Dim QText As ZWCAD.ZcadText
    Dim hd As Integer
    Dim xx
    ''' <summary>
    ''' The VB bound is the upper index: 1001 slots, 0 to 1000.
    ''' </summary>
    Dim Mas_kod_nci(1000) As String
    Dim N_dop_ogr As String
    Dim m_me As Integer
    Dim FrmAVTPOIT

    ''' <summary>
    ''' Every WithEvents control field is Nothing until InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally runs the base Dispose even if disposing the components throws, so the form's
        ' own cleanup always happens.
        Try
            ' components stays Nothing when the form owns no designer components; they are
            ' disposed only on an explicit Dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
