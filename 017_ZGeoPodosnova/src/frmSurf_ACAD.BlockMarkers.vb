' Collects elevation points from the drawing and builds structural lines, marking each point with
' a circle and an elevation label. SavePointsBlockMarker scans model space on the layers listed in
' ListBox1 and writes the shared allpoints array from index 0, four values per point (x, y, z, z),
' with KolT as the point count. Button2 appends interpolated points of a structural line after
' KolT, and Button3 joins the points recorded since the line's first Button2 click into a
' polyline. Button2 starts a new line only while nP_Str is 0, and Button3 sets it back to 0.
Imports System.Math
Imports ZwManaged
Imports ZwDatabaseMgd
Imports ZWCAD

Partial Public Class frmSurf_ACAD
    Inherits System.Windows.Forms.Form

    Private poly3D As ZcadPolyline 'линия, построенная по точкам


    ''' <summary>
    ''' Flat vertex list for Button3's polyline, three values (x, y, z) per vertex.
    ''' </summary>
    Private p_pol() As Double

    ''' <summary>
    ''' allpoints index (KolT * 4) of the first point of the line being built; Button3 divides it by
    ''' 4 to get the point number.
    ''' </summary>
    Private Nach_to As Integer




    Private D() As Double 'координаты точек структурной линии

    Private otm_N, otm_K As Double 'отметка начальная и отметка конечная
    Private Di_st As Double 'длина участка

    ''' <summary>
    ''' In С_келет it ends as the index of the last vertex read, or -1 if the polyline has none.
    ''' </summary>
    Private N_poi As Integer 'номер точки пересечения с рабочими линиями

    ' сохранение точек в виде блоков ---------------------------------------
    Public Sub SavePointsBlockMarker()

        Dim i, j As Object, nD, T_ As Object
        Dim rez As Object, w As Integer
        Dim a As ZcadModelSpace


        a = ThisDrawing.ModelSpace

        ' Resetting the count makes the scan overwrite allpoints from the start. A layer listed
        ' twice in ListBox1 has its entities collected twice.
        KolT = 0

        For j = 0 To ListBox1.Items.Count - 1
            For Each i In a
                ' Reading a property an entity type lacks (Diameter on a point) fails silently
                ' here. The error is checked at net and cleared for each entity at the end of the
                ' loop.
                On Error Resume Next
                If ListBox1.Items(j) <> i.Layer Then GoTo net1

                ' Если это круг
                If i.ObjectName = "AcDbCircle" Then
                    ' TextBox8 is the size limit for circles and ellipses and the name fragment
                    ' for block references.
                    If i.Diameter <= TextBox8.Text Then
                        i.Update()
                        xx = i.center : GoTo net
                    End If
                End If

                ' Если это эллипс
                If i.ObjectName = "AcDbEllipse" Then
                    Dim r As Double
                    If i.MajorRadius < i.MinorRadius Then r = i.MinorRadius Else r = i.MajorRadius
                    If r <= TextBox8.Text Then
                        i.Update()
                        xx = i.center : GoTo net
                    End If
                End If

                ' Если это точка
                If i.ObjectName = "AcDbPoint" Then
                    i.Update()
                    xx = i.Coordinates : GoTo net
                End If

                If i.ObjectName = "AcDbBlockReference" Then
                    ' ищем блоки с определенными аттрибутами
                    If InStr(i.Name, TextBox8.Text) = 0 Then GoTo net2

                    xx = i.insertionPoint
                    ' A block raised above 0.001 keeps its insertion Z. Only a flat block takes
                    ' its elevation from the attribute whose tag equals TextBox1.
                    If xx(2) > 0.001 Then GoTo net

                    rez = i.GetAttributes()

                    w = UBound(rez)
                    If w < 0 Then GoTo net2

                    For k1 = 0 To w
                        If rez(k1).TagString = TextBox1.Text Then
                            xx(2) = Val(rez(k1).TextString)

                            ' Accepts elevations above TextBox9 and up to TextBox10. With 100 and
                            ' 200, 150 and 200 pass, 100 is rejected.
                            If xx(2) <= CDbl(TextBox9.Text) Or xx(2) > CDbl(TextBox10.Text) Then Else GoTo net
                        End If
                    Next
                    GoTo net2
                End If

                If InStr(i.ObjectName, "Polyline") Then

                    D = i.Coordinates
                    i.Update()

                    nD = UBound(D)

                    ' 2D and lightweight polylines have no Z per vertex, so their elevation serves
                    ' for every vertex and is range-checked once.
                    If i.ObjectName <> "AcDb3dPolyline" Then Massivy.tw1(2) = i.elevation

                    If i.ObjectName <> "AcDb3dPolyline" AndAlso (Massivy.tw1(2) <= TextBox9.Text Or Massivy.tw1(2) > TextBox10.Text) Then GoTo net2

                    Dim a1 As Integer

                    If i.ObjectName = "AcDb3dPolyline" Then a1 = 3
                    If i.ObjectName = "AcDbPolyline" Then a1 = 2
                    If i.ObjectName = "AcDb2dPolyline" Then a1 = 2

                    ' The step is 3 for 3D polylines (x, y, z) and 2 for the others (x, y). For
                    ' example, a 3D polyline with 2 vertices gives UBound 5, so r = 0 and 3. A 3D
                    ' vertex keeps its own Z; the others get the polyline's elevation as Z.
                    For r = 0 To nD Step a1
                        Massivy.tw1(0) = D(r)
                        Massivy.tw1(1) = D(r + 1)
                        If a1 = 3 Then Massivy.tw1(2) = D(r + 2)
                        If Massivy.tw1(2) <= TextBox9.Text Or Massivy.tw1(2) > TextBox10.Text Then Continue For
                        allpoints(KolT * 4) = D(r)
                        allpoints(KolT * 4 + 1) = D(r + 1)
                        allpoints(KolT * 4 + 2) = Massivy.tw1(2)
                        allpoints(KolT * 4 + 3) = Massivy.tw1(2)

                        KolT = KolT + 1

                    Next


                End If


                ' Polyline vertices are stored without circles or labels because they jump past
                ' net.
                GoTo net2
