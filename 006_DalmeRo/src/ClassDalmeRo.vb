Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' The part's start: one command a form (the road plan, the red profile, the cross-sections).
''' </summary>
Public Class ClassDalmeRo

    <CommandMethod("DorPlan")>
    Public Sub DorPlan()
        Dim frm As New frmDorPlan()
        frm.Show()
    End Sub

    ''' <summary>frmProfil reads the settings and scales that Nastroyka leaves; its Load does not call it.</summary>
    <CommandMethod("Profil")>
    Public Sub Profil()
        Nastroyka()
        Dim frm As New frmProfil()
        frm.Show()
    End Sub

    <CommandMethod("Poperechnik")>
    Public Sub Poperechnik()
        Dim frm As New frmPoperechnik()
        frm.Show()
    End Sub
End Class
