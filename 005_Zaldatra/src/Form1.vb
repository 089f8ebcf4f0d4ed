''' <summary>
''' Launches an external program from a folder saved in the user's VB registry settings and reports
''' any launch failure in a message box; another button shows the currently active form.
''' </summary>
Public Class Form1

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Any error here, such as a missing executable, is reported to the user.
        On Error GoTo LaunchFailed
        Dim folder As Object
        folder = GetSetting("ZaldaTra", "Startup", "Disk", "")
        ' Shell returns once the program has started, without waiting for it to exit.
        Shell(folder & "\san\prof\Papka.exe", AppWinStyle.NormalFocus)
        Exit Sub
LaunchFailed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' ActiveForm is the shared Form property for whichever form is active, not this instance.
        Form1.ActiveForm.Show()
    End Sub
End Class
