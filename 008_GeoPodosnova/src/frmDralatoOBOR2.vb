' Handles a button press that places one piping item from a library drawing into the active
' AutoCAD drawing and records its geometry as rows of DataGridView13. It first looks up the
' offsets Ox and Oy in DataGridView12 for the chosen type, size and angle. If n_CtR_Tryb is -1 it
' starts a chain with a start row; otherwise each new row copies the reference row n_CtR_Tryb's
' end point (cells 11-13) as its start (cells 1-3) and its anchor (cells 15-17) as its previous
' point (cells 5-7). Straight items, "Тройник" and "Крест" share a path that computes points,
' inserts the block at tw1 and adds aligned dimensions, while "Отвод" takes a bend path built on
' arc geometry. Control moves by GoTo labels through shared values kept outside the method (tw0 to
' tw6, DirectionX/Y/Z, LineAngle, _scale, _angleVertical, Stroka, NewMBlock), and the handler ends
' by resetting the angle boxes and zooming around tw1.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Math

Partial Public Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form

    Private Sub Установка(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button31.Click
        ' Shrinks the form and disables the button so it cannot be pressed again while the element
        ' is being placed; nothing in this handler enables it again.
        Me.Size = New System.Drawing.Size(70, 60)
        Button31.Enabled = False
        Button31.Text = "Кнопка станет активной после полного выбора элемента узла"
        ' From here on, any runtime error is skipped and the next statement runs, so a failed CAD
        ' call or a cell holding text that cannot convert leaves the affected value unchanged
        ' instead of stopping the placement.
        On Error Resume Next
        Dim Ox, Oy As Double
        Dim Dlina2 As Double
        Dim I_ctr As Object
        Dim nom, f, g As Double
        Dim n_ctr As Object
        Dim DimlineL As AcadDimAligned

        nom = 1
        ' Ox and Oy default to 100 and keep that value when no row of DataGridView12 matches the
        ' selection below.
        Ox = 100
        Oy = 100
        ' Clears the highlight on the reference row. When n_CtR_Tryb is -1 the index is invalid,
        ' and On Error Resume Next moves past the error.
        DataGridView13.Rows(n_CtR_Tryb).Selected = False
        ' The upper bound Count - 2 leaves the grid's last row out of the search.
        For z_z = 0 To DataGridView12.Rows.Count - 2
            ' A row matches when the first four characters of its type equal those of ComboBox10
            ' and its size and angle cells equal the numeric values of ComboBox11 and ComboBox12.
            ' The jump to label 2 makes the first match win.
            If Mid(DataGridView12.Rows(z_z).Cells(0).Value, 1, 4) = Mid(ComboBox10.Text, 1, 4) Then
                If DataGridView12.Rows(z_z).Cells(1).Value = Val(ComboBox11.Text) Then
                    If DataGridView12.Rows(z_z).Cells(2).Value = Val(ComboBox12.Text) Then
                        ' Cells 3 and 4 of the matched row give the run offset Ox and the branch
                        ' offset Oy used in all the point arithmetic below.
                        Ox = DataGridView12.Rows(z_z).Cells(3).Value
                        Oy = DataGridView12.Rows(z_z).Cells(4).Value

                        GoTo 2
                    End If
                End If
            End If
101:
        Next
2:
        ' The text is compared with 0 numerically. A nonzero TextBox19 switches the view before
        ' placement, and TextBox14 then chooses the front view (zero) or the left view (nonzero).
        If TextBox19.Text = 0 Then
        Else
            If TextBox14.Text = 0 Then
                ThisDrawing.SendCommand("_-view ")
                ThisDrawing.SendCommand("_front ")
                MsgBox("Внимание установка оборудования осуществляется на фронтальную проекцию")
            Else
                ThisDrawing.SendCommand("_-view ")
                ThisDrawing.SendCommand("_left ")
                MsgBox("Внимание установка оборудования осуществляется на боковую проекцию")
            End If
        End If
201:
        ' Degrees from TextBox15 become radians. Pi / 180 turns 30 into about 0.5236.
        _angleVertical = Val(TextBox15.Text) * Pi / 180
        ' n_CtR_Tryb = -1 means no reference row exists yet, so this branch writes a start row
        ' whose cell 0 is "Начало" instead of a predecessor's name.
        If n_CtR_Tryb = -1 Then
            I_ctr = DataGridView13.Rows.Add
            DataGridView13.Rows(I_ctr).Cells(0).Value = "Начало"
            ' Each SendCommand string goes to the AutoCAD command line, and the lone spaces answer
            ' the previous command's prompt.
            ThisDrawing.SendCommand("_shademode ")
            ThisDrawing.SendCommand(" ")
            ThisDrawing.SendCommand("_g ")
            ThisDrawing.SendCommand(" ")
            ' The typed start point goes into cells 1-3 and the size text into cell 4.
            DataGridView13.Rows(I_ctr).Cells(1).Value = TextBox10.Text
            DataGridView13.Rows(I_ctr).Cells(2).Value = TextBox11.Text
            DataGridView13.Rows(I_ctr).Cells(3).Value = TextBox12.Text
            DataGridView13.Rows(I_ctr).Cells(4).Value = ComboBox11.Text
            ' Dlina2 is the straight-line distance between the points typed in TextBox10-12 and
            ' TextBox16-18.
            Dlina2 = ((Val(TextBox10.Text) - Val(TextBox16.Text)) ^ 2 + (Val(TextBox11.Text) - Val(TextBox17.Text)) ^ 2 + (Val(TextBox12.Text) - Val(TextBox18.Text)) ^ 2) ^ 0.5
            ' Cells 5-7 step back _scale * Ox from the start along the direction held before this
            ' press, because DirectionX/Y/Z are recomputed only a few lines later. Each of these
            ' lines subtracts a number from the text box's string, which converts that string to a
            ' number.
            DataGridView13.Rows(I_ctr).Cells(5).Value = TextBox10.Text - _scale * Ox * DirectionX
            DataGridView13.Rows(I_ctr).Cells(6).Value = TextBox11.Text - _scale * Ox * DirectionY
            DataGridView13.Rows(I_ctr).Cells(7).Value = TextBox12.Text - _scale * Ox * DirectionZ
            DataGridView13.Rows(I_ctr).Cells(8).Value = ComboBox10.Text
            ' The plan angle is stored in degrees. A LineAngle of Pi / 2 is stored as 90.
            DataGridView13.Rows(I_ctr).Cells(9).Value = LineAngle * 180 / Pi
            DataGridView13.Rows(I_ctr).Cells(10).Value = Val(TextBox15.Text)

            ' Unit vector from T1 to T2. For T1 = (0,0,0) and T2 = (3,4,0) the length is 5 and the
            ' direction is (0.6, 0.8, 0). If the points coincide, the length is taken as 1 and the
            ' direction is 0.
            _pickDistance = ((Massivy.T2(0) - Massivy.T1(0)) ^ 2 + (Massivy.T2(1) - Massivy.T1(1)) ^ 2 + _
              (Massivy.T2(2) - Massivy.T1(2)) ^ 2) ^ 0.5
            If _pickDistance = 0 Then _pickDistance = 1
            DirectionX = (Massivy.T2(0) - Massivy.T1(0)) / _pickDistance
            DirectionY = (Massivy.T2(1) - Massivy.T1(1)) / _pickDistance
            DirectionZ = (Massivy.T2(2) - Massivy.T1(2)) / _pickDistance

            ' String + Double converts the text to a number, so these add rather than concatenate.
            ' With a start of (1000,0,0), _scale = 1, Ox = 100 and direction (1,0,0), the result
            ' is (1100,0,0).
            DataGridView13.Rows(I_ctr).Cells(11).Value = TextBox10.Text + _scale * Ox * DirectionX
            DataGridView13.Rows(I_ctr).Cells(12).Value = TextBox11.Text + _scale * Ox * DirectionY
            DataGridView13.Rows(I_ctr).Cells(13).Value = TextBox12.Text + _scale * Ox * DirectionZ
            DataGridView13.Rows(I_ctr).Cells(14).Value = ComboBox11.Text

            ' On the start row the end (cells 11-13) and the anchor (cells 15-17) hold the same
            ' point, and tw1 is read back from the anchor cells, so later code reads tw1 as
            ' numbers.
            DataGridView13.Rows(I_ctr).Cells(15).Value = TextBox10.Text + _scale * Ox * DirectionX
            DataGridView13.Rows(I_ctr).Cells(16).Value = TextBox11.Text + _scale * Ox * DirectionY
            DataGridView13.Rows(I_ctr).Cells(17).Value = TextBox12.Text + _scale * Ox * DirectionZ
            tw1(0) = DataGridView13.Rows(I_ctr).Cells(15).Value
            tw1(1) = DataGridView13.Rows(I_ctr).Cells(16).Value
            tw1(2) = DataGridView13.Rows(I_ctr).Cells(17).Value
            ' From now on row 0 is the reference row, so the next presses chain from it.
            n_CtR_Tryb = 0
            If TextBox19.Text = 0 Then
            Else
                If TextBox14.Text = 0 Then
                    ThisDrawing.SendCommand("_-view ")
                    ThisDrawing.SendCommand("_front ")
                    MsgBox("Внимание установка оборудования осуществляется на фронтальную проекцию")
                Else
                    ThisDrawing.SendCommand("_-view ")
                    ThisDrawing.SendCommand("_left ")
                    MsgBox("Внимание установка оборудования осуществляется на боковую проекцию")
                End If
            End If
2014:       Button31.Text = "Нажмите кнопку и закрепите элемент"
        Else
            ' When a reference row exists, bends, tees and crosses jump straight to their own
            ' builders, which add their own rows. Only straight items add the single row below.
            If ComboBox10.Text = "Отвод" Then GoTo 1
            If ComboBox10.Text = "Тройник" Then GoTo 1101
            If ComboBox10.Text = "Крест" Then GoTo 1201
            I_ctr = DataGridView13.Rows.Add
            ' The new row chains from the reference row: its cell 0 is the reference's name (cell
            ' 8), its start is the reference's end, its size is the reference's size, and its
            ' previous point is the reference's anchor.
            DataGridView13.Rows(I_ctr).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
            DataGridView13.Rows(I_ctr).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
            DataGridView13.Rows(I_ctr).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
            DataGridView13.Rows(I_ctr).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
            DataGridView13.Rows(I_ctr).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
            DataGridView13.Rows(I_ctr).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
            DataGridView13.Rows(I_ctr).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
            DataGridView13.Rows(I_ctr).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
            DataGridView13.Rows(I_ctr).Cells(9).Value = LineAngle * 180 / Pi
            ' On chained rows the vertical angle in cell 10 comes from TextBox19, while the start
            ' row stored TextBox15.
            DataGridView13.Rows(I_ctr).Cells(10).Value = Val(TextBox19.Text)
        End If

        ' The start-row path also reaches this dispatch, so a first element that is a bend, tee or
        ' cross still goes to its own builder after the start row is written.
        If ComboBox10.Text = "Отвод" Then GoTo 1
        If ComboBox10.Text = "Тройник" Then GoTo 1101
        If ComboBox10.Text = "Крест" Then GoTo 1201
        Nn_ctyk = N_obor
        ' Stroka is the library drawing to insert. With ComboBox11 = "50", a nonzero angle "45"
        ' gives a name ending "_ 50_ 45.dwg", and angle "0" gives one ending "_ 50.dwg".
        If Val(ComboBox12.Text) <> 0 Then Stroka = Disk + "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + _
            "_ " + ComboBox12.Text + ".dwg"
        If Val(ComboBox12.Text) = 0 Then Stroka = Disk + "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + ".dwg"

        _angleVertical = Val(TextBox15.Text) * Pi / 180

        ' On the start-row path I_ctr can equal n_CtR_Tryb; in that case the row keeps "Начало"
        ' instead of being given a predecessor name.
        If I_ctr <> n_CtR_Tryb Then DataGridView13.Rows(I_ctr).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        ' Cell 8 gets the full element name, which the next chained row copies into its cell 0.
        DataGridView13.Rows(I_ctr).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text
        ' Dlina2 here is the distance between the row's start (cells 1-3) and its previous point
        ' (cells 5-7).
        Dlina2 = Sqrt((DataGridView13.Rows(I_ctr).Cells(1).Value - DataGridView13.Rows(I_ctr).Cells(5).Value) ^ 2 + (DataGridView13.Rows(I_ctr).Cells(2).Value - _
                  DataGridView13.Rows(I_ctr).Cells(6).Value) ^ 2 + (DataGridView13.Rows(I_ctr).Cells(3).Value - _
                  DataGridView13.Rows(I_ctr).Cells(7).Value) ^ 2)
        ' Insertion point: the row start moved _scale * Ox along the current unit direction.
        tw1(0) = DataGridView13.Rows(I_ctr).Cells(1).Value + _scale * Ox * DirectionX
        tw1(1) = DataGridView13.Rows(I_ctr).Cells(2).Value + _scale * Ox * DirectionY
        tw1(2) = DataGridView13.Rows(I_ctr).Cells(3).Value + _scale * Ox * DirectionZ

        ' For a straight item the anchor and the end (cells 11-13 below) both equal tw1, the start
        ' moved _scale * Ox along the direction.
        DataGridView13.Rows(I_ctr).Cells(15).Value = tw1(0)
        DataGridView13.Rows(I_ctr).Cells(16).Value = tw1(1)
        DataGridView13.Rows(I_ctr).Cells(17).Value = tw1(2)

        DataGridView13.Rows(I_ctr).Cells(11).Value = DataGridView13.Rows(I_ctr).Cells(1).Value + _scale * Ox * DirectionX
        DataGridView13.Rows(I_ctr).Cells(12).Value = DataGridView13.Rows(I_ctr).Cells(2).Value + _scale * Ox * DirectionY
        DataGridView13.Rows(I_ctr).Cells(13).Value = DataGridView13.Rows(I_ctr).Cells(3).Value + _scale * Ox * DirectionZ
        DataGridView13.Rows(I_ctr).Cells(14).Value = ComboBox11.Text

        ' A non-tee item jumps to label 11, which sends any item that is not a cross on to label
        ' 12, so a straight item skips both branch builders.
        If ComboBox10.Text <> "Тройник" Then GoTo 11
1101:   I_ctr = DataGridView13.Rows.Add

        ' The tee's run row copies the reference's previous point (cells 5-7) into cells 18-20.
        DataGridView13.Rows(I_ctr).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(I_ctr).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(I_ctr).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value

        If Val(ComboBox12.Text) <> 0 Then Stroka = Disk + "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + _
          "_ " + ComboBox12.Text + ".dwg"
        If Val(ComboBox12.Text) = 0 Then Stroka = Disk + "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + ".dwg"
        DataGridView13.Rows(I_ctr).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(I_ctr).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(I_ctr).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(I_ctr).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(I_ctr).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(I_ctr).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(I_ctr).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(I_ctr).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        DataGridView13.Rows(I_ctr).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + " прох"

        ' The run row keeps the reference's plan angle, and Val turns that cell into a number.
        DataGridView13.Rows(I_ctr).Cells(9).Value = Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value)
        DataGridView13.Rows(I_ctr).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value

        Dim ww As Object
        ' Each of the two message boxes shows a value: first the run row's start X, then the
        ' offset along X.
        ww = DataGridView13.Rows(I_ctr).Cells(1).Value
        MsgBox(ww)
        ' 2 * ... * 0.5 gives the same value as _scale * Ox * DirectionX.
        ww = Str(2 * _scale * Ox * DirectionX * 0.5)
        MsgBox(ww)

        ' tw1, the tee's insertion point, is the run row's start moved _scale * Ox along the unit
        ' direction. With start (0,0,0), _scale 2, Ox 100 and direction (1,0,0), tw1 is (200,0,0).
        tw1(0) = DataGridView13.Rows(I_ctr).Cells(1).Value + _scale * Ox * DirectionX
        tw1(1) = DataGridView13.Rows(I_ctr).Cells(2).Value + _scale * Ox * DirectionY
        tw1(2) = DataGridView13.Rows(I_ctr).Cells(3).Value + _scale * Ox * DirectionZ

        DataGridView13.Rows(I_ctr).Cells(15).Value = tw1(0)
        DataGridView13.Rows(I_ctr).Cells(16).Value = tw1(1)
        DataGridView13.Rows(I_ctr).Cells(17).Value = tw1(2)

        DataGridView13.Rows(I_ctr).Cells(11).Value = DataGridView13.Rows(I_ctr).Cells(1).Value + _scale * Ox * DirectionX
        DataGridView13.Rows(I_ctr).Cells(12).Value = DataGridView13.Rows(I_ctr).Cells(2).Value + _scale * Ox * DirectionY
        DataGridView13.Rows(I_ctr).Cells(13).Value = DataGridView13.Rows(I_ctr).Cells(3).Value + _scale * Ox * DirectionZ


        ' A second row describes the tee's side branch. It starts at the same chained point as the
        ' run row.
        I_ctr = DataGridView13.Rows.Add

        DataGridView13.Rows(I_ctr).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(I_ctr).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(I_ctr).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value
        DataGridView13.Rows(I_ctr).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(I_ctr).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(I_ctr).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(I_ctr).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(I_ctr).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(I_ctr).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(I_ctr).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(I_ctr).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        ' The branch row's name differs from the run row's by its "_ _отв" suffix instead of the
        ' angle text and " прох".
        DataGridView13.Rows(I_ctr).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ _отв"
        ' The branch heads 90 degrees to the left of the reference's plan angle. A reference angle
        ' of 30 gives 120.
        DataGridView13.Rows(I_ctr).Cells(9).Value = Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) + 90
        DataGridView13.Rows(I_ctr).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value
        ' This overwrites the reference value copied on the line above, so the branch row keeps
        ' the vertical angle typed in TextBox15.
        DataGridView13.Rows(I_ctr).Cells(10).Value = Val(TextBox15.Text)
        _angleVertical = Val(TextBox15.Text) * Pi / 180
        ' Branch end: tw1 moved _scale * Oy along the horizontal direction at LineAngle + 90
        ' degrees. Cos of the vertical angle scales the horizontal part and Sin gives Z. With
        ' LineAngle = 0, no tilt, Oy = 50 and _scale = 1, the end is tw1 + (0, 50, 0).
        DataGridView13.Rows(I_ctr).Cells(11).Value = tw1(0) + _scale * Oy * Cos(LineAngle + Pi * 0.5) * Cos(_angleVertical)
        DataGridView13.Rows(I_ctr).Cells(12).Value = tw1(1) + _scale * Oy * Sin(LineAngle + Pi * 0.5) * Cos(_angleVertical)
        DataGridView13.Rows(I_ctr).Cells(13).Value = tw1(2) + _scale * Oy * Sin(_angleVertical)
        DataGridView13.Rows(I_ctr).Cells(14).Value = ComboBox11.Text

        ' The branch row's anchor is tw1, the tee center, not its own end point.
        DataGridView13.Rows(I_ctr).Cells(15).Value = tw1(0)
        DataGridView13.Rows(I_ctr).Cells(16).Value = tw1(1)
        DataGridView13.Rows(I_ctr).Cells(17).Value = tw1(2)
        DataGridView13.Rows(I_ctr).Selected = True

        ' The tee skips the cross builder and goes to the shared block-and-dimension code at label
        ' 12.
        GoTo 12
