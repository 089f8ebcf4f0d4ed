' Turns the channel and pipe rows entered on this form into cross-section data and ZWCAD drawings.
' Button3 shows the entry group box and Button1 hides it again. Button5 appends one channel row to
' DataGridView4. Button9 copies DataGridView4 and DataGridView5 into Common5.Cto_iz and
' Common5.TRyb, then makes two passes over section numbers 1 to 20. The first pass writes each
' section's sorted horizontal positions and their tags to PriV.sec. The second draws hatched
' channel walls, pipe circles, chain dimensions and an overall dimension, placing each section
' 2000 units below the one before.
Option Compare Text
Imports ZWCAD

Partial Public Class frmKanal
    Inherits System.Windows.Forms.Form

''' <summary>
''' Both passes build the same Mu/MU2 lists for a section number c. Each channel row adds four
''' positions, all tagged "c": col1 - col5, col1, col1 + col4 and col1 + col4 + col5. Each pipe row
''' then adds its column 3, tagged with its column 5. For example, col1 = 1000, col4 = 600 and col5
''' = 100 give 900, 1000, 1600 and 1700.
''' </summary>
Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        Dim i, j, k, w1, w2, c As Integer
        Dim n As Double
        Dim m1 As Object
        Dim Pust2, Pust1 As ZcadEntity()
        ReDim Pust1(3)
        Dim im As Long

        FileOpen(1, (Nastr.DirR + "PriV.sec"), OpenMode.Output)

        Dim isAssociative As Boolean
        isAssociative = True
        Dim Hatch2 As ZcadHatch
        Dim tp As Double
        Dim zg As ZcadArc
        Dim DimD As ZcadDimDiametric
        Dim DimOS As ZcadDimAligned

        ' Mu and MU2 hold at most 101 entries per section; a section needing more raises an index
        ' error, which is caught by whichever On Error handler is active.
        Dim Mu(100) As Double


        Dim MU2(100)

        ' Rows.Count - 1 is the last row index, and both copy loops include it.
        w1 = Me.DataGridView4.Rows.Count - 1

        w2 = Me.DataGridView5.Rows.Count - 1



        For i = 0 To w1
            For j = 0 To 9

                ' DataGridView4 columns follow Button5's layout: 0 is the section number, 1 the
                ' position, 2 the side label, and 3 to 7 the channel sizes used by the drawing
                ' pass.
                Common5.Cto_iz(i, j) = Me.DataGridView4.Rows(i).Cells(j).Value
            Next j
        Next i
        For i = 0 To w2
            For j = 0 To 7

                ' Of the pipe columns, 0 (section), 3 (position) and 4 to 7 are read later; column
                ' 5 is both the tag written to the file and the circle's diameter.
                Common5.TRyb(i, j) = Me.DataGridView5.Rows(i).Cells(j).Value
            Next j
        Next i


        ' From here until the drawing pass re-arms its own handler, any error jumps to label 4,
        ' which closes PriV.sec and skips all drawing.
        On Error GoTo 4
        For c = 1 To 20

            j = -1
            For i = 0 To w1
                If Val(Common5.Cto_iz(i, 0)) = c Then
                    j = j + 1
                    Mu(j) = Val(Common5.Cto_iz(i, 1)) - Val(Common5.Cto_iz(i, 5))

                    MU2(j) = "c"
                    Stroka = " Б " + Str(Mu(j))


                    j = j + 1

                    Mu(j) = Val(Common5.Cto_iz(i, 1))

                    MU2(j) = "c"
                    Stroka = Stroka + " ЛУ " + Str(Mu(j))

                    j = j + 1

                    Mu(j) = Val(Common5.Cto_iz(i, 1)) + Val(Common5.Cto_iz(i, 4))

                    MU2(j) = "c"
                    Stroka = Stroka + " ПУ " + Str(Mu(j))

                    j = j + 1
                    Mu(j) = Val(Common5.Cto_iz(i, 1)) + Val(Common5.Cto_iz(i, 4)) + Val(Common5.Cto_iz(i, 5))

                    MU2(j) = "c"
                    Stroka = Stroka + " Б " + Str(Mu(j))

                End If
1001:


            Next i


            For i = 0 To w2
                If Val(Common5.TRyb(i, 0)) = c Then
                    j = j + 1
                    Mu(j) = Val(Common5.TRyb(i, 3))
                    MU2(j) = (Common5.TRyb(i, 5))


                End If

