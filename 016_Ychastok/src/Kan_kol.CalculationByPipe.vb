' Fills DataGridView3 with one computed row per usable row of DataGridView4 and then appends a
' totals row labelled "ИТОГО". Each DataGridView4 row has its cell 3 value snapped to a height
' step. That step is matched against cell 2 of the rows in DataGridView1, and the matching row
' supplies cells 5, 9 and 10. Count columns are then set by the size class and the step, and
' weighted sums are built from them. The class-level values n_Kan_ctorok, n_D1_ctorok, Met_rac and
' meT_nom steer each pass, and N_sym_str records where the totals row landed. Button12 only hands
' off to RisKol.
Namespace Ychastok
Partial Public Class Kan_kol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the whole DataGridView3 table on every click and also writes clamped or increased
    ''' values back into DataGridView4.
    ''' </summary>
    Private Sub Button13_Click(sender As System.Object, e As System.EventArgs) Handles Button13.Click
        Dim i, j As Integer
        Dim Vysh_trub As Object
        Dim Etag, abs As Integer
        Dim Vys, Vyrovn As Double
        Dim Ray_zakr, Vysgoro, Num_uchast, Num_graf As Integer

        ' The increase below runs only on the click that brings meT_nom to exactly 0, so later
        ' clicks do not add it again.
        meT_nom = meT_nom + 1
        If meT_nom = 0 Then

            If Met_rac = "B" Then
                ' This uses the n_Kan_ctorok value held before this click, because the count is
                ' refreshed only further down.
                For kt = 0 To n_Kan_ctorok
                    Dim doma As Object
                    ' The increase is 250, becomes 300 if any of cells 4 to 6 exceeds 400, and
                    ' becomes 350 if any exceeds 600, since later tests override earlier ones. For
                    ' example, cells 450, 100 and 700 give 350.
                    doma = 250
                    If DataGridView4.Rows(kt).Cells(4).Value > 400 Then doma = 300
                    If DataGridView4.Rows(kt).Cells(5).Value > 400 Then doma = 300
                    If DataGridView4.Rows(kt).Cells(6).Value > 400 Then doma = 300
                    If DataGridView4.Rows(kt).Cells(4).Value > 600 Then doma = 350
                    If DataGridView4.Rows(kt).Cells(5).Value > 600 Then doma = 350
                    If DataGridView4.Rows(kt).Cells(6).Value > 600 Then doma = 350
                    DataGridView4.Rows(kt).Cells(3).Value = DataGridView4.Rows(kt).Cells(3).Value + doma
                Next
            End If
        End If

        ' With 5 grid rows this gives 3, so the loops cover rows 0 to 3 and leave out the last
        ' row.
        n_Kan_ctorok = DataGridView4.Rows.Count - 2
        DataGridView3.Columns(0).Width = 57
        DataGridView3.Columns(1).Width = 37
        DataGridView3.Columns(2).Width = 53
        DataGridView3.Columns(3).Width = 37
        ' DataGridView3 must have at least 41 columns, or this indexing fails.
        For i = 4 To 40
            DataGridView3.Columns(i).Width = 37
        Next
        Button2.Enabled = True
        DataGridView3.Visible = True
        ' Clearing first means repeated clicks never stack output rows.
        DataGridView3.Rows.Clear()

        '    Начало работы в таблице 3
        For i1 = 0 To n_Kan_ctorok
            ' The minimums of 100 and 50 are written back into the source grid, not only used
            ' locally.
            If DataGridView4.Rows(i1).Cells(4).Value < 100 Then DataGridView4.Rows(i1).Cells(4).Value = 100
            If DataGridView4.Rows(i1).Cells(6).Value < 50 Then DataGridView4.Rows(i1).Cells(6).Value = 50
            ' A row with an empty first cell produces no output row.
            If DataGridView4.Rows(i1).Cells(0).Value = "" Then
            Else
                Dim Trub_Materia As Integer
                Trub_Materia = DataGridView4.Rows(i1).Cells(7).Value
                ' Material 5 skips the row entirely, before any output row is added.
                If Trub_Materia = 5 Then GoTo 8888
                ' Zeroing cells 0 to 37 lets the later sums and the totals row read numbers even
                ' when parts of the row are never filled.
                j = DataGridView3.Rows.Add()
                'Заполнение граф
                For i = 0 To 37
                    DataGridView3.Rows(j).Cells(i).Value = 0
                Next

                ' Below 1 the row is left, but the zeroed output row already added stays in the
                ' table and counts in the totals.
                Vysh_trub = DataGridView4.Rows(i1).Cells(3).Value - 650
                If Vysh_trub < 1 Then GoTo 8888
                ' The value is capped down to a step: more than 2100 gives 2100, 1801 to 2100
                ' gives 1800, and so on down to 900 for 1200 or less. For example, cell 3 = 2500
                ' gives 1850 and then 1800.
                If Vysh_trub > 2100 Then
                    Vysh_trub = 2100
                Else
                    If Vysh_trub > 1800 Then
                        Vysh_trub = 1800
                    Else
                        If Vysh_trub > 1500 Then
                            Vysh_trub = 1500
                        Else
                            If Vysh_trub > 1200 Then
                                Vysh_trub = 1200
                            Else
                                Vysh_trub = 900
                            End If
                        End If
                    End If
                End If