11:
        If ComboBox10.Text <> "Крест" Then GoTo 12
1201:   I_ctr = DataGridView13.Rows.Add
        ' The cross builds three rows: the run, a branch at +90 degrees and a branch at -90
        ' degrees. Each chains from the reference row the same way as the tee's rows.
        DataGridView13.Rows(I_ctr).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(I_ctr).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(I_ctr).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value

        If Val(ComboBox12.Text) <> 0 Then Stroka = Disk + "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + _
          "_ " + ComboBox12.Text + ".dwg"
        If Val(ComboBox12.Text) = 0 Then Stroka = Disk + "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + ".dwg"
        If Val(ComboBox12.Text) <> 0 Then Stroka = Disk + "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + _
            "_ " + ComboBox12.Text + ".dwg"
        If Val(ComboBox12.Text) = 0 Then Stroka = Disk + "\san\BAS\РисункиОборудования\" + ComboBox10.Text + "_ " + ComboBox11.Text + ".dwg"

        DataGridView13.Rows(I_ctr).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(I_ctr).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(I_ctr).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(I_ctr).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(I_ctr).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(I_ctr).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(I_ctr).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(I_ctr).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        DataGridView13.Rows(I_ctr).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + " прох"
        DataGridView13.Rows(I_ctr).Cells(9).Value = Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value)
        DataGridView13.Rows(I_ctr).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value


        ' The run row's end is its start moved _scale * Ox along the unit direction.
        DataGridView13.Rows(I_ctr).Cells(11).Value = DataGridView13.Rows(I_ctr).Cells(1).Value + _scale * Ox * DirectionX
        DataGridView13.Rows(I_ctr).Cells(12).Value = DataGridView13.Rows(I_ctr).Cells(2).Value + _scale * Ox * DirectionY
        DataGridView13.Rows(I_ctr).Cells(13).Value = DataGridView13.Rows(I_ctr).Cells(3).Value + _scale * Ox * DirectionZ

        ' The cross center tw1 uses LineAngle and the vertical angle instead of DirectionX/Y/Z.
        ' With LineAngle 0, no tilt, Ox 100 and _scale 1, tw1 is the start plus (100,0,0).
        tw1(0) = DataGridView13.Rows(I_ctr).Cells(1).Value + _scale * Ox * Cos(LineAngle) * Cos(_angleVertical)
        tw1(1) = DataGridView13.Rows(I_ctr).Cells(2).Value + _scale * Ox * Sin(LineAngle) * Cos(_angleVertical)
        tw1(2) = DataGridView13.Rows(I_ctr).Cells(3).Value + _scale * Ox * Sin(_angleVertical)
        DataGridView13.Rows(I_ctr).Cells(14).Value = ComboBox11.Text
        DataGridView13.Rows(I_ctr).Cells(15).Value = tw1(0)
        DataGridView13.Rows(I_ctr).Cells(16).Value = tw1(1)
        DataGridView13.Rows(I_ctr).Cells(17).Value = tw1(2)
        DataGridView13.Rows(I_ctr).Selected = True

        ' The +90 branch row of the cross.
        I_ctr = DataGridView13.Rows.Add

        DataGridView13.Rows(I_ctr).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(I_ctr).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(I_ctr).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value
        DataGridView13.Rows(I_ctr).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(I_ctr).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(I_ctr).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(I_ctr).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(I_ctr).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(I_ctr).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(I_ctr).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(I_ctr).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        DataGridView13.Rows(I_ctr).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + "_отв"
        DataGridView13.Rows(I_ctr).Cells(9).Value = Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) + 90
        DataGridView13.Rows(I_ctr).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value

        ' The end point adds Ox along the run and Oy to the left of it. With LineAngle 0, no tilt,
        ' Ox 100 and Oy 50, the end is the start plus (100,50,0).
        DataGridView13.Rows(I_ctr).Cells(11).Value = DataGridView13.Rows(I_ctr).Cells(1).Value + Ox * Cos(LineAngle) * Cos(_angleVertical) + _
            Oy * Cos(LineAngle + Pi * 0.5) * Cos(_angleVertical)
        DataGridView13.Rows(I_ctr).Cells(12).Value = DataGridView13.Rows(I_ctr).Cells(2).Value + Ox * Sin(LineAngle) * Cos(_angleVertical) + _
            Oy * Sin(LineAngle + Pi * 0.5) * Cos(_angleVertical)
        ' The rise uses the diagonal of Ox and Oy. With Ox 30 and Oy 40 the rise is 50 times the
        ' sine of the vertical angle.
        DataGridView13.Rows(I_ctr).Cells(13).Value = DataGridView13.Rows(I_ctr).Cells(3).Value + (Ox ^ 2 + Oy ^ 2) ^ 0.5 * Sin(_angleVertical)

        DataGridView13.Rows(I_ctr).Cells(14).Value = ComboBox11.Text
        DataGridView13.Rows(I_ctr).Cells(15).Value = tw1(0)
        DataGridView13.Rows(I_ctr).Cells(16).Value = tw1(1)
        DataGridView13.Rows(I_ctr).Cells(17).Value = tw1(2)
        DataGridView13.Rows(I_ctr).Selected = True

        ' The -90 branch row of the cross, pointing to the right of the run.
        I_ctr = DataGridView13.Rows.Add

        DataGridView13.Rows(I_ctr).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(5).Value
        DataGridView13.Rows(I_ctr).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(6).Value
        DataGridView13.Rows(I_ctr).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(7).Value
        DataGridView13.Rows(I_ctr).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
        DataGridView13.Rows(I_ctr).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        DataGridView13.Rows(I_ctr).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        DataGridView13.Rows(I_ctr).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        DataGridView13.Rows(I_ctr).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
        DataGridView13.Rows(I_ctr).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        DataGridView13.Rows(I_ctr).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        DataGridView13.Rows(I_ctr).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        DataGridView13.Rows(I_ctr).Cells(8).Value = ComboBox10.Text + "_ " + ComboBox11.Text + "_ " + ComboBox12.Text + "_отв"
        ' The plan angle is 90 degrees less than the reference's. A reference angle of 30 gives
        ' -60.
        DataGridView13.Rows(I_ctr).Cells(9).Value = Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) - 90
        DataGridView13.Rows(I_ctr).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value

        ' With LineAngle 0, no tilt, _scale 1, Ox 100 and Oy 50, the end is the start plus
        ' (100,-50,0), mirroring the +90 branch.
        DataGridView13.Rows(I_ctr).Cells(11).Value = DataGridView13.Rows(I_ctr).Cells(1).Value + _scale * Ox * Cos(LineAngle) * Cos(_angleVertical) + _
            Oy * Cos(LineAngle - Pi * 0.5) * Cos(_angleVertical)
        DataGridView13.Rows(I_ctr).Cells(12).Value = DataGridView13.Rows(I_ctr).Cells(2).Value + _scale * Ox * Sin(LineAngle) * Cos(_angleVertical) + _
            Oy * Sin(LineAngle - Pi * 0.5) * Cos(_angleVertical)
        DataGridView13.Rows(I_ctr).Cells(13).Value = DataGridView13.Rows(I_ctr).Cells(3).Value + _scale * (Ox ^ 2 + Oy ^ 2) ^ 0.5 * Sin(_angleVertical)

        DataGridView13.Rows(I_ctr).Cells(14).Value = ComboBox11.Text
        DataGridView13.Rows(I_ctr).Cells(15).Value = tw1(0)
        DataGridView13.Rows(I_ctr).Cells(16).Value = tw1(1)
        DataGridView13.Rows(I_ctr).Cells(17).Value = tw1(2)
        DataGridView13.Rows(I_ctr).Selected = True
