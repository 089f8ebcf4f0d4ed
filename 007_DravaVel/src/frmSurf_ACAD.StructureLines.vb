' Builds structure lines in the drawing in two ways, sharing point arrays and counters with the
' rest of the form. The first way is click by click. Button2 stores a start point with the
' elevation from TextBox2. Each later click samples the segment from T1 to T2 into allpoints, with
' linearly interpolated elevations. Button3 then joins the points gathered since Nach_to into one
' polyline and resets for the next line. The second way starts from a picked 3D polyline: С_келет
' loads its vertex X and Y into X_st and Y_st, Button6 sets elevations on chosen vertices, and
' Rez_1 fills the remaining elevations and draws the result. Button7 reuses those elevations on a
' picked 2D polyline.
Partial Public Class frmSurf_ACAD
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox

    Dim poly3D
    ''' <summary>
    ''' Flat X, Y, Z array that Button3 rebuilds from allpoints on each click, three values per
    ''' point.
    ''' </summary>
    Dim p_pol() As Double
    ''' <summary>
    ''' Index in allpoints of the first point of the line now being recorded, set on its first
    ''' click.
    ''' </summary>
    Dim Nach_to As Integer
    ''' <summary>
    ''' Elevation at the current segment start; after each segment it takes the end elevation, so
    ''' segments chain.
    ''' </summary>
    Dim otm_N As Double
    Dim otm_K As Double
    Dim Di_st As Double
    ''' <summary>
    ''' Upper index of the vertices С_келет loaded into X_st, Y_st and Z_st; every vertex loop runs
    ''' 0 To N_poi.
    ''' </summary>
    Dim N_poi As Integer

    ''' <summary>
    ''' nP_Str selects the state: zero means the next click records a start point, anything else
    ''' samples a segment. Zero elevation counts as unset, so it is rejected, as is non-numeric
    ''' text, since Val returns 0 for it.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Kol_Points As Integer
        Dim PolOt As Object
        If nP_Str = 0 Then
            Nach_to = KolT

            otm_N = Val(TextBox2.Text)
            If otm_N <> 0 Then
                ' Each point takes four slots in allpoints: X, Y, then the elevation twice.
                allpoints(KolT * 4) = T1(0)
                allpoints(KolT * 4 + 1) = T1(1)
                allpoints(KolT * 4 + 2) = otm_N
                allpoints(KolT * 4 + 3) = otm_N
                KolT = KolT + 1
                nP_Str = 1
            Else
                MsgBox(" Внимание! Запись точки не производится! Задайте отметку")
            End If
        Else
            otm_K = Val(TextBox2.Text)
            If otm_K <> 0 Then
                lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
                Di_st = lineLi.Length
                MsgBox(Str(Di_st))

                ' Example: a length of 7.6 gives 7 divisions and points i = 0..7, eight points
                ' about 1.086 apart from T1 to T2. A length under 1 adds no points, which avoids
                ' dividing by zero, but the start still moves to T2.
                Kol_Points = Int(Di_st)
                If Kol_Points < 1 Then
                Else
                    For i = 0 To Kol_Points
                        allpoints(KolT * 4) = T1(0) + (T2(0) - T1(0)) / Kol_Points * i
                        allpoints(KolT * 4 + 1) = T1(1) + (T2(1) - T1(1)) / Kol_Points * i
                        allpoints(KolT * 4 + 2) = otm_N + (otm_K - otm_N) / Kol_Points * i
                        allpoints(KolT * 4 + 3) = otm_N + (otm_K - otm_N) / Kol_Points * i
                        tw1(0) = allpoints(KolT * 4)
                        tw1(1) = allpoints(KolT * 4 + 1)
                        tw1(2) = allpoints(KolT * 4 + 2)
                        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
                        Circus.Update()
                        PolOt = String.Format("{0:n2}", tw1(2))
                        Stron = ThisDrawing.ModelSpace.AddText(PolOt, tw1, 0.5)
                        Stron.Update() ' обновление примитива
                        KolT = KolT + 1
                        ' nP_Str counts the stored points for Button3. A segment's end point is
                        ' stored again as the next segment's start.
                        nP_Str = nP_Str + 1
                    Next i

                End If
                otm_N = otm_K
                T1 = T2
            Else
                MsgBox(" Внимание! Запись точки не производится! Задайте отметку")
            End If
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim p_pol_i As Integer
        ' Relies on nP_Str equalling KolT - Nach_to. Example: a start point plus one eight-point
        ' segment gives 9 points and 27 values.
        ReDim p_pol(0 To nP_Str * 3 - 1)
        p_pol_i = 0
        ' The fourth, duplicate elevation of each allpoints entry is dropped.
        For i = Nach_to To KolT - 1
            p_pol(p_pol_i) = allpoints(i * 4)
            p_pol(p_pol_i + 1) = allpoints(i * 4 + 1)
            p_pol(p_pol_i + 2) = allpoints(i * 4 + 2)
            p_pol_i = p_pol_i + 3
        Next i

        poly3D = ThisDrawing.ModelSpace.AddPolyline(p_pol)
        poly3D.Color = Common.Color
        poly3D.Lineweight = 40

        ' Clearing nP_Str makes the next Button2 click begin a new line.
        nP_Str = 0
        TextBox2.Text = 0
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The form is hidden while the user picks in the drawing and shown again afterwards.
        Me.Hide()
        Stroka = " Внимание!" & Chr(10) & "Вам необходимо указать структурную линию," & Chr(10) & " обозначенную 3-D полилинией и программа " & Chr(10) & "автоматически считает и запишет координаты узлов, "
        MsgBox(Stroka, vbCritical, "Инжкад")
        С_келет()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Vertex Z values are ignored and Z_st is not cleared here. Each vertex gets a circle, its
    ''' index as text and a solid hatch bounded by a second circle. Any error, such as a cancelled
    ''' pick, jumps to 999 and ends quietly.
    ''' </summary>
    Private Sub С_келет()
        Dim i As Integer
        Dim L As Long
        ThisDrawing = app.ActiveDocument
        Dim L_ver(0 To 700) As Double
        ' создаем массив точек по обводке

        On Error GoTo 999

        ThisDrawing.Utility.GetEntity(, T1, " Укажите линию ")
        If T1.ObjectName = "AcDb3dPolyline" Then
            Dim matrix As Object
            matrix = T1.Coordinates
            Dim N2 As Long
            ' The coordinates come as a flat X, Y, Z list. Example: 4 vertices give N2 = 11, so
            ' poi1 takes 0, 3, 6, 9 and N_poi ends at 3.
            N2 = UBound(matrix, 1) 'Ubound-количество строк массива
            Dim poi1 As Long
            poi1 = 0

            ModSP = ThisDrawing.ModelSpace
            N_poi = -1

            For poi1 = 0 To N2 Step 3
                N_poi = N_poi + 1
                X_st(N_poi) = matrix(poi1)
                Y_st(N_poi) = matrix(poi1 + 1)

            Next poi1
            ' матрица из координат
            For i = 0 To N_poi
                tw1(0) = X_st(i)
                tw1(1) = Y_st(i)
                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.Color = Common.Color
                qText = ThisDrawing.ModelSpace.AddText(Str(i), tw1, 2)
                qText.Color = Common.Color
                ' Создание объекта Hatch и штриховка
                Dim sHatchPatternName As String
                sHatchPatternName = "solid"
                Dim bAssocholean As Boolean
                bAssocholean = True
                Dim iHatchObjectType As Long
                Dim objHatch
                Dim lbObjs(0) ' Определяем массив объектов
                objHatch = ModSP.AddHatch(1, sHatchPatternName, bAssocholean)
                lbObjs(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                objHatch.AppendOuterLoop(lbObjs)
                objHatch.Color = Common.Color
            Next i
        End If
999:
    End Sub

    ''' <summary>
    ''' Picks the vertex nearest the clicked point by squared planar distance, which orders the same
    ''' as true distance without a square root. The elevation from TextBox7 is then stored for that
    ''' vertex.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' выбираем точку
        Dim i_N_min As Object
        Dim Di_min As Object
        Dim Di_x As Object
        Dim i As Object
        Prompt = vbCrLf & "Укажите точку  :"
        tw1 = ThisDrawing.Utility.GetPoint(, Prompt)
        i_N_min = 0
        ' If every squared distance is at least this start value, vertex 0 keeps the elevation.
        Di_min = 9999999
        MsgBox(Str(N_poi))
        For i = 0 To N_poi
            Di_x = (X_st(i) - tw1(0)) ^ 2 + (Y_st(i) - tw1(1)) ^ 2
            ' The strict comparison keeps the lower index on ties.
            If Di_x < Di_min Then
                Di_min = Di_x
                i_N_min = i
            End If
        Next i
        Z_st(i_N_min) = Val(TextBox7.Text)

        tw1(0) = X_st(i_N_min)
        tw1(1) = Y_st(i_N_min)
        Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
        Cir.Color = Common.Color
        ' Создание объекта Hatch и штриховка
        Dim sHatchPatternName As String
        sHatchPatternName = "solid"
        Dim bAssocholean As Boolean
        bAssocholean = True
        Dim iHatchObjectType As Long
        Dim objHatch
        Dim lbObjs(0) ' Определяем массив объектов
        objHatch = ThisDrawing.ModelSpace.AddHatch(1, sHatchPatternName, bAssocholean)
        lbObjs(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
        objHatch.AppendOuterLoop(lbObjs)
        ' Uses Color_gen, not Common.Color, so set vertices stand out once Rez_1 has assigned
        ' Color_gen.
        objHatch.Color = Color_gen

    End Sub

    ''' <summary>
    ''' Z_st value 0 means the elevation is unset; the first and last vertices must be set before
    ''' interpolation.
    ''' </summary>
    Private Sub Rez_1()
        If Z_st(0) = 0 Then
            MsgBox(" Внимание!!! Не задана 1-я отметка линии")
            GoTo 9999
        Else
            If N_poi > 0 AndAlso Z_st(N_poi) = 0 Then
                MsgBox(" Внимание!!! Не задана последняя отметка линии")
                GoTo 9999
            End If
            ' From here on, an error stops the calculation with a message.
            On Error GoTo 9998
            Dim matrix
            Dim Kol_Poi As Integer
            Dim allpoints2() As Double
            Dim polylineNew
            ReDim allpoints2(0 To N_poi * 3 + 2)
            For i = 0 To N_poi
                allpoints2(i * 3) = X_st(i)
                allpoints2(i * 3 + 1) = Y_st(i)
                ' TextBox5 is a vertical offset added to every elevation of the drawn polyline.
                allpoints2(i * 3 + 2) = Z_st(i) + Val(TextBox5.Text)
            Next i


            polylineNew = ThisDrawing.ModelSpace.AddPolyline(allpoints2)
            polylineNew.Lineweight = 40
            polylineNew.Color = Common.Color
            polylineNew.Update()
            Color_gen = 1
            polylineNew.Color = Color_gen
            matrix = polylineNew.Coordinates 'матрца координат точек (2 мерная) новая отметка воздуха 
            For i = 0 To N_poi * 3 - 1
                allpoints2(i) = matrix(i)
            Next i

            Dim D(), D_pl_P() As Double

            ReDim D(0 To 999)
            ReDim D_pl_P(0 To 999)
            D(0) = 0
            D_pl_P(0) = 0
            For i = 1 To N_poi
                D_pl_P(i) = D_pl_P(i - 1) + ((allpoints2(i * 3) - allpoints2(i * 3 - 3)) ^ 2 + (allpoints2(i * 3 - 2) - allpoints2(i * 3 - 5)) ^ 2) ^ 0.5
                ' D is the cumulative planar distance along the vertices. Example: (0,0), (3,4),
                ' (3,10) give D = 0, 5, 11.
                D(i) = D(i - 1) + ((X_st(i) - X_st(i - 1)) ^ 2 + (Y_st(i) - Y_st(i - 1)) ^ 2) ^ 0.5
            Next i

            Dim Nach_to As Integer
            Nach_to = 0
            ' Values below 0.1 count as unset. Each set vertex i fills every gap back to the
            ' previous set vertex Nach_to linearly by distance. Example: Z = 100, unset, 106 with
            ' D = 0, 5, 11 gives Z(1) = 100 + 6/11·5 ≈ 102.73.
            For i = Nach_to + 1 To N_poi
                If Z_st(i) < 0.1 Then GoTo 8
                For ii = Nach_to + 1 To i - 1
                    ' расставьте отметки на участке от N1 до N в находимое значение Z
                    Z_st(ii) = Z_st(Nach_to) + (Z_st(i) - Z_st(Nach_to)) / (D(i) - D(Nach_to)) * (D(ii) - D(Nach_to))
                Next ii
                Nach_to = i
8:
            Next i
            ' выводим линию на экран
            For i = 0 To N_poi
                allpoints2(i * 3 + 2) = Z_st(i) + Val(TextBox5.Text)
            Next i
            For i = 1 To N_poi
                ' Markers go every TextBox6 units along each segment. The Double result is rounded
                ' to Integer, so a 5-unit segment with step 2 gives 2 markers at 0 and 2.
                Kol_Poi = (D(i) - D(i - 1)) / Val(TextBox6.Text)
                For ij = 0 To Kol_Poi - 1
                    tw1(0) = X_st(i - 1) + (X_st(i) - X_st(i - 1)) / (D(i) - D(i - 1)) * ij * Val(TextBox6.Text)
                    tw1(1) = Y_st(i - 1) + (Y_st(i) - Y_st(i - 1)) / (D(i) - D(i - 1)) * ij * Val(TextBox6.Text)
                    ' Marker elevation comes from Z_st without the TextBox5 offset.
                    tw1(2) = Z_st(i - 1) + (Z_st(i) - Z_st(i - 1)) / (D(i) - D(i - 1)) * ij * Val(TextBox6.Text)
                    Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                    Cir.Color = Common.Color
                Next ij
            Next i
        End If

        Exit Sub
9998:
        MsgBox(" Внимание!!! Ошибка расчета линии: " & Err.Description)
9999:
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' функция расчета прямой
        inap = -1
        Rez_1()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' расставление реперов по полилинии
        inap = 1
        Rez_1()
    End Sub

    ''' <summary>
    ''' Expects a 2D or lightweight polyline whose vertices match, in order, the N_poi + 1 vertices
    ''' loaded by С_келет. Other object types, or any error, exit through label 1.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim i As Object
        ThisDrawing = app.ActiveDocument
        On Error GoTo 1
        Dim matrix() As Double
        ThisDrawing.Utility.GetEntity(, T1, " Укажите линию ")
        ReDim matrix(0 To N_poi * 3 + 2)

        If T1.ObjectName = "AcDb2dPolyline" Then
        ElseIf T1.ObjectName = "AcDbPolyline" Then


        Else : GoTo 1
        End If
        matrix = T1.Coordinates ' координаты 
        If T1.ObjectName = "AcDbPolyline" Then
            ' Lightweight polylines give X, Y pairs; spread them into X, Y, Z triples.
            Dim m2() As Double = matrix
            ' Example: 3 vertices give m2 indices 0..5 and a new matrix of 9 values; Z stays 0
            ' until filled from Z_st below.
            ReDim matrix(0 To (UBound(m2) + 1) \ 2 * 3 - 1)
            For i = 0 To UBound(m2) \ 2
                matrix(i * 3) = m2(i * 2)
                matrix(i * 3 + 1) = m2(i * 2 + 1)
            Next i
        End If
        Dim N2 As Long 'размерность строк в матрице
        N2 = UBound(matrix, 1) 'Ubound-количество строк массива 

        For i = 0 To N_poi
            ' Elevations come from Z_st plus the TextBox5 offset, one per vertex up to N_poi.
            matrix(i * 3 + 2) = Z_st(i) + Val(TextBox5.Text)
        Next i

        Dim D() As Double
        ReDim D(0 To 999)

        D(0) = 0
        For i = 1 To N_poi
            ' Here D is measured along the picked polyline's own vertices, not along X_st and
            ' Y_st.
            D(i) = D(i - 1) + ((matrix(i * 3) - matrix(i * 3 - 3)) ^ 2 + (matrix(i * 3 + 1) - matrix(i * 3 - 2)) ^ 2) ^ 0.5
        Next i

        ' создаём маркеры точек
        Dim Kol_Poi As Integer
        For i = 1 To N_poi
            ' As in Rez_1: the segment length divided by the TextBox6 step, rounded, gives the
            ' number of markers, each placed at its interpolated X, Y and Z.
            Kol_Poi = (D(i) - D(i - 1)) / Val(TextBox6.Text)
            ' Стреляем по 3-м точкам 
            For i2 = 0 To Kol_Poi - 1
                tw1(0) = matrix((i - 1) * 3) + (matrix(i * 3) - matrix((i - 1) * 3)) / (D(i) - D(i - 1)) * i2 * Val(TextBox6.Text)
                tw1(1) = matrix((i - 1) * 3 + 1) + (matrix(i * 3 + 1) - matrix((i - 1) * 3 + 1)) / (D(i) - D(i - 1)) * i2 * Val(TextBox6.Text)
                tw1(2) = matrix((i - 1) * 3 + 2) + (matrix(i * 3 + 2) - matrix((i - 1) * 3 + 2)) / (D(i) - D(i - 1)) * i2 * Val(TextBox6.Text)

                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.Color = Color_gen
            Next i2
        Next i
1:
    End Sub

End Class
