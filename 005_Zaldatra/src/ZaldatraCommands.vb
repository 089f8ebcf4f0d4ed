Imports Autodesk.AutoCAD.Runtime

' Nothing in the files starts 005's forms: these commands are their start.
Public Class ZaldatraCommands

    <CommandMethod("MDIParent1")>
    Public Sub ShowMDIParent1()
        Frm = New MDIParent1
        Frm.Show()
    End Sub

    <CommandMethod("Form1")>
    Public Sub ShowForm1()
        Dim form As New Form1
        form.Show()
    End Sub
End Class
