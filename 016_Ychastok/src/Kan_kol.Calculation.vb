' Builds a per-well materials table in DataGridView3 by matching each well row of DataGridView4
' against catalogue rows in DataGridView1, then adds a totals row. It also writes the well list to
' a text file and reloads the catalogue from another text file. Perech reads DataGridView1 only up
' to n_D1_ctorok, the index запись_txt leaves after loading, so the catalogue has to be loaded
' first. Both routines share module-level state such as Met_rac, n_Kan_ctorok, stroka and nom.
Imports Vyxod
Namespace Ychastok
Partial Public Class Kan_kol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When checked, Perech subtracts output cell 5 from cell 7 and also takes a ring-volume term
    ''' off cell 10; RadioButton1 subtracts only from cell 7.
    ''' </summary>
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Output row index last copied into the combo boxes at the end of Perech.
    ''' </summary>
    Dim m_me As Integer
    ''' <summary>
    ''' Index of the totals row that Perech appends to DataGridView3.
    ''' </summary>
    Dim N_sym_str As Integer
    Dim n2 As Integer

    Private Sub Perech()
        Dim i, j, k, v, l, num, stroka As Integer, H_gol As Double, r, s As Integer, hp As Integer
        Dim ln_nomer As Object
        ' The depth top-up below runs only on the call that brings meT_nom to 0, so it is added
        ' once rather than on every recalculation.
        meT_nom = meT_nom + 1
        If meT_nom = 0 Then
            If Met_rac = "B" Then
                ' Adds 250 to input depth, or 300 if any of cells 4 to 6 exceeds 400, or 350 if
                ' any exceeds 600; for example 500, 300 and 200 add 300.
                For k = 0 To n_Kan_ctorok
                    ln_nomer = 250
                    If DataGridView4.Rows(k).Cells(4).Value > 400 Then ln_nomer = 300
                    If DataGridView4.Rows(k).Cells(5).Value > 400 Then ln_nomer = 300
                    If DataGridView4.Rows(k).Cells(6).Value > 400 Then ln_nomer = 300
                    If DataGridView4.Rows(k).Cells(4).Value > 600 Then ln_nomer = 350
                    If DataGridView4.Rows(k).Cells(5).Value > 600 Then ln_nomer = 350
                    If DataGridView4.Rows(k).Cells(6).Value > 600 Then ln_nomer = 350
                    DataGridView4.Rows(k).Cells(3).Value = DataGridView4.Rows(k).Cells(3).Value + ln_nomer
                Next
            End If
        End If
        ' The last grid row is left out, so 6 rows give input indices 0 to 4.
        n_Kan_ctorok = DataGridView4.Rows.Count - 2
        DataGridView3.Columns(0).Width = 57
        DataGridView3.Columns(1).Width = 37
        DataGridView3.Columns(2).Width = 53
        DataGridView3.Columns(3).Width = 37

        For j = 4 To 40
            DataGridView3.Columns(j).Width = 37
        Next j

        Button2.Enabled = True
        DataGridView3.Visible = True
        DataGridView3.Rows.Clear()
        For k = 0 To n_Kan_ctorok
            ' Cells 4 to 6 are raised to at least 200 and written back to the input grid before
            ' matching uses them.
            If DataGridView4.Rows(k).Cells(4).Value < 200 Then DataGridView4.Rows(k).Cells(4).Value = 200
            If DataGridView4.Rows(k).Cells(5).Value < 200 Then DataGridView4.Rows(k).Cells(5).Value = 200
            If DataGridView4.Rows(k).Cells(6).Value < 200 Then DataGridView4.Rows(k).Cells(6).Value = 200
            If DataGridView4.Rows(k).Cells(0).Value = "" Then Continue For
            v = DataGridView4.Rows(k).Cells(7).Value
            ' Type 5 wells are skipped before any output row is added, so they get no row at all.
            If v = 5 Then GoTo 8888
            ' Zeroing cells 0 to 37 keeps the later sums and totals numeric when a well matches no
            ' catalogue row.
            stroka = DataGridView3.Rows.Add
            For i = 0 To 37
                DataGridView3.Rows(stroka).Cells(i).Value = 0
            Next i
            ln_nomer = DataGridView4.Rows(k).Cells(3).Value - 650
            ' For depths of 650 or less the zero-filled row stays in the table and is still
            ' counted in the totals.
            If ln_nomer < 1 Then GoTo 8888
            ' The depth minus 650 is rounded down to a catalogue step, capped at 2100, with
            ' anything up to 1200 becoming 900; for example 2500 gives 1850, which becomes 1800.
            If ln_nomer > 2100 Then
                ln_nomer = 2100
            ElseIf ln_nomer > 1800 Then
                ln_nomer = 1800
            ElseIf ln_nomer > 1500 Then
                ln_nomer = 1500
            ElseIf ln_nomer > 1200 Then
                ln_nomer = 1200
            Else
                ln_nomer = 900
            End If
