' Handlers for a form that manage "red" elevation marks and triangular faces in the drawing's
' model space. They clear marks and faces by layer, nudge numeric text boxes by 0.5, and open
' frmSurf_ACAD in mode "red" or "Bl" after copying the elevation limits from TextBox9 and
' TextBox10. Button27 picks points one at a time and labels each with an elevation from
' Klient_Land_Serv. Button29 exports faces on layer trian_Red to Red.pnt and Red.fac.
' Button30_Click reads red1.pnt, writes Red.pnt and Final.node, and starts triangulation2.exe.
' State is shared through module-level variables such as ModSP, KolT, tw1, allpoints and met_surf.
Imports nanoCAD
Imports System.Math

Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        ' Confirmation is asked only when Red.pnt exists in Nastr.DirR; otherwise the marks are
        ' deleted without a prompt.
        If Dir(Nastr.DirR & "Red.pnt") <> "" Then
            Dim A = MsgBox("Удалить информацию по отметкам красной земли, накопленной при работе данной программы?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "ИНЖКАД")
            If A = vbNo Then Exit Sub
        End If

        ' Half opacity and the disabled Button4 show that deletion is running; both are restored
        ' after the loop.
        Me.Opacity = 0.5
        Button4.Text = "Удаляются отметки!!!"
        Button4.Enabled = False

        Server.ModSP = ThisDrawing.ModelSpace
        For Each ob In ModSP
            If ob.Layer = "KrasnyeOtmetki" Then
                ob.Delete()
            ElseIf ob.Layer = "trian_Red" Then
                ob.Delete()
            End If
        Next

        Button4.Text = "Начать сначала"
        Button4.Enabled = True
        Me.Opacity = 1

    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' CDbl throws if the box does not hold a number; for "12.3" the box becomes "12.8".
        TextBox4.Text = CDbl(TextBox4.Text) + 0.5

    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TextBox4.Text = CDbl(TextBox4.Text) - 0.5

    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        TextBox2.Text = CDbl(TextBox2.Text) - 0.5
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        TextBox2.Text = CDbl(TextBox2.Text) + 0.5
    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        Me.Hide()
        ' met_surf is set before frmSurf_ACAD is created; Button30_Click_1 opens the same form
        ' with "Bl".
        met_surf = "red"

        ' Val returns 0 for text that does not start with a number, so an empty limit box gives a
        ' limit of 0.
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        ' Layers.Add makes sure the layer "trian" exists before the surface form is shown.
        Dim A1 = ThisDrawing.Layers.Add("trian")
        Frm = New frmSurf_ACAD
        Frm.Show()
        Exit Sub

    End Sub
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        Me.Hide()
        ' With Resume Next, cancelling GetPoint sets Err instead of throwing, and Err.Clear before
        ' each pick keeps an old error from ending the input.
        On Error Resume Next
        Sloi_Active("KrasnyeOtmetki")
        Prompt = vbCrLf & "Укажите точку на грание." & 1 & "|"
        Err.Clear()
        T2 = ThisDrawing.Utility.GetPoint(, Prompt)
        ' Cancelling the first point skips the marking and goes straight to showing the form
        ' again.
        If Err.Number <> 0 Then GoTo 1
        Dim x1 As Double = T2(0)
        Dim y1 As Double = T2(1)
        Dim Z1, Z2 As Double
        Dim QText
        ' Klient_Land_Serv is called with 5558 and the picked X and Y; the returned Z1 becomes the
        ' mark's elevation.
        Call Klient_Land_Serv(5558, x1, y1, Z1, Z2)
        tw1(0) = T2(0)
        tw1(1) = T2(1)
        tw1(2) = Z1
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = 1
        Circus.Lineweight = 20
        Circus.Update()

        ' The elevation is shown with two decimals, so 123.456 is labelled "123.46", and the text
        ' is placed at the same 3D point as the circle.
        Dim QZ = String.Format("{0:n2}", tw1(2))
        QText = ThisDrawing.ModelSpace.AddText(QZ, tw1, 0.2)
        QText.color = 1

        Dim i As Integer
        ' Up to 300 more points can be picked, and each pick rubber-bands from the first point T2.
        For i = 0 To 299
            Prompt = vbCrLf & "Укажите точку на грание.Окончание- замкните контур в 1-й точке" & i + 1 & "|"
            Err.Clear()
            T1 = ThisDrawing.Utility.GetPoint(T2, Prompt)
            If Err.Number <> 0 Then Exit For
            x1 = T1(0)
            y1 = T1(1)
            ' A pick less than 1 unit from the first point closes the contour and is not marked;
            ' for example, offsets of 0.6 and 0.6 give 0.72, which ends the loop.
            If (T1(0) - T2(0)) ^ 2 + (T1(1) - T2(1)) ^ 2 < 1 Then Exit For

            Call Klient_Land_Serv(5558, x1, y1, Z1, Z2)
            tw1(0) = T1(0)
            tw1(1) = T1(1)
            tw1(2) = Z1

            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = 1
            Circus.Lineweight = 20
            Circus.Update()
            QZ = String.Format("{0:n2}", tw1(2))
            QText = ThisDrawing.ModelSpace.AddText(QZ, tw1, 0.2)
            QText.color = 1
        Next

1:
        Me.Show()

    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        Server.ModSP = ThisDrawing.ModelSpace
        For Each ob In ModSP
            If ob.Layer = "trian" Then
                ob.Delete()
            ElseIf ob.Layer = "trian_Red" Then
                ob.Delete()
            End If
        Next
        ' Layer indexes are zero-based, so i runs from 1 to Count and i - 1 is used.
        ' KrasnyeOtmetki is hidden, not deleted.
        Dim SS = ThisDrawing.Layers.Count
        For i = 1 To SS
            If ThisDrawing.Layers.Item(i - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = False
                Exit For
            End If
        Next
    End Sub

    Private Sub Button25_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        ' The trailing space submits the command, so the user then picks the objects to erase.
        ThisDrawing.SendCommand("_erase ")
    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        Dim i As Long
        Me.Opacity = 0.5
        Button29.Text = "Идет обработка!"
        Button28.Enabled = False
        Server.ModSP = ThisDrawing.ModelSpace

        KolT = -1
        Dim R() As Double
        Dim SK_face As Long = -1
        Dim K As Long

        ' This first pass counts the faces. SK_face grows from -1 by 3 per face, which gives the
        ' last zero-based vertex number, and KolT becomes the last face index. With 2 faces,
        ' SK_face is 5 and KolT is 1.
        For Each ob In ModSP
            If ob.Layer <> "trian_Red" Then GoTo 102
            If ob.ObjectName <> "AcDbFace" Then GoTo 102
            SK_face += 3
            KolT += 1
102:
        Next

        FileOpen(1, Nastr.DirR & "Red.pnt", OpenMode.Output)
        Print(1, Str(SK_face), vbCrLf)

        SK_face = -1
        i = 0
        For Each ob In ModSP
            On Error Resume Next
            If ob.Layer <> "trian_Red" Then GoTo 1
            If ob.ObjectName <> "AcDbFace" Then GoTo 1
            ' Only the first three corners (nine coordinates) of each face are written, and they
            ' are numbered on from 0 in the order of enumeration.
            R = ob.Coordinates
            SK_face += 1
            Stroka = Str(SK_face) & " " & Str(R(0)) & " " & Str(R(1)) & " " & Str(R(2))
            Print(1, Stroka, vbCrLf)
            SK_face += 1
            Stroka = Str(SK_face) & " " & Str(R(3)) & " " & Str(R(4)) & " " & Str(R(5))
            Print(1, Stroka, vbCrLf)
            SK_face += 1
            Stroka = Str(SK_face) & " " & Str(R(6)) & " " & Str(R(7)) & " " & Str(R(8))
            Print(1, Stroka, vbCrLf)
1:
        Next
        FileClose(1)
        FileOpen(2, Nastr.DirR & "Red.fac", OpenMode.Output)
        Stroka = Str(KolT)
        Print(2, Stroka, vbCrLf)

        SK_face = -1
        ' Face K refers to vertices 3K, 3K+1 and 3K+2; K = 1 gives "1 3 4 5". This matches Red.pnt
        ' only if both passes over ModSP see the faces in the same order.
        For K = 0 To KolT
            Stroka = Str(K) & " " & (Str(SK_face + 1) & " " & Str(SK_face + 2) & " " & Str(SK_face + 3))
            Print(2, Stroka, vbCrLf)
            SK_face += 3
        Next
        FileClose(2)

999:
        Button29.Text = "Сформировать модель поверхности"
        Button28.Enabled = True
        Me.Opacity = 1

    End Sub

    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FileOpen(6, Nastr.DirR & "red1.pnt", OpenMode.Input)
        Dim X1 As Double
        Dim K As Integer
        K = -1
        ' Each record holds an index, X, Y and Z. The index goes into KolT and is then
        ' overwritten, and the points are stored in allpoints with a stride of 4.
        Do Until EOF(6)
            K += 1
            On Error GoTo 99
            Input(6, KolT)
            Input(6, X1)
            allpoints(K * 4) = Val(X1)
            Input(6, X1)
            allpoints(K * 4 + 1) = Val(X1)
            Input(6, X1)
            allpoints(K * 4 + 2) = Val(X1)

        Loop
        ' At EOF, K is the last index, so adding 1 turns it into the count. A read error jumps
        ' past this line, leaving K equal to the number of records read in full.
        K += 1
99:
        KolT = K
        MsgBox(Str(K))
        FileClose(6)
        Dim SK As Integer
        For K = 0 To KolT - 1
            If Abs(allpoints(K * 4)) + Abs(allpoints(K * 4 + 1)) <> 0 Then SK += 1
        Next

        FileOpen(5, Nastr.FolderWork & "\Final.node", OpenMode.Output)
        ' The header holds the count of points with X and Y not both 0, followed by 2, 0 and 0.
        Print(5, SK, 2, 0, 0, vbCrLf)

        FileOpen(4, Nastr.DirR & "Red.pnt", OpenMode.Output)
        Print(4, SK, vbCrLf)
        SK = 0
        For K = 0 To KolT - 1

            ' Points whose X and Y are both 0 are skipped, and they get no number.
            If Abs(allpoints(K * 4)) + Abs(allpoints(K * 4 + 1)) = 0 Then Continue For
            ' Red.pnt receives X, Y and Z, and Final.node only X and Y, both under the same
            ' renumbered SK.
            Print(4, SK, allpoints(K * 4), allpoints(K * 4 + 1), allpoints(K * 4 + 2), vbCrLf)

            Print(5, SK, allpoints(K * 4), allpoints(K * 4 + 1), vbCrLf)
            tw1(0) = allpoints(K * 4)
            tw1(1) = allpoints(K * 4 + 1)
            tw1(2) = allpoints(K * 4 + 2)

            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = 1
            Circus.Lineweight = 20
            Circus.Update()
            Dim QZ = String.Format("{0:n2}", tw1(2))
            QText = ThisDrawing.ModelSpace.AddText(QZ, tw1, 0.2)
            QText.color = 1
            QText.Update()
            SK = SK + 1
        Next

        FileClose(4)
        FileClose(5)

        MsgBox("Cохранены oтметки красной поверхности в количестве " & SK & "  штук")
        ' The working folder is made current so the relative name "final" resolves. Shell does not
        ' wait, and the current folder is then switched to Nastr.Disk.
        ChDir(Nastr.FolderWork)

        Stroka = Nastr.FolderWork & "\triangulation2.exe -PQ final"

        Shell(Stroka, 1, False)

        ChDir(Nastr.Disk)
        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД !!!"
        Button17.Enabled = True
        Me.Opacity = 1
    End Sub

    Private Sub Button30_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        Me.Hide()
        met_surf = "Bl"

        ' avtomat is cleared here, unlike Button26, which otherwise sets up the same form.
        avtomat = 0
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim A1 = ThisDrawing.Layers.Add("trian")
        Frm = New frmSurf_ACAD
        Frm.Show()
        Exit Sub

    End Sub
End Class
