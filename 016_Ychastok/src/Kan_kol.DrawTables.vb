' Event handlers of a form that check well numbers, build a list of storm inlet wells and draw two
' tables into the AutoCAD model space through the COM drawing object ThisDrawing. Button4 looks
' for repeated well numbers in DataGridView4 and enables or disables Button3 and Button2. Button2
' draws the sewer well table from DataGridView3 through RisKol. Button6 copies the type 5 wells
' from DataGridView4 into DataGridView6 and enables Button5, which draws that grid as a table. The
' drawing code shares the point arrays tw1 to tw4 and the entity variables lineLi, TextObj and
' MText, so a value left by one step carries into the next unless it is reset.
Imports Vyxod.Massivy
Imports Autodesk.AutoCAD.DatabaseServices
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Binary
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports acBlocks = Autodesk.AutoCAD.DatabaseServices.BlockTable
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common


Namespace Ychastok
Partial Public Class Kan_kol
    Inherits System.Windows.Forms.Form

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' im records whether any repeated number was found and stays 0 only when every pair
        ' passed.
        Dim ii As Integer, jj As Integer, im As Integer = 0


        ' Each non-empty number in rows 0 to n_Kan_ctorok-1 is compared with every later row up to
        ' n_Kan_ctorok, so each pair is checked once; empty cells are skipped on both sides.
        For i = 0 To n_Kan_ctorok - 1

            If DataGridView4.Rows(i).Cells(0).Value = "" Then Continue For
            For j = i + 1 To n_Kan_ctorok

                ' Any error while reading row j jumps to m1 and moves on to the next j.
                On Error GoTo m1
                If DataGridView4.Rows(j).Cells(0).Value = "" Then Continue For


                If DataGridView4.Rows(i).Cells(0).Value = DataGridView4.Rows(j).Cells(0).Value Then
                    MsgBox(" Одинаковые номера колодцев в стр " & Str(i + 1) & "  и  " & Str(j + 1))
                    Button2.Enabled = False
                    im = 1
                End If
m1:
2:
            Next
