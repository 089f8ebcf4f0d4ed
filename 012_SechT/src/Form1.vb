' Windows Forms form that keeps fixed-size arrays and integer counters as its state. It builds its
' controls through InitializeComponent in the constructor and frees its component container when
' disposed.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A VB array declared with (30) has 31 elements, indexed 0 to 30.
    ''' </summary>
    Dim Name_Row(30) As String
    Dim Name_Row_sech_O(30) As String

    Dim Met_fyt As Integer = 0

    Dim Rez_KodCozFyt As Integer = 0


    Dim dia_trTr As Integer = 0
    Dim dia_trFyt As Integer = 0

    Dim tol_stFyt As Integer = 0

    ''' <summary>
    ''' Each array declared with (999) holds 1000 elements, indexed 0 to 999.
    ''' </summary>
    Dim Rez_Tol_izo(999) As Integer
    Dim Rez_KodCeti(999) As String

    Dim Rez_NomCech(999) As Integer
    Dim Rez_KodCo(999) As Integer
    Dim Rez_TolIzol(999) As Double
    Dim Rez_PrCO(999) As Integer
    Dim Rez_Priv_X(999) As Integer
    Dim Rez_Priv_Y(999) As Integer
    Dim Rez_dia_tr(999) As Integer
    Dim Rez_tol_st(999) As Integer
    Dim Rez_yar(999) As Integer
    ''' <summary>
    ''' This is a 6 by 100 grid, with first index 0 to 5 and second index 0 to 99.
    ''' </summary>
    Dim Popp_P(5, 99) As String

    Dim components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components may be Nothing. When disposing is False (the finalizer path), managed
            ' objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this runs in Finally, the base form still disposes even if
            ' components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