2002:
            Next i

            ' A section holding a single pipe and no channel gives j = 0 and is not written. An
            ' empty section (j = -1) carries on.
            If j = 0 Then GoTo 557

            ' Exchange sort into ascending Mu order; MU2 is swapped alongside so each tag stays
            ' with its position. With j = -1 neither loop runs.
            For i = 0 To j - 1

                For k = i + 1 To j
                    If Mu(i) > Mu(k) Then
                        n = Mu(i)
                        Mu(i) = Mu(k)
                        Mu(k) = n
                        m1 = MU2(i)
                        MU2(i) = MU2(k)
                        MU2(k) = m1
                    End If

                Next k

            Next i


            If j = 0 Then GoTo 557

            ' Each written section is its number, then the last index j (one less than the number
            ' of positions), then one position and one tag per line. A section with no rows
            ' reaches here with j = -1, so it is written as its number followed by -1 with no
            ' positions.
            PrintLine(1, Str(c))

            PrintLine(1, Str(j))


            For i = 0 To j
                PrintLine(1, Str(Mu(i)))
                PrintLine(1, MU2(i))


            Next i
557:
        Next c

        FileClose(1)


        ' Second pass: same collection and sort, then drawing around the base point tw1 = (0,
        ' -2000*c), so section 3 sits at y = -6000.
        For c = 1 To 20

            j = -1
            tw1(0) = 0.0#
            tw1(1) = -c * 2000

            ' Re-armed for each section: an error while collecting or drawing channels jumps to
            ' 99, which skips the remaining channels but still draws pipes and dimensions.
            On Error GoTo 99

            For i = 0 To w1

                If Val(Common5.Cto_iz(i, 0)) = c Then

                    j = j + 1
                    Mu(j) = Val(Common5.Cto_iz(i, 1)) - Val(Common5.Cto_iz(i, 5))
                    MU2(j) = "c"


                    Stroka = " Б " + Str(Mu(j))

                    j = j + 1
                    Mu(j) = Val(Common5.Cto_iz(i, 1))
                    MU2(j) = "c"
                    Stroka = Stroka + " ЛУ " + Str(Mu(j))

                    j = j + 1
                    Mu(j) = Val(Common5.Cto_iz(i, 1)) + Val(Common5.Cto_iz(i, 4))

                    MU2(j) = "c"
                    Stroka = Stroka + " ПУ " + Str(Mu(j))

                    j = j + 1
                    Mu(j) = Val(Common5.Cto_iz(i, 1)) + Val(Common5.Cto_iz(i, 4)) + Val(Common5.Cto_iz(i, 5))
                    MU2(j) = "c"
                    Stroka = Stroka + " Б " + Str(Mu(j))


                End If
1:
            Next i

            For i = 0 To w2
                If Val(Common5.TRyb(i, 0)) = c Then
                    j = j + 1
                    Mu(j) = Val(Common5.TRyb(i, 3))
                    MU2(j) = (Common5.TRyb(i, 5))
                End If