2001:
            ' In "B" mode every well uses 1800 regardless of depth.
            If Met_rac = "B" Then ln_nomer = 1800
            H_gol = DataGridView4.Rows(k).Cells(3).Value - ln_nomer
            DataGridView3.Rows(stroka).Cells(0).Value = DataGridView4.Rows(k).Cells(0).Value
            ' Each catalogue row whose type, cell 3 size, cell 4 limit and cell 2 step all fit the
            ' well rewrites the same output row, so the last match sets the values.
            For j = 0 To n_D1_ctorok
                If DataGridView1.Rows(j).Cells(1).Value = "0" Then Continue For
                l = Int(DataGridView4.Rows(k).Cells(7).Value)
                num = Int(DataGridView1.Rows(k).Cells(1).Value)
                ' Conversion failures in the comparisons are not raised; they are caught by the
                ' Err check just before the row is written.
                On Error Resume Next
                If Int(DataGridView4.Rows(k).Cells(7).Value) <> Int(DataGridView1.Rows(j).Cells(1).Value) Then GoTo 202
                If Int(DataGridView4.Rows(k).Cells(4).Value) <> Int(DataGridView1.Rows(j).Cells(3).Value) Then GoTo 202
                ' Input cell 6 is accepted when it is below or equal to catalogue cell 4; any
                ' larger value skips the catalogue row.
                If Int(DataGridView4.Rows(k).Cells(6).Value) < Int(DataGridView1.Rows(j).Cells(4).Value) Then
                ElseIf Int(DataGridView4.Rows(k).Cells(6).Value) <> Int(DataGridView1.Rows(j).Cells(4).Value) Then
                    GoTo 202
                End If
2022:
                If ln_nomer <> Int(DataGridView1.Rows(j).Cells(2).Value) Then GoTo 202
                If Err.Number <> 0 Then Err.Clear() : GoTo 202
                DataGridView3.Rows(stroka).Cells(1).Value = "Сух"
                ' A well is marked "Мокр" when cell 1 parses above 1, otherwise "Сух".
                If Val(DataGridView4.Rows(k).Cells(1).Value) > 1 Then DataGridView3.Rows(stroka).Cells(1).Value = "Мокр"
                DataGridView3.Rows(stroka).Cells(2).Value = DataGridView1.Rows(j).Cells(5).Value
                DataGridView3.Rows(stroka).Cells(7).Value = ln_nomer
                DataGridView3.Rows(stroka).Cells(3).Value = DataGridView4.Rows(k).Cells(3).Value
                DataGridView3.Rows(stroka).Cells(4).Value = DataGridView1.Rows(j).Cells(6).Value
                DataGridView3.Rows(stroka).Cells(5).Value = DataGridView1.Rows(j).Cells(8).Value
                If Met_rac = "B" Then DataGridView3.Rows(stroka).Cells(5).Value = 0
                DataGridView3.Rows(stroka).Cells(6).Value = 0
                ' Cell 8 is the depth left above the chosen step, for example 2500 - 1800 = 700;
                ' the rest of the routine sizes the neck from it.
                DataGridView3.Rows(stroka).Cells(8).Value = DataGridView3.Rows(stroka).Cells(3).Value - ln_nomer
                DataGridView3.Rows(stroka).Cells(9).Value = DataGridView1.Rows(j).Cells(9).Value
                DataGridView3.Rows(stroka).Cells(10).Value = DataGridView1.Rows(j).Cells(10).Value
                If Met_rac = "B" Then DataGridView3.Rows(stroka).Cells(10).Value = 0
                If DataGridView4.Rows(k).Cells(3).Value < 3000 Then
                End If
