' Provides manual elevation tools for a profile of stations held in the shared X_st, Y_st and Z_st
' arrays (indices 0 to N_poi), and for marks picked from the drawing. Button6 sets one station's
' elevation. Button8 and Button9 set the offset side in inap and run Rez_1, which fills missing
' station elevations by linear interpolation and places marker circles at a fixed step. Button7
' places such markers along a picked polyline. Button11 must run before Button10: it stores the
' marker point in T1 and enables Button10, which reads a number from a picked text and labels that
' point, while Button12 labels every vertex of the faces on a picked face's layer.
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Colors

Partial Public Class frmSurf_ACAD
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' xx receives the insertion point of the last entity read by ReadChisla_Z; tmpdbl is only
    ''' reset to 0 there.
    ''' </summary>
    Dim xx As Object, tmpdbl As Object

    ''' <summary>
    ''' Snaps a picked point to the nearest station by squared planar distance, gives that station
    ''' the elevation typed in TextBox7, and marks it with a circle plus a red solid-filled circle.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Prompt = vbCrLf & "Укажите точку  :" : tw1 = ThisDrawing.Utility.GetPoint(, Prompt)
        ' mk starts at 9999999 squared units, so if every station lies farther than about 3162
        ' units from the pick, tw stays 0 and station 0 is the one changed.
        Dim tw As Object = 0, mk As Object = 9999999.0, ii As Long, hh As Long, ss As Object, mdist As Object

        MsgBox(Str(N_poi))
        For ss = 0 To N_poi
            mdist = (((X_st(CInt(ss)) - tw1(0)) ^ 2 + (Y_st(CInt(ss)) - tw1(1)) ^ 2))
            If mdist < mk Then
                mk = mdist
                tw = ss
            End If
        Next
        Z_st(CInt(tw)) = Val(TextBox7.Text)
        tw1(0) = X_st(CInt(tw))
        tw1(1) = Y_st(CInt(tw))

        Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
        Cir.TrueColor = Color
        'Обводим 
        Dim pattern As String, Hatch As ZWCAD.ZcadHatch, associate As Boolean
        pattern = "solid" : associate = True
        ' The hatch is created empty, and a second circle at the same point becomes its outer
        ' boundary; associate keeps the fill tied to that circle.
        Hatch = ThisDrawing.ModelSpace.AddHatch(1, pattern, associate)
        Dim objects(0) As ZWCAD.ZcadEntity
        objects(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
        Hatch.AppendOuterLoop(objects)
        Color_GEN.SetRGB(255, 0, 0)
        Hatch.TrueColor = Color_GEN

    End Sub
    ''' <summary>
    ''' Needs nonzero elevations at both ends, because the interpolation below anchors on them.
    ''' Builds a 3D polyline through the stations raised by TextBox5 and replaces it with its offset
    ''' by TextBox4 to the side chosen by inap. It then fills in station elevations and places
    ''' circles every TextBox6 units along the station line.
    ''' </summary>
    Private Sub Rez_1()
        Color.SetRGB(0, 0, 255)
        If Z_st(0) = 0 Then
            MsgBox(" Внимание!!! Не задана 1-я отметка линии") : GoTo 9999
        End If
        If Z_st(N_poi) = 0 Then
            MsgBox(" Внимание!!! Не задана последняя отметка линии") : GoTo 9999
        End If
        On Error GoTo 9998

        Dim prom_mass() As Double, prom_mass1() As Double, prom_mass2() As Double, smech As Integer, mem As Integer
        Dim Line_opora As ZWCAD.ZcadPolyline, Pointsline() As Double
        ReDim Pointsline(N_poi * 3 + 2)

        For i = 0 To N_poi
            Pointsline(CInt(i * 3)) = X_st(i)
            Pointsline(CInt(i * 3 + 1)) = Y_st(i)
            Pointsline(CInt(i * 3 + 2)) = Z_st(i) + Val(TextBox5.Text)
        Next i

        Line_opora = ThisDrawing.ModelSpace.AddPolyline(Pointsline)

        '' Изменяем смещением значение полилинии
        Line_opora.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
        Line_opora.TrueColor = Color
        ' Offset returns an array of new entities; only the first is kept, and the source polyline
        ' is deleted so only the red offset copy remains.
        Dim offs As Object = Line_opora.Offset(Val(TextBox4.Text) * inap)
        Line_opora.Delete()  'ликвидируем временный обьект
        Line_opora = offs(0)
        Color_GEN.SetRGB(255, 0, 0)
        Line_opora.TrueColor = Color_GEN


        prom_mass = Line_opora.Coordinates
        For i = 0 To N_poi * 3 - 1
            Pointsline(i) = prom_mass(i)
        Next ''i
        ' Both chainage arrays hold 1000 entries, so N_poi must stay below 1000. prom_mass2 is the
        ' cumulative plan length of the offset line; prom_mass1 is that of the station line and
        ' drives the interpolation.
        ReDim prom_mass1(999) : ReDim prom_mass2(999)
        prom_mass1(0) = 0 : prom_mass2(0) = 0
        For i = 1 To N_poi
            prom_mass2(i) = prom_mass2(i - 1) + ((Pointsline(i * 3) - Pointsline(i * 3 - 3)) ^ 2 + (Pointsline(i * 3 + 1) - Pointsline(i * 3 - 2)) ^ 2) ^ 0.5
            prom_mass1(i) = prom_mass1(i - 1) + ((X_st(i) - X_st(i - 1)) ^ 2 + (Y_st(i) - Y_st(i - 1)) ^ 2) ^ 0.5
        Next
        mem = 0
        ' A station with Z below 0.1 counts as unset. When a set station i is reached, every unset
        ' one since the last set station mem gets its Z by chainage. Example: Z values 100, 0 and
        ' 102 at chainages 0, 10 and 20 give the middle station 100 + 2/20*10 = 101.
        For i = mem + 1 To N_poi
            If Z_st(i) < 0.1 Then GoTo 8
            For smech = mem + 1 To i - 1
                Z_st(smech) = Z_st(mem) + (Z_st(i) - Z_st(mem)) / (prom_mass1(i) - prom_mass1(mem)) * (prom_mass1(smech) - prom_mass1(mem))
            Next

            mem = i
8:
        Next
        For i = 0 To N_poi
            Pointsline(3 * i + 2) = Z_st(i) + Val(TextBox5.Text)
        Next

        For i = 1 To N_poi
            ' mem is an Integer, so the step count is rounded. For example, a 10-unit segment with
            ' a step of 3 gives 3.33, rounded to 3 circles at 0, 3 and 6 units from the segment
            ' start.
            mem = (prom_mass1(i) - prom_mass1(i - 1)) / Val(TextBox6.Text)
            For smech = 0 To mem - 1
                tw1(0) = X_st(i - 1) + ((X_st(i) - X_st(i - 1)) / (prom_mass1(i) - prom_mass1(i - 1))) * smech * Val(TextBox6.Text)
                tw1(1) = Y_st(i - 1) + ((Y_st(i) - Y_st(i - 1)) / (prom_mass1(i) - prom_mass1(i - 1))) * smech * Val(TextBox6.Text)
                ' Z uses the same plan-length ratio as X and Y, so the markers lie on the straight
                ' grade between neighbouring stations.
                tw1(2) = Z_st(i - 1) + ((Z_st(i) - Z_st(i - 1)) / (prom_mass1(i) - prom_mass1(i - 1))) * smech * Val(TextBox6.Text)
                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.TrueColor = Color
            Next ''smech
        Next ''i
        Exit Sub
9998:   MsgBox(Err.Description)
9999:
    End Sub

    ''' <summary>
    ''' inap values of -1 and 1 pick opposite offset sides for Rez_1.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        inap = -1
        Call Rez_1()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        inap = 1
        Call Rez_1()
    End Sub

    ''' <summary>
    ''' Puts the station elevations plus TextBox5 onto the vertices of a picked polyline and places
    ''' Color_GEN circles every TextBox6 units along its plan length. Only 2D and lightweight
    ''' polylines pass. Any other entity, a cancelled pick, or a line with fewer than N_poi + 1
    ''' vertices ends at L1 before anything is drawn.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        On Error GoTo L1
        Dim Pointsline() As Double, prom_mass2() As Double, smech As Integer, mem As Integer
        Dim i As Object
        Dim Obj As Object = ThisDrawing
        ThisDrawing.Utility.GetEntity(Obj, T1, " Укажите линию ")
        ReDim Pointsline(N_poi * 3 + 2)
        If Obj.ObjectName = "AcDb2dPolyline" Then GoTo 1
        If Not Obj.ObjectName = "AcDbPolyline" Then GoTo L1
