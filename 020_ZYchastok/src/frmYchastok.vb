Imports ZWCAD

' Existing networks (Cysh, Cysh111): each "Записать" appends one network line to DirR\SetiSu.txt,
' the file RisSuchSet draws and IshFlS crosses with the route. Layout as they read it: a count n and
' n + 1 header lines, then 21-line records: "___", code, blank, type, diameter (typed in mm, written
' in m as the profile takes it), blank, start X Y level, end X Y level, nine blank lines.
Public Class frmYchastok
    Public ReadOnly Property ThisDrawing As ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Dim El, P, T1, T2 As Object

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The form is hidden while the line is picked and shown again however the pick ends.
        Me.Hide()
        On Error GoTo L0
        ThisDrawing.Utility.GetEntity(El, P, " Укажите линию ")
        If El.ObjectName = "AcDbLine" Then
            T1 = El.StartPoint
            T2 = El.EndPoint
            TextBox3.Text = Str(T1(2))
            TextBox4.Text = Str(T2(2))
        End If
L0:
        Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim i, n As Integer
        If T1 Is Nothing Then Exit Sub
        n = FreeFile()
        If Dir(DirR & "SetiSu.txt") = "" Then
            FileOpen(n, DirR & "SetiSu.txt", OpenMode.Output)
            PrintLine(n, "0")
            PrintLine(n, "Существующие сети")
        Else
            FileOpen(n, DirR & "SetiSu.txt", OpenMode.Append)
        End If
        PrintLine(n, "___")
        PrintLine(n, TextBox2.Text)
        PrintLine(n, "")
        PrintLine(n, ComboBox1.Text)
        PrintLine(n, Str(Val(TextBox1.Text) / 1000))
        PrintLine(n, "")
        PrintLine(n, Str(T1(0)))
        PrintLine(n, Str(T1(1)))
        PrintLine(n, Str(Val(TextBox3.Text)))
        PrintLine(n, Str(T2(0)))
        PrintLine(n, Str(T2(1)))
        PrintLine(n, Str(Val(TextBox4.Text)))
        For i = 13 To 21
            PrintLine(n, "")
        Next
        FileClose(n)
    End Sub
End Class