net:

                ' An error from reading this entity's properties skips it.
                If Err.Number Then GoTo net2
                If xx(2) <= CDbl(TextBox9.Text) Or xx(2) > CDbl(TextBox10.Text) Then GoTo net2

                allpoints(KolT * 4) = xx(0)
                allpoints(KolT * 4 + 1) = xx(1)
                allpoints(KolT * 4 + 2) = xx(2)
                allpoints(KolT * 4 + 3) = xx(2)

                KolT = KolT + 1

                Massivy.tw1(0) = xx(0)
                Massivy.tw1(1) = xx(1)
                Massivy.tw1(2) = xx(2)

                ' Circle of radius 0.3, blue, or red when met_surf is "red".
                Circus = ThisDrawing.ModelSpace.AddCircle(Massivy.tw1, 0.3)

                Circus.color = Zcad_Color.zcBlue
                If Massivy.met_surf = "red" Then Circus.color = Zcad_Color.zcRed

                Circus.Lineweight = ZCAD_LWEIGHT.zcLnWt020

                Circus.Update()

                Dim sTextT As String
                sTextT = Format(allpoints(j * 4 + 2), "###0.00")

                ' The label shows the elevation to two decimals, so 123.456 becomes "123.46".
                sTextT = String.Format("{0:n2}", Massivy.tw1(2))

                Stron = ThisDrawing.ModelSpace.AddText(sTextT, Massivy.tw1, 0.2)

                Stron.color = Zcad_Color.zcBlue
                If Massivy.met_surf = "red" Then Stron.color = Zcad_Color.zcRed

                Stron.Update()


net1:   ' прыжок при неверном слое