2001:
                ' In mode "B" the step is forced to 1800, but only after the skip check above has
                ' passed.
                If Met_rac = "B" Then Vysh_trub = 1800

                Vyrovn = DataGridView4.Rows(i1).Cells(3).Value - Vysh_trub
                DataGridView3.Rows(j).Cells(0).Value = DataGridView4.Rows(i1).Cells(0).Value
                ' Rows whose cell 1 is "0" are ignored. If several rows match the step, each later
                ' match overwrites the same output row j.
                For i = 0 To n_D1_ctorok
                    If DataGridView1.Rows(i).Cells(1).Value = "0" Then
                    Else
                        Etag = Int(DataGridView4.Rows(i1).Cells(7).Value)
                        abs = Int(DataGridView1.Rows(i1).Cells(1).Value)

                        ' With errors resumed, a comparison that throws is caught by the
                        ' Err.Number test, and the loop moves on to the next DataGridView1 row.
                        On Error Resume Next

2022:
                        If Vysh_trub <> Int(DataGridView1.Rows(i).Cells(2).Value) Then GoTo 202
                        If Err.Number <> 0 Then Err.Clear() : GoTo 202

                        DataGridView3.Rows(j).Cells(1).Value = "Сух"
                        ' Val gives 0 for non-numeric text, so only a value above 1 marks the row
                        ' "Мокр".
                        If Val(DataGridView4.Rows(i1).Cells(1).Value) > 1 Then DataGridView3.Rows(j).Cells(1).Value = "Мокр"
                        ' Str puts a leading space before positive numbers, so 200 and 50 give "
                        ' 200 отв  50".
                        DataGridView3.Rows(j).Cells(2).Value = Str(DataGridView4.Rows(i1).Cells(4).Value) + " отв " + Str(DataGridView4.Rows(i1).Cells(6).Value)

                        DataGridView3.Rows(j).Cells(7).Value = Vysh_trub
                        DataGridView3.Rows(j).Cells(3).Value = DataGridView4.Rows(i1).Cells(3).Value
                        ' Size class 1500 is the default, below 160 gives 1000 and above 260 gives
                        ' 2000. The earlier minimum of 100 makes 1000 the smallest class.
                        DataGridView3.Rows(j).Cells(4).Value = 1500
                        If DataGridView4.Rows(i1).Cells(4).Value < 160 Then DataGridView3.Rows(j).Cells(4).Value = 1000
                        If DataGridView4.Rows(i1).Cells(4).Value > 260 Then DataGridView3.Rows(j).Cells(4).Value = 2000

                        DataGridView3.Rows(j).Cells(5).Value = DataGridView1.Rows(i).Cells(8).Value
                        If Met_rac = "B" Then DataGridView3.Rows(j).Cells(5).Value = 0
                        DataGridView3.Rows(j).Cells(6).Value = 0
                        ' Cell 8 is the remainder of cell 3 above the chosen step. For example,
                        ' 2500 − 1800 = 700.
                        DataGridView3.Rows(j).Cells(8).Value = DataGridView3.Rows(j).Cells(3).Value - Vysh_trub
                        DataGridView3.Rows(j).Cells(9).Value = DataGridView1.Rows(i).Cells(9).Value
                        DataGridView3.Rows(j).Cells(10).Value = DataGridView1.Rows(i).Cells(10).Value
                        If Met_rac = "B" Then DataGridView3.Rows(j).Cells(10).Value = 0
                        If DataGridView4.Rows(i1).Cells(3).Value < 3000 Then
                        End If