12:
        If ComboBox10.Text = "Отвод" Then GoTo 1
        ' Cells 18-20 of the last added row come from its anchor, the reference's anchor and the
        ' reference's cells 18-20. For one axis, with reference anchor 10, new anchor 30 and
        ' reference value 4, n_ctr is 52 and the result is 10 + (52 - 10) * 0.5 = 31.
        n_ctr = (DataGridView13.Rows(I_ctr).Cells(15).Value - DataGridView13.Rows(n_CtR_Tryb).Cells(18).Value) * 2
        DataGridView13.Rows(I_ctr).Cells(18).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value + (n_ctr - DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value) * 0.5
        n_ctr = (DataGridView13.Rows(I_ctr).Cells(16).Value - DataGridView13.Rows(n_CtR_Tryb).Cells(19).Value) * 2
        DataGridView13.Rows(I_ctr).Cells(19).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value + (n_ctr - DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value) * 0.5
        n_ctr = (DataGridView13.Rows(I_ctr).Cells(17).Value - DataGridView13.Rows(n_CtR_Tryb).Cells(20).Value) * 2
        DataGridView13.Rows(I_ctr).Cells(20).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value + (n_ctr - DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value) * 0.5
        ' tw4 takes the point just computed, tw3 takes the row's start and tw5 takes the row's
        ' end. The dimensions and rotations below read these three.
        tw4(0) = DataGridView13.Rows(I_ctr).Cells(18).Value
        tw4(1) = DataGridView13.Rows(I_ctr).Cells(19).Value
        tw4(2) = DataGridView13.Rows(I_ctr).Cells(20).Value

        tw3(0) = DataGridView13.Rows(I_ctr).Cells(1).Value
        tw3(1) = DataGridView13.Rows(I_ctr).Cells(2).Value
        tw3(2) = DataGridView13.Rows(I_ctr).Cells(3).Value

        tw5(0) = DataGridView13.Rows(I_ctr).Cells(11).Value
        tw5(1) = DataGridView13.Rows(I_ctr).Cells(12).Value
        tw5(2) = DataGridView13.Rows(I_ctr).Cells(13).Value
        ' From here to label 915 the vertical angle comes from TextBox19.
        _angleVertical = Val(TextBox19.Text) * Pi / 180

        ' One copy (1 row, 1 column) of the library drawing at tw1, with uniform scale _scale
        ' and rotation LineAngle in radians.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, _scale, _scale, _scale, LineAngle, 1, 1, 1, 1)
        ' Tees get two dimensions at label 911. Crosses and straight items get one dimension from
        ' label 914, because label 912 falls straight into it.
        If ComboBox10.Text = "Тройник" Then GoTo 911
        If ComboBox10.Text = "Крест" Then GoTo 912
        GoTo 914