1:
        Pointsline = Obj.Coordinates
        If Obj.ObjectName = "AcDbPolyline" Then
            ' Lightweight polylines give X, Y pairs; spread them into X, Y, Z triples.
            Dim m2() As Double = Pointsline
            ' Example: the four values X1, Y1, X2, Y2 give a UBound of 3, so the array becomes six
            ' entries, with each Z left at 0 until it is filled below.
            ReDim Pointsline(0 To (UBound(m2) + 1) \ 2 * 3 - 1)
            For j As Integer = 0 To UBound(m2) \ 2
                Pointsline(j * 3) = m2(j * 2)
                Pointsline(j * 3 + 1) = m2(j * 2 + 1)
            Next
        End If
        Dim k As Long : k = UBound(Pointsline, 1)

        ' Vertices are paired with stations by index, so vertex i takes station i's elevation
        ' whatever its position.
        For i = 0 To N_poi
            Pointsline(i * 3 + 2) = Z_st(i) + Val(TextBox5.Text)
        Next


        ReDim prom_mass2(999)
        prom_mass2(0) = 0
        For i = 1 To N_poi
            prom_mass2(i) = prom_mass2(i - 1) + ((Pointsline(i * 3) - Pointsline(i * 3 - 3)) ^ 2 + (Pointsline(i * 3 + 1) - Pointsline(i * 3 - 2)) ^ 2) ^ 0.5
        Next


        For i = 1 To N_poi
            mem = (prom_mass2(i) - prom_mass2(i - 1)) / Val(TextBox6.Text)
            For smech = 0 To mem - 1

                tw1(0) = Pointsline((i - 1) * 3) + ((Pointsline((i) * 3) - Pointsline((i - 1) * 3)) / (prom_mass2(i) - prom_mass2(i - 1))) * smech * Val(TextBox6.Text)
                tw1(1) = Pointsline((i - 1) * 3 + 1) + ((Pointsline((i) * 3 + 1) - Pointsline((i - 1) * 3 + 1)) / (prom_mass2(i) - prom_mass2(i - 1))) * smech * Val(TextBox6.Text)
                tw1(2) = Pointsline((i - 1) * 3 + 2) + ((Pointsline((i) * 3 + 2) - Pointsline((i - 1) * 3 + 2)) / (prom_mass2(i) - prom_mass2(i - 1))) * smech * Val(TextBox6.Text)
                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.TrueColor = Color_GEN
            Next ''smech
        Next ''i
