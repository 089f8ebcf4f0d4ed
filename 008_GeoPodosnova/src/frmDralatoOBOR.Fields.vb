' Holds the shared state for the rest of this partial form class: fixed-size arrays, counters and
' a scale factor, along with the constructor and the standard Dispose override. VB array bounds
' are inclusive, so each array holds one element more than its declared bound.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.PlottingServices
Imports Autodesk.AutoCAD.Geometry
Imports System.EventArgs
Imports System.String
Imports VB = Microsoft.VisualBasic
Imports Autodesk.AutoCAD.ApplicationServices.Application

Partial Public Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form

    'Является обязательной для конструктора форм Windows Forms

    Public n_CtR_Tryb As Integer = -1
    ''' <summary>
    ''' Holds 17 values, indices 0 to 16, the same size as y_oci.
    ''' </summary>
    Dim X_oci(16) As Double
    ''' <summary>
    ''' Each of these five arrays holds three values, indices 0 to 2.
    ''' </summary>
    Dim _centerXyz0(2) As Double
    Dim _centerXyz1(2) As Double
    Dim _centerXyz2(2) As Double
    Dim _centerXyz3(2) As Double
    Dim _centerXyz4(2) As Double

    ''' <summary>
    ''' These six arrays hold 21 values each, indices 0 to 20; Nn_ctyk starts at zero.
    ''' </summary>
    Dim X_ctyk(20) As Double
    Dim Y_ctyk(20) As Double
    Dim Z_ctyk(20) As Double
    Dim Xn_ctyk(20) As Double
    Dim Yn_ctyk(20) As Double
    Dim Zn_ctyk(20) As Double
    Dim Nn_ctyk As Integer = 0

    Dim y_oci(16) As Double

    Public N_p_o As Integer = 1

    Public G135 As Integer = 0
    Public G7911 As Integer = 0
    Public B246 As Integer = 0
    Public B81012 As Integer = 0

    ''' <summary>
    ''' These five arrays hold 1000 entries each, indices 0 to 999.
    ''' </summary>
    Dim Im_n(999) As String
    Dim Dmi_n(999) As Integer
    Dim Dma_x(999) As Integer
    Dim DLi_n(999) As Integer
    Dim Sir_x(999) As Integer

    Dim _scale As Double = 0.001

    Dim L_S(20) As Double
    Dim Name_Row(30) As String
    Dim N_Si_Row(30) As Integer

    Dim Nom_Kod_str As Integer = 0
    Dim Nom_Kod_arm As Integer = 0
    ''' <summary>
    ''' Holds 201 rows by 3 columns.
    ''' </summary>
    Dim Nom_Kod(200, 2) As Integer
    Dim N_dop_tr As Integer = 0
    Dim Rasst_x As Double = 1.0
    Dim Rasst_y As Double = -1.0

    ''' <summary>
    ''' InitializeComponent must run before any control on the form is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            ' Managed components are released only on an explicit Dispose call, not from the
            ' finalizer path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