911:
        ' First tee dimension: along the pipe from tw3, with length 2 * Ox * _scale.
        tw5(0) = tw3(0) + 2 * Ox * _scale * Cos(LineAngle) * Cos(_angleVertical)
        tw5(1) = tw3(1) + 2 * Ox * _scale * Sin(LineAngle) * Cos(_angleVertical)
        tw5(2) = tw3(2) + 2 * Ox * _scale * Sin(_angleVertical)
        ' The dimension line sits 5 * _scale units off the midpoint of tw3 and tw5. The X offset
        ' uses Sin and the Y offset uses Cos of LineAngle.
        tw0(0) = (tw3(0) + tw5(0)) / 2 + _scale * 5 * Sin(LineAngle)
        tw0(1) = (tw3(1) + tw5(1)) / 2 + _scale * 5 * Cos(LineAngle)
        tw0(2) = (tw3(2) + tw5(2)) / 2 + _scale * 5 * Sin(_angleVertical)
        ' AddDimAligned takes the two measured points and then the point that sets where the
        ' dimension line sits.
        DimlineL = ThisDrawing.ModelSpace.AddDimAligned(tw3, tw5, tw0)
        DimlineL.Arrowhead1Type = AcDimArrowheadType.acArrowArchTick
        DimlineL.Arrowhead2Type = AcDimArrowheadType.acArrowArchTick
        ' Text and arrow sizes scale with _scale. At 1 they are 50 and 20.
        DimlineL.TextHeight = _scale * 50
        DimlineL.ArrowheadSize = _scale * 20
        DimlineL.TextColor = ACAD_COLOR.acRed

        ' Second tee dimension: along the +90 branch, with length _scale * Oy.
        tw5(0) = tw3(0) + _scale * Oy * Cos(LineAngle + Pi * 0.5) * Cos(_angleVertical)
        tw5(1) = tw3(1) + _scale * Oy * Sin(LineAngle + Pi * 0.5) * Cos(_angleVertical)
        tw5(2) = tw3(2) + _scale * Oy * Sin(_angleVertical)
        ' The second tee dimension sits 500 * _scale off its midpoint, far from the first one so
        ' their texts are kept apart.
        tw0(0) = (tw3(0) + tw5(0)) / 2 + _scale * 500 * Sin(LineAngle)
        tw0(1) = (tw3(1) + tw5(1)) / 2 + _scale * 500 * Cos(LineAngle)
        tw0(2) = (tw3(2) + tw5(2)) / 2 + _scale * 500 * Sin(_angleVertical)
        DimlineL = ThisDrawing.ModelSpace.AddDimAligned(tw3, tw5, tw0)
        DimlineL.Arrowhead1Type = AcDimArrowheadType.acArrowArchTick
        DimlineL.Arrowhead2Type = AcDimArrowheadType.acArrowArchTick
        DimlineL.TextHeight = _scale * 50
        DimlineL.ArrowheadSize = _scale * 20
        DimlineL.TextColor = ACAD_COLOR.acRed
        GoTo 915