2301:
                        ' Each size class sets its own group: one flag column, a column picked by
                        ' whether source cell 2 is zero, and a pair of count columns filled from
                        ' the step. For the pair, 900 gives (0,1), 1200 gives (2,0), 1500 gives
                        ' (1,1), 1800 gives (0,2) and 2100 gives (2,1).
                        If DataGridView3.Rows(j).Cells(4).Value = 1000 Then
                            DataGridView3.Rows(j).Cells(11).Value = 1
                            If DataGridView4.Rows(i1).Cells(2).Value = 0 Then DataGridView3.Rows(j).Cells(20).Value = 1
                            If DataGridView4.Rows(i1).Cells(2).Value <> 0 Then DataGridView3.Rows(j).Cells(21).Value = 1

                            If Vysh_trub = 900 Then DataGridView3.Rows(j).Cells(15).Value = 1
                            If Vysh_trub = 1200 Then DataGridView3.Rows(j).Cells(14).Value = 2
                            If Vysh_trub = 1500 Then DataGridView3.Rows(j).Cells(14).Value = 1 : DataGridView3.Rows(j).Cells(15).Value = 1
                            If Vysh_trub = 1800 Then DataGridView3.Rows(j).Cells(15).Value = 2
                            If Vysh_trub = 2100 Then DataGridView3.Rows(j).Cells(14).Value = 2 : DataGridView3.Rows(j).Cells(15).Value = 1
                        End If
                        If DataGridView3.Rows(j).Cells(4).Value = 1500 Then
                            If DataGridView4.Rows(i1).Cells(2).Value = 0 Then DataGridView3.Rows(j).Cells(22).Value = 1
                            If DataGridView4.Rows(i1).Cells(2).Value <> 0 Then DataGridView3.Rows(j).Cells(23).Value = 1
                            ' Only in mode "B" with a non-zero material does the flag move, from
                            ' 22 to 24 or from 23 to 25.
                            If Met_rac <> "B" Then GoTo 15
                            If DataGridView4.Rows(i1).Cells(7).Value <> 0 Then

                                If DataGridView3.Rows(j).Cells(22).Value = 1 Then

                                    DataGridView3.Rows(j).Cells(22).Value = 0
                                    DataGridView3.Rows(j).Cells(24).Value = 1
                                End If
                                If DataGridView3.Rows(j).Cells(23).Value = 1 Then

                                    DataGridView3.Rows(j).Cells(23).Value = 0
                                    DataGridView3.Rows(j).Cells(25).Value = 1
                                End If
                            End If
