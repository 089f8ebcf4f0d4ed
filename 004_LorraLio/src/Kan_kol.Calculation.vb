' Turns the rows of the input grid DataGridView4 into a result table in DataGridView3 by matching
' each row against a normative table in DataGridView1 and a depth table in DataGridView2, then
' appends a totals row. Button4 checks the input for repeated identifiers and only then enables
' Button3, which writes the input grid to a text file and reloads the normative rows into
' DataGridView1 from a fixed file. The calculation relies on the form's shared row limits
' n_Kan_ctorok, n_D1_ctorok and n_D2_ctorok, so the grids and those limits must be filled before
' Button1 is used.
Partial Class Kan_kol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that the Handles Button3.Click clause on the save handler can bind to
    ''' it.
    ''' </summary>
    Friend WithEvents Button3 As System.Windows.Forms.Button

    ''' <summary>
    ''' Builds one result row per input row that passes the checks below, fills it from the first
    ''' matching normative row and from the depth table, and ends with a totals row.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim i, q, w, zk, diam_ust, diam_zad, k_r As Integer
        Dim d_H As Double
        Dim h_int_otv, sum, col_i As Object

        ' The result grid must already have at least 41 columns, since widths are set for indexes
        ' 0 to 40.
        DataGridView3.Columns(0).Width = 57 : DataGridView3.Columns(1).Width = 37
        DataGridView3.Columns(2).Width = 53 : DataGridView3.Columns(3).Width = 37

        For i = 4 To 40
            DataGridView3.Columns(i).Width = 37
        Next
        Button2.Enabled = True
        DataGridView3.Visible = True

        DataGridView3.Rows.Clear()

        ' The upper bound is inclusive, so n_Kan_ctorok is the last input row index, not a count.
        For i = 0 To n_Kan_ctorok
            ' Cells 4, 5 and 6 are raised to at least 200 in the input grid itself, so the user
            ' sees the corrected values and the matching below uses them.
            If DataGridView4.Rows(i).Cells(4).Value < 200 Then DataGridView4.Rows(i).Cells(4).Value = 200
            If DataGridView4.Rows(i).Cells(5).Value < 200 Then DataGridView4.Rows(i).Cells(5).Value = 200
            If DataGridView4.Rows(i).Cells(6).Value < 200 Then DataGridView4.Rows(i).Cells(6).Value = 200

            ' Rows without an identifier, and rows whose cell 7 equals 5, get no result row at
            ' all.
            If DataGridView4.Rows(i).Cells(0).Value = "" Then GoTo 8888


            diam_zad = DataGridView4.Rows(i).Cells(7).Value

            If diam_zad = 5 Then GoTo 8888

            ' All 38 result cells start as a space so that unfilled columns show blank.
            k_r = DataGridView3.Rows.Add
            For zk = 0 To 37
                DataGridView3.Rows(k_r).Cells(zk).Value = " "
            Next

            ' Cell 3 minus 650 gives the raw height; a value below 1 ends processing of this input
            ' row.
            h_int_otv = DataGridView4.Rows(i).Cells(3).Value - 650

            If h_int_otv < 1 Then GoTo 8888

            ' Snaps the height to one of five steps: a value above a step is cut down to it, and
            ' anything up to 1200 becomes 900. Example: cell 3 = 2600 gives 1950, which becomes
            ' 1800; cell 3 = 1500 gives 850, which becomes 900. d_H, the part of cell 3 above this
            ' height, is 800 in the first case and picks the depth-table row later.
            If h_int_otv > 2100 Then
                h_int_otv = 2100
            ElseIf h_int_otv > 1800 Then
                h_int_otv = 1800
            ElseIf h_int_otv > 1500 Then
                h_int_otv = 1500
            ElseIf h_int_otv > 1200 Then
                h_int_otv = 1200
            Else
                h_int_otv = 900
            End If


2001:       d_H = DataGridView4.Rows(i).Cells(3).Value - h_int_otv


            DataGridView3.Rows(k_r).Cells(0).Value = DataGridView4.Rows(i).Cells(0).Value

            ' Scans the normative rows in order and takes the first that matches; rows whose cell
            ' 1 is "0" are passed over.
            For q = 0 To n_D1_ctorok
                If DataGridView1.Rows(q).Cells(1).Value = "0" Then GoTo 202


                diam_ust = Int(DataGridView4.Rows(i).Cells(7).Value)
                diam_zad = Int(DataGridView1.Rows(i).Cells(1).Value)


                ' With Resume Next, a failing comparison falls through to the next check instead
                ' of stopping; the Err test after the checks then rejects such a normative row.
                On Error Resume Next
                ' A match needs equal diameter codes (input 7 vs norm 1) and equal input 4 vs norm
                ' 3. Input 6 may be below or equal to norm 4 but not above it, and the snapped
                ' height must equal norm 2.
                If Int(DataGridView4.Rows(i).Cells(7).Value) <> Int(DataGridView1.Rows(q).Cells(1).Value) Then GoTo 202
                If Int(DataGridView4.Rows(i).Cells(4).Value) <> Int(DataGridView1.Rows(q).Cells(3).Value) Then GoTo 202
                If Int(DataGridView4.Rows(i).Cells(6).Value) < Int(DataGridView1.Rows(q).Cells(4).Value) Then GoTo 2022
                If Int(DataGridView4.Rows(i).Cells(6).Value) <> Int(DataGridView1.Rows(q).Cells(4).Value) Then GoTo 202
2022:           If h_int_otv <> Int(DataGridView1.Rows(q).Cells(2).Value) Then GoTo 202
                If Err.Number <> 0 Then Err.Clear() : GoTo 202

                ' Input cell 1 above 1 marks the row "Мокр", otherwise "Сух".
                DataGridView3.Rows(k_r).Cells(1).Value = "Сух"
                If Val(DataGridView4.Rows(i).Cells(1).Value) > 1 Then DataGridView3.Rows(k_r).Cells(1).Value = "Мокр"

                DataGridView3.Rows(k_r).Cells(2).Value = DataGridView1.Rows(q).Cells(5).Value

                DataGridView3.Rows(k_r).Cells(7).Value = h_int_otv
                DataGridView3.Rows(k_r).Cells(3).Value = DataGridView4.Rows(i).Cells(3).Value

                DataGridView3.Rows(k_r).Cells(4).Value = DataGridView1.Rows(q).Cells(6).Value
                DataGridView3.Rows(k_r).Cells(5).Value = DataGridView1.Rows(q).Cells(8).Value
                DataGridView3.Rows(k_r).Cells(6).Value = 0

                ' Column 8 repeats d_H: the input height minus the snapped height.
                DataGridView3.Rows(k_r).Cells(8).Value = DataGridView3.Rows(k_r).Cells(3).Value - h_int_otv

                DataGridView3.Rows(k_r).Cells(9).Value = DataGridView1.Rows(q).Cells(9).Value
                DataGridView3.Rows(k_r).Cells(10).Value = DataGridView1.Rows(q).Cells(10).Value


                ' For cell 3 of 3000 or more, a size of 1000 in column 4 is raised to 1500 before
                ' the size blocks run, so such rows are counted under 1500.
                If DataGridView4.Rows(i).Cells(3).Value < 3000 Then GoTo 2301
                If DataGridView3.Rows(k_r).Cells(4).Value = 1000 Then DataGridView3.Rows(k_r).Cells(4).Value = 1500
2301:
                ' Each size (1000, 1500, 2000) sets its own two flags and a pair of counts. In
                ' every case first × 300 + second × 900 equals the snapped height; for example,
                ' 2100 gives 1 and 2.
                If DataGridView3.Rows(k_r).Cells(4).Value <> 1000 Then GoTo 2302
                DataGridView3.Rows(k_r).Cells(20).Value = 1 : DataGridView3.Rows(k_r).Cells(11).Value = 1
                If h_int_otv = 900 Then DataGridView3.Rows(k_r).Cells(15).Value = 1
                If h_int_otv = 1200 Then DataGridView3.Rows(k_r).Cells(14).Value = 1 : DataGridView3.Rows(k_r).Cells(15).Value = 1
                If h_int_otv = 1500 Then DataGridView3.Rows(k_r).Cells(14).Value = 2 : DataGridView3.Rows(k_r).Cells(15).Value = 1
                If h_int_otv = 1800 Then DataGridView3.Rows(k_r).Cells(15).Value = 2
                If h_int_otv = 2100 Then DataGridView3.Rows(k_r).Cells(14).Value = 1 : DataGridView3.Rows(k_r).Cells(15).Value = 2
2302:
                If DataGridView3.Rows(k_r).Cells(4).Value <> 1500 Then GoTo 2303
                DataGridView3.Rows(k_r).Cells(12).Value = 1 : DataGridView3.Rows(k_r).Cells(21).Value = 1
                If h_int_otv = 900 Then DataGridView3.Rows(k_r).Cells(17).Value = 1
                If h_int_otv = 1200 Then DataGridView3.Rows(k_r).Cells(16).Value = 1 : DataGridView3.Rows(k_r).Cells(17).Value = 1
                If h_int_otv = 1500 Then DataGridView3.Rows(k_r).Cells(16).Value = 2 : DataGridView3.Rows(k_r).Cells(17).Value = 1
                If h_int_otv = 1800 Then DataGridView3.Rows(k_r).Cells(17).Value = 2
                If h_int_otv = 2100 Then DataGridView3.Rows(k_r).Cells(16).Value = 1 : DataGridView3.Rows(k_r).Cells(17).Value = 2
2303:
                If DataGridView3.Rows(k_r).Cells(4).Value <> 2000 Then GoTo 2304
                DataGridView3.Rows(k_r).Cells(13).Value = 1 : DataGridView3.Rows(k_r).Cells(22).Value = 1
                If h_int_otv = 900 Then DataGridView3.Rows(k_r).Cells(19).Value = 1
                If h_int_otv = 1200 Then DataGridView3.Rows(k_r).Cells(18).Value = 1 : DataGridView3.Rows(k_r).Cells(19).Value = 1
                If h_int_otv = 1500 Then DataGridView3.Rows(k_r).Cells(18).Value = 2 : DataGridView3.Rows(k_r).Cells(19).Value = 1
                If h_int_otv = 1800 Then DataGridView3.Rows(k_r).Cells(19).Value = 2
                If h_int_otv = 2100 Then DataGridView3.Rows(k_r).Cells(18).Value = 1 : DataGridView3.Rows(k_r).Cells(19).Value = 2
2304:
                ' A match skips the not-found message and goes straight to the depth table.
                GoTo 2011
202:        Next

20208:

            ' Reached only when no normative row matched. Columns 9 to 35 are zeroed for the
            ' totals, and the depth lookup still runs.
            MsgBox("Внимание!!! Для строки " & DataGridView3.Rows(k_r).Cells(0).Value & " колодца нет в базе, измените исходные данные ")
            For zk = 9 To 35
                DataGridView3.Rows(k_r).Cells(zk).Value = 0
            Next zk

2011:       For q = 0 To n_D2_ctorok - 1
                ' Stops at the first depth row whose cell 1 exceeds d_H; if none does, q ends at
                ' n_D2_ctorok. Example: with limits 500, 1000, 1500 and d_H = 800, q stops at
                ' index 1.
                If d_H < DataGridView2.Rows(q).Cells(1).Value Then Exit For
            Next

2012:       For col_i = 2 To 11
                ' Depth-table cells 2 to 11 go to result columns 23 to 32, and their headers are
                ' copied too.
                DataGridView3.Rows(k_r).Cells(21 + col_i).Value = DataGridView2.Rows(q).Cells(col_i).Value
                DataGridView3.Columns(col_i + 21).HeaderText = DataGridView2.Columns(col_i).HeaderText
            Next col_i

            ' An input cell 2 of zero flags column 33; any other value flags column 34.
            If DataGridView4.Rows(i).Cells(2).Value = 0 Then DataGridView3.Rows(k_r).Cells(33).Value = 1
            If DataGridView4.Rows(i).Cells(2).Value <> 0 Then DataGridView3.Rows(k_r).Cells(34).Value = 1
            DataGridView3.Columns(33).HeaderText = "Люк легкий"
            If DataGridView4.Rows(i).Cells(2).Value > 1 Then DataGridView3.Rows(k_r).Cells(34).Value = 1
            DataGridView3.Columns(34).HeaderText = "Люк тяжелый"

            ' Column 35 is column 8 divided by 300 and truncated, so 800 gives 2.
            DataGridView3.Rows(k_r).Cells(35).Value = Int(DataGridView3.Rows(k_r).Cells(8).Value / 300)
            DataGridView3.Columns(35).HeaderText = "Скобы"
            DataGridView3.Columns(36).HeaderText = "Стре- мянка"

            DataGridView3.Columns(37).HeaderText = "Гидро- изоляция"
            DataGridView3.Rows(k_r).Cells(37).Value = "Нет"
            ' Column 37 reads "Есть" only when input cell 1 equals 1.
            If DataGridView4.Rows(i).Cells(1).Value = 1 Then DataGridView3.Rows(k_r).Cells(37).Value = "Есть"


8888:   Next i
        ' The totals row sums columns 9 to 35 over result rows 0 to n_Kan_ctorok.
        k_r = DataGridView3.Rows.Add

        For zk = 0 To 37
            DataGridView3.Rows(k_r).Cells(zk).Value = " "
        Next zk

        For zk = 9 To 35
            sum = 0
            For w = 0 To n_Kan_ctorok
                sum = sum + DataGridView3.Rows(w).Cells(zk).Value
            Next w
            DataGridView3.Rows(k_r).Cells(zk).Value = sum
        Next zk

    End Sub

#Region "Открытие файла свойств"


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        запись_txt()
    End Sub

    ''' <summary>
    ''' Saves the input grid, then reloads the normative grid from the fixed КанКол.txt file under
    ''' Nastr.Disk and the folder named by ru.
    ''' </summary>
    Private Sub запись_txt()
        Dim k, i, iSize, n3 As Integer

        'Выгрузка начальных данных колодцев в файл

        FileClose(1)
        stroka = Nastr.Disk + "\san\BAS\rus\NormativTxt\"

        ' File layout: the column index limit, one header name per line, a separator, then each
        ' row's cells one per line followed by a separator.
        FileOpen(1, Nastr.DirR + "Kan_kol.txt", OpenMode.Output)

        PrintLine(1, n_d1_ctolb)
        For i = 0 To n_d1_ctolb
            PrintLine(1, Name_Row(i))
        Next

        stroka = "______________________________________________________"

        PrintLine(1, stroka)

        iSize = DataGridView4.Rows.Count
        For k = 0 To iSize - 1
            For i = 0 To n_d1_ctolb
                ' Cells 3 to 6 are written multiplied by 0.001, so 2600 becomes 2.6; the other
                ' cells are written as they are.
                If i < 3 Then : PrintLine(1, DataGridView4.Rows(k).Cells(i).Value)
                ElseIf i > 6 Then : PrintLine(1, DataGridView4.Rows(k).Cells(i).Value)
                Else : PrintLine(1, DataGridView4.Rows(k).Cells(i).Value * 0.001) : End If
99:
            Next
            PrintLine(1, stroka)
        Next k

        FileClose(1)

        'Загрузка НОРМАТИВНЫХ данных колодцев
        FileOpen(1, Nastr.Disk + "\san\BAS\" + ru + "\NormativTxt\КанКол.txt", OpenMode.Input)
        ' The file's first line is a count and the variable keeps the last index, so 11 gives 10.
        n_d1_ctolb = LineInput(1) - 1
        For i = 0 To n_d1_ctolb
            DataGridView1.Columns(i).HeaderText = LineInput(1)
            Name_Row(i) = DataGridView1.Columns(i).HeaderText
        Next
        On Error Resume Next
        n1 = 1
        Do While Not EOF(1)
            stroka = LineInput(1)
            ' Only a line starting with "___" opens a record; the next n_d1_ctolb + 1 lines fill
            ' one new grid row. Other lines are passed over, and n_D1_ctorok ends as the index of
            ' the last row added.
            If Mid(stroka, 1, 3) <> "___" Then GoTo 764
            n3 = DataGridView1.Rows.Add
            For i = 0 To n_d1_ctolb
                DataGridView1.Rows(n3).Cells(i).Value = LineInput(1)
            Next i
764:    Loop
765:    n_D1_ctorok = n3
        FileClose(1)


    End Sub
#End Region

    ''' <summary>
    ''' Compares each non-empty identifier with every later one. Any repeat is reported with 1-based
    ''' row numbers and disables Button2, and Button3 is enabled only when no repeat is found.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim i, l, f As Integer
        f = 0
        For i = 0 To n_Kan_ctorok - 1
            If DataGridView4.Rows(i).Cells(0).Value = "" Then GoTo 1
            For l = i + 1 To n_Kan_ctorok
                ' An error while reading a later row skips to the next one.
                On Error GoTo 2
                If DataGridView4.Rows(l).Cells(0).Value = "" Then GoTo 2
                If DataGridView4.Rows(i).Cells(0).Value = DataGridView4.Rows(l).Cells(0).Value Then
                    MsgBox(" Одинаковые номера колодцев в стр " _
                           + Str(i + 1) + "  и  " + Str(l + 1))
                    Button2.Enabled = False
                    f = 1
                End If
2:          Next l
1:      Next i
        If f = 0 Then Button3.Enabled = True
    End Sub

End Class