912:
914:
        ' This single dimension measures from the last row's start (tw3) to its end (tw5, from
        ' cells 11-13).
        tw0(0) = (tw3(0) + tw5(0)) / 2 + _scale * 500 * Sin(LineAngle)
        tw0(1) = (tw3(1) + tw5(1)) / 2 + _scale * 500 * Cos(LineAngle)
        tw0(2) = (tw3(2) + tw5(2)) / 2 + _scale * 500 * Sin(_angleVertical)
        DimlineL = ThisDrawing.ModelSpace.AddDimAligned(tw3, tw5, tw0)
        DimlineL.Arrowhead1Type = AcDimArrowheadType.acArrowArchTick
        DimlineL.Arrowhead2Type = AcDimArrowheadType.acArrowArchTick
        DimlineL.TextHeight = _scale * 50
        DimlineL.ArrowheadSize = _scale * 20
        DimlineL.TextColor = ACAD_COLOR.acRed
915:
        ' A temporary line from tw1 to tw4 measures length and angle and is deleted at once. A
        ' zero length lifts tw2 one unit in Z. The block is then rotated about tw1 by
        ' _angleVertical radians, and the view switches to top.
        If LineAngle <> 0 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw4)
            f = lineLi.Length
            g = lineLi.Angle
            lineLi.Delete()
            If f = 0 Then tw2(2) = tw1(2) + 1

            NewMBlock.Rotate(tw1, _angleVertical)
            ThisDrawing.SendCommand("_-view ")
            ThisDrawing.SendCommand("_top ")
        End If
        ' The rotation about the pipe axis uses the vertical angle from TextBox15, read again here
        ' because the value from TextBox19 was set before this.
        _angleVertical = Val(TextBox15.Text) * Pi / 180
        If _angleVertical <> 0 Then
            ' The axis runs from tw1 to the last row's previous point (cells 5-7). When the two
            ' coincide, the Z lift below keeps the axis from having zero length.
            tw2(0) = Val(DataGridView13.Rows(I_ctr).Cells(5).Value)
            tw2(1) = Val(DataGridView13.Rows(I_ctr).Cells(6).Value)
            tw2(2) = Val(DataGridView13.Rows(I_ctr).Cells(7).Value)

            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            f = lineLi.Length
            g = lineLi.Angle
            lineLi.Delete()
            If f = 0 Then tw2(2) = tw1(2) + 1

            ' Rotate3D turns about the axis pointing from its first point to its second. Ordering
            ' by X makes that axis point toward larger X, so a given angle turns the block the
            ' same way whichever end was picked first.
            If tw1(0) < tw2(0) Then
                NewMBlock.Rotate3D(tw1, tw2, _angleVertical)
            Else
                NewMBlock.Rotate3D(tw2, tw1, _angleVertical)
            End If
        End If
        GoTo 99