L1:
999:
    End Sub

    ''' <summary>
    ''' Depends on the point stored in T1 by Button11. Reads a number from a picked text, accepts it
    ''' only within the range TextBox9 to TextBox10, then draws a blue circle and a two-decimal
    ''' label at T1, raised to that elevation.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Call Sloi_Active("Извлечённые_отметки")

        Dim z As String : z = " "
        Me.Hide()
        Call ReadChisla_Z(z)
        ' A value below TextBox9 falls through the empty Then branch to L0, and so does a value
        ' above TextBox10; only an in-range value jumps to L1.
        If Val(z) < Val(TextBox9.Text) Then
        Else
            If Val(z) > Val(TextBox10.Text) Then
                GoTo L0
            Else
                GoTo L1
            End If
        End If
L0:     MsgBox(" Указанная отметка лежит за границей диапазона отметок. Запись не производится. Повторите!!!") : Me.Show() : Exit Sub
L1:     Me.Show()
        StartPosition = FormStartPosition.WindowsDefaultBounds

        tw1(0) = T1(0) : tw1(1) = T1(1)
        tw1(2) = Val(z)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
        Circus.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        Circus.Update()
        ' Disabling Button10 forces a new marker point from Button11 before the next label can be
        ' placed.
        Button10.Enabled = False
        Dim vr As Object
        vr = String.Format("{0:n2}", tw1(2))
        TextBox11.Text = vr
        Stron = ThisDrawing.ModelSpace.AddText(vr, tw1, 0.5)
        Stron.color = ZWCAD.ZCAD_COLOR.zcBlue
    End Sub
    ''' <summary>
    ''' Lets the user pick an entity and, if its object name contains "ext", returns the number
    ''' found in its text. Any error returns "-999", which then meets the same range check as a real
    ''' value.
    ''' </summary>
    Private Sub ReadChisla_Z(ByRef Rezul As String)
        Rezul = ""
        On Error GoTo L0
        Dim Komp As Object, i As Integer, tex As Object
        tex = ""
        Komp = ThisDrawing
        ThisDrawing.Utility.GetEntity(Komp, tex, "Укажите надпись")
        If InStr(Komp.ObjectName, "ext") <> 0 Then
            Dim tex1 As Object : tex1 = Komp.TextString
            tmpdbl = 0

            Dim el1 As Object
            Dim pon1 As Object
            ' Only the part after the last semicolon is read; with no semicolon, InStrRev gives 0
            ' and the whole string is kept.
            pon1 = InStrRev(tex1, ";", , vbTextCompare)
            tex1 = Mid(tex1, pon1 + 1)
            Rezul = ""
            ' Only digits and a minus sign survive, and either a dot or a comma becomes a dot for
            ' Val. For example, "h=12,35" yields "12.35" and "h=-1,5" yields "-1.5".
            For i = 1 To Len(tex1)
                el1 = Asc(Mid(tex1, i, 1))
                If (el1 > 47 And el1 < 58) Then
                    Rezul = Rezul + Mid(tex1, i, 1)
                End If
                If el1 = 46 Or el1 = 44 Then
                    Rezul = Rezul + "."
                End If
                If el1 = 45 Then Rezul = Rezul + "-"
            Next i
        End If
        xx = Komp.insertionPoint
28:
        Komp = Nothing
        Exit Sub
L0:
9913:   Rezul = -999
    End Sub

    ''' <summary>
    ''' Hides the form so the user can pick the marker point into T1. A cancelled pick makes
    ''' GetPoint throw, which restores the form and leaves Button10 unchanged.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Me.Hide()
        Prompt = vbCrLf & "Укажите точку маркера отметки   " & nac1 & ":"
        Try
            T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        Catch
            Me.Show()
            Exit Sub
        End Try

        Button10.Enabled = True
        Me.Show()
        TextBox11.Text = " "
    End Sub

    ''' <summary>
    ''' Labels the elevations of the faces on the same layer as a picked face, switching to the red
    ''' marks layer and to red colour when met_surf is "red".
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Call Sloi_Active("Извлечённые_отметки")
        If met_surf = "red" Then Call Sloi_Active("KrasnyeOtmetki")
        Me.Hide()
        Dim Obj1 As Object = " "
        Dim pos1 As ZWCAD.ZcadModelSpace
        KolT = 0
        On Error GoTo 1
        ThisDrawing.Utility.GetEntity(Obj1, T1, "Укажите грань")
        If Obj1 Is Nothing Then GoTo 999
        Obj1.Update()
        If Not Obj1.ObjectName = "AcDbFace" Then GoTo 999
        CommandButton7.Enabled = False
        pos1 = ThisDrawing.ModelSpace
        Dim promass() As Double
        ' Each face adds its first three vertices to allpoints at a stride of four (X, Y, Z, then
        ' Z again). The fourth vertex is not read, and a vertex shared by several faces is stored
        ' and labelled once per face.
        For Each Obj In pos1
            If Not Obj1.Layer = Obj.Layer Then GoTo 99
            ' From here on, errors inside the loop are skipped instead of jumping to label 1.
            On Error Resume Next
            If Not Obj.ObjectName = "AcDbFace" Then GoTo 99
            promass = Obj.Coordinates
            allpoints(KolT * 4) = promass(0) : allpoints(KolT * 4 + 1) = promass(1) : allpoints(KolT * 4 + 2) = promass(2) : allpoints(KolT * 4 + 3) = promass(2)
            KolT = KolT + 1
            allpoints(KolT * 4) = promass(3) : allpoints(KolT * 4 + 1) = promass(4) : allpoints(KolT * 4 + 2) = promass(5) : allpoints(KolT * 4 + 3) = promass(5)
            KolT = KolT + 1
            allpoints(KolT * 4) = promass(6) : allpoints(KolT * 4 + 1) = promass(7) : allpoints(KolT * 4 + 2) = promass(8) : allpoints(KolT * 4 + 3) = promass(8)
            KolT = KolT + 1
99:
        Next
999:
        ' A pick that is not a face jumps here with KolT at 0, so nothing is drawn.
        For i = 0 To KolT - 1
            tw1(0) = allpoints(i * 4) : tw1(1) = allpoints(i * 4 + 1) : tw1(2) = allpoints(i * 4 + 2)
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
            If met_surf = "red" Then Circus.color = ZWCAD.ZCAD_COLOR.zcRed
            Circus.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
            Circus.Update()
            Dim vr As Object
            vr = String.Format("{0:n2}", tw1(2))
            Stron = ThisDrawing.ModelSpace.AddText(vr, tw1, 0.2)
            Stron.color = ZWCAD.ZCAD_COLOR.zcBlue
            If met_surf = "red" Then Stron.color = ZWCAD.ZCAD_COLOR.zcRed
            Stron.Update()
        Next i
1:      Me.Show()
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Me.Hide()
        ThisDrawing.SendCommand("_open ")
        Me.Show()
    End Sub
End Class