2:
            Next i

            ' A lone-pipe section has nothing to sort and no channel, so it goes straight to its
            ' pipe.
            If j = 0 Then GoTo 99

            For i = 0 To j - 1
                For k = i + 1 To j
                    If Mu(i) > Mu(k) Then
                        n = Mu(i)
                        Mu(i) = Mu(k)
                        Mu(k) = n
                        m1 = MU2(i)
                        MU2(i) = MU2(k)
                        MU2(k) = m1
                    End If
                Next k
            Next i

            Dim HatchName As String
            HatchName = "ANSI31"

            For i = 0 To w1
                If Val(Common5.Cto_iz(i, 0)) = c Then
                    ' A channel with height col3 or width col4 under 1 draws nothing, not even its
                    ' hatch.
                    If Val(Common5.Cto_iz(i, 3)) < 1 Then GoTo 0
                    If Val(Common5.Cto_iz(i, 4)) < 1 Then GoTo 0
                    If Val(Common5.Cto_iz(i, 4)) * Val(Common5.Cto_iz(i, 3)) < 1 Then GoTo 0

                    ' The hatch's outer loop is the outside rectangle Pust2 and its inner loop is
                    ' the opening Pust1, so only the walls between them are filled.
                    Hatch2 = ThisDrawing.ModelSpace.AddHatch(1, HatchName, isAssociative)
                    Hatch2.PatternScale = 25.0#

                    ' The opening starts with a bottom edge from (x0 + col1, y0), col4 long,
                    ' followed by right, top and left edges col3 high. Each edge is added twice:
                    ' once as the visible 0.80 mm line through lineLi, and once as a plain
                    ' boundary entity in Pust1. With col1 = 1000, col4 = 600 and col3 = 400, the
                    ' opening spans x 1000..1600 and y y0..y0+400.
                    Massivy.tw2(0) = Massivy.tw1(0) + Val(Common5.Cto_iz(i, 1))
                    Massivy.tw2(1) = Massivy.tw1(1)

                    Massivy.tw3(0) = Massivy.tw2(0) + Val(Common5.Cto_iz(i, 4))
                    Massivy.tw3(1) = Massivy.tw2(1)

                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                    Pust1(0) = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)

                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080

                    Massivy.tw2(0) = Massivy.tw3(0)
                    Massivy.tw2(1) = Massivy.tw3(1) + Val(Common5.Cto_iz(i, 3))

                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                    Pust1(1) = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)

                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080

                    Massivy.tw3(0) = Massivy.tw2(0) - Val(Common5.Cto_iz(i, 4))
                    Massivy.tw3(1) = Massivy.tw2(1)
                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                    Pust1(2) = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)

                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080

                    Massivy.tw2(0) = Massivy.tw3(0)
                    Massivy.tw2(1) = Massivy.tw3(1) - Val(Common5.Cto_iz(i, 3))

                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                    Pust1(3) = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)

                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080

                    ' After the left edge tw2 is back at y0, so the outside rectangle starts col5
                    ' left of the opening and col6 below it. It is col4 + 2*col5 wide and col3 +
                    ' col6 + col7 high. With col5 = 100, col6 = 100, col7 = 150 and the figures
                    ' above, it spans x 900..1700 and y y0-100..y0+550.
                    Massivy.tw2(0) = Massivy.tw1(0) + Val(Common5.Cto_iz(i, 1)) - Val(Common5.Cto_iz(i, 5))
                    Massivy.tw2(1) = Massivy.tw2(1) - Val(Common5.Cto_iz(i, 6))

                    Massivy.tw3(0) = Massivy.tw2(0) + 2.0# * Val(Common5.Cto_iz(i, 5)) + Val(Common5.Cto_iz(i, 4))
                    Massivy.tw3(1) = Massivy.tw2(1)

                    ReDim Pust2(3)
                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                    Pust2(0) = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)


                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080

                    Massivy.tw2(0) = Massivy.tw3(0)
                    Massivy.tw2(1) = Massivy.tw3(1) + Val(Common5.Cto_iz(i, 3)) + Val(Common5.Cto_iz(i, 6)) + Val(Common5.Cto_iz(i, 7))

                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                    Pust2(1) = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)


                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080

                    Massivy.tw2(0) = Massivy.tw3(0) - 2.0# * Val(Common5.Cto_iz(i, 5)) - Val(Common5.Cto_iz(i, 4))
                    Massivy.tw3(1) = Massivy.tw2(1)

                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                    Pust2(2) = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)


                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080

                    Massivy.tw3(0) = Massivy.tw2(0)
                    Massivy.tw3(1) = Massivy.tw2(1) - Val(Common5.Cto_iz(i, 3)) - Val(Common5.Cto_iz(i, 6)) - Val(Common5.Cto_iz(i, 7))

                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                    Pust2(3) = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)

                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                    Hatch2.AppendOuterLoop(Pust2)
                    Hatch2.AppendInnerLoop(Pust1)
0:
                End If
299:
            Next i
