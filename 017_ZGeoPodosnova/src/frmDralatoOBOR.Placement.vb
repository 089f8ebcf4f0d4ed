' Places one piece of pipe equipment in the open ZWCAD drawing when Button31 is clicked, and
' records its geometry as new rows of DataGridView13. It reads the part type, diameter and size
' from ComboBox10–12 and takes the two lengths PrXY and PrZ for that part from DataGridView12.
' Each new row is built from the node row whose index is held in n_CtR_Tryb: the node's end point
' becomes the new start, and the node's 15–17 point becomes the new rear point. Straight parts,
' tees and crosses are inserted from a .dwg named after the combo texts, dimensioned, and may be
' rotated and tilted, while a bend scales a size-100 block and computes an arc end. Every path
' ends by regenerating and zooming the drawing and resetting the angle boxes to 0.
Partial Public Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles Button31.Click. It shrinks the form to 70×60 and disables Button31 before any work,
    ''' so the button cannot be clicked again during this placement. The new caption says the button
    ''' becomes active after the node element is fully selected.
    ''' </summary>
    Private Sub Установка(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        Me.Size = New System.Drawing.Size(70, 60)
        Button31.Enabled = False
        Button31.Text = "Кнопка станет активной после полного выбора элемента узла"
        ' From here on, a statement that raises an error is skipped and execution goes on with the
        ' next one. A failed conversion or drawing call therefore does not stop the remaining rows
        ' and the block from being built. The form size and button state above are set before this
        ' takes effect.
        On Error Resume Next

        Dim nom As Double = 1.0
        ' PrXY and PrZ default to 100 and keep that value when no DataGridView12 row matches the
        ' chosen part. Below, PrXY is used as the length along the pipe direction and PrZ as the
        ' sideways branch offset.
        Dim PrXY As Object = 100
        Dim PrZ As Object = 100
        Dim r As Object
        Dim Rver As Double
        Dim NewDim As ZWCAD.IZcadDimAligned
        Dim Dlina As Object
        Dim UgolV As Object

        ' Deselects the current node row before new rows are added and selected.
        DataGridView13.Rows(n_CtR_Tryb).Selected = False

        ' Searches the parts table for the chosen part. The type matches on its first four
        ' characters only, while diameter and size are compared with Val of the combo text, and
        ' the first match wins. Count - 2 leaves the grid's last row out of the search.
        For i As Integer = 0 To DataGridView12.Rows.Count - 2
            If Mid(DataGridView12.Rows(i).Cells(0).Value, 1, 4) = Mid(ComboBox10.Text, 1, 4) Then
                If DataGridView12.Rows(i).Cells(1).Value = Val(ComboBox11.Text) Then
                    If DataGridView12.Rows(i).Cells(2).Value = Val(ComboBox12.Text) Then
                        PrXY = DataGridView12.Rows(i).Cells(3).Value
                        PrZ = DataGridView12.Rows(i).Cells(4).Value
                        Exit For
                    End If
                End If
            End If
101:
        Next
2:
        ' The view is switched only when TextBox19 is non-zero: a zero TextBox14 gives the front
        ' view, anything else the left view. A message then tells the user which projection the
        ' equipment goes on.
        If TextBox19.Text = 0 Then
        ElseIf TextBox14.Text = 0 Then
            ThisDrawing.SendCommand("_-view ")
            ThisDrawing.SendCommand("_front ")
            MsgBox("Внимание установка оборудования осуществляется на фронтальную проекцию")
        Else
            ThisDrawing.SendCommand("_-view ")
            ThisDrawing.SendCommand("_left ")
            MsgBox("Внимание установка оборудования осуществляется на боковую проекцию")
        End If
201:
        ' Both angles are entered in degrees and converted to radians, and the horizontal angle is
        ' the sum of TextBox14 and TextBox26. For example, 30 and 15 give 45°, which is 0.785 rad.
        Ygol_Gor = (Val(TextBox14.Text) + Val(TextBox26.Text)) * Math.PI / 180
        Ygol_Ver = Val(TextBox15.Text) * Math.PI / 180
        ' n_CtR_Tryb = -1 means no node row exists yet. The first row is therefore built from the
        ' typed start point (TextBox10–12) and target point (TextBox16–18) instead of from an
        ' existing row.
        If n_CtR_Tryb = -1 Then
            ThisDrawing.SendCommand("_shademode ")
            ThisDrawing.SendCommand("_g ")

            ' Row columns as used throughout: 0 the name from the previous row's column 8; 1–3
            ' start point; 4 and 14 diameter; 5–7 the rear point that fixes the incoming
            ' direction; 8 element name; 9 horizontal and 10 vertical angle in degrees; 11–13 end
            ' point; 15–17 the point the next row takes as its 5–7; 18–20 the 'Стык-заглушка'
            ' point.
            r = DataGridView13.Rows.Add 'Начало
            DataGridView13.Rows(r).Cells(0).Value = "Начало"
            DataGridView13.Rows(r).Cells(1).Value = TextBox10.Text
            DataGridView13.Rows(r).Cells(2).Value = TextBox11.Text
            DataGridView13.Rows(r).Cells(3).Value = TextBox12.Text
            DataGridView13.Rows(r).Cells(4).Value = ComboBox11.Text
            ' Rver is the distance from the start to the target point and turns the offsets below
            ' into unit-direction steps. If the two points are equal, Rver is taken as 1.
            Rver = (Val(TextBox10.Text) - Val(TextBox16.Text)) ^ 2 + (Val(TextBox11.Text) - Val(TextBox17.Text)) ^ 2 + (Val(TextBox12.Text) - Val(TextBox18.Text)) ^ 2
            Rver = Rver ^ 0.5
            If Rver = 0 Then Rver = 1
            ' Cells 5–7 lie half of PrXY behind the start, away from the target; cells 11–13 lie a
            ' full PrXY toward it and cells 15–17 half of PrXY toward it. Example: start (0,0,0),
            ' target (1000,0,0) and PrXY 100 give Rver 1000, cells 5–7 (-50,0,0), 11–13 (100,0,0)
            ' and 15–17 (50,0,0).
            DataGridView13.Rows(r).Cells(5).Value = TextBox10.Text - PrXY * (Val(TextBox16.Text) - Val(TextBox10.Text)) / Rver * 0.5
            DataGridView13.Rows(r).Cells(6).Value = TextBox11.Text - PrXY * (Val(TextBox17.Text) - Val(TextBox11.Text)) / Rver * 0.5
            DataGridView13.Rows(r).Cells(7).Value = TextBox12.Text - PrXY * (Val(TextBox18.Text) - Val(TextBox12.Text)) / Rver * 0.5
            DataGridView13.Rows(r).Cells(8).Value = ComboBox10.Text
            DataGridView13.Rows(r).Cells(9).Value = Val(TextBox14.Text)
            DataGridView13.Rows(r).Cells(10).Value = Val(TextBox15.Text)
            DataGridView13.Rows(r).Cells(11).Value = TextBox10.Text + PrXY * (Val(TextBox16.Text) - Val(TextBox10.Text)) / Rver
            DataGridView13.Rows(r).Cells(12).Value = TextBox11.Text + PrXY * (Val(TextBox17.Text) - Val(TextBox11.Text)) / Rver
            DataGridView13.Rows(r).Cells(13).Value = TextBox12.Text + PrXY * (Val(TextBox18.Text) - Val(TextBox12.Text)) / Rver

            DataGridView13.Rows(r).Cells(14).Value = ComboBox11.Text
            DataGridView13.Rows(r).Cells(15).Value = TextBox10.Text + PrXY * (Val(TextBox16.Text) - Val(TextBox10.Text)) / Rver * 0.5
            DataGridView13.Rows(r).Cells(16).Value = TextBox11.Text + PrXY * (Val(TextBox17.Text) - Val(TextBox11.Text)) / Rver * 0.5
            DataGridView13.Rows(r).Cells(17).Value = TextBox12.Text + PrXY * (Val(TextBox18.Text) - Val(TextBox12.Text)) / Rver * 0.5

            ' tw1 is the shared point array that the later steps use as the block insertion point;
            ' it starts here as the middle point of the start row.
            tw1(0) = DataGridView13.Rows(r).Cells(15).Value
            tw1(1) = DataGridView13.Rows(r).Cells(16).Value
            tw1(2) = DataGridView13.Rows(r).Cells(17).Value

            ' Row 0 becomes the node row. When the grid was empty, r is 0 as well, so the code
            ' after this If rebuilds row 0 itself if a plain part was chosen.
            n_CtR_Tryb = 0
            If TextBox19.Text = 0 Then
            ElseIf TextBox14.Text = 0 Then
                ThisDrawing.SendCommand("_-view ")
                ThisDrawing.SendCommand("_front ")
                MsgBox("Внимание установка оборудования осуществляется на фронтальную проекцию")
            Else
                ThisDrawing.SendCommand("_-view ")
                ThisDrawing.SendCommand("_left ")
                MsgBox("Внимание установка оборудования осуществляется на боковую проекцию")
            End If
2014:
            Button31.Text = "Нажмите кнопку и закрепите элемент"
        Else
            ' Bends, tees and crosses add their own rows in their labelled blocks; only other part
            ' types get the plain follow-on row here.
            If ComboBox10.Text = "Отвод" Then GoTo 1
            If ComboBox10.Text = "Тройник" Then GoTo 1101
            If ComboBox10.Text = "Крест" Then GoTo 1201
            ' A plain follow-on row starts at the node's end (11–13) and takes the node's 15–17 as
            ' its rear point, so the direction from 5–7 to 1–3 carries on the node's direction.
            ' Its angles come from TextBox14 and TextBox19.
            r = DataGridView13.Rows.Add
            DataGridView13.Rows(r).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
            DataGridView13.Rows(r).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
            DataGridView13.Rows(r).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
            DataGridView13.Rows(r).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
            DataGridView13.Rows(r).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
            DataGridView13.Rows(r).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
            DataGridView13.Rows(r).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
            DataGridView13.Rows(r).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
            DataGridView13.Rows(r).Cells(9).Value = Val(TextBox14.Text)
            DataGridView13.Rows(r).Cells(10).Value = Val(TextBox19.Text)
        End If

        ' The type test is repeated because the first-row branch above does not jump. A bend, tee
        ' or cross chosen on the first click is built right after the 'Начало' row.
        If ComboBox10.Text = "Отвод" Then GoTo 1
        If ComboBox10.Text = "Тройник" Then GoTo 1101
        If ComboBox10.Text = "Крест" Then GoTo 1201

        Nn_ctyk = N_obor
        ' The block file is looked up under Disk as '<type>_ <diameter>_ <size>.dwg', or as
        ' '<type>_ <diameter>.dwg' when Val of the size is 0. For example, diameter 100 with size
        ' 0 gives '<type>_ 100.dwg'.
        If Val(ComboBox12.Text) <> 0 Then
            Stroka = Disk & "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + ".dwg"
        End If

        If Val(ComboBox12.Text) = 0 Then
            Stroka = Disk & "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + ".dwg"
        End If
        Ygol_Gor = (Val(DataGridView13.Rows(r).Cells(9).Value) + Val(TextBox26.Text)) * Math.PI / 180
        Ygol_Ver = Val(TextBox15.Text) * Math.PI / 180

        ' On the first click r equals n_CtR_Tryb, so the 'Начало' caption in column 0 is kept.
        ' Otherwise column 0 gets the node element's name.
        If r <> n_CtR_Tryb Then DataGridView13.Rows(r).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(r).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text

        ' Rver is the length from the rear point (5–7) to the start (1–3). Stepping from the start
        ' along that direction puts the insertion point half of PrXY ahead and the end a full PrXY
        ' ahead. Example: rear (50,0,0), start (100,0,0) and PrXY 100 give Rver 50, insertion
        ' (150,0,0) and end (200,0,0). With coincident points the offsets are zero.
        Rver = Math.Sqrt((DataGridView13.Rows(r).Cells(1).Value - DataGridView13.Rows(r).Cells(5).Value) ^ 2 + (DataGridView13.Rows(r).Cells(2).Value - DataGridView13.Rows(r).Cells(6).Value) ^ 2 + (DataGridView13.Rows(r).Cells(3).Value - DataGridView13.Rows(r).Cells(7).Value) ^ 2)
        If Rver = 0 Then Rver = 1
        tw1(0) = DataGridView13.Rows(r).Cells(1).Value + PrXY * (DataGridView13.Rows(r).Cells(1).Value - DataGridView13.Rows(r).Cells(5).Value) / Rver * 0.5
        tw1(1) = DataGridView13.Rows(r).Cells(2).Value + PrXY * (DataGridView13.Rows(r).Cells(2).Value - DataGridView13.Rows(r).Cells(6).Value) / Rver * 0.5
        tw1(2) = DataGridView13.Rows(r).Cells(3).Value + PrXY * (DataGridView13.Rows(r).Cells(3).Value - DataGridView13.Rows(r).Cells(7).Value) / Rver * 0.5
        DataGridView13.Rows(r).Cells(15).Value = tw1(0)
        DataGridView13.Rows(r).Cells(16).Value = tw1(1)
        DataGridView13.Rows(r).Cells(17).Value = tw1(2)

        DataGridView13.Rows(r).Cells(11).Value = DataGridView13.Rows(r).Cells(1).Value + PrXY * (DataGridView13.Rows(r).Cells(1).Value - DataGridView13.Rows(r).Cells(5).Value) / Rver
        DataGridView13.Rows(r).Cells(12).Value = DataGridView13.Rows(r).Cells(2).Value + PrXY * (DataGridView13.Rows(r).Cells(2).Value - DataGridView13.Rows(r).Cells(6).Value) / Rver
        DataGridView13.Rows(r).Cells(13).Value = DataGridView13.Rows(r).Cells(3).Value + PrXY * (DataGridView13.Rows(r).Cells(3).Value - DataGridView13.Rows(r).Cells(7).Value) / Rver
        DataGridView13.Rows(r).Cells(14).Value = ComboBox11.Text

        If ComboBox10.Text = "Тройник" Then GoTo 1101
        ' A plain part skips the tee and cross blocks: label 11 sends a cross to 1201 and
        ' everything else to 12.
        GoTo 11
1101: 'Тройник
        ' A tee adds two rows, the run ('прох') and the branch ('_отв'). Both rows store the node
        ' row's cells 5–7 in 18–20 before label 12 recomputes them for the last row.
        r = DataGridView13.Rows.Add
        'Стык-заглушка
        DataGridView13.Rows(r).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(r).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(r).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value

        If Val(ComboBox12.Text) <> 0 Then
            Stroka = Disk & "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + ".dwg"
        End If

        If Val(ComboBox12.Text) = 0 Then
            Stroka = Disk & "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + ".dwg"
        End If

        DataGridView13.Rows(r).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(r).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(r).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(r).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(r).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(r).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(r).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(r).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        DataGridView13.Rows(r).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + " прох"
        DataGridView13.Rows(r).Cells(9).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value
        DataGridView13.Rows(r).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value

        ' The run is twice PrXY long: tw1 lies a full PrXY from the start and the end lies 2·PrXY
        ' from it. Example: start (100,0,0) coming from (50,0,0) with PrXY 100 gives tw1 (200,0,0)
        ' and end (300,0,0). If rear and start coincide, tw1 falls back to the rear point and the
        ' run's end cells stay empty.
        Rver = ((DataGridView13.Rows(r).Cells(1).Value - DataGridView13.Rows(r).Cells(5).Value) ^ 2 + (DataGridView13.Rows(r).Cells(2).Value - DataGridView13.Rows(r).Cells(6).Value) ^ 2 + (DataGridView13.Rows(r).Cells(3).Value - DataGridView13.Rows(r).Cells(7).Value) ^ 2) ^ 0.5
        If Rver <> 0 Then
            tw1(0) = DataGridView13.Rows(r).Cells(1).Value + PrXY * (DataGridView13.Rows(r).Cells(1).Value - DataGridView13.Rows(r).Cells(5).Value) / Rver
            tw1(1) = DataGridView13.Rows(r).Cells(2).Value + PrXY * (DataGridView13.Rows(r).Cells(2).Value - DataGridView13.Rows(r).Cells(6).Value) / Rver
            tw1(2) = DataGridView13.Rows(r).Cells(3).Value + PrXY * (DataGridView13.Rows(r).Cells(3).Value - DataGridView13.Rows(r).Cells(7).Value) / Rver
            DataGridView13.Rows(r).Cells(15).Value = tw1(0)
            DataGridView13.Rows(r).Cells(16).Value = tw1(1)
            DataGridView13.Rows(r).Cells(17).Value = tw1(2)
            DataGridView13.Rows(r).Cells(11).Value = DataGridView13.Rows(r).Cells(1).Value + (2 * PrXY) * (DataGridView13.Rows(r).Cells(1).Value - DataGridView13.Rows(r).Cells(5).Value) / Rver
            DataGridView13.Rows(r).Cells(12).Value = DataGridView13.Rows(r).Cells(2).Value + (2 * PrXY) * (DataGridView13.Rows(r).Cells(2).Value - DataGridView13.Rows(r).Cells(6).Value) / Rver
            DataGridView13.Rows(r).Cells(13).Value = DataGridView13.Rows(r).Cells(3).Value + (2 * PrXY) * (DataGridView13.Rows(r).Cells(3).Value - DataGridView13.Rows(r).Cells(7).Value) / Rver

        Else
            tw1(0) = DataGridView13.Rows(r).Cells(5).Value
            tw1(1) = DataGridView13.Rows(r).Cells(6).Value
            tw1(2) = DataGridView13.Rows(r).Cells(7).Value
        End If

        ' The branch row hangs off the tee centre. Its horizontal angle is the node's plus 90, and
        ' its vertical angle is then replaced by TextBox15, which Ygol_Ver follows.
        r = DataGridView13.Rows.Add    'Доб-е новой строки ответвителя
        'Стык-заглушка
        DataGridView13.Rows(r).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(r).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(r).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value

        DataGridView13.Rows(r).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(r).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(r).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(r).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(r).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(r).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(r).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(r).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        DataGridView13.Rows(r).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ _отв"
        DataGridView13.Rows(r).Cells(9).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value + 90
        DataGridView13.Rows(r).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value

        DataGridView13.Rows(r).Cells(10).Value = Val(TextBox15.Text)
        Ygol_Ver = Val(TextBox15.Text) * Math.PI / 180

        ' The branch end is tw1 moved PrZ along Ygol_Gor turned by +90° and tilted by Ygol_Ver.
        ' Example: tw1 (200,0,0), both angles 0 and PrZ 80 give (200,80,0). Because cells 15–17
        ' are tw1, a part placed on the branch continues outward from the tee centre.
        DataGridView13.Rows(r).Cells(11).Value = tw1(0) + ((PrZ) * (Math.Cos(Ygol_Gor + Math.PI / 2)) * (Math.Cos(Ygol_Ver)))

        DataGridView13.Rows(r).Cells(12).Value = tw1(1) + ((PrZ) * (Math.Sin(Ygol_Gor + Math.PI / 2)) * (Math.Cos(Ygol_Ver)))

        DataGridView13.Rows(r).Cells(13).Value = tw1(2) + ((PrZ) * (Math.Sin(Ygol_Ver)))

        DataGridView13.Rows(r).Cells(14).Value = ComboBox11.Text

        DataGridView13.Rows(r).Cells(15).Value = tw1(0)
        DataGridView13.Rows(r).Cells(16).Value = tw1(1)
        DataGridView13.Rows(r).Cells(17).Value = tw1(2)

        ' The branch stays selected and remains as r, the row that label 12 works on.
        DataGridView13.Rows(r).Selected = True
        GoTo 12
11:
        If ComboBox10.Text = "Крест" Then GoTo 1201
        GoTo 12
1201: 'krest
        ' A cross adds three rows: the run and two branches turned +90 and −90 degrees. Unlike the
        ' tee, the run direction comes from Ygol_Gor and Ygol_Ver rather than from the node's
        ' points.
        r = DataGridView13.Rows.Add    'Доб-е новой строки ответвителя
        'Стык-заглушка
        DataGridView13.Rows(r).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(r).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(r).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value

        If Val(ComboBox12.Text) <> 0 Then
            Stroka = Disk & "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + ".dwg"
        End If

        If Val(ComboBox12.Text) = 0 Then
            Stroka = Disk & "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + ".dwg"
        End If
        'Наименование

        If Val(ComboBox12.Text) <> 0 Then
            Stroka = Disk & "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + ".dwg"
        End If

        If Val(ComboBox12.Text) = 0 Then
            Stroka = Disk & "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + ".dwg"
        End If

        DataGridView13.Rows(r).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(r).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(r).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(r).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(r).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(r).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(r).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(r).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        DataGridView13.Rows(r).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + " прох"
        DataGridView13.Rows(r).Cells(9).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value
        DataGridView13.Rows(r).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value

        ' The run end is start + 2·PrXY along (cos Gor·cos Ver, sin Gor·cos Ver, sin Ver), and
        ' tw1, the centre, is a single PrXY along the same line. Example: start (100,0,0), both
        ' angles 0 and PrXY 100 give end (300,0,0) and tw1 (200,0,0).
        DataGridView13.Rows(r).Cells(11).Value = DataGridView13.Rows(r).Cells(1).Value + (2 * PrXY) * (Math.Cos(Ygol_Gor)) * (Math.Cos(Ygol_Ver))

        DataGridView13.Rows(r).Cells(12).Value = DataGridView13.Rows(r).Cells(2).Value + (2 * PrXY) * (Math.Sin(Ygol_Gor)) * (Math.Cos(Ygol_Ver))

        DataGridView13.Rows(r).Cells(13).Value = DataGridView13.Rows(r).Cells(3).Value + (2 * PrXY) * (Math.Sin(Ygol_Ver))

        tw1(0) = DataGridView13.Rows(r).Cells(1).Value + PrXY * (Math.Cos(Ygol_Gor)) * (Math.Cos(Ygol_Ver))

        tw1(1) = DataGridView13.Rows(r).Cells(2).Value + PrXY * (Math.Sin(Ygol_Gor)) * (Math.Cos(Ygol_Ver))

        tw1(2) = DataGridView13.Rows(r).Cells(3).Value + PrXY * (Math.Sin(Ygol_Ver))
        DataGridView13.Rows(r).Cells(14).Value = ComboBox11.Text
        DataGridView13.Rows(r).Cells(15).Value = tw1(0)
        DataGridView13.Rows(r).Cells(16).Value = tw1(1)
        DataGridView13.Rows(r).Cells(17).Value = tw1(2)
        DataGridView13.Rows(r).Selected = True

        r = DataGridView13.Rows.Add    'Доб-е новой строки ответвителя

        'Стык-заглушка
        DataGridView13.Rows(r).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(r).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(r).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value

        DataGridView13.Rows(r).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(r).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(r).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(r).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(r).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(r).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(r).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(r).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        DataGridView13.Rows(r).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + "_отв"
        DataGridView13.Rows(r).Cells(9).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value + 90
        DataGridView13.Rows(r).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value

        ' The +90 branch end is the start moved PrXY forward and PrZ sideways, with the height
        ' raised by √(PrXY²+PrZ²)·sin Ver. With the numbers above and PrZ 80 it is (200,80,0).
        DataGridView13.Rows(r).Cells(11).Value = DataGridView13.Rows(r).Cells(1).Value + (PrXY) * (Math.Cos(Ygol_Gor)) * (Math.Cos(Ygol_Ver)) + (PrZ) * (Math.Cos(Ygol_Gor + Math.PI / 2)) * (Math.Cos(Ygol_Ver))

        DataGridView13.Rows(r).Cells(12).Value = DataGridView13.Rows(r).Cells(2).Value + (PrXY) * (Math.Sin(Ygol_Gor)) * (Math.Cos(Ygol_Ver)) + (PrZ) * (Math.Sin(Ygol_Gor + Math.PI / 2)) * (Math.Cos(Ygol_Ver))

        DataGridView13.Rows(r).Cells(13).Value = DataGridView13.Rows(r).Cells(3).Value + ((PrXY ^ 2 + PrZ ^ 2) ^ 0.5) * (Math.Sin(Ygol_Ver))

        DataGridView13.Rows(r).Cells(14).Value = ComboBox11.Text

        DataGridView13.Rows(r).Cells(15).Value = tw1(0)
        DataGridView13.Rows(r).Cells(16).Value = tw1(1)
        DataGridView13.Rows(r).Cells(17).Value = tw1(2)

        DataGridView13.Rows(r).Selected = True


        'Дальше
        r = DataGridView13.Rows.Add  'Доб-е новой строки ответвителя

        'Стык-заглушка
        DataGridView13.Rows(r).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(r).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(r).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value

        DataGridView13.Rows(r).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(r).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(r).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(r).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(r).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(r).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(r).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(r).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        DataGridView13.Rows(r).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + "_отв"
        DataGridView13.Rows(r).Cells(9).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value - 90
        DataGridView13.Rows(r).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value

        ' This is the +90 branch mirrored using Ygol_Gor − π/2, giving (200,−80,0) in the same
        ' example. This row stays as r for label 12 and for the cross's single dimension.
        DataGridView13.Rows(r).Cells(11).Value = DataGridView13.Rows(r).Cells(1).Value + (PrXY) * (Math.Cos(Ygol_Gor)) * (Math.Cos(Ygol_Ver)) + (PrZ) * (Math.Cos(Ygol_Gor - Math.PI / 2)) * (Math.Cos(Ygol_Ver))

        DataGridView13.Rows(r).Cells(12).Value = DataGridView13.Rows(r).Cells(2).Value + (PrXY) * (Math.Sin(Ygol_Gor)) * (Math.Cos(Ygol_Ver)) + (PrZ) * (Math.Sin(Ygol_Gor - Math.PI / 2)) * (Math.Cos(Ygol_Ver))

        DataGridView13.Rows(r).Cells(13).Value = DataGridView13.Rows(r).Cells(3).Value + ((PrXY ^ 2 + PrZ ^ 2) ^ 0.5) * (Math.Sin(Ygol_Ver))

        DataGridView13.Rows(r).Cells(14).Value = ComboBox11.Text

        DataGridView13.Rows(r).Cells(15).Value = tw1(0)
        DataGridView13.Rows(r).Cells(16).Value = tw1(1)
        DataGridView13.Rows(r).Cells(17).Value = tw1(2)
        DataGridView13.Rows(r).Selected = True
12:
        ' Only plain parts, tees and crosses reach this block. For the last row r it computes a
        ' new 18–20 point, inserts the block at tw1 and dimensions it; bends go to label 1
        ' instead.
        If ComboBox10.Text <> "Отвод" Then
            ' Column 18 becomes r's 15 − node's 18 + half of node's 15, and likewise for 19 and
            ' 20. Example: r's 15 = 150, node's 18 = 0 and node's 15 = 50 give tw4 = 300, then 50
            ' + (300 − 50)·0.5 = 175. The result stays in tw4 for the line drawn at label 915.
            tw4(0) = (DataGridView13.Rows(r).Cells(15).Value - DataGridView13.Rows(n_CtR_Tryb).Cells(18).Value) * 2
            DataGridView13.Rows(r).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value + (tw4(0) - DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value) * 0.5
            tw4(1) = (DataGridView13.Rows(r).Cells(16).Value - DataGridView13.Rows(n_CtR_Tryb).Cells(19).Value) * 2
            DataGridView13.Rows(r).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value + (tw4(1) - DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value) * 0.5
            tw4(2) = (DataGridView13.Rows(r).Cells(17).Value - DataGridView13.Rows(n_CtR_Tryb).Cells(20).Value) * 2
            DataGridView13.Rows(r).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value + (tw4(2) - DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value) * 0.5
            tw4(0) = DataGridView13.Rows(r).Cells(18).Value
            tw4(1) = DataGridView13.Rows(r).Cells(19).Value
            tw4(2) = DataGridView13.Rows(r).Cells(20).Value
            ' tw3 and tw5 take r's start and end as the end points of the dimension lines.
            tw3(0) = DataGridView13.Rows(r).Cells(1).Value
            tw3(1) = DataGridView13.Rows(r).Cells(2).Value
            tw3(2) = DataGridView13.Rows(r).Cells(3).Value
            tw5(0) = DataGridView13.Rows(r).Cells(11).Value
            tw5(1) = DataGridView13.Rows(r).Cells(12).Value
            tw5(2) = DataGridView13.Rows(r).Cells(13).Value

            ' Ygol_Ver now holds the TextBox19 angle, used by the dimensions and the in-plane
            ' rotation. TextBox15 is read back into it further down.
            Ygol_Ver = Val(TextBox19.Text) * Math.PI / 180

            'Стык-заглушка
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, Ygol_Gor)

            If ComboBox10.Text = "Тройник" Then GoTo 911
            If ComboBox10.Text = "Крест" Then GoTo 912
            GoTo 914
911:
            ' A tee gets two dimensions measured from the start tw3: the run length 2·PrXY and the
            ' branch offset PrZ at +90°. Each text point tw0 is the middle of the measured segment
            ' moved 500 units by (sin Gor, cos Gor, sin Ver).
            tw5(0) = tw3(0) + (2 * PrXY) * (Math.Cos(Ygol_Gor)) * (Math.Cos(Ygol_Ver))
            tw5(1) = tw3(1) + (2 * PrXY) * (Math.Sin(Ygol_Gor)) * (Math.Cos(Ygol_Ver))
            tw5(2) = tw3(2) + (2 * PrXY) * (Math.Sin(Ygol_Ver))

            tw0(0) = (tw3(0) + tw5(0)) / 2 + 500 * (Math.Sin(Ygol_Gor))
            tw0(1) = (tw3(1) + tw5(1)) / 2 + 500 * (Math.Cos(Ygol_Gor))
            tw0(2) = (tw3(2) + tw5(2)) / 2 + 500 * (Math.Sin(Ygol_Ver))

            NewDim = ThisDrawing.ModelSpace.AddDimAligned(tw3, tw5, tw0)

            ' Every dimension in this handler uses the same style: architectural ticks, text
            ' height 50, arrow size 20 and red text.
            NewDim.Arrowhead1Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
            NewDim.Arrowhead2Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
            NewDim.TextHeight = 50
            NewDim.ArrowheadSize = 20
            NewDim.TextColor = ZWCAD.ZCAD_COLOR.zcRed


            tw5(0) = tw3(0) + (PrZ) * (Math.Cos(Ygol_Gor + Math.PI / 2)) * (Math.Cos(Ygol_Ver))
            tw5(1) = tw3(1) + (PrZ) * (Math.Sin(Ygol_Gor + Math.PI / 2)) * (Math.Cos(Ygol_Ver))
            tw5(2) = tw3(2) + (PrZ) * (Math.Sin(Ygol_Ver))

            tw0(0) = (tw3(0) + tw5(0)) / 2 + 500 * (Math.Sin(Ygol_Gor))
            tw0(1) = (tw3(1) + tw5(1)) / 2 + 500 * (Math.Cos(Ygol_Gor))
            tw0(2) = (tw3(2) + tw5(2)) / 2 + 500 * (Math.Sin(Ygol_Ver))

            NewDim = ThisDrawing.ModelSpace.AddDimAligned(tw3, tw5, tw0)

            NewDim.Arrowhead1Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
            NewDim.Arrowhead2Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
            NewDim.TextHeight = 50
            NewDim.ArrowheadSize = 20
            NewDim.TextColor = ZWCAD.ZCAD_COLOR.zcRed
            GoTo 915
912:
914:
            ' A cross and any other part get one dimension from tw3 to tw5, the last row's start
            ' and end; for a cross this is the −90 branch row.
            tw0(0) = (tw3(0) + tw5(0)) / 2 + 500 * (Math.Sin(Ygol_Gor))
            tw0(1) = (tw3(1) + tw5(1)) / 2 + 500 * (Math.Cos(Ygol_Gor))
            tw0(2) = (tw3(2) + tw5(2)) / 2 + 500 * (Math.Sin(Ygol_Ver))

            NewDim = ThisDrawing.ModelSpace.AddDimAligned(tw3, tw5, tw0)

            NewDim.Arrowhead1Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
            NewDim.Arrowhead2Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
            NewDim.TextHeight = 50
            NewDim.ArrowheadSize = 20
            NewDim.TextColor = ZWCAD.ZCAD_COLOR.zcRed
915:
            ' With a non-zero horizontal angle, the block is rotated about tw1 in the drawing
            ' plane by the TextBox19 angle, and the view switches to top. The temporary line from
            ' tw1 to tw4 is read for length and angle and deleted at once.
            If Ygol_Gor <> 0 Then
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw4)

                Dlina = lineLi.Length
                UgolV = lineLi.Angle
                lineLi.Delete()

                If Dlina = 0 Then
                    tw2(2) = tw1(2) + 1
                End If

                NewMBlock.Rotate(tw1, Ygol_Ver)

                ThisDrawing.SendCommand("_-view ")
                ThisDrawing.SendCommand("_top ")

            End If

            ' The TextBox15 angle is the tilt: the block is turned about the axis from tw1 to row
            ' r's rear point (5–7).
            Ygol_Ver = Val(TextBox15.Text) * Math.PI / 180

            If Ygol_Ver <> 0 Then

                tw2(0) = Val(DataGridView13.Rows(r).Cells(5).Value)
                tw2(1) = Val(DataGridView13.Rows(r).Cells(6).Value)
                tw2(2) = Val(DataGridView13.Rows(r).Cells(7).Value)

                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                Dlina = lineLi.Length
                UgolV = lineLi.Angle
                lineLi.Delete()

                ' When the axis has zero length, tw2 is raised by 1 in Z so the two axis points
                ' differ.
                If Dlina = 0 Then
                    tw2(2) = tw1(2) + 1
                End If

                ' The axis points are ordered by X, so the axis never runs toward smaller X. This
                ' fixes the sense of a positive tilt whichever way the element points.
                If tw1(0) < tw2(0) Then
                    NewMBlock.Rotate3D(tw1, tw2, Ygol_Ver)
                Else
                    NewMBlock.Rotate3D(tw2, tw1, Ygol_Ver)
                End If
            End If
            GoTo 99
        End If
1: 'Отвод
        ' A bend adds one row. The node's end and its 15–17 point are copied as start and rear
        ' only when this is not the first row.
        r = DataGridView13.Rows.Add

        If r > 0 Then
            DataGridView13.Rows(r).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
            DataGridView13.Rows(r).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
            DataGridView13.Rows(r).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
            DataGridView13.Rows(r).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
            DataGridView13.Rows(r).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
            DataGridView13.Rows(r).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
            DataGridView13.Rows(r).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
            DataGridView13.Rows(r).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        End If

        Dim Prov As Double = 1.0

        ' Bend blocks are drawn at size 100 and scaled by diameter/100, so diameter 150 gives
        ' scale 1.5. If the diameter text cannot be divided, this statement is skipped and Prov
        ' stays 1.
        Prov = ComboBox11.Text / 100

        ' The bend sits on the node's end, tw1. tw4, the node's 15–17 point, with tw1 gives the
        ' axis used for the mirror and the tilt.
        tw1(0) = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        tw1(1) = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        tw1(2) = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value

        tw4(0) = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        tw4(1) = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        tw4(2) = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value

        ' The file name is 'Отвод_100_ <angle>.dwg'. A negative angle uses its absolute value, and
        ' Trim strips the leading space that Str puts before positive numbers, so −45 gives '45';
        ' the resulting path is shown in a message box.
        Stroka = Disk & "\san\BAS\РисункиОборудования\" + "Отвод_100_ " + ComboBox12.Text + ".dwg"
        If Val(ComboBox12.Text) < 0 Then

            Dim St As String = Trim(Str((Math.Abs(Val(ComboBox12.Text)))))
            Stroka = Disk & "\san\BAS\РисункиОборудования\" + "Отвод_100_ " + St + ".dwg"
            MsgBox(Stroka)

        End If

        Ygol_Ver = Val(TextBox15.Text) * Math.PI / 180
        Ygol_Gor = (Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) + Val(TextBox26.Text)) * Math.PI / 180

        ' The block is inserted at the node end, scaled by Prov on all axes and turned by the
        ' node's horizontal angle plus TextBox26, minus 90°.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, Prov, Prov, Prov, Ygol_Gor - Math.PI / 2)

        ' A non-zero TextBox26 mirrors the bend across the node's axis line tw1–tw4, and the
        ' mirrored copy replaces the inserted block. The row's end and 15–17 cells are first
        ' filled from a mirrored copy of the same axis line and are recomputed further down.
        If Val(TextBox26.Text) <> 0 Then


            Dim MirBlock As Object = NewMBlock.Mirror(tw1, tw4)

            NewMBlock.Delete()
            NewMBlock = MirBlock

            tw2(0) = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
            tw2(1) = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
            tw2(2) = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value

            tw3(0) = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
            tw3(1) = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
            tw3(2) = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

            Dim MirLine As Object = lineLi.Mirror(tw1, tw4)

            lineLi.Delete()

            tw2 = MirLine.StartPoint

            DataGridView13.Rows(r).Cells(11).Value = tw2(0)
            DataGridView13.Rows(r).Cells(12).Value = tw2(1)
            DataGridView13.Rows(r).Cells(13).Value = tw2(2)

            tw3 = MirLine.EndPoint
            MirLine.Delete()

            DataGridView13.Rows(r).Cells(15).Value = tw3(0)
            DataGridView13.Rows(r).Cells(16).Value = tw3(1)
            DataGridView13.Rows(r).Cells(17).Value = tw3(2)

        End If

        ' Ygol_Kon is the outgoing horizontal angle, the node angle plus the bend angle.
        Dim Ygol_Kon As Object = ((DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value + Val(ComboBox12.Text)) * Math.PI) / 180
        Dim Ygol_Perp As Object = ((DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value + Val(ComboBox12.Text) - 90) * Math.PI) / 180
        Ygol_Gor = (Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) + Val(ComboBox12.Text)) * Math.PI / 180

        ' The name is 'Отвод_<diameter>_1_<angle>'. The new horizontal angle is the node angle
        ' plus the bend angle, or minus it when TextBox26 is non-zero, matching the mirrored
        ' block.
        DataGridView13.Rows(r).Cells(8).Value = "Отвод_" + ComboBox11.Text + "_1_" + ComboBox12.Text
        DataGridView13.Rows(r).Cells(9).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value + ComboBox12.Text

        If Val(TextBox26.Text) <> 0 Then
            DataGridView13.Rows(r).Cells(9).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value - ComboBox12.Text

        End If

        DataGridView13.Rows(r).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value
        DataGridView13.Rows(r).Cells(14).Value = ComboBox11.Text

        Dim Ygol_Gor1 As Object = (DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value * Math.PI) / 180
        Dim Xc As Object = DataGridView13.Rows(r).Cells(1).Value + (1.5 * Val(ComboBox11.Text) * Math.Sin(Ygol_Gor1))
        Dim Yc As Object = DataGridView13.Rows(r).Cells(2).Value + (1.5 * Val(ComboBox11.Text) * Math.Cos(Ygol_Gor1))
        Dim Ygol_Gor2 As Object = (DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value + Val(ComboBox12.Text) + 0.001) * Math.PI / 180
        Dim Ygol_Nach As Object = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value * Math.PI / 180

        ' The end point lies on an arc of radius 1.5·diameter from heading Nach to Kon: x gains
        ' R·(sin Kon − sin Nach) and y gains R·(cos Nach − cos Kon). Example: diameter 100, node
        ' angle 0 and bend 90 give R 150, and the end lies 150 along X and 150 along Y from the
        ' start. Z rises by √(PrXY²+PrZ²)·sin Ver.
        DataGridView13.Rows(r).Cells(11).Value = DataGridView13.Rows(r).Cells(1).Value + (1.5 * Val(ComboBox11.Text) * (Math.Sin(Ygol_Kon) - Math.Sin(Ygol_Nach)))
        DataGridView13.Rows(r).Cells(12).Value = DataGridView13.Rows(r).Cells(2).Value + (1.5 * Val(ComboBox11.Text) * (Math.Cos(Ygol_Nach) - Math.Cos(Ygol_Kon)))
        DataGridView13.Rows(r).Cells(13).Value = DataGridView13.Rows(r).Cells(3).Value + ((PrXY ^ 2 + PrZ ^ 2) ^ 0.5) * (Math.Sin(Ygol_Ver))

        ' Cells 15–17 hold the same arc point 0.001° short of the end angle. The next row copies
        ' them as its rear point, so a part placed after the bend follows the tangent at the
        ' bend's end.
        Ygol_Gor2 = (DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value + Val(ComboBox12.Text) - 0.001) * Math.PI / 180
        DataGridView13.Rows(r).Cells(15).Value = DataGridView13.Rows(r).Cells(1).Value + (1.5 * Val(ComboBox11.Text) * (Math.Sin(Ygol_Gor2) - Math.Sin(Ygol_Nach)))
        DataGridView13.Rows(r).Cells(16).Value = DataGridView13.Rows(r).Cells(2).Value + (1.5 * Val(ComboBox11.Text) * (Math.Cos(Ygol_Nach) - Math.Cos(Ygol_Gor2)))
        DataGridView13.Rows(r).Cells(17).Value = DataGridView13.Rows(r).Cells(3).Value + ((PrXY ^ 2 + PrZ ^ 2) ^ 0.5) * (Math.Sin(Ygol_Ver))


        ' With TextBox26 non-zero, the Y offsets change sign, mirroring the arc across the
        ' incoming direction; in the example above the end becomes 150 along X and −150 along Y.
        If Val(TextBox26.Text) <> 0 Then

            DataGridView13.Rows(r).Cells(11).Value = DataGridView13.Rows(r).Cells(1).Value + (1.5 * Val(ComboBox11.Text) * (Math.Sin(Ygol_Kon) - Math.Sin(Ygol_Nach)))
            DataGridView13.Rows(r).Cells(12).Value = DataGridView13.Rows(r).Cells(2).Value - (1.5 * Val(ComboBox11.Text) * (Math.Cos(Ygol_Nach) - Math.Cos(Ygol_Kon)))
            DataGridView13.Rows(r).Cells(13).Value = DataGridView13.Rows(r).Cells(3).Value + ((PrXY ^ 2 + PrZ ^ 2) ^ 0.5) * (Math.Sin(Ygol_Ver))

            Ygol_Gor2 = (DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value + Val(ComboBox12.Text) - 0.001) * Math.PI / 180
            DataGridView13.Rows(r).Cells(15).Value = DataGridView13.Rows(r).Cells(1).Value + (1.5 * Val(ComboBox11.Text) * (Math.Sin(Ygol_Gor2) - Math.Sin(Ygol_Nach)))
            DataGridView13.Rows(r).Cells(16).Value = DataGridView13.Rows(r).Cells(2).Value - (1.5 * Val(ComboBox11.Text) * (Math.Cos(Ygol_Nach) - Math.Cos(Ygol_Gor2)))

            DataGridView13.Rows(r).Cells(17).Value = DataGridView13.Rows(r).Cells(3).Value + ((PrXY ^ 2 + PrZ ^ 2) ^ 0.5) * (Math.Sin(Ygol_Ver))
        End If
21:
        'ДЛЯ стыка
        If Ygol_Ver <> 0 Then
            ' Tilts the bend about the node axis tw1–tw4 by the TextBox15 angle.
            NewMBlock.Rotate3D(tw1, tw4, Ygol_Ver)
        End If
99:
        ' Every path ends here: all viewports are regenerated and ZoomAll is called. TextBox14,
        ' TextBox15 and TextBox19 are reset to 0, so the next placement starts with no turn or
        ' tilt.
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcAllViewports)

        ThisDrawing.Application.ZoomAll()
        TextBox14.Text = 0
        TextBox15.Text = 0
        TextBox19.Text = 0

    End Sub

End Class