2301:
                ' For each size, the two count cells satisfy 600 × first + 900 × second =
                ' ln_nomer; for example 2100 gives 2 and 1.
                If DataGridView3.Rows(stroka).Cells(4).Value = 1000 Then
                    DataGridView3.Rows(stroka).Cells(11).Value = 1
                    ' Whether input cell 2 is zero selects which one of the paired cells gets the
                    ' count.
                    If DataGridView4.Rows(k).Cells(2).Value = 0 Then DataGridView3.Rows(stroka).Cells(20).Value = 1 'Подкладное
                    If DataGridView4.Rows(k).Cells(2).Value <> 0 Then DataGridView3.Rows(stroka).Cells(21).Value = 1 'Подкладное
                    If ln_nomer = 900 Then DataGridView3.Rows(stroka).Cells(15).Value = 1
                    If ln_nomer = 1200 Then DataGridView3.Rows(stroka).Cells(14).Value = 2
                    If ln_nomer = 1500 Then DataGridView3.Rows(stroka).Cells(14).Value = 1 : DataGridView3.Rows(stroka).Cells(15).Value = 1
                    If ln_nomer = 1800 Then DataGridView3.Rows(stroka).Cells(15).Value = 2
                    If ln_nomer = 2100 Then DataGridView3.Rows(stroka).Cells(14).Value = 2 : DataGridView3.Rows(stroka).Cells(15).Value = 1
                End If
                If DataGridView3.Rows(stroka).Cells(4).Value = 1500 Then
                    If DataGridView4.Rows(k).Cells(2).Value = 0 Then DataGridView3.Rows(stroka).Cells(22).Value = 1 'Подкладное
                    If DataGridView4.Rows(k).Cells(2).Value <> 0 Then DataGridView3.Rows(stroka).Cells(23).Value = 1 'Подкладное
                    ' Only in "B" mode, and only for a nonzero well type, is the flag moved to the
                    ' next pair of cells (22→24, 23→25).
                    If Met_rac <> "B" Then GoTo 15
                    If DataGridView4.Rows(k).Cells(7).Value <> 0 Then
                        If DataGridView3.Rows(stroka).Cells(22).Value = 1 Then DataGridView3.Rows(stroka).Cells(22).Value = 0 : DataGridView3.Rows(stroka).Cells(24).Value = 1
                        If DataGridView3.Rows(stroka).Cells(23).Value = 1 Then DataGridView3.Rows(stroka).Cells(23).Value = 0 : DataGridView3.Rows(stroka).Cells(25).Value = 1
                    End If
15:
                    DataGridView3.Rows(stroka).Cells(12).Value = 1
                    If ln_nomer = 900 Then DataGridView3.Rows(stroka).Cells(17).Value = 1
                    If ln_nomer = 1200 Then DataGridView3.Rows(stroka).Cells(16).Value = 2
                    If ln_nomer = 1500 Then DataGridView3.Rows(stroka).Cells(16).Value = 1 : DataGridView3.Rows(stroka).Cells(17).Value = 1
                    If ln_nomer = 1800 Then DataGridView3.Rows(stroka).Cells(17).Value = 2
                    If ln_nomer = 2100 Then DataGridView3.Rows(stroka).Cells(16).Value = 2 : DataGridView3.Rows(stroka).Cells(17).Value = 1
                End If
                If DataGridView3.Rows(stroka).Cells(4).Value = 2000 Then
                    If DataGridView4.Rows(k).Cells(2).Value = 0 Then DataGridView3.Rows(stroka).Cells(26).Value = 1 'Подкладное
                    If DataGridView4.Rows(k).Cells(2).Value <> 0 Then DataGridView3.Rows(stroka).Cells(27).Value = 1 'Подкладное
                    ' Same "B"-mode move as above, applied to cells 26→28 and 27→29.
                    If Met_rac <> "B" Then GoTo 20
                    If DataGridView4.Rows(k).Cells(7).Value <> 0 Then
                        If DataGridView3.Rows(stroka).Cells(26).Value = 1 Then DataGridView3.Rows(stroka).Cells(26).Value = 0 : DataGridView3.Rows(stroka).Cells(28).Value = 1
                        If DataGridView3.Rows(stroka).Cells(27).Value = 1 Then DataGridView3.Rows(stroka).Cells(27).Value = 0 : DataGridView3.Rows(stroka).Cells(29).Value = 1
                    End If