1:
        Next
        ' Button3 is enabled only when nothing was reported; a repeated number leaves Button3 as
        ' it was and disables Button2.
        If im = 0 Then Button3.Enabled = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        RisKol()
    End Sub

    ''' <summary>
    ''' Draws the sewer well table from DataGridView3: a title, a header with one cell per shown
    ''' column, one text row per data row, and a totals row. A column is left out when its cell in
    ''' row kolstr-2 reads "0", and columns 5, 6 and 10 are also left out when Met_rac is "B".
    ''' </summary>
    Private Sub RisKol()
        Dim kolstr, k1, k2, k3, k4, razm As Object


        Dim x1 As Double, y0 As Double, di As Double, x As Double


        ' Rows from kolstr-2 onward are not drawn as data; row kolstr-2 supplies the totals and
        ' the column hiding flags.
        kolstr = DataGridView3.RowCount 'количество строк в ведомости

        y0 = 0
        Dim y As Double = 0
        x = -550


        ' y is the top edge of the data area; with pk "K2" the whole table moves up by 1000 units,
        ' and the title sits 15 above y.
        If pk = "K2" Then y0 = 1000 : y = 1000


        Dim k As Double = 0
        Me.Hide()


        'чертим шапку
        tw1(0) = -550
        tw1(1) = 15 + y
        TextObj = ThisDrawing.ModelSpace.AddText("Таблица канализационных колодцев", tw1, 2.5)

        tw1(0) = x
        tw1(1) = 10 + y

        tw3(0) = x
        tw3(1) = 11 + y

        tw4(0) = x
        ' The left border runs down to y0 - kolstr*5 + 3, the level of the last row line drawn
        ' later; with kolstr = 10 and y0 = 0 that is -47.
        tw4(1) = y0 - kolstr * 5 + 3
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.TrueColor = Color
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030


        ' Header text goes at the column's left edge (x + 1) before x advances, and the divider is
        ' drawn at the new x, the column's right edge.
        For i As Integer = 0 To 37

            tw1(0) = x + 1
            stroka = DataGridView3.Columns(i).HeaderText

            If i = 0 Then
                x = x + 8
            ElseIf i = 2 Then
                x = x + 20
            Else
                If DataGridView3.Rows(kolstr - 2).Cells(i).Value = "0" Then Continue For
                If Met_rac = "B" Then
                    If i = 5 Then Continue For
                    If i = 6 Then Continue For
                    If i = 10 Then Continue For
                End If
102:
                ' Columns after 10 get a header rotated 90 degrees, 10 units wide and starting 0.4
                ' above y, in an 8-unit column. Columns up to 10 get horizontal text in a 15-unit
                ' column. Columns 0 and 2 keep whatever rotationAngle, di and tw1(1) already hold.
                If i > 10 Then


                    rotationAngle = 90 * Math.PI / 180
                    tw1(1) = y + 0.4 'стартовая точка вставки текста 
                    di = 10

                    x = x + 8


                Else
                    rotationAngle = 0
                    ' A grid column 100 pixels wide gives 100 * 0.4 - 1 = 39 units of text width.
                    di = DataGridView3.Columns(i).Width * 0.4 - 1 'выравнивание по ширине текста строки
                    x = x + 15
                End If
            End If
211:
            MText = ThisDrawing.ModelSpace.AddMText(tw1, di, stroka)

            If i > 10 Then
                MText.Height = 1.2
            Else
                MText.Height = 2
            End If


            tw3(0) = x
            tw4(0) = tw3(0)
            tw4(1) = y0 - kolstr * 5 + 3

            ' Dividers of columns 0 to 6 stop 5 units higher, leaving the totals row open where
            ' "Итого" is written; with kolstr = 10 and y0 = 0 they end at -42 instead of -47.
            If i < 7 Then tw4(1) = y0 - (kolstr - 1) * 5 + 3
            MText.Rotate(tw1, rotationAngle)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.TrueColor = Color
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
2011:
        Next


        ' Horizontal lines run from -550 to the final x: the header top at y + 11, the header
        ' bottom at y, then one line every 5 units at y - 7, y - 12 and so on.
        y0 = 0 + y
        tw1(0) = -550
        tw2(0) = x


        tw1(1) = 11 + y

        tw2(1) = tw1(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.TrueColor = Color
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
        tw1(1) = 0 + y


        tw2(1) = tw1(1)

        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.TrueColor = Color
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030


        ' kolstr-1 row lines; the last one, at y - 5*(kolstr-1) - 2, meets the bottom of the left
        ' border.
        For i = 0 To kolstr - 2
            y0 = y0 - 5
            tw2(1) = y0 - 2
            tw1(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.TrueColor = Color
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030


        Next

        y0 = y

        ' Each row's baseline is 5 below the previous one, with its separator 2 below the
        ' baseline. The widths in the inner loop repeat the header loop, so each text lands in its
        ' column.
        For i = 0 To kolstr - 3
            y0 = y0 - 5
            x = -550
            For ii = 0 To 37


                If DataGridView3.Rows(kolstr - 2).Cells(ii).Value = "0" Then
                    GoTo 2
                ElseIf Met_rac = "B" Then
                    If ii = 5 Then GoTo 2
                    If ii = 6 Then GoTo 2
                    If ii = 10 Then GoTo 2
                End If

1021:
                ' An error reading or drawing a cell jumps to label 2, which also skips the x
                ' advance for that column.
                On Error GoTo 2
                stroka = DataGridView3.Rows(i).Cells(ii).Value

                tw2(1) = y0
                tw2(0) = x + 3
                ' A cell holding "0" is left blank but still takes its column width.
                If stroka = "0" Then
                Else


                    TextObj = ThisDrawing.ModelSpace.AddText(stroka, tw2, 2.5)

                    TextObj.Lineweight = ACAD_LWEIGHT.acLnWt040
                End If

1:
                If ii = 0 Then
                    x = x + 8

                ElseIf ii = 2 Then
                    x = x + 20
                ElseIf ii > 10 Then

                    x = x + 8

                Else
                    x = x + 15

                End If
2:
21:
            Next

            ' The row's bottom line is drawn again from x back to -550, over the one drawn
            ' earlier.
            tw2(0) = x
            tw2(1) = y0 - 2
            x = -550
            tw1(0) = x
            tw1(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.TrueColor = Color
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
        Next

        y0 = y0 - 5
        x = -550
        tw2(1) = y0
        tw2(0) = x + 3
        TextObj = ThisDrawing.ModelSpace.AddText("Итого", tw2, 2.5)

        TextObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        ' Totals start at column 9, whose left edge is -550 + 8 + 15 + 20 + 6*15 = -417 when
        ' columns 1 and 3 to 8 are all shown. With Met_rac "B", columns 5 and 6 drop out, taking
        ' off 30 units and giving -447.
        x = -417
        If Met_rac = "B" Then x = -447

        ' Values come from row kolstr-2 with the same hiding rules and widths as the data rows,
        ' but each text sits 2 units right of its column edge.
        For ii = 9 To 37


            If DataGridView3.Rows(kolstr - 2).Cells(ii).Value = "0" Then
                GoTo 3
            ElseIf Met_rac = "B" Then
                If ii = 5 Then GoTo 3
                If ii = 6 Then GoTo 3
                If ii = 10 Then GoTo 3
            End If

2021:
            On Error GoTo 3
            stroka = DataGridView3.Rows(kolstr - 2).Cells(ii).Value

            tw2(1) = y0
            tw2(0) = x + 2
            If stroka = "0" Then
            Else

                TextObj = ThisDrawing.ModelSpace.AddText(stroka, tw2, 2.5)
                TextObj.Lineweight = ACAD_LWEIGHT.acLnWt040


            End If

101:
            If ii = 0 Then
                x = x + 8

            ElseIf ii = 2 Then
                x = x + 20
            ElseIf ii > 10 Then
                x = x + 8
            Else
                x = x + 15
            End If
3:
121:
        Next


        tw2(0) = x
        tw2(1) = y0 - 2
        x = -550
        tw1(0) = x
        tw1(1) = tw2(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.TrueColor = Color
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

        ' ZoomAll brings the whole drawing into view before the form returns.
        ThisDrawing.Application.ZoomAll()
        Me.Show()

    End Sub

    ''' <summary>
    ''' Switches the form to DataGridView6 and fills it with one row for each well in DataGridView4
    ''' whose cell 7 holds 5.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        DataGridView3.Visible = False
        DataGridView6.Visible = True
        Button5.Enabled = True
        DataGridView6.Rows.Clear()
        DataGridView6.Columns(0).Width = 37
        DataGridView6.Columns(1).Width = 37
        DataGridView6.Columns(2).Width = 53
        DataGridView6.Columns(3).Width = 37
        ' These widths are set on columns 4 to 40 of DataGridView3.
        For i = 4 To 40
            DataGridView3.Columns(i).Width = 37

        Next
        DataGridView6.Rows.Clear()
        Dim tip As Integer

        Dim k As Integer
        ' This loop also reads row n_Kan_ctorok; rows with an empty number are skipped.
        For i = 0 To n_Kan_ctorok

            If DataGridView4.Rows(i).Cells(0).Value = "" Then Continue For
            ' tip is an Integer, so the cell value is converted on assignment.
            tip = DataGridView4.Rows(i).Cells(7).Value
            If tip = 5 Then


                k = DataGridView6.Rows.Add()
                DataGridView6.Rows(k).Cells(0).Value = DataGridView4.Rows(i).Cells(0).Value
                DataGridView6.Rows(k).Cells(1).Value = "IV"
                DataGridView6.Rows(k).Cells(2).Value = "ДК-44"
                DataGridView6.Rows(k).Cells(3).Value = "1000"
                DataGridView6.Rows(k).Cells(4).Value = "1440"
                DataGridView6.Rows(k).Cells(5).Value = DataGridView4.Rows(i).Cells(8).Value
                ' Cell 6 is cell 8 less cell 3 scaled by 0.001; for example 120.5 and 1440 give
                ' 120.5 - 1.44 = 119.06.
                DataGridView6.Rows(k).Cells(6).Value = DataGridView4.Rows(i).Cells(8).Value - (DataGridView4.Rows(i).Cells(3).Value * 0.001)
                DataGridView6.Rows(k).Cells(7).Value = "ДБ"
                DataGridView6.Rows(k).Cells(8).Value = "1"
                DataGridView6.Rows(k).Cells(9).Value = "1"
                DataGridView6.Rows(k).Cells(10).Value = "0"
                DataGridView6.Rows(k).Cells(11).Value = "0"
                DataGridView6.Rows(k).Cells(12).Value = "1"
                DataGridView6.Rows(k).Cells(13).Value = "0"
                DataGridView6.Rows(k).Cells(14).Value = "0"
                DataGridView6.Rows(k).Cells(15).Value = "1"
                DataGridView6.Rows(k).Cells(16).Value = "0"
                DataGridView6.Rows(k).Cells(17).Value = "0"
                DataGridView6.Rows(k).Cells(18).Value = "0.07"

            End If

        Next

    End Sub

    ''' <summary>
    ''' Draws DataGridView6 at fixed coordinates. Here y0 carries the horizontal position from -550
    ''' and x1 the vertical one from 500, and each column is 40 percent of its grid width.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim kolstr, k1, k2, k3, k4, razm As Object


        Dim x1 As Double, y0 As Double, di As Double, x As Double

        kolstr = DataGridView6.Rows.Count 'количество строк в ведомости


        y0 = -550
        tw1(0) = -400
        tw1(1) = 515
        TextObj = ThisDrawing.ModelSpace.AddText("Таблица дождеприемных колодцев", tw1, 2.5)
        x1 = 500
        Dim y As Double = 500
        Me.Hide()
        'чертим шапку


        tw1(0) = y0
        tw1(1) = 501

        tw3(0) = y0
        tw3(1) = 511

        tw4(0) = y0
        ' The left border runs from 511 down to 500 - kolstr*5 + 3, the level of the last row
        ' line.
        tw4(1) = x1 - kolstr * 5 + 3
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.TrueColor = Color
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
        tw1(1) = 509

        Dim xtext As Double

        ' Header text goes at the left edge plus 1, at height 509, turned by the shared
        ' rotationAngle, which this method does not set, and then narrowed to width 11. A column
        ' 37 wide becomes 14.8 units, and one 53 wide becomes 21.2.
        For i As Integer = 0 To 18

            tw1(0) = y0 + 1

            xtext = DataGridView6.Columns(i).Width * 0.4 - 1
            stroka = DataGridView6.Columns(i).HeaderText

            MText = ThisDrawing.ModelSpace.AddMText(tw1, xtext, stroka)
            MText.Height = 2
            MText.Rotate(tw1, rotationAngle)
            MText.Width = 11

            y0 = y0 + DataGridView6.Columns(i).Width * 0.4

            tw3(0) = y0

            tw4(0) = tw3(0)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.TrueColor = Color
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
        Next

        x1 = 500

        tw1(0) = -550
        tw2(0) = y0

        tw1(1) = 511

        tw2(1) = tw1(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.TrueColor = Color
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
        tw1(1) = 500

        tw2(1) = tw1(1)

        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.TrueColor = Color
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

        ' kolstr-1 row lines at 493, 488 and so on, down to 500 - 5*(kolstr-1) - 2.
        For i = 0 To kolstr - 2
            x1 = x1 - 5
            tw2(1) = x1 - 2
            tw1(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.TrueColor = Color
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030


        Next

        x1 = 500
        ' Rows 0 to kolstr-2 are drawn as text on baseline x1, 1 unit right of each column edge.
        For i = 0 To kolstr - 2
            x1 = x1 - 5
            y0 = -550
            For ii = 0 To 18
                stroka = DataGridView6.Rows(i).Cells(ii).Value


                tw2(1) = x1
                tw2(0) = y0 + 1

                TextObj = ThisDrawing.ModelSpace.AddText(stroka, tw2, 2.5)

                TextObj.Lineweight = ACAD_LWEIGHT.acLnWt040

                ' There is no advance after column 18, and y0 goes back to -550 for each row.
                If ii <> 18 Then y0 = y0 + DataGridView6.Columns(ii).Width * 0.4

            Next

        Next

        ThisDrawing.Application.ZoomAll()
        Me.Show()


    End Sub

    ''' <summary>
    ''' Header clicks (RowIndex -1) are ignored; the row index is kept in the shared m_me, and cells
    ''' 0, 3, 4, 7 and 8 fill the labels and combo boxes.
    ''' </summary>
    Private Sub DataGridView3_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView3.CellContentClick
        If e.RowIndex < 0 Then Exit Sub
        m_me = e.RowIndex
        Label2.Text = DataGridView3.Rows(m_me).Cells(0).Value
        Label7.Text = DataGridView3.Rows(m_me).Cells(3).Value
        ComboBox1.Text = DataGridView3.Rows(m_me).Cells(4).Value
        ComboBox2.Text = DataGridView3.Rows(m_me).Cells(7).Value
        ComboBox3.Text = DataGridView3.Rows(m_me).Cells(8).Value
    End Sub
End Class
End Namespace
