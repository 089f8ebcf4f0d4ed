' Declares a form whose Load and Deactivate handlers run no code.
Namespace Vyxod
Public Class frmRisPlan

    Private Sub frmRisPlan_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate

    End Sub

    Private Sub frmRisPlan_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