20:
                    DataGridView3.Rows(stroka).Cells(13).Value = 1
                    If ln_nomer = 900 Then DataGridView3.Rows(stroka).Cells(19).Value = 1
                    If ln_nomer = 1200 Then DataGridView3.Rows(stroka).Cells(18).Value = 2
                    If ln_nomer = 1500 Then DataGridView3.Rows(stroka).Cells(18).Value = 1 : DataGridView3.Rows(stroka).Cells(19).Value = 1
                    If ln_nomer = 1800 Then DataGridView3.Rows(stroka).Cells(19).Value = 2
                    If ln_nomer = 2100 Then DataGridView3.Rows(stroka).Cells(18).Value = 2 : DataGridView3.Rows(stroka).Cells(19).Value = 1
                End If
                H_gol = DataGridView3.Rows(stroka).Cells(8).Value
                If RadioButton2.Checked Then
                    DataGridView3.Rows(stroka).Cells(7).Value = DataGridView3.Rows(stroka).Cells(7).Value - DataGridView3.Rows(stroka).Cells(5).Value
                    ' Subtracts π/4 × (2 × cell4 + 200) / 1000 × 0.2 × cell5 / 1000; for example
                    ' cell 4 = 1000 and cell 5 = 100 take about 0.0346 off cell 10.
                    DataGridView3.Rows(stroka).Cells(10).Value = DataGridView3.Rows(stroka).Cells(10).Value - ((3.14159265358979 / 4 * (2 * DataGridView3.Rows(stroka).Cells(4).Value + 200)) / 1000) * 0.2 * DataGridView3.Rows(stroka).Cells(5).Value / 1000
                End If
                If RadioButton1.Checked Then
                    DataGridView3.Rows(stroka).Cells(7).Value = DataGridView3.Rows(stroka).Cells(7).Value - DataGridView3.Rows(stroka).Cells(5).Value
                    H_gol = H_gol + DataGridView3.Rows(stroka).Cells(5).Value
                End If
                H_gol = DataGridView3.Rows(stroka).Cells(8).Value
                ' Necks under 250 only raise a warning naming the output row; the calculation goes
                ' on.
                If H_gol < 250 Then MsgBox(" Высота горловины меньше допустимой колодец " & Str(stroka) & " возвышается над землей")
                ' Cell 33 is 1 for necks of 350 or more and 0 below that.
                DataGridView3.Rows(stroka).Cells(33).Value = 1
                If H_gol < 350 Then DataGridView3.Rows(stroka).Cells(33).Value = 0
                ' The neck height less 370 is split into 300-step units, stored as groups of three
                ' in cell 32 and the remainder in cell 31, with the leftover in 75 steps in cell
                ' 34. For example 1500 gives r = 1130, s = 3, so cell 32 = 1, cell 31 = 0 and cell
                ' 34 = 3. When s is 0 the whole r goes in 70 steps, so 500 gives 1.
                r = H_gol - 150 - 100 - 120
                s = Int(r / 300)
                If s < 1 Then
                    DataGridView3.Rows(stroka).Cells(34).Value = Int(r / 70)
                Else
                    DataGridView3.Rows(stroka).Cells(32).Value = Int(s / 3)
                    DataGridView3.Rows(stroka).Cells(31).Value = s - Int(s / 3) * 3
                    DataGridView3.Rows(stroka).Cells(34).Value = Int((r - s * 300) / 75)
                End If
24:
                ' The flag goes to cell 35 or 36 depending on whether input cell 2 is zero, the
                ' same split as the pairs above.
                If DataGridView4.Rows(k).Cells(2).Value = 0 Then DataGridView3.Rows(stroka).Cells(35).Value = 1
                If DataGridView4.Rows(k).Cells(2).Value <> 0 Then DataGridView3.Rows(stroka).Cells(36).Value = 1
                DataGridView3.Rows(stroka).Cells(37).Value = 0
                DataGridView3.Rows(stroka).Cells(9).Value = 0
                DataGridView3.Rows(stroka).Cells(38).Value = 0
                ' Cells 11 to 33 are treated as counts and weighted by V_Gid, V_bet and V_Vec at
                ' indices 1 to 23. This replaces the catalogue value written to cell 9 earlier.
                For r = 11 To 33
                    DataGridView3.Rows(stroka).Cells(37).Value = DataGridView3.Rows(stroka).Cells(37).Value + DataGridView3.Rows(stroka).Cells(r).Value * V_Gid(r - 10)
                    DataGridView3.Rows(stroka).Cells(9).Value = DataGridView3.Rows(stroka).Cells(9).Value + DataGridView3.Rows(stroka).Cells(r).Value * V_bet(r - 10)
                    DataGridView3.Rows(stroka).Cells(38).Value = DataGridView3.Rows(stroka).Cells(38).Value + DataGridView3.Rows(stroka).Cells(r).Value * V_Vec(r - 10)
                Next
                ' Rounds cell 37 half up; for example 12.5 becomes 13.
                DataGridView3.Rows(stroka).Cells(37).Value = Int(DataGridView3.Rows(stroka).Cells(37).Value + 0.5)
202:
            Next j
