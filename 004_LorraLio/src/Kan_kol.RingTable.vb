' Builds a calculation table in DataGridView5 from the rows of DataGridView4, then draws that
' table as lines and text in the drawing's model space. Button7_Click fills DataGridView5 one row
' per source row and appends a totals row. Button8_Click reads DataGridView5's header texts and
' cell values back by the same column indices, so what it draws comes from an earlier Button7
' click. It places columns at fixed drawing widths of 8, 15 or 20 units rather than the grid's own
' widths, and hides the form while drawing.
Partial Public Class Kan_kol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Output grid: Button7_Click fills it by column index and Button8_Click reads it back the same
    ''' way.
    ''' </summary>
    Friend WithEvents DataGridView5 As System.Windows.Forms.DataGridView

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' Fixed pixel widths for columns 0 to 40, so DataGridView3 needs at least 41 columns.
        DataGridView3.Columns(0).Width = 57
        DataGridView3.Columns(1).Width = 37
        DataGridView3.Columns(2).Width = 53
        DataGridView3.Columns(3).Width = 37
        For i = 4 To 40
            DataGridView3.Columns(i).Width = 37
        Next

        Button2.Enabled = True
        DataGridView3.Visible = True

        DataGridView3.Rows.Clear()
        DataGridView5.Rows.Clear()

        ' Count - 2 leaves out the last grid row, so each remaining DataGridView4 row k gets a
        ' DataGridView5 row at the same index k.
        For k = 0 To DataGridView4.Rows.Count - 2
            DataGridView5.Rows.Add()

            ' Cells 11 to 31 start at 0 so that the totals row can sum them even where no flag is
            ' set.
            For i = 11 To 31
                DataGridView5.Rows(k).Cells(i).Value = 0
            Next

            DataGridView5.Rows(k).Cells(0).Value = DataGridView4.Rows(k).Cells(0).Value
            DataGridView5.Rows(k).Cells(1).Value = DataGridView4.Rows(k).Cells(1).Value

            DataGridView5.Rows(k).Cells(2).Value = DataGridView4.Rows(k).Cells(4).Value

            DataGridView5.Rows(k).Cells(3).Value = DataGridView4.Rows(k).Cells(5).Value
            DataGridView5.Rows(k).Cells(4).Value = "-"

            DataGridView5.Rows(k).Cells(5).Value = DataGridView4.Rows(k).Cells(6).Value
            DataGridView5.Rows(k).Cells(6).Value = DataGridView4.Rows(k).Cells(3).Value

            Dim n19 As Object

            ' Cell 7 pads cell 6 up to 2550, with a floor of 300. For cell 6 = 2000 it gives 550,
            ' so cell 8 = 2550 and cell 11 = 750. For cell 6 = 4500 it gives -1950, which is
            ' clamped to 300, so cell 8 = 4800 and cell 11 = 4800 - 1800 - 300 = 2700.
            n19 = 2550 - DataGridView5.Rows(k).Cells(6).Value
            'Сторона и номер 
            If n19 > 300 Then
                DataGridView5.Rows(k).Cells(7).Value = n19
                DataGridView5.Rows(k).Cells(8).Value = DataGridView5.Rows(k).Cells(6).Value + n19
                DataGridView5.Rows(k).Cells(9).Value = 1800
                DataGridView5.Rows(k).Cells(10).Value = "-"
                DataGridView5.Rows(k).Cells(11).Value = 750
            Else
                n19 = 300
                DataGridView5.Rows(k).Cells(7).Value = 300
                DataGridView5.Rows(k).Cells(8).Value = DataGridView5.Rows(k).Cells(6).Value + n19
                DataGridView5.Rows(k).Cells(9).Value = 1800
                DataGridView5.Rows(k).Cells(10).Value = "-"
                DataGridView5.Rows(k).Cells(11).Value = DataGridView5.Rows(k).Cells(8).Value - 1800 - n19

            End If
            ' Only the clamped branch can exceed 1800 here, because the other one sets 750.
            ' Continuing the 4500 example, cell 9 becomes 2700 and cell 11 drops to 1800.
            If DataGridView5.Rows(k).Cells(11).Value > 1800 Then
                DataGridView5.Rows(k).Cells(9).Value = 2700
                DataGridView5.Rows(k).Cells(11).Value = DataGridView5.Rows(k).Cells(11).Value - 900
            End If

            DataGridView5.Columns(33).HeaderText = "Люк легкий"
            ' Column 34 is flagged when cell 2 (copied from DataGridView4 cell 4) is above 1, or
            ' when DataGridView4 cell 2 is non-zero. Column 33 is flagged only when DataGridView4
            ' cell 2 is 0.
            If DataGridView5.Rows(k).Cells(2).Value > 1 Then
                DataGridView5.Rows(k).Cells(34).Value = 1
            End If

            DataGridView5.Columns(34).HeaderText = "Люк тяжелый"

            If DataGridView4.Rows(k).Cells(2).Value = 0 Then
                DataGridView5.Rows(k).Cells(33).Value = 1
            End If

            If DataGridView4.Rows(k).Cells(2).Value <> 0 Then
                DataGridView5.Rows(k).Cells(34).Value = 1
            End If


            ' Counts whole 300-unit steps in cell 8: 2550 gives Int(8.5) = 8. Cell 29 gets the
            ' same value.
            DataGridView5.Rows(k).Cells(35).Value = Int(DataGridView5.Rows(k).Cells(8).Value / 300)
            If DataGridView4.Rows(k).Cells(1).Value = 1 Then
                DataGridView5.Rows(k).Cells(37).Value = "Есть"
            End If
            ' автомат кабельный 

            Dim s As Integer

            ' Zeroes cells 12 to 21 again. This must stay ahead of the flags below, and starting
            ' at 12 keeps cell 11 intact.
            For s = 2 To 11
                DataGridView5.Rows(k).Cells(10 + s).Value = 0
            Next s

            ' A value of 1000, 1500 or 2000 sets one column in each of four groups (14-16, 17-19,
            ' 20-22, 23-25). Any other value leaves all twelve columns at 0.
            If DataGridView4.Rows(k).Cells(6).Value = 1000 Then
                DataGridView5.Rows(k).Cells(14).Value = 1
                DataGridView5.Rows(k).Cells(17).Value = 1
                DataGridView5.Rows(k).Cells(20).Value = 1
                DataGridView5.Rows(k).Cells(23).Value = 1
            End If

            If DataGridView4.Rows(k).Cells(6).Value = 1500 Then
                DataGridView5.Rows(k).Cells(15).Value = 1
                DataGridView5.Rows(k).Cells(18).Value = 1
                DataGridView5.Rows(k).Cells(21).Value = 1
                DataGridView5.Rows(k).Cells(24).Value = 1
            End If

            If DataGridView4.Rows(k).Cells(6).Value = 2000 Then
                DataGridView5.Rows(k).Cells(16).Value = 1
                DataGridView5.Rows(k).Cells(19).Value = 1
                DataGridView5.Rows(k).Cells(22).Value = 1
                DataGridView5.Rows(k).Cells(25).Value = 1
            End If


            DataGridView5.Rows(k).Cells(26).Value = 1
            DataGridView5.Rows(k).Cells(27).Value = 1
            DataGridView5.Rows(k).Cells(28).Value = 0
            DataGridView5.Rows(k).Cells(29).Value = Int(DataGridView5.Rows(k).Cells(8).Value / 300)
        Next


        'ИТОГО
        Dim i31, k31 As Object

        ' Index of the last data row, found by the same Count - 2 rule; the totals row is added
        ' right after it, at i31 + 1.
        i31 = DataGridView5.Rows.Count - 2
        DataGridView5.Rows.Add()

        ' Cells 0 to 13 are blanked, so only columns 14 to 31 are summed.
        For s = 0 To 13
            DataGridView5.Rows(i31 + 1).Cells(s).Value = " "
        Next s

        DataGridView5.Rows(i31 + 1).Cells(0).Value = " Итого"
        For s = 14 To 31
            DataGridView5.Rows(i31 + 1).Cells(s).Value = 0
            For k = 0 To i31
                ' Each total adds rows 0 to i31. For example, column 26 equals the number of data
                ' rows, because every row sets it to 1.
                DataGridView5.Rows(i31 + 1).Cells(s).Value = DataGridView5.Rows(i31 + 1).Cells(s).Value + DataGridView5.Rows(k).Cells(s).Value

            Next k
        Next s

    End Sub


    ''' <summary>
    ''' Draws DataGridView5 with the table's left edge at x = -550. A header band runs from y = 11
    ''' down to y = 0, then each row gets a 5-unit band going downward; everything shifts up by 1000
    ''' when pk is "K2".
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        Dim i, j As Object, k As Integer
        Dim ty1 As Double
        Dim t40 As Object
        Dim l8 As Double
        Dim iy As Double

        Dim l3, l4 As Double
        ' RowCount includes the last grid row, so the loops below stop at t40 - 2.
        t40 = DataGridView5.RowCount
        l8 = 0
        l3 = 0

        l4 = -550

        If pk = "K2" Then
            l8 = 1000
            l3 = 1000
        End If
        iy = 0

        Me.Hide()
        Massivy.tw1(0) = -550
        Massivy.tw1(1) = 15 + l3
        Massivy.tw1(0) = l4
        Massivy.tw1(1) = 10 + l3
        Massivy.tw3(0) = l4
        Massivy.tw3(1) = 11 + l3
        Massivy.tw4(0) = l4
        ' The left border runs from the header top down to y = l8 - 5*t40 + 3. With l3 = 0 and t40
        ' = 4, that is y = -17.
        Massivy.tw4(1) = l8 - (t40) * (5) + 3
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw4)
        Massivy.lineLi.Color = Common.Color
        Massivy.lineLi.Lineweight = 30

        'Take and measure the string
        For k = 0 To 33
            ' Header text starts 1 unit right of the current column edge. l4 then advances by the
            ' column's drawing width, and a vertical separator is drawn at the new edge.
            Massivy.tw1(0) = l4 + 1
            stroka = DataGridView5.Columns(k).HeaderText
            If k = 0 Then
                l4 = l4 + 8
            ElseIf k = 2 Then
                l4 = l4 + 20
            ElseIf k > 10 Then
                ' Columns after 10 get vertical text: 90 degrees in radians (π/2), anchored at y =
                ' 0.4 + l3, with height 1.2.
                Massivy.rotationAngle = 90 / (180 / Math.PI)
                Massivy.tw1(1) = 0.4 + l3
                ty1 = 10

                l4 = l4 + 8
            Else
                Massivy.rotationAngle = 0
                ' Text width scales with the grid column's pixel width: a 40-pixel column gives
                ' (16 - 1) * 0.7 = 10.5.
                ty1 = (DataGridView5.Columns(k).Width) * 0.4 - 1

                l4 = l4 + 15
            End If

            Massivy.MText = Massivy.ThisDrawing.ModelSpace.AddMText(Massivy.tw1, ty1 * 0.7, stroka)
            If k > 10 Then
                Massivy.MText.Height = (2) * 0.6
            Else
                Massivy.MText.Height = 2
            End If

            ' tw3 and tw4 keep their y values from before the loop, so each separator spans the
            ' full table height.
            Massivy.tw3(0) = l4
            Massivy.tw4(0) = Massivy.tw3(0)
            ' поворот
            Massivy.MText.Rotate(Massivy.tw1, Massivy.rotationAngle)

            Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw4)
            Massivy.lineLi.Color = Common.Color
            Massivy.lineLi.Lineweight = 30
        Next k
        l8 = 0 + l3


        ' After the header loop, l4 is the right edge: -550 + 8 + 15 + 20 + 8*15 + 23*8 = -203.
        Massivy.tw1(0) = -550
        Massivy.tw2(0) = l4


        Massivy.tw1(1) = 11 + l3
        Massivy.tw2(1) = Massivy.tw1(1)

        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
        Massivy.lineLi.Color = Common.Color
        Massivy.lineLi.Lineweight = 30


        Massivy.tw1(1) = 0 + l3
        Massivy.tw2(1) = Massivy.tw1(1)

        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
        Massivy.lineLi.Color = Common.Color
        Massivy.lineLi.Lineweight = 30


        ' One separator per row at y = l8 - 2, stepping 5 units: with l3 = 0 they fall at -7, -12
        ' and so on.
        For i = 0 To (t40) - 2
            l8 = l8 - 5
            Massivy.tw2(1) = l8 - 2
            Massivy.tw1(1) = Massivy.tw2(1)
            Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
            Massivy.lineLi.Color = Common.Color
            Massivy.lineLi.Lineweight = 30

        Next i

        l8 = l3

        For j = 0 To (t40) - 2
            l8 = l8 - 5
            l4 = -550
            For k = 0 To 30

                ' Only cells 0 to 30 are written, so the total in column 31 and columns 32 and up
                ' appear only as headers.
                stroka = DataGridView5.Rows(j).Cells(k).Value

                Massivy.tw2(1) = l8

                Massivy.tw2(0) = l4 + 3

                ' Cells holding "0" are left blank, but the column still advances.
                If stroka = "0" Then GoTo 1
                '''''' TEXT
                On Error GoTo 1
                ' The On Error GoTo 1 above stays in effect for the rest of the sub, so a cell
                ' whose text cannot be added is skipped at the column advance.
                Massivy.TextObj = Massivy.ThisDrawing.ModelSpace.AddText(stroka, Massivy.tw2, 2.5)
                Massivy.TextObj.Lineweight = 40
1:

                ' The advance repeats the header widths, so each value lands inside its header's
                ' column.
                If k = 0 Then
                    l4 = l4 + 8

                    GoTo 21
                ElseIf k = 2 Then
                    l4 = l4 + 20
                    GoTo 21
                ElseIf k > 10 Then
                    l4 = l4 + 8

                    GoTo 21
                End If

                l4 = l4 + 15
21:

            Next k

            ' The row underline ends at l4 + 8. After 31 columns l4 = -227, so the line reaches x
            ' = -219.
            Massivy.tw2(0) = l4 + 8
            Massivy.tw2(1) = l8 - 2
            l4 = -550
            Massivy.tw1(0) = l4
            Massivy.tw1(1) = Massivy.tw2(1)

            Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)

            Massivy.lineLi.Color = Common.Color
            Massivy.lineLi.Lineweight = 30

        Next j
        ' Zooms to show the whole drawing, then the hidden form is shown again.
        Massivy.ThisDrawing.Application.ZoomAll()

        Me.Show()


    End Sub


End Class
