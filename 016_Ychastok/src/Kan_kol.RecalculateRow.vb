' Recomputes one well row of DataGridView3, the row at m_me, from the three combo boxes, then
' rebuilds the totals row. Button8_Click and asaa do the same job on different column layouts.
' Button8_Click reads its flags from the matching DataGridView4 row, while asaa reads
' DataGridView2 at the same index and uses cells one place further right. Each writes the combo
' values into cells 4, 7 and 8. Each then sets piece counts and flags by the cell 4 value (1000,
' 1500 or 2000), splits the cell 8 height into neck pieces, and weights the counts by the V_bet,
' V_Gid and V_Vec arrays into three sums. n_Kan_ctorok is written by Button8_Click and read by
' both.
Namespace Ychastok
Partial Public Class Kan_kol
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Cell 4 picks one of three branches. Any value other than 1000, 1500 or 2000 leaves every
    ''' flag and piece cell at the zeros written below, though the neck and sum steps still run.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim Diam
        Dim l As Double
        Dim m As Integer = m_me
        ' w is the well's input row: Perech gives no row to an input row without a number or of
        ' type 5, so the rows after one of those sit lower in DataGridView4 than in DataGridView3.
        Dim w As Integer = -1
        ' Each pass moves w forward at least once and stops on the next row that is not skipped,
        ' or at the last grid row. For example, with m = 1, row 0 filled and row 1 empty, the
        ' passes stop at w = 0 and then at w = 2.
        For k = 0 To m
            Do : w += 1 : Loop While w < DataGridView4.Rows.Count - 1 AndAlso (DataGridView4.Rows(w).Cells(0).Value = "" Or DataGridView4.Rows(w).Cells(7).Value = 5)
        Next

        ' Column 10 is the only one from 9 to 38 not reset, so its stored value survives. Every
        ' other count starts at 0, so the branches only set the nonzero ones.
        For j = 9 To 38
            If j <> 10 Then DataGridView3.Rows(m).Cells(j).Value = 0
        Next
        ' Unlike asaa, a combo that Val reads as 0 overwrites the stored cell with 0.
        Diam = Val(ComboBox2.Text)
        Dim pod As Double = Val(ComboBox3.Text)
        DataGridView3.Rows(m).Cells(4).Value = Val(ComboBox1.Text)
        DataGridView3.Rows(m).Cells(7).Value = Diam
        DataGridView3.Rows(m).Cells(8).Value = pod

        If DataGridView3.Rows(m).Cells(4).Value = 1000 Then

            DataGridView3.Rows(m).Cells(11).Value = 1

            ' Whether DataGridView4 cell 2 is zero decides which of cells 20 and 21 gets the flag,
            ' so exactly one of them is set.
            If DataGridView4.Rows(w).Cells(2).Value = 0 Then DataGridView3.Rows(m).Cells(20).Value = 1
            If DataGridView4.Rows(w).Cells(2).Value <> 0 Then DataGridView3.Rows(m).Cells(21).Value = 1
            ' The ladder puts 600-parts in cell 14 and 900-parts in cell 15, so 600 × cell 14 +
            ' 900 × cell 15 equals Diam: 2400 gives 1 and 2. A Diam outside 900 to 3300 in steps
            ' of 300 leaves both cells at 0.
            If Diam = 900 Then DataGridView3.Rows(m).Cells(15).Value = 1
            If Diam = 1200 Then DataGridView3.Rows(m).Cells(14).Value = 2
            If Diam = 1500 Then
                DataGridView3.Rows(m).Cells(14).Value = 1
                DataGridView3.Rows(m).Cells(15).Value = 1


            End If
            If Diam = 1800 Then DataGridView3.Rows(m).Cells(15).Value = 2
            If Diam = 2100 Then
                DataGridView3.Rows(m).Cells(14).Value = 2
                DataGridView3.Rows(m).Cells(15).Value = 1


            End If
            If Diam = 2400 Then
                DataGridView3.Rows(m).Cells(14).Value = 1
                DataGridView3.Rows(m).Cells(15).Value = 2


            End If
            If Diam = 2700 Then
                DataGridView3.Rows(m).Cells(14).Value = 0
                DataGridView3.Rows(m).Cells(15).Value = 3


            End If
            If Diam = 3000 Then
                DataGridView3.Rows(m).Cells(14).Value = 2
                DataGridView3.Rows(m).Cells(15).Value = 2


            End If
            If Diam = 3300 Then
                DataGridView3.Rows(m).Cells(14).Value = 1
                DataGridView3.Rows(m).Cells(15).Value = 3


            End If

        End If
        If DataGridView3.Rows(m).Cells(4).Value = 1500 Then

            If DataGridView4.Rows(w).Cells(2).Value = 0 Then DataGridView3.Rows(m).Cells(22).Value = 1
            If DataGridView4.Rows(w).Cells(2).Value <> 0 Then DataGridView3.Rows(m).Cells(23).Value = 1
            ' With Met_rac "B" and a nonzero DataGridView4 cell 7, the flag set above moves from
            ' 22 to 24 or from 23 to 25, so one of the four still holds the 1. The 1000 branch has
            ' no such step.
            If Met_rac = "B" Then
                If DataGridView4.Rows(w).Cells(7).Value <> 0 Then
                    If DataGridView3.Rows(m).Cells(22).Value = 1 Then
                        DataGridView3.Rows(m).Cells(22).Value = 0
                        DataGridView3.Rows(m).Cells(24).Value = 1


                    End If
                    If DataGridView3.Rows(m).Cells(23).Value = 1 Then
                        DataGridView3.Rows(m).Cells(23).Value = 0
                        DataGridView3.Rows(m).Cells(25).Value = 1


                    End If

                End If

            End If
            DataGridView3.Rows(m).Cells(12).Value = 1
            ' This is the same 600/900 split as the 1000 branch, written to cells 16 and 17.
            If Diam = 900 Then DataGridView3.Rows(m).Cells(17).Value = 1
            If Diam = 1200 Then DataGridView3.Rows(m).Cells(16).Value = 2
            If Diam = 1500 Then
                DataGridView3.Rows(m).Cells(16).Value = 1
                DataGridView3.Rows(m).Cells(17).Value = 1


            End If
            If Diam = 1800 Then DataGridView3.Rows(m).Cells(17).Value = 2
            If Diam = 2100 Then
                DataGridView3.Rows(m).Cells(16).Value = 2
                DataGridView3.Rows(m).Cells(17).Value = 1


            End If
            If Diam = 2400 Then
                DataGridView3.Rows(m).Cells(16).Value = 1
                DataGridView3.Rows(m).Cells(17).Value = 2


            End If
            If Diam = 2700 Then
                DataGridView3.Rows(m).Cells(16).Value = 0
                DataGridView3.Rows(m).Cells(17).Value = 3


            End If
            If Diam = 3000 Then
                DataGridView3.Rows(m).Cells(16).Value = 2
                DataGridView3.Rows(m).Cells(17).Value = 2


            End If
            If Diam = 3300 Then
                DataGridView3.Rows(m).Cells(16).Value = 1
                DataGridView3.Rows(m).Cells(17).Value = 3


            End If

        End If
        If DataGridView3.Rows(m).Cells(4).Value = 2000 Then

            If DataGridView4.Rows(w).Cells(2).Value = 0 Then DataGridView3.Rows(m).Cells(26).Value = 1
            If DataGridView4.Rows(w).Cells(2).Value <> 0 Then DataGridView3.Rows(m).Cells(27).Value = 1
            DataGridView3.Rows(m).Cells(13).Value = 1
            ' Flags 26 and 27 shift to 28 and 29 under the same Met_rac rule as the 1500 branch.
            If Met_rac = "B" Then
                If DataGridView4.Rows(w).Cells(7).Value <> 0 Then
                    If DataGridView3.Rows(m).Cells(26).Value = 1 Then
                        DataGridView3.Rows(m).Cells(26).Value = 0
                        DataGridView3.Rows(m).Cells(28).Value = 1


                    End If
                    If DataGridView3.Rows(m).Cells(27).Value = 1 Then
                        DataGridView3.Rows(m).Cells(27).Value = 0
                        DataGridView3.Rows(m).Cells(29).Value = 1


                    End If

                End If

            End If
            ' The split goes to cell 18 for 600-parts and cell 19 for 900-parts.
            If Diam = 900 Then DataGridView3.Rows(m).Cells(19).Value = 1
            If Diam = 1200 Then DataGridView3.Rows(m).Cells(18).Value = 2
            If Diam = 1500 Then
                DataGridView3.Rows(m).Cells(18).Value = 1
                DataGridView3.Rows(m).Cells(19).Value = 1


            End If
            If Diam = 1800 Then DataGridView3.Rows(m).Cells(19).Value = 2
            If Diam = 2100 Then
                DataGridView3.Rows(m).Cells(18).Value = 2
                DataGridView3.Rows(m).Cells(19).Value = 1


            End If
            If Diam = 2400 Then
                DataGridView3.Rows(m).Cells(18).Value = 1
                DataGridView3.Rows(m).Cells(19).Value = 2


            End If
            If Diam = 2700 Then
                DataGridView3.Rows(m).Cells(18).Value = 0
                DataGridView3.Rows(m).Cells(19).Value = 3


            End If
            If Diam = 3000 Then
                DataGridView3.Rows(m).Cells(18).Value = 2
                DataGridView3.Rows(m).Cells(19).Value = 2


            End If
            If Diam = 3300 Then
                DataGridView3.Rows(m).Cells(18).Value = 1
                DataGridView3.Rows(m).Cells(19).Value = 3


            End If

        End If
        l = DataGridView3.Rows(m).Cells(8).Value
        ' The warning does not stop the calculation. Str puts a leading space before a nonnegative
        ' row index.
        If l < 250 Then MsgBox(" Высота горловины меньше допустимой колодец " & Str(m) & " возвышается над землей") 'проверка на 

        DataGridView3.Rows(m).Cells(33).Value = 1
        ' Cell 33 is 1 only for a height of at least 350.
        If l < 350 Then DataGridView3.Rows(m).Cells(33).Value = 0
        ' Assigning the Double to an Integer rounds it. A height under 370 makes Hner negative, so
        ' Int gives a kol_por below 1, and the Else branch also skips it while Hner < 1.
        Dim Hner As Integer = (l - 150 - 100 - 120)
        Dim kol_por As Integer = Int(Hner / 300)
        ' For l = 1400, Hner is 1030 and kol_por is 3, so cell 32 gets 1, cell 31 gets 0, and the
        ' 130 left gives cell 34 = 1. For l = 600, Hner is 230 and kol_por is 0, and the Else
        ' branch gives cell 34 = 3.
        If kol_por >= 1 Then

            DataGridView3.Rows(m).Cells(32).Value = Int(kol_por / 3)
            DataGridView3.Rows(m).Cells(31).Value = kol_por - Int(kol_por / 3) * 3
            DataGridView3.Rows(m).Cells(34).Value = Int((Hner - kol_por * 300) / 70)
        Else : If Hner >= 1 Then DataGridView3.Rows(m).Cells(34).Value = Int(Hner / 70)
        End If
        ''''''''''''''''''''''''''''''''' Кольца, опорная плита '''''''''''''''''''''''''''''''
        If DataGridView4.Rows(w).Cells(2).Value = 0 Then DataGridView3.Rows(m).Cells(35).Value = 1
        If DataGridView4.Rows(w).Cells(2).Value <> 0 Then DataGridView3.Rows(m).Cells(36).Value = 1

        ''''''''''''''''''''''''''''''' Основание '''''''''''''''''''''''''''''''''''''''
        DataGridView3.Rows(m).Cells(37).Value = 0

        ''''''''''''''''''''''''''''''' Удельный вес '''''''''''''''''''''''''''''''''''''
        DataGridView3.Rows(m).Cells(9).Value = 0
        DataGridView3.Rows(m).Cells(38).Value = 0
        ' Column d is weighted by entry d - 10, so the arrays are read at 1 to 23. Cells 34 to 36
        ' set above fall outside this range and add nothing to the three sums.
        For d = 11 To 33

            DataGridView3.Rows(m).Cells(37).Value += DataGridView3.Rows(m).Cells(d).Value * V_Gid(d - 10)
            DataGridView3.Rows(m).Cells(9).Value += DataGridView3.Rows(m).Cells(d).Value * V_bet(d - 10)
            DataGridView3.Rows(m).Cells(38).Value += DataGridView3.Rows(m).Cells(d).Value * V_Vec(d - 10)

        Next d
        ' With 7 grid rows, n_Kan_ctorok is 4 and the totals row is 5, so rows 0 to 4 are summed
        ' and the last row is not.
        n_Kan_ctorok = Me.DataGridView3.Rows.Count - 3
        N_sym_str = n_Kan_ctorok + 1

        For j = 9 To 38
            Me.DataGridView3.Rows(N_sym_str).Cells(j).Value = 0
            For i = 0 To n_Kan_ctorok
                Me.DataGridView3.Rows(N_sym_str).Cells(j).Value += Me.DataGridView3.Rows(i).Cells(j).Value
            Next i
        Next j
        ' The total in cell 9 becomes text with two decimals and group separators. The reset to 0
        ' before the next sum keeps that text from being added in.
        Me.DataGridView3.Rows(N_sym_str).Cells(9).Value = String.Format("{0:n2}", Me.DataGridView3.Rows(N_sym_str).Cells(9).Value)
        Me.DataGridView3.Rows(N_sym_str).Cells(0).Value = "ИТОГО"
    End Sub

    ''' <summary>
    ''' Flags sit in 21 to 30, neck pieces in 32 to 35 and the sums in 9, 38 and 39. Cells 9 and 10
    ''' are outside the reset range.
    ''' </summary>
    Private Sub asaa() '  расчет колодцев 
        Dim n2, i_l As Integer
        Dim a1, b1, c1
        Dim plita As Integer
        Dim H_gol, kol_gorl, kol_por
        Dim i_k As Integer

        For i_l = 11 To 40
            DataGridView3.Rows(m_me).Cells(i_l).Value = 0

        Next i_l

        ' The text is read with Val, so text it cannot read counts as 0.
        ' A zero keeps the stored value.
        If Val(ComboBox1.Text) <> 0 Then DataGridView3.Rows(m_me).Cells(4).Value = Val(ComboBox1.Text)

        If Val(ComboBox2.Text) <> 0 Then DataGridView3.Rows(m_me).Cells(7).Value = Val(ComboBox2.Text)

        If Val(ComboBox3.Text) <> 0 Then DataGridView3.Rows(m_me).Cells(8).Value = Val(ComboBox3.Text)
        If DataGridView3.Rows(m_me).Cells(4).Value = 1000 Then
            DataGridView3.Rows(m_me).Cells(11).Value = 1

            ' DataGridView2 is read at m_me directly, with none of the row skipping Button8_Click
            ' does. Cell 2 = 1 flags cell 21, and any other value flags cell 22.
            If DataGridView2.Rows(m_me).Cells(2).Value = 1 Then
                DataGridView3.Rows(m_me).Cells(21).Value = 1
            Else : DataGridView3.Rows(m_me).Cells(22).Value = 1
            End If

        End If
        If DataGridView3.Rows(m_me).Cells(4).Value = 1500 Then
            DataGridView3.Rows(m_me).Cells(12).Value = 1
            ' This is a three-way choice on cell 2: 1, 2, or anything else, giving cells 23, 24 or
            ' 26 here and 27, 28 or 30 in the 2000 branch.
            If DataGridView2.Rows(m_me).Cells(2).Value = 1 Then
                DataGridView3.Rows(m_me).Cells(23).Value = 1
            Else
                If DataGridView2.Rows(m_me).Cells(2).Value = 2 Then
                    DataGridView3.Rows(m_me).Cells(24).Value = 1
                Else
                    DataGridView3.Rows(m_me).Cells(26).Value = 1
                End If
            End If
        End If

        If DataGridView3.Rows(m_me).Cells(4).Value = 2000 Then

            DataGridView3.Rows(m_me).Cells(13).Value = 1
            If DataGridView2.Rows(m_me).Cells(2).Value = 1 Then
                DataGridView3.Rows(m_me).Cells(27).Value = 1
            Else
                If DataGridView2.Rows(m_me).Cells(2).Value = 2 Then
                    DataGridView3.Rows(m_me).Cells(28).Value = 1
                Else
                    DataGridView3.Rows(m_me).Cells(30).Value = 1
                End If
            End If
        End If
        ' Greedy split into 900, 600 and 300 parts. For example, 2100 gives a1 2, b1 0 and
        ' c1 1, while 2000 gives a1 2 and leaves 200 uncovered.
        a1 = Int(DataGridView3.Rows(m_me).Cells(7).Value / 900)
        b1 = Int((DataGridView3.Rows(m_me).Cells(7).Value - a1 * 900) / 600)
        c1 = Int((DataGridView3.Rows(m_me).Cells(7).Value - a1 * 900 - b1 * 600) / 300)

        ' Cell 7 is written back as the covered length, so 2000 becomes 1800.
        DataGridView3.Rows(m_me).Cells(7).Value = a1 * 900 + b1 * 600 + c1 * 300
        ' Only type 1000 records the 300 count c1, in cell 14.
        If DataGridView3.Rows(m_me).Cells(4).Value = 1000 Then
            DataGridView3.Rows(m_me).Cells(16).Value = a1
            DataGridView3.Rows(m_me).Cells(15).Value = b1
            DataGridView3.Rows(m_me).Cells(14).Value = c1
        End If
        ' For 1500 and 2000, c1 is not stored in any count, though the write-back above already
        ' counted it into cell 7.
        If DataGridView3.Rows(m_me).Cells(4).Value = 1500 Then
            DataGridView3.Rows(m_me).Cells(18).Value = a1
            DataGridView3.Rows(m_me).Cells(17).Value = b1
        End If
        If DataGridView3.Rows(m_me).Cells(4).Value = 2000 Then
            DataGridView3.Rows(m_me).Cells(20).Value = a1
            DataGridView3.Rows(m_me).Cells(19).Value = b1
        End If

        ''''''''''''''''''''''''''''''''' Кольца, опорная плита '''''''''''''''''''''''''''''''
        If DataGridView2.Rows(m_me).Cells(2).Value = 0 Then
            DataGridView3.Rows(m_me).Cells(36).Value = 1
        Else
            DataGridView3.Rows(m_me).Cells(37).Value = 1
        End If

        ' Cell 34 is always 1, so entry 24 of each weight array always enters the sums once.
        DataGridView3.Rows(m_me).Cells(34).Value = 1
        ''''''''''''''''''''''''''''''' Расчет колца
        plita = 325
        ' The deduction is 325 when DataGridView2 cell 2 is 1 and 365 otherwise.
        If DataGridView2.Rows(m_me).Cells(2).Value <> 1 Then plita = 365
        ' This uses cell 8, which keeps the stored height when the combo holds 0.
        H_gol = DataGridView3.Rows(m_me).Cells(8).Value - plita
        If H_gol < 0 Then H_gol = 0
        ' For cell 8 = 1400 with cell 2 = 1: H_gol is 1075, kol_gorl 3, kol_por 1, cell 32 = 0,
        ' and cell 35 = 175 / 70 = 2.5. Unlike Button8_Click's cell 34, this value is not floored.
        kol_gorl = Int(H_gol / 300)
        kol_por = Int(kol_gorl / 3)
        DataGridView3.Rows(m_me).Cells(33).Value = kol_por
        DataGridView3.Rows(m_me).Cells(32).Value = kol_gorl - kol_por * 3
        DataGridView3.Rows(m_me).Cells(35).Value = (H_gol - kol_gorl * 300) / 70

        ''''''''''''''''''''''''''''''' Удельный вес '''''''''''''''''''''''''''''''''''''
        DataGridView3.Rows(m_me).Cells(9).Value = 0

        DataGridView3.Rows(m_me).Cells(38).Value = 0
        ''''''''''''''''''''''''''''''' Основание '''''''''''''''''''''''''''''''''''''''
        DataGridView3.Rows(m_me).Cells(39).Value = 0
        ' Columns 11 to 34 take entries 1 to 24. Cell 38 gets V_Gid and cell 39 gets V_Vec, one
        ' column right of Button8_Click's 37 and 38. Cells 35 to 37 are not weighted.
        For id = 1 To 24

            DataGridView3.Rows(m_me).Cells(9).Value += DataGridView3.Rows(m_me).Cells(10 + id).Value * V_bet(id)
            DataGridView3.Rows(m_me).Cells(38).Value += DataGridView3.Rows(m_me).Cells(10 + id).Value * V_Gid(id)
            DataGridView3.Rows(m_me).Cells(39).Value += DataGridView3.Rows(m_me).Cells(10 + id).Value * V_Vec(id)


        Next


        ' n_Kan_ctorok is not recomputed here and keeps the value from the last Button8_Click.
        ' Columns 9 to 39 are summed.
        n2 = DataGridView3.Rows.Count - 2
        ' The cell 9 total stays numeric here, while Button8_Click turns it into formatted text.
        For i_col = 9 To 39
            DataGridView3.Rows(n2).Cells(i_col).Value = 0
            For i_k = 0 To n_Kan_ctorok
                DataGridView3.Rows(n2).Cells(i_col).Value += DataGridView3.Rows(i_k).Cells(i_col).Value
            Next
        Next
        DataGridView3.Rows(n2).Cells(0).Value = "ИТОГО"
        ' Afterwards m_me and the combos are set back to the recalculated row.
        Dim m_sel As Integer = m_me
        ' The loop visits rows 0 through n_Kan_ctorok - 1, pointing m_me at each and loading its
        ' cells 4, 7 and 8 into the combos.
        For m As Integer = 1 To n_Kan_ctorok
            m_me = m - 1
            ComboBox1.Text = DataGridView3.Rows(m_me).Cells(4).Value
            ComboBox2.Text = DataGridView3.Rows(m_me).Cells(7).Value
            ComboBox3.Text = DataGridView3.Rows(m_me).Cells(8).Value

        Next
        m_me = m_sel
        ' ComboBox2 now shows the rounded cell 7, so 1800 appears where 2000 was typed.
        ComboBox1.Text = DataGridView3.Rows(m_me).Cells(4).Value
        ComboBox2.Text = DataGridView3.Rows(m_me).Cells(7).Value
        ComboBox3.Text = DataGridView3.Rows(m_me).Cells(8).Value
    End Sub
End Class
End Namespace