1:
        ' The bend builder adds one row. Only a row after the first has a reference row to copy
        ' from.
        I_ctr = DataGridView13.Rows.Add

        If I_ctr > 0 Then
            DataGridView13.Rows(I_ctr).Cells(0).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(8).Value
            DataGridView13.Rows(I_ctr).Cells(1).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
            DataGridView13.Rows(I_ctr).Cells(2).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
            DataGridView13.Rows(I_ctr).Cells(3).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
            DataGridView13.Rows(I_ctr).Cells(4).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(14).Value
            DataGridView13.Rows(I_ctr).Cells(5).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
            DataGridView13.Rows(I_ctr).Cells(6).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
            DataGridView13.Rows(I_ctr).Cells(7).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value

        End If
        ' The bend is inserted at the reference's end, and tw4 holds the reference's anchor,
        ' giving the axis used by the mirror and by the final rotation.
        tw1(0) = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
        tw1(1) = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
        tw1(2) = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
        tw4(0) = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
        tw4(1) = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
        tw4(2) = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value
        ' Bend drawings are chosen by angle alone under a fixed "Отвод_100_ " prefix. With
        ' ComboBox12 = "45" the file name ends "Отвод_100_ 45.dwg".
        Stroka = Disk + "\san\BAS\РисункиОборудования\Отвод_100_ " + ComboBox12.Text + ".dwg"
        ' A negative angle reuses the drawing for its absolute value. "-45" gives Val -45, Abs 45,
        ' Str " 45", and Trim then removes the leading space that Str gives positive numbers.
        If Val(ComboBox12.Text) < 0 Then
            Dim angleText As String
            angleText = Trim(Str(System.Math.Abs(Val(ComboBox12.Text))))
            Stroka = Disk + "\san\BAS\РисункиОборудования\Отвод_100_ " + angleText + ".dwg"
            MsgBox(Stroka)
        End If

        _angleVertical = Val(TextBox15.Text) * Pi / 180
        ' The bend block is rotated 90 degrees less than the line angle. With LineAngle 0 it is
        ' inserted at -Pi / 2.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, _scale, _scale, _scale, LineAngle - Pi * 0.5, 1, 1, 1, 1)

        ' A nonzero TextBox26 mirrors the bend across tw1-tw4; the mirrored copy replaces the
        ' inserted block.
        If Val(TextBox26.Text) <> 0 Then
            Dim MirBlock As Object = NewMBlock.Mirror(tw1, tw4)
            NewMBlock.Delete()
            NewMBlock = MirBlock
            ' The reference's end and anchor are joined by a temporary line, the line is mirrored
            ' across the same tw1-tw4 axis, and the mirrored endpoints become the new row's end
            ' (cells 11-13) and anchor (cells 15-17).
            tw2(0) = DataGridView13.Rows(n_CtR_Tryb).Cells(11).Value
            tw2(1) = DataGridView13.Rows(n_CtR_Tryb).Cells(12).Value
            tw2(2) = DataGridView13.Rows(n_CtR_Tryb).Cells(13).Value
            tw3(0) = DataGridView13.Rows(n_CtR_Tryb).Cells(15).Value
            tw3(1) = DataGridView13.Rows(n_CtR_Tryb).Cells(16).Value
            tw3(2) = DataGridView13.Rows(n_CtR_Tryb).Cells(17).Value

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            Dim MirLine As Object = lineLi.Mirror(tw1, tw4)
            lineLi.Delete()

            ' StartPoint and EndPoint return coordinate arrays, which replace tw2 and tw3.
            tw2 = MirLine.StartPoint
            DataGridView13.Rows(I_ctr).Cells(11).Value = tw2(0)
            DataGridView13.Rows(I_ctr).Cells(12).Value = tw2(1)
            DataGridView13.Rows(I_ctr).Cells(13).Value = tw2(2)
            tw3 = MirLine.EndPoint
            MirLine.Delete()
            DataGridView13.Rows(I_ctr).Cells(15).Value = tw3(0)
            DataGridView13.Rows(I_ctr).Cells(16).Value = tw3(1)
            DataGridView13.Rows(I_ctr).Cells(17).Value = tw3(2)

        End If

        Dim angleEnd As Object
        Dim angleEndNormal As Object
        ' angleEnd is the heading after the bend: the reference's plan angle plus the bend angle,
        ' in radians. 30 plus 45 gives 75 degrees.
        angleEnd = (Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) + Val(ComboBox12.Text)) * Pi / 180
        angleEndNormal = (Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) + Val(ComboBox12.Text) - 90) * Pi / 180
        ' The bend row's name is built from "Отвод_", the size, "_1_" and the angle.
        DataGridView13.Rows(I_ctr).Cells(8).Value = "Отвод_" + ComboBox11.Text + "_1_" + ComboBox12.Text
        ' Cell 9 here holds a number (LineAngle in degrees or a Val result), so + with the combo
        ' text adds numerically. A string in that cell would make + concatenate instead.
        DataGridView13.Rows(I_ctr).Cells(9).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value + ComboBox12.Text
        ' In mirrored mode the bend turns the other way, so the plan angle is reduced by the bend
        ' angle. The - operator converts both operands to numbers.
        If Val(TextBox26.Text) <> 0 Then DataGridView13.Rows(I_ctr).Cells(9).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value - ComboBox12.Text
        DataGridView13.Rows(I_ctr).Cells(10).Value = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value
        DataGridView13.Rows(I_ctr).Cells(14).Value = ComboBox11.Text
        Dim ss As Object
        Dim pp As Object
        Dim lg As Object
        Dim A As Object
        pp = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value * Pi / 180
        ss = DataGridView13.Rows(I_ctr).Cells(1).Value + 1.5 * Val(ComboBox11.Text) * Sin(pp)
        pp = DataGridView13.Rows(I_ctr).Cells(2).Value + 1.5 * Val(ComboBox11.Text) * Cos(pp)
        lg = (Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) + Val(ComboBox12.Text) + 0.001) * Pi / 180
        ' A is the heading entering the bend, taken from the reference's plan angle.
        A = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value * Pi / 180
        ' The end point lies on an arc of radius 1.5 times the size that turns from heading A to
        ' heading angleEnd. With A = 0, a 90 degree bend and size 100, the radius is 150 and the
        ' end is the start plus (150,150).
        DataGridView13.Rows(I_ctr).Cells(11).Value = DataGridView13.Rows(I_ctr).Cells(1).Value + 1.5 * Val(ComboBox11.Text) * (Sin(angleEnd) - Sin(A))
        DataGridView13.Rows(I_ctr).Cells(12).Value = DataGridView13.Rows(I_ctr).Cells(2).Value + 1.5 * Val(ComboBox11.Text) * (Cos(A) - Cos(angleEnd))
        ' The end's height changes by the diagonal of Ox and Oy times the sine of the vertical
        ' angle from TextBox15.
        DataGridView13.Rows(I_ctr).Cells(13).Value = DataGridView13.Rows(I_ctr).Cells(3).Value + (Ox ^ 2 + Oy ^ 2) ^ 0.5 * Sin(_angleVertical)


        ' lg is 0.001 degree short of the exit heading. It replaces the value set a few lines
        ' earlier before that value is read.
        lg = (Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) + Val(ComboBox12.Text) - 0.001) * Pi / 180
        ' The anchor is the arc point just before the end, so the segment from the anchor to the
        ' end follows the exit direction. The next element chains from it.
        DataGridView13.Rows(I_ctr).Cells(15).Value = DataGridView13.Rows(I_ctr).Cells(1).Value + 1.5 * Val(ComboBox11.Text) * (Sin(lg) - Sin(A))
        DataGridView13.Rows(I_ctr).Cells(16).Value = DataGridView13.Rows(I_ctr).Cells(2).Value + 1.5 * Val(ComboBox11.Text) * (Cos(A) - Cos(lg))
        DataGridView13.Rows(I_ctr).Cells(17).Value = DataGridView13.Rows(I_ctr).Cells(3).Value + (Ox ^ 2 + Oy ^ 2) ^ 0.5 * Sin(_angleVertical)
        ' In mirrored mode both points are computed again with the Y offsets negated, and these
        ' replace the values taken from the mirrored line. With A = 0, a 90 degree bend and size
        ' 100, the end becomes the start plus (150,-150).
        If Val(TextBox26.Text) <> 0 Then

            DataGridView13.Rows(I_ctr).Cells(11).Value = DataGridView13.Rows(I_ctr).Cells(1).Value + 1.5 * Val(ComboBox11.Text) * (Sin(angleEnd) - Sin(A))
            DataGridView13.Rows(I_ctr).Cells(12).Value = DataGridView13.Rows(I_ctr).Cells(2).Value - 1.5 * Val(ComboBox11.Text) * (Cos(A) - Cos(angleEnd))
            DataGridView13.Rows(I_ctr).Cells(13).Value = DataGridView13.Rows(I_ctr).Cells(3).Value + (Ox ^ 2 + Oy ^ 2) ^ 0.5 * Sin(_angleVertical)

            lg = (Val(DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value) + Val(ComboBox12.Text) - 0.001) * Pi / 180
            DataGridView13.Rows(I_ctr).Cells(15).Value = DataGridView13.Rows(I_ctr).Cells(1).Value + 1.5 * Val(ComboBox11.Text) * (Sin(lg) - Sin(A))
            DataGridView13.Rows(I_ctr).Cells(16).Value = DataGridView13.Rows(I_ctr).Cells(2).Value - 1.5 * Val(ComboBox11.Text) * (Cos(A) - Cos(lg))
            DataGridView13.Rows(I_ctr).Cells(17).Value = DataGridView13.Rows(I_ctr).Cells(3).Value + (Ox ^ 2 + Oy ^ 2) ^ 0.5 * Sin(_angleVertical)


        End If
21:
        ' With no vertical angle the bend stays as inserted. Otherwise it is turned about the
        ' tw1-tw4 axis.
        If _angleVertical = 0 Then GoTo 99
        NewMBlock.Rotate3D(tw1, tw4, _angleVertical)
        GoTo 99
99:
        ' Every path ends here: the drawing is regenerated and zoomed to its extents.
        ThisDrawing.Regen(AcRegenType.acActiveViewport)
        ThisDrawing.Application.ZoomAll()

        ' Resetting these boxes to 0 means the next press neither switches the view nor tilts the
        ' element unless the user enters values again.
        TextBox14.Text = 0
        TextBox15.Text = 0
        TextBox19.Text = 0
        ' The final window spans 4 units around tw1 in X and Y. With tw1 at (500,300) the window
        ' runs from (498,298) to (502,302).
        tw5(0) = tw1(0) - 2
        tw5(1) = tw1(1) - 2
        tw6(0) = tw1(0) + 2
        tw6(1) = tw1(1) + 2
        ThisDrawing.Application.ZoomWindow(tw5, tw6)
        Exit Sub

    End Sub

End Class