99:
            ' On Error GoTo -1 clears any error that brought control to 99, so the handlers set
            ' next can catch new errors.
            On Error GoTo -1
            On Error GoTo 4

            ' Here w2 is again the last row index, so the loop below covers rows 0 to Count - 1.
            w2 = Me.DataGridView5.Rows.Count - 1

            ' A failure while drawing a pipe jumps to 3990, skipping that section's remaining
            ' pipes but still drawing its dimensions.
            On Error GoTo 3990
            For i = 0 To w2
                If Val(Common5.TRyb(i, 0)) = c Then


                    ' The pipe centre is x0 + column 3 across and y0 + column 4 + tp up, with
                    ' radius tp = column 5 / 2, so column 4 is the gap between the base line and
                    ' the circle's bottom.
                    Massivy.tw2(0) = Massivy.tw1(0) + Val(Common5.TRyb(i, 3))

                    tp = Val(Common5.TRyb(i, 5)) / 2.0#
                    Massivy.tw2(1) = Massivy.tw1(1) + Val(Common5.TRyb(i, 4)) + tp
                    Massivy.Cir = ThisDrawing.ModelSpace.AddCircle(Massivy.tw2, tp)
                    Massivy.Cir.Lineweight = ZCAD_LWEIGHT.zcLnWt040

                    ' Two lines rise from the base line at centre ± tp/2 and stop at y0 + col4 +
                    ' 0.1339*tp. At that horizontal offset the circle's lower edge is tp*(1 - cos
                    ' 30°) ≈ 0.134*tp above its bottom, so both lines end on the circle.
                    Massivy.tw3(0) = Massivy.tw2(0) - tp * 0.5#
                    Massivy.tw4(0) = Massivy.tw3(0)
                    Massivy.tw3(1) = Massivy.tw1(1)
                    Massivy.tw4(1) = Massivy.tw1(1) + Val(Common5.TRyb(i, 4)) + tp * 0.1339
                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw4)
                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040

                    Massivy.tw3(0) = Massivy.tw2(0) + tp * 0.5#
                    Massivy.tw4(0) = Massivy.tw3(0)

                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw4)
                    ' The arc runs from 240° to 300° (given in radians) at radius tp + 5, lying
                    ' just under the pipe's bottom.
                    zg = ThisDrawing.ModelSpace.AddArc(Massivy.tw2, tp + 5.0#, 4.188790204786387, 5.2359877559829835)

                    ' lineLi still refers to the second upright line here, so its weight is set
                    ' after the arc is added.
                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040

                    ' Two more concentric circles are drawn: radius tp - column 6 inside, and tp +
                    ' column 7 outside at the thin 0.05 mm weight.
                    Massivy.Cir = ThisDrawing.ModelSpace.AddCircle(Massivy.tw2, tp - Val(Common5.TRyb(i, 6)))
                    Massivy.Cir.Lineweight = ZCAD_LWEIGHT.zcLnWt040

                    Massivy.Cir = ThisDrawing.ModelSpace.AddCircle(Massivy.tw2, tp + Val(Common5.TRyb(i, 7)))
                    Massivy.Cir.Lineweight = ZCAD_LWEIGHT.zcLnWt005

                    ' The angle is π/4, so the diameter dimension's chord runs at 45° from the
                    ' circle's lower left to its upper right, with a leader length of 0.
                    Massivy.tw3(0) = Massivy.tw2(0) - tp * Math.Sin(0.7853981633974475)
                    Massivy.tw3(1) = Massivy.tw2(1) - tp * Math.Cos(0.7853981633974475)

                    Massivy.tw4(0) = Massivy.tw2(0) + tp * Math.Sin(0.7853981633974475)
                    Massivy.tw4(1) = Massivy.tw2(1) + tp * Math.Cos(0.7853981633974475)
                    DimD = ThisDrawing.ModelSpace.AddDimDiametric(Massivy.tw3, Massivy.tw4, 0.0#)


                    DimD.TextHeight = 40.0#

                End If
399:
            Next i
3990:
            ' Dimensions need at least two positions (j >= 1); a section with no rows or a single
            ' pipe skips to 3.
            If j < 1 Then GoTo 3
            Massivy.tw2(1) = Massivy.tw1(1)
            Massivy.tw3(1) = Massivy.tw1(1)

            ' Chain dimensions are placed between consecutive sorted positions, 400 below the base
            ' line. A temporary line measures each gap and is then deleted. Gaps under 1 unit,
            ' such as a pipe exactly at a channel edge, get no dimension.
            For k = 0 To j - 1
                Massivy.tw2(0) = Massivy.tw1(0) + Mu(k)
                Massivy.tw3(0) = Massivy.tw1(0) + Mu(k + 1)

                Massivy.tw4(0) = 0.5# * (Massivy.tw2(0) + Massivy.tw3(0))
                Massivy.tw4(1) = Massivy.tw1(1) - 400.0#
                Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw2)
                If Massivy.lineLi.Length < 1 Then
                    Massivy.lineLi.Delete()
                    GoTo 306
                End If
                Massivy.lineLi.Delete()

                DimOS = ThisDrawing.ModelSpace.AddDimAligned(Massivy.tw2, Massivy.tw3, Massivy.tw4)
                DimOS.TextHeight = 40.0#
                DimOS.Lineweight = ZCAD_LWEIGHT.zcLnWt020
                DimOS.Arrowhead1Type = ZcDimArrowheadType.zcArrowArchTick

                DimOS.Arrowhead2Type = ZcDimArrowheadType.zcArrowArchTick

306:
            Next k
            ' One overall dimension spans the first to the last position, 600 below the base line;
            ' for example, 900 to 1700 gives 800.
            Massivy.tw2(0) = Massivy.tw1(0) + Mu(0)
            Massivy.tw3(0) = Massivy.tw1(0) + Mu(j)
            Massivy.tw4(0) = 0.5# * (Massivy.tw2(0) + Massivy.tw3(0))
            Massivy.tw4(1) = Massivy.tw1(1) - 600.0#
            DimOS = ThisDrawing.ModelSpace.AddDimAligned(Massivy.tw2, Massivy.tw3, Massivy.tw4)
            DimOS.TextHeight = 40.0#
            DimOS.Lineweight = ZCAD_LWEIGHT.zcLnWt020
            DimOS.Arrowhead1Type = ZcDimArrowheadType.zcArrowArchTick
            DimOS.Arrowhead2Type = ZcDimArrowheadType.zcArrowArchTick

3:
            ' Clears any handled error so the next section's On Error GoTo 99 takes effect.
            On Error GoTo -1
        Next c


4:
        ' Reached after the last section and also on any error caught under On Error GoTo 4;
        ' either way the view then zooms to all drawn entities.
        FileClose(1)
199:
        ThisDrawing.Application.ZoomAll()

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' Enlarges the form and moves the entry group box into view at (25, 100).
        Me.Size = New Size(1050, 760)
        GroupBox1.Location = New Point(25, 100)
        GroupBox1.Visible = True

    End Sub

    ''' <summary>
    ''' Builds one DataGridView4 row from the entry fields, in the column order Button9_Click reads,
    ''' then moves the group box off to y 840 and hides it.
    ''' </summary>
    Private Sub Button5_Click_1(sender As Object, e As EventArgs) Handles Button5.Click

        GroupBox1.Location = New Point(25, 840)
        Dim Stroka As String
        Stroka = "Левый"
        ' A left channel sets Priv_C to position + width + twice the side wall + 100; for example,
        ' 1000, 600 and 100 give 1900. Priv_C keeps that value across clicks, so a left channel
        ' has to be entered before the centre or right channels it constrains.
        If RadioButton3.Checked = True Then
            Stroka = "Левый"
            Priv_C = Val(TextBox1.Text) + Val(ComboBox8.Text) + Val(ComboBox7.Text) * 2.0# + 100.0#
        End If
        If RadioButton4.Checked = True Then
            Stroka = "Центр"
            ' Centre and right channels positioned left of Priv_C are moved to Priv_C and the user
            ' is told; they never update Priv_C themselves.
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
            End If
        End If
        If RadioButton5.Checked = True Then
            Stroka = "Правый"
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
            End If
        End If

        ' Marks the section number typed in TextBox8 as "Канал" in Tip_prok; non-numeric text
        ' gives Val 0 and so index 0.
        Tip_prok(Val(TextBox8.Text)) = "Канал"

        ' Rows.Add returns the new row's index, kept in Common5.n_Str for the cell assignments
        ' below.
        Common5.n_Str = Me.DataGridView4.Rows.Add()
        Me.DataGridView4.Rows(Common5.n_Str).Cells(0).Value = Val(TextBox8.Text)
        Me.DataGridView4.Rows(Common5.n_Str).Cells(1).Value = Val(TextBox1.Text)
        Me.DataGridView4.Rows(Common5.n_Str).Cells(2).Value = Stroka
        Me.DataGridView4.Rows(Common5.n_Str).Cells(3).Value = Val(ComboBox9.Text)
        Me.DataGridView4.Rows(Common5.n_Str).Cells(4).Value = Val(ComboBox8.Text)
        Me.DataGridView4.Rows(Common5.n_Str).Cells(5).Value = Val(ComboBox7.Text)
        Me.DataGridView4.Rows(Common5.n_Str).Cells(6).Value = Val(ComboBox2.Text)
        Me.DataGridView4.Rows(Common5.n_Str).Cells(7).Value = Val(ComboBox3.Text)
        Me.DataGridView4.Rows(Common5.n_Str).Cells(8).Value = Val(ComboBox4.Text)
        Me.DataGridView4.Rows(Common5.n_Str).Cells(9).Value = Val(ComboBox1.Text)

        GroupBox1.Visible = False
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click

        ' Moves the entry box away, hides it and shrinks the form to a 1050 x 150 strip.
        GroupBox1.Location = New Point(925, 840)
        GroupBox1.Visible = False
        Me.Size = New Size(1050, 150)

    End Sub
End Class