' Both labels fall through to Err.Clear, so the next entity starts with no error set.
net2:   ' прыжок после успешного чтения точки

                Err.Clear()
            Next i
        Next j


    End Sub
    Private Sub Frame15_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame15.Enter

    End Sub
    ''' <summary>
    ''' Makes the structural-line layer active and green, then starts the program's 3D polyline
    ''' command so the user draws the line by hand.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Massivy.Sloi_Active("СтруктурныеЛинии") 'активизация слоя
        Massivy.Color.SetRGB(0, 255, 0) 'цвет

        ThisDrawing.SendCommand("_3dpoly ")

    End Sub
    ''' <summary>
    ''' Builds a structural line click by click. The first click stores start point T1 with the
    ''' elevation from TextBox2. Each later click fills the segment T1–T2 with interpolated points.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim a, jj, j, k As Integer, aa As Object, vvv2 As Boolean

        If nP_Str = 0 Then

            ' Remembers where this line's points begin in allpoints for Button3.
            Nach_to = KolT * 4

            otm_N = Val(TextBox2.Text) 'начальная отметка

            ' An elevation of 0, including unparsable text through Val, is refused and nothing is
            ' stored.
            If otm_N = 0 Then
                MsgBox(" Внимание! Запись точки не производится! Задайте отметку")
            Else
                allpoints(KolT * 4) = T1(0)
                allpoints(KolT * 4 + 1) = T1(1)
                allpoints(KolT * 4 + 2) = otm_N
                allpoints(KolT * 4 + 3) = otm_N
                KolT = KolT + 1 : nP_Str = 1
            End If

            Exit Sub
        End If

        otm_K = Val(TextBox2.Text)

        If otm_K = 0 Then
            MsgBox(" Внимание! Запись точки не производится! Задайте отметку")          ' задаем конечную отметку точки
            Exit Sub
        End If

        lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2) 'рисуем линию
        lineLi.TrueColor = Massivy.Color
        Di_st = lineLi.Length 'длина линии
        MsgBox(Str(Di_st))

        ' Steps are about one drawing unit. A length of 3.7 gives a = 3 and four points at 0, 1/3,
        ' 2/3 and 1 of the segment. Elevations 100 to 103 give 100, 101, 102 and 103. A segment
        ' shorter than 1 stores no points.
        a = Int(Di_st)

        If a >= 1 Then

            For j = 0 To a

                ' With j = 0 this is T1 again, so the segment start is recorded a second time
                ' after the previous click's point.
                allpoints(KolT * 4) = T1(0) + (T2(0) - T1(0)) / a * j
                allpoints(KolT * 4 + 1) = T1(1) + (T2(1) - T1(1)) / a * j
                allpoints(KolT * 4 + 2) = otm_N + (otm_K - otm_N) / a * j
                allpoints(KolT * 4 + 3) = otm_N + (otm_K - otm_N) / a * j

                Massivy.tw1(0) = allpoints(KolT * 4)
                Massivy.tw1(1) = allpoints(KolT * 4 + 1)
                Massivy.tw1(2) = allpoints(KolT * 4 + 2)

                Circus = ThisDrawing.ModelSpace.AddCircle(Massivy.tw1, 0.3)
                Circus.color = Zcad_Color.zcBlue
                If Massivy.met_surf = "red" Then Circus.color = Zcad_Color.zcRed


                Circus.Lineweight = ZCAD_LWEIGHT.zcLnWt020

                Circus.Update()

                aa = String.Format("{0:n2}", Massivy.tw1(2))

                Stron = ThisDrawing.ModelSpace.AddText(aa, Massivy.tw1, 0.5)

                Stron.color = Zcad_Color.zcBlue
                If Massivy.met_surf = "red" Then Stron.color = Zcad_Color.zcRed

                Stron.Update()

                KolT = KolT + 1 : nP_Str = nP_Str + 1

            Next

        End If

        ' The end becomes the next segment's start, so the next click continues the line.
        otm_N = otm_K
        T1 = T2

    End Sub
    ''' <summary>
    ''' Copies the nP_Str points from Nach_to into p_pol, dropping the fourth value of each, and
    ''' draws them as one polyline with weight 0.40.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim i As Integer, j, k As Long


        ReDim p_pol(nP_Str * 3 - 1)

        i = 0

        For j = Nach_to \ 4 To Nach_to \ 4 + nP_Str - 1

            p_pol(i) = allpoints(j * 4)
            p_pol(i + 1) = allpoints(j * 4 + 1)
            p_pol(i + 2) = allpoints(j * 4 + 2)

            i = i + 3

        Next

        ' Рисуем линию по точкам

        poly3D = ThisDrawing.ModelSpace.AddPolyline(p_pol)
        poly3D.TrueColor = Massivy.Color
        poly3D.Lineweight = ZCAD_LWEIGHT.zcLnWt040

        ' Clearing nP_Str makes the next Button2 click begin a new line.
        nP_Str = 0 : TextBox2.Text = 0

    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

    End Sub
    ''' <summary>
    ''' Hides the form while the user picks a line in the drawing, then shows it again.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Me.Hide()

        Stroka = " Внимание!" & vbLf & "Вам необходимо указать структурную линию," & vbLf & " обозначенную 3-D полилинией и программа " & vbLf & _
        "автоматически считает и запишет координаты узлов, "
        MsgBox(Stroka, vbCritical, "Инжкад")

        С_келет()

        Me.Show()

    End Sub
    ''' <summary>
    ''' Reads the vertices of a picked 3D polyline into X_st and Y_st and marks each with its
    ''' number, a circle and a red solid hatch.
    ''' </summary>
    Private Sub С_келет()
        Dim i As Integer, j, PatternType As Long

        Dim w1(700), w() As Double, rez As Object


        ' Any error, such as a failed pick, ends the routine through risex without marking
        ' anything.
        On Error GoTo risex

        ThisDrawing.Utility.GetEntity(rez, T1, " Укажите линию ")

        If rez.ObjectName = "AcDb3dPolyline" Then
            w = rez.Coordinates
            j = UBound(w)

            Dim a As ZcadModelSpace
            a = ThisDrawing.ModelSpace


            N_poi = -1
            ' Vertices come as x, y, z triples. Only x and y are kept, so 6 coordinates give N_poi
            ' = 1.
            For r As Integer = 0 To j Step 3
                N_poi = N_poi + 1
                X_st(N_poi) = w(r)
                Y_st(N_poi) = w(r + 1)
            Next

            For i = 0 To N_poi
                tw1(0) = X_st(i)
                tw1(1) = Y_st(i)
                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.TrueColor = Color
                ' Str puts a leading space before non-negative numbers, so vertex 0 is labelled "
                ' 0".
                qText = ThisDrawing.ModelSpace.AddText(Str(i), tw1, 2)
                qText.TrueColor = Color

                Dim HatchObj As ZcadHatch

                Dim PatternName As String = "solid"
                Dim bAssociativity As Boolean = True

                ' Создаем новый гатч 
                HatchObj = ThisDrawing.ModelSpace.AddHatch(1, PatternName, bAssociativity)

                ' Создаем внешний контур гатча 
                Dim oOuterLoop(0) As ZcadEntity
                ' A second circle at the same spot is the hatch boundary, separate from the
                ' outline circle above.
                oOuterLoop(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)

                ' Добавляем внешний контур 
                HatchObj.AppendOuterLoop(oOuterLoop)

                Color_GEN.SetRGB(255, 0, 0) ' красный
                HatchObj.TrueColor = Color_GEN

            Next i

            ' Regenerates the active viewport so the new hatches show.
            ThisDrawing.Regen(ZcRegenType.zcActiveViewport)


        End If


        Exit Sub
risex:


    End Sub

End Class
