' Builds a profile model of a utility route and exports related data. Button9 reads route segments
' from DataGridView3, finds where they cross the coded lines in DataGridView2 through perec, and
' fills DataGridView6 with segment, crossing and end rows. Button16 and Button15 then derive
' slopes and levels between consecutive node rows found by СледУзел. Intersection inputs and
' results pass through form fields, not parameters. The other handlers fill DataGridView4 and
' write it, eight text boxes and DataGridView8 to a text file. Btext and BLINE draw into the
' AutoCAD model space, and B_INSERT writes DXF block-insert records to file number 1, which must
' already be open.
Imports Autodesk.AutoCAD.Interop.Common

Partial Public Class frmEng
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView6 As System.Windows.Forms.DataGridView

    '**************************************************
    '             Инженерные системы 
    '**************************************************
    'ГАЗ
    Public Pi0 As Double = Math.PI
    ''' <summary>
    ''' perec writes the crossing point to xp and yp; pr is its result flag, -1 for no usable
    ''' crossing and 0 when one was found.
    ''' </summary>
    Dim xp, yp, pr As Double                                    ' координаты точки пересечения
    ''' <summary>
    ''' End points of the second segment for perec, read from a DataGridView2 row; the first segment
    ''' comes from the x1, y1, x2, y2 fields.
    ''' </summary>
    Dim x1p As Double
    Dim y1p As Double
    Dim x2p As Double
    Dim y2p As Double            ' взаимное пресечение газопроводов
    ''' <summary>
    ''' B_INSERT raises this counter before writing it as the group-5 handle, so successive inserts
    ''' get distinct values.
    ''' </summary>
    Dim Nom_16st As Integer

    ' Cell 11 of the row is the ground level less the laying depth of the utility whose code is in
    ' TextBox14. Codes other than these six leave cell 11 empty.
    Private Sub SetDepth(ByVal row As Integer, ByVal xx1 As Object)
        If TextBox14.Text = "B1" Then DataGridView6.Rows.Item(row).Cells(11).Value = xx1 - 1.8
        If TextBox14.Text = "G1" Then DataGridView6.Rows.Item(row).Cells(11).Value = xx1 - 1.2
        If TextBox14.Text = "K1" Then DataGridView6.Rows.Item(row).Cells(11).Value = xx1 - 2.1
        If TextBox14.Text = "K2" Then DataGridView6.Rows.Item(row).Cells(11).Value = xx1 - 2.1
        If TextBox14.Text = "W1" Then DataGridView6.Rows.Item(row).Cells(11).Value = xx1 - 0.7
        If TextBox14.Text = "T1" Then DataGridView6.Rows.Item(row).Cells(11).Value = xx1 - 1.2
    End Sub

    ''' <summary>
    ''' For each route segment, adds a node row to DataGridView6 followed by one row per coded line
    ''' it crosses, then a closing end row.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim i, j, k, xx1, yy1
        ' Count - 2 is the last data-row index, leaving out the grid's trailing new-entry row;
        ' n_Str is derived the same way.
        Dim n_10 = DataGridView2.Rows.Count - 2
        n_Str = DataGridView3.Rows.Count - 2

        For i = 0 To n_Str ' определение координат объектов КЛАДОИСКАТЕЛЯ
            Dim a = DataGridView6.Rows.Add()        ' считывание значения точ 1
            ' Node rows get a non-blank label, while crossing rows get " ", which is how СледУзел
            ' tells the two apart.
            DataGridView6.Rows.Item(a).Cells(0).Value = Str(i) & "  -  " & Str(i + 1)
            x1 = DataGridView3.Rows.Item(i).Cells(2).Value
            y1 = DataGridView3.Rows.Item(i).Cells(3).Value
            DataGridView6.Rows.Item(a).Cells(2).Value = x1
            DataGridView6.Rows.Item(a).Cells(3).Value = y1
            Klient_Land_Serv(5558, x1, y1, DataGridView6.Rows(a).Cells(4).Value, DataGridView6.Rows(a).Cells(5).Value)

            x2 = DataGridView3.Rows.Item(i).Cells(8).Value              ' считывание значения точ 2
            y2 = DataGridView3.Rows.Item(i).Cells(9).Value
            ' SetDepth then takes xx1 as the level it subtracts the utility depth from.
            Klient_Land_Serv(5558, x1, y1, xx1, yy1)
            SetDepth(a, xx1)

            ' Cell 6 holds the segment length, e.g. (0,0) to (30,40) gives 50. Crossing rows put 0
            ' here, and later loops treat only rows above 0.01 as segments.
            DataGridView6.Rows.Item(a).Cells(6).Value = ((x1 - x2) ^ 2 + (y1 - y2) ^ 2) ^ 0.5
            For j = 0 To n_10
                ' Rows with no code in cell 1 take no part in the crossing search.
                If DataGridView2.Rows.Item(j).Cells(1).Value = "" Then Continue For
                x1p = DataGridView2.Rows.Item(j).Cells(2).Value             ' считывание значения точ 3
                y1p = DataGridView2.Rows.Item(j).Cells(3).Value
                x2p = DataGridView2.Rows.Item(j).Cells(8).Value             ' считывание значения точ 4
                y2p = DataGridView2.Rows.Item(j).Cells(9).Value
                ' perec reads the x1..y2 and x1p..y2p fields and leaves its answer in xp, yp and
                ' pr.
                perec()
                If pr = -1 Then Continue For

                ' Crossing rows follow their segment's row in DataGridView2 order, not sorted by
                ' distance along the segment.
                Dim b = DataGridView6.Rows.Add()        ' считывание значения объекта
                DataGridView6.Rows.Item(b).Cells(0).Value = " "
                DataGridView6.Rows.Item(b).Cells(1).Value = DataGridView2.Rows.Item(j).Cells(1).Value
                DataGridView6.Rows.Item(b).Cells(2).Value = xp
                DataGridView6.Rows.Item(b).Cells(3).Value = yp
                Klient_Land_Serv(5558, xp, yp, xx1, yy1)


                ' Only B1, G1, K2, W1 and T1 are handled here; a crossing with any other code
                ' leaves cells 8 and 10 empty. Cell 10 is the level less the depth, as in
                ' SetDepth.
                If DataGridView6.Rows.Item(b).Cells(1).Value = "B1" Then
                    DataGridView6.Rows.Item(b).Cells(8).Value = 100
                    DataGridView6.Rows.Item(b).Cells(10).Value = xx1 - 1.8
                End If
                If DataGridView6.Rows.Item(b).Cells(1).Value = "G1" Then
                    DataGridView6.Rows.Item(b).Cells(8).Value = 50
                    DataGridView6.Rows.Item(b).Cells(10).Value = xx1 - 1.2
                End If
                If DataGridView6.Rows.Item(b).Cells(1).Value = "K2" Then
                    DataGridView6.Rows.Item(b).Cells(8).Value = 200
                    DataGridView6.Rows.Item(b).Cells(10).Value = xx1 - 2.1
                End If
                If DataGridView6.Rows.Item(b).Cells(1).Value = "W1" Then
                    DataGridView6.Rows.Item(b).Cells(8).Value = 50
                    DataGridView6.Rows.Item(b).Cells(10).Value = xx1 - 0.7
                End If
                If DataGridView6.Rows.Item(b).Cells(1).Value = "T1" Then
                    DataGridView6.Rows.Item(b).Cells(8).Value = 500
                    DataGridView6.Rows.Item(b).Cells(10).Value = xx1 - 1.2
                End If
                ' Cell 7 is the distance from the segment start to the crossing.
                DataGridView6.Rows.Item(b).Cells(7).Value = ((x1 - xp) ^ 2 + (y1 - yp) ^ 2) ^ 0.5
                DataGridView6.Rows.Item(b).Cells(6).Value = 0
            Next
        Next
        ' The end row uses x2 and y2 as the last pass of the loop left them, i.e. the far end of
        ' the last segment.
        Dim a1 = DataGridView6.Rows.Add()        ' считывание значения точ 3
        DataGridView6.Rows.Item(a1).Cells(0).Value = "  Конец  "
        DataGridView6.Rows.Item(a1).Cells(2).Value = x2
        DataGridView6.Rows.Item(a1).Cells(3).Value = y2
        Klient_Land_Serv(5558, x2, y2, xx1, yy1)
        SetDepth(a1, xx1)

        DataGridView6.Rows.Item(a1).Cells(4).Value = xx1
        DataGridView6.Rows.Item(a1).Cells(5).Value = yy1

        For i = 0 To a1
            If DataGridView6.Rows.Item(i).Cells(6).Value > 0.01 Then
                For j = i + 1 To a1
                    If DataGridView6.Rows.Item(j).Cells(6).Value > 0.01 Then
                        For k = i + 1 To j - 1
                        Next
                    End If
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Коррекция уклонов: the slope (cell 12) of each segment row of the profile model, from its
    ''' pipe level (cell 11) to the level of the next segment or end row, over its length (cell 6).
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Dim i, n As Integer
        ' Count - 2 again leaves out the trailing new-entry row.
        For i = 0 To DataGridView6.Rows.Count - 2
            If DataGridView6.Rows.Item(i).Cells(6).Value > 0.01 Then
                n = СледУзел(i)
                ' Example: level 150.0 here, 149.0 at the next node and length 50 give (150.0 -
                ' 149.0) / 50 = 0.02.
                If n > 0 Then DataGridView6.Rows.Item(i).Cells(12).Value = (DataGridView6.Rows.Item(i).Cells(11).Value - DataGridView6.Rows.Item(n).Cells(11).Value) / DataGridView6.Rows.Item(i).Cells(6).Value
            End If
        Next
    End Sub

    ''' <summary>
    ''' Коррекция отметок: the pipe level (cell 11) of each next segment or end row, from the level
    ''' before it less the slope (cell 12) times the length (cell 6); a segment with no slope is left.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim i, n As Integer
        ' Rows are walked top to bottom, so a level just written for node n is the start level
        ' when n's own segment is processed.
        For i = 0 To DataGridView6.Rows.Count - 2
            ' Prefixing "" turns an empty cell into "", so segments with no slope entered are
            ' skipped. And evaluates both sides.
            If DataGridView6.Rows.Item(i).Cells(6).Value > 0.01 And "" & DataGridView6.Rows.Item(i).Cells(12).Value <> "" Then
                n = СледУзел(i)
                ' Example: 150.0 - 0.02 * 50 gives 149.0 for the next node.
                If n > 0 Then DataGridView6.Rows.Item(n).Cells(11).Value = DataGridView6.Rows.Item(i).Cells(11).Value - DataGridView6.Rows.Item(i).Cells(12).Value * DataGridView6.Rows.Item(i).Cells(6).Value
            End If
        Next
    End Sub

    ''' <summary>The next row after i that is a segment or the end row (crossing rows hold " " in cell 0), or -1.</summary>
    Private Function СледУзел(ByVal i As Integer) As Integer
        For n As Integer = i + 1 To DataGridView6.Rows.Count - 2
            ' The end row's label "  Конец  " is not " ", so it counts as a node.
            If DataGridView6.Rows.Item(n).Cells(0).Value <> " " Then Return n
        Next
        ' -1 means i is the last node; both callers act only when the result is above 0.
        Return -1
    End Function

    ''' <summary>
    ''' Intersects segment (x1,y1)-(x2,y2) with (x1p,y1p)-(x2p,y2p); xp, yp and pr carry the result.
    ''' </summary>
    Private Sub perec() ' процедура перерсечение Газопроводом объектов КЛАДОИСКАТЕЛЯ
        pr = -1
        Dim a1, b1, c1, a2, b2, c2, det As Double
        ' Each segment's line is written as a·x + b·y + c = 0 through its two end points.
        a1 = y2 - y1
        b1 = x1 - x2
        c1 = x2 * y1 - y2 * x1
        a2 = y2p - y1p
        b2 = x1p - x2p
        c2 = x2p * y1p - y2p * x1p
        det = a1 * b2 - a2 * b1
        ' Near-zero determinant means parallel or collinear lines, so pr stays -1.
        If Math.Abs(det) < 0.0001 Then Exit Sub
        ' Cramer's rule. Example: (0,0)-(10,0) against (5,-5)-(5,5) gives det 100, xp = 500 / 100
        ' = 5, yp = 0.
        xp = (b1 * c2 - b2 * c1) / det
        yp = (c1 * a2 - c2 * a1) / det
        ' A vertical segment is tested on y instead of x. A product of 0 or less puts the point
        ' outside the segment or exactly on an end, and both are rejected.
        If x1 = x2 Then
            If (y2 - yp) * (yp - y1) <= 0 Then Exit Sub
        Else
            If (x2 - xp) * (xp - x1) <= 0 Then Exit Sub
        End If
        If x1p = x2p Then
            If (y2p - yp) * (yp - y1p) <= 0 Then Exit Sub
        Else
            If (x2p - xp) * (xp - x1p) <= 0 Then Exit Sub
        End If

        pr = 0
        ' A crossing within 0.01 of any end point is dropped, so a shared vertex is not reported
        ' as a crossing.
        If Math.Sqrt((x1 - xp) ^ 2 + (y1 - yp) ^ 2) < 0.01 Then pr = -1
        If Math.Sqrt((x2 - xp) ^ 2 + (y2 - yp) ^ 2) < 0.01 Then pr = -1
        If Math.Sqrt((x1p - xp) ^ 2 + (y1p - yp) ^ 2) < 0.01 Then pr = -1
        If Math.Sqrt((x2p - xp) ^ 2 + (y2p - yp) ^ 2) < 0.01 Then pr = -1
    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        Dim a = DataGridView4.Rows.Add()
        ' Cell 0 gets the new row's own index.
        DataGridView4.Rows.Item(a).Cells(0).Value = a
        DataGridView4.Rows.Item(a).Cells(1).Value = ComboBox1.Text
        DataGridView4.Rows.Item(a).Cells(2).Value = TextBox1.Text

    End Sub
    Private Sub Button3_Click_1(sender As Object, e As EventArgs) Handles Button3.Click

        '**************************************************
        '             Вывод строки газ 
        '**************************************************
        FileOpen(1, DirR + "Слои.txt", OpenMode.Output) 'definiowanie pliku skryptu 
        ' N_G_Слои serves as the last column index written per row: 2 for the three columns of
        ' DataGridView4, later 1 for the two of DataGridView8.
        N_G_Слои = 2
        Dim ii = DataGridView4.Rows.Count - 2
        ' The count written is the last row index, one less than the number of data rows; a reader
        ' of the file must allow for that.
        PrintLine(1, ii)
        Dim i, j
        For c As Integer = 0 To 2
            PrintLine(1, DataGridView4.Columns(c).HeaderText)
        Next

        PrintLine(1, "________________________")

        For i = 0 To ii
            For j = 0 To N_G_Слои
                PrintLine(1, DataGridView4.Rows.Item(i).Cells.Item(j).Value)
            Next
            PrintLine(1, "________________________")

        Next

        ' The eight text box values go between the two tables in this fixed order.
        PrintLine(1, TextBox2.Text)
        PrintLine(1, TextBox3.Text)
        PrintLine(1, TextBox4.Text)
        PrintLine(1, TextBox5.Text)
        PrintLine(1, TextBox6.Text)
        PrintLine(1, TextBox7.Text)
        PrintLine(1, TextBox8.Text)
        PrintLine(1, TextBox9.Text)

        N_G_Слои = 1
        ' данные по датчикам на Газопроводе (по     точкам переломов)
        ii = DataGridView8.Rows.Count - 2
        PrintLine(1, ii)


        For k As Integer = 0 To 1
            PrintLine(1, DataGridView8.Columns(k).HeaderText)
        Next
        PrintLine(1, "________________________")
        For i = 0 To ii
            For j = 0 To N_G_Слои
                PrintLine(1, DataGridView8.Rows.Item(i).Cells.Item(j).Value)
            Next
            PrintLine(1, "________________________")

        Next


        ' B_INSERT writes to the same file number, so it can only be used while file 1 is open.
        FileClose(1)   'закрываем файл и конец записи в файл
        'ВЫВОД строки газ конец  

    End Sub
    '-------------------------------------------------------------------------
    'Процедура ВыводТекста
    '-------------------------------------------------------------------------
    Private Sub Btext(ByVal x As Double, ByVal y As Double, ByVal h As Double, ByVal tex As String, ByVal yg As Double)
        ' tw1 is a shared point array, overwritten on every call and also used by BLINE.
        tw1(0) = x
        tw1(1) = y
        Dim xText As AcadText
        xText = ThisDrawing.ModelSpace().AddText(tex, tw1, h)
        ' Degrees are converted to radians.
        yg = yg / 180 * Pi0
        xText.Rotate(tw1, yg)
    End Sub
    '-------------------------------------------------------------------------
    'Процедура ВыводЛинии()
    '-------------------------------------------------------------------------
    Private Sub BLINE(ByVal x As Double, ByVal y As Double, ByVal x1 As Double, ByVal y1 As Double)
        ' The x1 and y1 parameters hide the form's x1 and y1 fields, so the route point fields
        ' stay untouched.
        tw1(0) = x
        tw1(1) = y
        tw2(0) = x1
        tw2(1) = y1
        Dim aLine As AcadLine = ThisDrawing.ModelSpace().AddLine(tw1, tw2)
    End Sub
    ''' <summary>
    ''' Writes one DXF INSERT entity as group-code and value line pairs: handle, owner, layer "0",
    ''' block name strx, insertion point (x, y, 0), unit scales and rotation yg.
    ''' </summary>
    Private Sub B_INSERT(ByVal strx As String, ByVal x As Double, ByVal y As Double, ByVal yg As Double)


        '-----------------------------------------------------------------------
        'Последовательная группа вставки блока
        '-----------------------------------------------------------------------
        PrintLine(1, "INSERT")
        PrintLine(1, "5")
        ' Each call takes the next counter value as its handle.
        Nom_16st = Nom_16st + 1
        PrintLine(1, Nom_16st)
        PrintLine(1, "330")
        PrintLine(1, "1F")
        PrintLine(1, "100")
        PrintLine(1, "AcDbEntity")
        PrintLine(1, "  8")
        PrintLine(1, "0")
        PrintLine(1, "  48")
        PrintLine(1, "100.0")
        PrintLine(1, "100")
        PrintLine(1, "AcDbBlockReference")
        PrintLine(1, "2")

        PrintLine(1, strx)
        PrintLine(1, " 10")
        PrintLine(1, x)
        PrintLine(1, " 20")
        PrintLine(1, y)
        PrintLine(1, " 30")
        PrintLine(1, "0.0")
        ' Groups 41, 42 and 43 are the X, Y and Z scale factors, all 1.
        PrintLine(1, "41")
        PrintLine(1, "1")
        PrintLine(1, "42")
        PrintLine(1, "1")
        PrintLine(1, "43")
        PrintLine(1, "1")
        ' Group 50 is the rotation, in degrees under DXF.
        PrintLine(1, "50")
        PrintLine(1, yg)
        ' The closing "0" opens the next entity. "INSERT" is not preceded by a "0" here, so the
        ' caller must write one before the first call.
        PrintLine(1, "0")

    End Sub

End Class