15:
                            DataGridView3.Rows(j).Cells(12).Value = 1

                            If Vysh_trub = 900 Then DataGridView3.Rows(j).Cells(17).Value = 1
                            If Vysh_trub = 1200 Then DataGridView3.Rows(j).Cells(16).Value = 2
                            If Vysh_trub = 1500 Then DataGridView3.Rows(j).Cells(16).Value = 1 : DataGridView3.Rows(j).Cells(17).Value = 1
                            If Vysh_trub = 1800 Then DataGridView3.Rows(j).Cells(17).Value = 2
                            If Vysh_trub = 2100 Then DataGridView3.Rows(j).Cells(16).Value = 2 : DataGridView3.Rows(j).Cells(17).Value = 1

                        End If
                        ' This mirrors the 1500 branch, with columns 26 to 29 and counts in 18 and
                        ' 19.
                        If DataGridView3.Rows(j).Cells(4).Value = 2000 Then
                            If DataGridView4.Rows(i1).Cells(2).Value = 0 Then DataGridView3.Rows(j).Cells(26).Value = 1
                            If DataGridView4.Rows(i1).Cells(2).Value <> 0 Then DataGridView3.Rows(j).Cells(27).Value = 1
                            If Met_rac <> "B" Then GoTo 20
                            If DataGridView4.Rows(i1).Cells(7).Value <> 0 Then

                                If DataGridView3.Rows(j).Cells(26).Value = 1 Then

                                    DataGridView3.Rows(j).Cells(26).Value = 0
                                    DataGridView3.Rows(j).Cells(28).Value = 1
                                End If
                                If DataGridView3.Rows(j).Cells(27).Value = 1 Then

                                    DataGridView3.Rows(j).Cells(27).Value = 0
                                    DataGridView3.Rows(j).Cells(29).Value = 1
                                End If
                            End If
20:
                            DataGridView3.Rows(j).Cells(13).Value = 1
                            If Vysh_trub = 900 Then DataGridView3.Rows(j).Cells(19).Value = 1
                            If Vysh_trub = 1200 Then DataGridView3.Rows(j).Cells(18).Value = 2
                            If Vysh_trub = 1500 Then DataGridView3.Rows(j).Cells(18).Value = 1 : DataGridView3.Rows(j).Cells(19).Value = 1
                            If Vysh_trub = 1800 Then DataGridView3.Rows(j).Cells(19).Value = 2
                            If Vysh_trub = 2100 Then DataGridView3.Rows(j).Cells(18).Value = 2 : DataGridView3.Rows(j).Cells(19).Value = 1

                        End If
                        Vys = DataGridView3.Rows(j).Cells(8).Value
                        If RadioButton2.Checked = True Then
                            DataGridView3.Rows(j).Cells(7).Value = DataGridView3.Rows(j).Cells(7).Value - DataGridView3.Rows(j).Cells(5).Value
                            ' This takes π/4·(2·cell4+200)/1000·0.2·cell5/1000 off cell 10. For
                            ' cell4 = 1500 and cell5 = 100, that is 0.7854·3.2·0.2·0.1 ≈ 0.0503.
                            DataGridView3.Rows(j).Cells(10).Value = DataGridView3.Rows(j).Cells(10).Value - (3.14159265358979 / 4 * (2 * DataGridView3.Rows(j).Cells(4).Value + 200) / 1000 * 0.2 * DataGridView3.Rows(j).Cells(5).Value / 1000)
                        End If

                        If RadioButton1.Checked = True Then
                            DataGridView3.Rows(j).Cells(7).Value = DataGridView3.Rows(j).Cells(7).Value - DataGridView3.Rows(j).Cells(5).Value
                            Vys = Vys + DataGridView3.Rows(j).Cells(5).Value
                        End If

                        ' The checks below read cell 8 afresh.
                        Vys = DataGridView3.Rows(j).Cells(8).Value
                        ' The warning names j, the zero-based output row index, and processing of
                        ' the row continues afterwards.
                        If Vys < 250 Then MsgBox(" Высота горловины меньше допустимой колодец " + Str(j) + " возвышается над землей")
                        DataGridView3.Rows(j).Cells(33).Value = 1
                        If Vys < 350 Then DataGridView3.Rows(j).Cells(33).Value = 0
                        ' Assigning to an Integer rounds the result. For example, Vys = 1500 gives
                        ' 1130, then Vysgoro 3, cell 32 = 1, cell 31 = 0 and cell 34 = Int(230/75)
                        ' = 3.
                        Ray_zakr = Vys - 150 - 100 - 120
                        Vysgoro = Int(Ray_zakr / 300)
                        If Vysgoro < 1 Then
                            ' With fewer than 300 left, only cell 34 is set, using a divisor of
                            ' 70. For example, Vys = 500 gives 130 and then 1.
                            DataGridView3.Rows(j).Cells(34).Value = Int(Ray_zakr / 70)
                            GoTo 24
                        End If

                        DataGridView3.Rows(j).Cells(32).Value = Int(Vysgoro / 3)
                        DataGridView3.Rows(j).Cells(31).Value = Vysgoro - Int(Vysgoro / 3) * 3
                        DataGridView3.Rows(j).Cells(34).Value = Int((Ray_zakr - Vysgoro * 300) / 75)