8888:
        Next k
        'итоги по колодцам
        stroka = DataGridView3.Rows.Add
        ' Sums cells 9 to 38 over every earlier row, including the zero-filled rows of unmatched
        ' wells.
        For j = 9 To 38
            DataGridView3.Rows(stroka).Cells(j).Value = 0
            ' Sums the well rows of the output grid, the rows above this one.
            For k = 0 To stroka - 1
                DataGridView3.Rows(stroka).Cells(j).Value = DataGridView3.Rows(stroka).Cells(j).Value + DataGridView3.Rows(k).Cells(j).Value
            Next k
        Next j
        ' Cell 9 of the totals becomes a two-decimal string; format it last, after all the summing
        ' is done.
        DataGridView3.Rows(stroka).Cells(9).Value = String.Format("{0:n2}", DataGridView3.Rows(stroka).Cells(9).Value)
        N_sym_str = stroka
        DataGridView3.Rows(stroka).Cells(0).Value = "ИТОГО"
        ' Each pass overwrites the combo boxes, so they end up showing output row n_Kan_ctorok -
        ' 1; with fewer than one input row they are left unchanged.
        For hp = 1 To n_Kan_ctorok
            m_me = hp - 1
            ComboBox1.Text = DataGridView3.Rows(m_me).Cells(4).Value
            ComboBox2.Text = DataGridView3.Rows(m_me).Cells(7).Value
            ComboBox3.Text = DataGridView3.Rows(m_me).Cells(8).Value
        Next
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call запись_txt()
    End Sub

    Private Sub запись_txt()
        Dim i, j, numcol2 As Integer
        ' Closes any file still open under nom before the number is reused.
        FileClose(nom)
        stroka = Disk + "\san\BAS\rus\NormativTxt\"
        nom = FreeFile()
        FileOpen(nom, DirR & "Kan_kol.txt", OpenMode.Output)
        ' The file starts with the header count, then one line per header, then a line of
        ' underscores.
        PrintLine(1, n_d1_ctolb)  ' Количество строк заголовков
        For j = 0 To n_d1_ctolb
            PrintLine(1, Name_Row(j))
        Next j
        stroka = "______________________________________________________"
        PrintLine(1, stroka)
        numcol2 = DataGridView4.Rows.Count
        ' Every grid row is written one field per line and followed by the underscore line,
        ' including the final grid row that Perech leaves out.
        For i = 0 To DataGridView4.Rows.Count - 1
            For j = 0 To n_d1_ctolb
                DataGridView4.Rows(i).Cells(j).Value = DataGridView4.Rows(i).Cells(j).Value
                If j < 3 Then
                    PrintLine(1, DataGridView4.Rows(i).Cells(j).Value)
                ElseIf j > 6 Then
                    PrintLine(1, DataGridView4.Rows(i).Cells(j).Value)
                Else
                    ' Columns 3 to 6 are written scaled by 0.001, so 2500 is saved as 2.5; the
                    ' other columns are saved as they are.
                    PrintLine(1, DataGridView4.Rows(i).Cells(j).Value * 0.001)
                End If
99:
            Next j
            PrintLine(1, stroka)
        Next i
        FileClose(nom)
        nom = FreeFile()
        FileOpen(nom, Disk & "\san\BAS\" & ru & "\" & "NormativTxt\" & "КанКол" + ".txt", OpenMode.Input)
        ' The first line gives the header count plus one, so a file starting with 10 loads columns
        ' 0 to 9.
        n_d1_ctolb = LineInput(nom) - 1  ' Количество строк заголовков
        For j = 0 To n_d1_ctolb
            DataGridView1.Columns(j).HeaderText = LineInput(nom)
            Name_Row(j) = DataGridView1.Columns(j).HeaderText
        Next j
        ' From here on, read errors such as a record cut short at end of file are passed over
        ' silently.
        On Error Resume Next
        n1 = 1
        While Not EOF(1)
            stroka = LineInput(nom)
            ' A line starting with "___" begins a record; it adds a catalogue row and reads the
            ' next n_d1_ctolb + 1 lines into its cells.
            If Mid(stroka, 1, 3) = "___" Then
                i = DataGridView1.Rows.Add
                For j = 0 To n_d1_ctolb
                    DataGridView1.Rows(i).Cells(j).Value = LineInput(nom)
                Next j
            End If
764:
        End While
765:
        ' Holds the index of the last catalogue row added, which Perech uses as its upper bound;
        ' with no records it stays 0.
        n_D1_ctorok = i
        FileClose(nom)
    End Sub
End Class
End Namespace
