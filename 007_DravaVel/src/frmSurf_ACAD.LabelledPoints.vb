' Lets the user place elevation markers in the active drawing and label face vertices with their
' heights. Button11 stores a picked point in T1 and enables Button10. Button10 reads a number from
' a picked text entity through ReadChisla_Z, checks it against the range in TextBox9 and
' TextBox10, and draws a circle and label at T1 with that Z. Button12 gathers the vertices of
' every face on the picked face's layer into allpoints and labels each one. The form hides during
' each pick and shows again afterwards.
Imports nanoCAD

Partial Public Class frmSurf_ACAD
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox

#Region "Поверхности по изобаразмам"
    ''' <summary>
    ''' Holds the position of the last ";" found in ReadChisla_Z.
    ''' </summary>
    Dim tmpdbl

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Call Sloi_Active("ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ")
        Dim ss As String = " "
        Me.Hide()
        Call ReadChisla_Z(ss)
        ' With bounds 100 and 120, a label reading "98.5" jumps to 999, so nothing is drawn. A
        ' failed read returns "-999", which fails the lower bound unless TextBox9 is -999 or less.
        If Val(ss) < Val(TextBox9.Text) Then GoTo 999
        If Val(ss) > Val(TextBox10.Text) Then GoTo 999


        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds

        ' X and Y come from the point picked in Button11, and Z comes from the label.
        tw1(0) = T1(0)
        tw1(1) = T1(1)

        tw1(2) = Val(ss)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.Update()
        ' Disabling Button10 means a new Button11 pick is needed before the next marker.
        Me.Button10.Enabled = False

        ' "n2" gives two decimals with culture group separators, so 1234.5 becomes "1,234.50" in
        ' en-US.
        Dim jj = String.Format("{0:n2}", tw1(2))
        TextBox11.Text = jj
        Stron = ThisDrawing.ModelSpace.AddText(jj, tw1, 0.5)

        Exit Sub

999:
        Me.Show()
        MsgBox(" Указанная отметка лежит за границей диапазона отметок. Запись не производится. Повторите!!!")
    End Sub

    ''' <summary>
    ''' Only entities whose ObjectName contains "ext" are read. Any other entity leaves Rezul empty,
    ''' and any error sets it to "-999".
    ''' </summary>
    Private Sub ReadChisla_Z(ByRef Rezul As String)

        ThisDrawing = app.ActiveDocument
        Rezul = ""
        On Error GoTo 9913
        Dim P As Object
        Dim i As Integer
        Dim t As Object = ""
        P = ThisDrawing
        ThisDrawing.Utility.GetEntity(P, t, "Укажите надпись")
        If InStr(P.ObjectName, "ext") = 0 Then GoTo 28
        t = P.TextString

        tmpdbl = 0
        ' InStrRev returns 0 when there is no ";", so Mid then keeps the whole string.
        tmpdbl = InStrRev(t, ";", , CompareMethod.Text)
        t = Mid(t, tmpdbl + 1)

        Rezul = ""
        ' Keeps the digits 0–9 and the minus sign, and turns both "." and "," into ".", so "H=12,50" becomes "12.50"
        ' for Val.
        For i = 1 To Len(t)
            r1 = Asc(Mid(t, i, 1))
            If r1 > Asc(Chr(47)) And r1 < Asc(Chr(58)) Then
                Rezul = Rezul & Mid(t, i, 1)
            End If
            If r1 = Asc(Chr(46)) Or r1 = Asc(Chr(44)) Then
                Rezul = Rezul & "."
            End If
            If r1 = Asc(Chr(45)) Then
                Rezul = Rezul & "-"
            End If
        Next

        xx = P.insertionPoint
28:     P = Nothing
        Exit Sub
9913:
        Rezul = -999
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Me.Hide()
        Prompt = vbCrLf & "Укажите точку маркера отметки   " & nac1 & ":"
        Try
            ' GetPoint raises an error when the pick is cancelled, and the Catch returns without
            ' enabling Button10.
            T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        Catch
            Me.Show()
            Exit Sub
        End Try
        Me.Button10.Enabled = True
        Me.Show()
        Me.TextBox11.Text = " "
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Call Sloi_Active("ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ")
        If met_surf = "red" Then Call Sloi_Active("KrasnyeOtmetki")

        ThisDrawing = app.ActiveDocument
        Me.Hide()

        Dim AcFace1
        ' A cancelled pick or a failed check jumps to label 1, which only shows the form again.
        On Error GoTo 1
        ThisDrawing.Utility.GetEntity(AcFace1, T1, "Укажите грань")

        If AcFace1 Is Nothing Then GoTo 1
        AcFace1.Update()

        If AcFace1.ObjectName <> "AcDbFace" Then GoTo 1
        Me.CommandButton7.Enabled = False

        Dim ent As Object
        Dim d_arr() As Double
        Dim i As Long

        ModSP = ThisDrawing.ModelSpace
        KolT = 0
        For Each ent In ModSP
            If AcFace1.Layer <> ent.Layer Then GoTo 3
            ' From here on, errors skip to the next statement instead of leaving the loop.
            On Error Resume Next
            If ent.ObjectName <> "AcDbFace" Then GoTo 3

            d_arr = ent.Coordinates

            ' Each vertex takes four slots: X, Y, Z and Z again. A face adds three vertices, so
            ' with KolT at 3 the second face fills slots 12 to 23. The fourth corner, d_arr(9) to
            ' d_arr(11), is not read.
            allpoints(KolT * 4) = d_arr(0)
            allpoints((KolT * 4) + 1) = d_arr(1)
            allpoints((KolT * 4) + 2) = d_arr(2)
            allpoints((KolT * 4) + 3) = d_arr(2)
            KolT = KolT + 1
            allpoints(KolT * 4) = d_arr(3)
            allpoints((KolT * 4) + 1) = d_arr(4)
            allpoints((KolT * 4) + 2) = d_arr(5)
            allpoints((KolT * 4) + 3) = d_arr(5)

            KolT = KolT + 1

            allpoints(KolT * 4) = d_arr(6)
            allpoints((KolT * 4) + 1) = d_arr(7)
            allpoints((KolT * 4) + 2) = d_arr(8)
            allpoints((KolT * 4) + 3) = d_arr(8)

            KolT = KolT + 1

3:     Next

        Dim tp
        ' Vertices shared by adjacent faces are drawn once per face.
        For i = 0 To KolT - 1

            tw1(0) = allpoints(i * 4)
            tw1(1) = allpoints((i * 4) + 1)
            tw1(2) = allpoints((i * 4) + 2)

            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.Update()
            tp = String.Format("{0:n2}", tw1(2))
            Stron = ThisDrawing.ModelSpace.AddText(tp, tw1, 0.2)
            Stron.Update()
        Next

1:      Me.Show()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Me.Hide()
        ' Starts the host's open command and shows the form again without waiting for it.
        ThisDrawing.SendCommand("_open ")
        Me.Show()
    End Sub
#End Region

#Region " _FormClosed_ "
    ''' <summary>
    ''' Closing this form shows frmGeoPodocnova.
    ''' </summary>
    Private Sub frmSurf_ACAD_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call frmGeoPodocnova.Show()
    End Sub
#End Region

End Class