24:
                        If DataGridView4.Rows(i1).Cells(2).Value = 0 Then DataGridView3.Rows(j).Cells(35).Value = 1
                        If DataGridView4.Rows(i1).Cells(2).Value <> 0 Then DataGridView3.Rows(j).Cells(36).Value = 1
                        DataGridView3.Rows(j).Cells(37).Value = 0
                        DataGridView3.Rows(j).Cells(9).Value = 0
                        DataGridView3.Rows(j).Cells(38).Value = 0
                        ' Columns 11 to 33 are weighted by V_Gid, V_bet and V_Vec at positions 1
                        ' to 23. This replaces the cell 9 value copied from DataGridView1.
                        For Num_graf = 11 To 33
                            DataGridView3.Rows(j).Cells(37).Value = DataGridView3.Rows(j).Cells(37).Value + DataGridView3.Rows(j).Cells(Num_graf).Value * V_Gid(Num_graf - 10)
                            DataGridView3.Rows(j).Cells(9).Value = DataGridView3.Rows(j).Cells(9).Value + DataGridView3.Rows(j).Cells(Num_graf).Value * V_bet(Num_graf - 10)
                            DataGridView3.Rows(j).Cells(38).Value = DataGridView3.Rows(j).Cells(38).Value + DataGridView3.Rows(j).Cells(Num_graf).Value * V_Vec(Num_graf - 10)
                        Next
                    End If
202:
                Next
            End If
8888:
        Next
        '       Суммировние всех граф в таблице 3
        j = DataGridView3.Rows.Add()
        ' Totals cover columns 9 to 38 of the well rows above.
        For i = 9 To 38
            DataGridView3.Rows(j).Cells(i).Value = 0
            ' Every row above is summed, including zeroed rows left by skipped entries.
            For Num_uchast = 0 To j - 1
                DataGridView3.Rows(j).Cells(i).Value = DataGridView3.Rows(j).Cells(i).Value + DataGridView3.Rows(Num_uchast).Cells(i).Value
            Next
        Next
        ' After this the totals cell 9 holds text with two decimals, not a number.
        DataGridView3.Rows(j).Cells(9).Value = String.Format("{0:n2}", DataGridView3.Rows(j).Cells(9).Value)
        ' N_sym_str keeps the index of the totals row.
        N_sym_str = j
        DataGridView3.Rows(j).Cells(0).Value = "ИТОГО"

        ' Each pass overwrites the combo boxes, so they end up with the values of row n_Kan_ctorok
        ' − 1. When n_Kan_ctorok is below 1, they are left unchanged.
        For i = 1 To n_Kan_ctorok
            m_me = i - 1
            ComboBox1.Text = DataGridView3.Rows(m_me).Cells(4).Value
            ComboBox2.Text = DataGridView3.Rows(m_me).Cells(7).Value
            ComboBox3.Text = DataGridView3.Rows(m_me).Cells(8).Value
        Next
        Exit Sub

    End Sub

    ''' <summary>
    ''' The work is delegated entirely to RisKol.
    ''' </summary>
    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click
        RisKol()
    End Sub


End Class
End Namespace
