' Writes the sections in DataGridView3 to a text file, and fills the row being prepared in that
' grid from a pipe or case picked in DataGridView1. A click in DataGridView1 stores the row index
' in m_RowIndex and calls Труб. Труб reads that row's code, name, diameter and wall thickness into
' fields, text boxes and labels. Setting TextBox2 to TextBox6 raises their TextChanged handlers,
' which copy the text into cells 17 to 21 of DataGridView3's last row. Button1_Click writes one
' record per section and then calls запись, which rewrites the same file from the raw grid rows
' and closes the form.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are declared WithEvents so the TextChanged handlers below can attach through Handles.
    ''' </summary>
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Holds DataGridView3's row count, including its last row; both writers set it again before
    ''' use.
    ''' </summary>
    Dim N_bas_s As Integer
    ''' <summary>
    ''' Row index from the latest DataGridView1 click; Труб reads it and stops when it is negative.
    ''' </summary>
    Dim m_RowIndex As Integer
    ''' <summary>
    ''' Section number from column 0 of the row that opens the current record in Button1_Click.
    ''' </summary>
    Dim nom_Sec As Integer
    ''' <summary>
    ''' Name text of the selected pipe, from column 1; Труб splits it on "#" and copies it to
    ''' Label31 and Label38.
    ''' </summary>
    Dim Nam_Tryb As String
    ''' <summary>
    ''' Wall thickness of the selected pipe (column 3); it stays in place for later case checks and
    ''' "2тр-" labels.
    ''' </summary>
    Dim tol_st As Double
    ''' <summary>
    ''' Code of the selected pipe, from column 0 of DataGridView1.
    ''' </summary>
    Dim Rez_KodCoz As Integer


    ''' <summary>
    ''' Writes one record for each section number, scanning the grid from the top until a row has
    ''' section number 0.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Copies headers 0 to 16 into Name_Row, so Name_Row needs at least 17 elements.
        Dim Nk As Integer = 16
        ' FileOpen raises an error if number 1 is still open, so the file is closed first.
        FileClose(1)
        For i = 0 To Nk
            Name_Row(i) = DataGridView3.Columns(i).HeaderText
        Next

        ' The file name is "Sech" plus the first letter of Nastr1.Names, for example "SechT.txt"
        ' when Names starts with "T".
        FileOpen(1, Nastr1.DirR & "Sech" & Mid(Nastr1.Names, 1, 1) & ".txt", OpenMode.Output)
        ' The header block is the literal "21", the 22 headers of columns 0 to 21, and an
        ' underscore line.
        PrintLine(1, "21")
        For i = 0 To 21
            PrintLine(1, DataGridView3.Columns(i).HeaderText)
        Next
        PrintLine(1, "__________________________________________________________")
        N_bas_s = DataGridView3.Rows.Count
        Dim massiv(22) As Object
        ' Nlast leaves out the grid's last row, which is the row being prepared for the next add.
        Dim Nlast As Integer = N_bas_s - 2
        For i = 0 To Nlast
            nom_Sec = DataGridView3.Rows(i).Cells(0).Value
            If nom_Sec = 0 Then
                Exit For
            End If
            Dim maxtol As Double = DataGridView3.Rows(i).Cells(3).Value
            Dim L As Integer
            Dim dTr As Double, d1 As Double, dT As Double, H As Double, t As Double, B1 As Double, tol As Double
            ' Looks through later rows with the same section number; the inner loop stops at Nlast
            ' - 1, so row Nlast is never scanned here.
            For j = i + 1 To Nlast - 1
                If nom_Sec <> DataGridView3.Rows(j).Cells(0).Value Then
                Else
                    ' A row marked "Канал" in column 1 supplies the channel sizes from columns 10
                    ' to 15.
                    If DataGridView3.Rows(j).Cells(1).Value = "Канал" Then
                        dTr = DataGridView3.Rows(j).Cells(10).Value
                        d1 = DataGridView3.Rows(j).Cells(11).Value
                        dT = DataGridView3.Rows(j).Cells(12).Value
                        H = DataGridView3.Rows(j).Cells(13).Value
                        t = DataGridView3.Rows(j).Cells(14).Value
                        B1 = DataGridView3.Rows(j).Cells(15).Value
                        tol = DataGridView3.Rows(j).Cells(16).Value
                        tol = DataGridView3.Rows(j).Cells(17).Value
                        tol = DataGridView3.Rows(j).Cells(18).Value
                    Else
                        ' Other rows keep the largest column 3 value, and the later row wins a tie
                        ' because of <=. Rows 0, 1 and 2 of section 5 with values 10, 30 and 20
                        ' give L = 1 and i = 2, and the outer loop then carries on at row 3.
                        If maxtol <= DataGridView3.Rows(j).Cells(3).Value Then
                            maxtol = DataGridView3.Rows(j).Cells(3).Value
                            L = j
                            i = j + 1
                        End If
                    End If
                End If
            Next
            Dim Ds As Double, ts As Double, dst As Double
            ' When Nastr1.Names starts with "T", Ds, ts and dst are never assigned and are written
            ' as 0.
            If Mid(Nastr1.Names, 1, 1) <> "T" Then
                Ds = DataGridView3.Rows(i).Cells(1).Value
            End If
            If Mid(Nastr1.Names, 1, 1) <> "T" Then
                ts = DataGridView3.Rows(L).Cells(2).Value
            End If
            If Mid(Nastr1.Names, 1, 1) <> "T" Then
                dst = DataGridView3.Rows(L).Cells(3).Value
            End If
            ' Values under 0.1 count as missing and are derived. With Ds = 500, ts = 8 and dst =
            ' 10, dTr = 536, d1 = 2 * 536 + 250 = 1322, dT = H = 8 and t = 268.
            If dTr < 0.1 Then
                dTr = Ds + 2 * ts + 2 * dst
            End If
            If d1 < 0.1 Then
                d1 = 2 * (Ds + 2 * ts + 2 * dst) + 250
            End If
            If dTr < 0.1 Then
                dTr = Ds + 2 * ts + 2 * dst
            End If
            If dT < 0.1 Then
                dT = ts
            End If

            If H < 0.1 Then
                H = ts
            End If

            ' B1 and tol always come from row L, replacing any channel values.
            B1 = DataGridView3.Rows(L).Cells(15).Value
            tol = DataGridView3.Rows(L).Cells(16).Value
            If tol < 0.1 Then
                tol = DataGridView3.Rows(L).Cells(16).Value
            End If
            If t < 0.1 Then
                t = dTr * 0.5
            End If
            ' Str puts a leading space before non-negative numbers, so section 5 is written as "
            ' 5".
            PrintLine(1, Str(nom_Sec))
            ' The two branches differ only in the first five values: the "T" branch writes dTr,
            ' d1, dT and the other branch writes Ds, ts, dst, both followed by H and t. Then come
            ' Ds, ts, dst, two zeros, tol, five zeros, five text lines, two "z0" lines and a
            ' separator.
            If Mid(Nastr1.Names, 1, 1) = "T" Then

                PrintLine(1, Str(dTr))
                PrintLine(1, Str(d1))
                PrintLine(1, Str(dT))
                PrintLine(1, Str(H))
                PrintLine(1, Str(t))
                PrintLine(1, Str(Ds))
                PrintLine(1, Str(ts))
                PrintLine(1, Str(dst))
                ' dTr is set to 0 here and used as the zero for the placeholder lines.
                dTr = 0
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(tol))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                ' The five text lines come from row Nlast for every section, each with a "." in
                ' front.
                For j = 17 To 21
                    PrintLine(1, "." + DataGridView3.Rows(Nlast).Cells(j).Value)
                Next
                PrintLine(1, "z0")
                PrintLine(1, "z0")

                PrintLine(1, "__________________________________________________________")
            Else
                PrintLine(1, Str(Ds))
                PrintLine(1, Str(ts))
                PrintLine(1, Str(dst))
                PrintLine(1, Str(H))
                PrintLine(1, Str(t))
                PrintLine(1, Str(Ds))
                PrintLine(1, Str(ts))
                PrintLine(1, Str(dst))
                dTr = 0
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(tol))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                PrintLine(1, Str(dTr))
                For j = 17 To 21
                    PrintLine(1, "." + DataGridView3.Rows(Nlast).Cells(j).Value)
                Next
                PrintLine(1, "z0")
                PrintLine(1, "z0")

                PrintLine(1, "__________________________________________________________")
            End If
        Next
        ' Number 1 is released here because запись opens it again at once.
        FileClose(1)
        запись()
    End Sub
    ''' <summary>
    ''' Writes every non-blank grid row as it stands, one line for each of cells 0 to 21, then
    ''' closes the form.
    ''' </summary>
    Private Sub запись()
        Dim i As Integer
        FileClose(1)

        ' Output mode truncates the file, so this rewrites it from the header on, at the same path
        ' Button1_Click uses.
        FileOpen(1, Nastr1.DirR & "Sech" & Mid(Nastr1.Names, 1, 1) & ".txt", OpenMode.Output)
        PrintLine(1, "21")
        For i = 0 To 21
            PrintLine(1, DataGridView3.Columns(i).HeaderText)
        Next
        PrintLine(1, "__________________________________________________________")
        N_bas_s = DataGridView3.Rows.Count
        For N_s = 0 To N_bas_s - 1
            Stroka = DataGridView3.Rows(N_s).Cells(0).Value
            ' Rows with an empty or single-space section cell are skipped.
            If Stroka = "" Then
                Continue For
            End If
            If Stroka = " " Then
                Continue For
            End If
            For i = 0 To 21
                PrintLine(1, DataGridView3.Rows(N_s).Cells(i).Value)
            Next
            PrintLine(1, "_____________________________________________________")
        Next
        FileClose(1)
        ' Closes Form1, so saving also ends the form.
        Close()
    End Sub
    ''' <summary>
    ''' Both Click and SelectedIndexChanged reload, so picking with the mouse can reload twice; each
    ''' reload starts from an empty DataGridView1.
    ''' </summary>
    Private Sub ComboBox2_Click(sender As Object, e As EventArgs) Handles ComboBox2.Click
        DataGridView1.Rows.Clear()
        ВыборБазыТруб()

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        DataGridView1.Rows.Clear()
        ВыборБазыТруб()

    End Sub

    Private Sub ComboBox3_Click(sender As Object, e As EventArgs) Handles ComboBox3.Click
        DataGridView1.Rows.Clear()
        ВыборБазыТруб()

    End Sub
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        DataGridView1.Rows.Clear()
        ВыборБазыТруб()

    End Sub
    ''' <summary>
    ''' TextBox2 to TextBox6 map in order to cells 17 to 21, the five text columns that
    ''' Button1_Click writes with a "." prefix.
    ''' </summary>
    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        ' The last grid row is the one that "Записать" adds next.
        DataGridView3.Rows(DataGridView3.Rows.Count - 1).Cells(17).Value = TextBox2.Text
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        DataGridView3.Rows(DataGridView3.Rows.Count - 1).Cells(18).Value = TextBox3.Text
    End Sub

    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged
        DataGridView3.Rows(DataGridView3.Rows.Count - 1).Cells(19).Value = TextBox4.Text
    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles TextBox5.TextChanged
        DataGridView3.Rows(DataGridView3.Rows.Count - 1).Cells(20).Value = TextBox5.Text
    End Sub

    Private Sub TextBox6_TextChanged(sender As Object, e As EventArgs) Handles TextBox6.TextChanged
        DataGridView3.Rows(DataGridView3.Rows.Count - 1).Cells(21).Value = TextBox6.Text
    End Sub

    ''' <summary>
    ''' GroupBox3 is shown on both check and uncheck. DataGridView1 is made visible only on check
    ''' and is never hidden here.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        GroupBox3.Visible = True
        If CheckBox1.Checked Then
            DataGridView1.Visible = True
        End If
        ВыборБазыТруб()
        GroupBox3.Location = New Point(450, 2)
    End Sub
    ''' <summary>
    ''' Unlike the ComboBox handlers, this does not clear DataGridView1 before reloading.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs)
        ВыборБазыТруб()

    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' e.RowIndex is -1 for a header click; Труб then leaves everything as it was.
        m_RowIndex = e.RowIndex
        Труб()


    End Sub

    ''' <summary>
    ''' A double-click also raises CellClick, so Труб runs again for the same row.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        m_RowIndex = e.RowIndex
        Труб()
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        m_RowIndex = e.RowIndex
        Труб()
    End Sub
    ''' <summary>
    ''' Relabels DataGridView3, then applies row m_RowIndex in one of three modes: CheckBox1 picks a
    ''' pipe, CheckBox2 picks a pipe or a case depending on RadioButton1, and otherwise the stored
    ''' name is split.
    ''' </summary>
    Private Sub Труб()
        Dim k As Integer
        ' Headers are set before the row check, so even a header click relabels; column 1 ends up
        ' as "Диаметр".
        DataGridView3.Columns(1).HeaderText = Stroka
        DataGridView3.Columns(1).HeaderText = "Диаметр"
        DataGridView3.Columns(2).HeaderText = "ТолщСт"
        DataGridView3.Columns(3).HeaderText = "КодПоБазе"

        DataGridView3.Columns(4).HeaderText = " "
        DataGridView3.Columns(5).HeaderText = " "
        DataGridView3.Columns(6).HeaderText = " "
        DataGridView3.Columns(7).HeaderText = " "
        DataGridView3.Columns(8).HeaderText = " "
        DataGridView3.Columns(9).HeaderText = "ДиаметрФут"
        DataGridView3.Columns(10).HeaderText = "ТолщСтФут"
        DataGridView3.Columns(11).HeaderText = "КодПоБазеФут"
        DataGridView3.Columns(12).HeaderText = " "
        DataGridView3.Columns(13).HeaderText = " "
        DataGridView3.Columns(14).HeaderText = "Диам.Усл.Тр"
        DataGridView3.Columns(15).HeaderText = "ДиамУсл.Фут"

        DataGridView3.Columns(16).HeaderText = " "

        k = m_RowIndex
        If k < 0 Then Exit Sub
        ' Reads code, name, diameter and wall thickness from cells 0 to 3 of the clicked row.
        If CheckBox1.Checked Then
            Rez_KodCoz = DataGridView1.Rows(k).Cells(0).Value
            dia_trTr = DataGridView1.Rows(k).Cells(2).Value
            tol_st = DataGridView1.Rows(k).Cells(3).Value
            Nam_Tryb = DataGridView1.Rows(k).Cells(1).Value

            ' With a diameter of 530, a thickness of 8, TextBox11 = "50", TextBox9 = "10" and
            ' TextBox10 = "20", TextBox2 = "%%C 530x 8", TextBox7 = 1560 and TextBox1 = 660. Val
            ' reads non-numeric text as 0.
            TextBox2.Text = "%%C" & Str(dia_trTr) & "x" & Str(tol_st)
            TextBox7.Text = Str(2 * dia_trTr + 4 * Val(TextBox11.Text) + 300)
            TextBox1.Text = Str(dia_trTr + 2 * Val(TextBox11.Text) + Val(TextBox9.Text) + Val(TextBox10.Text))
            ' Resets the case values so an earlier case pick does not carry over to the new pipe.
            Rez_KodCozFyt = 0
            dia_trFyt = 0
            tol_stFyt = 0
            TextBox2.Text = "%%C" & Str(dia_trTr) & "x" & Str(tol_st)
            TextBox7.Text = Str(2 * dia_trTr + 4 * Val(TextBox11.Text) + 300)
        Else
            If CheckBox2.Checked Then
                If RadioButton1.Checked Then
                    Rez_KodCoz = DataGridView1.Rows(k).Cells(0).Value
                    dia_trTr = DataGridView1.Rows(k).Cells(2).Value
                    tol_st = DataGridView1.Rows(k).Cells(3).Value
                    Nam_Tryb = DataGridView1.Rows(k).Cells(1).Value
                    TextBox2.Text = "%%C" & Str(dia_trTr) & "x" & Str(tol_st)
                    TextBox7.Text = Str(2 * dia_trTr + 4 * Val(TextBox11.Text) + 300)
                    TextBox1.Text = Str(dia_trTr + 2 * Val(TextBox11.Text) + Val(TextBox9.Text) + Val(TextBox10.Text))
                    Rez_KodCozFyt = 0
                    dia_trFyt = 0
                    tol_stFyt = 0
                    TextBox2.Text = "%%C" & Str(dia_trTr) & "x" & Str(tol_st)
                    TextBox7.Text = Str(2 * dia_trTr + 4 * Val(TextBox11.Text) + 300)
                    TextBox1.Text = Str(dia_trTr + 2 * Val(TextBox11.Text) + Val(TextBox9.Text) + Val(TextBox10.Text))
                    Label38.Text = DataGridView1.Rows(k).Cells(1).Value
                Else
                    ' Case mode keeps dia_trTr from the earlier pipe pick, so the pipe must be
                    ' chosen first.
                    Rez_KodCozFyt = DataGridView1.Rows(k).Cells(0).Value
                    dia_trFyt = DataGridView1.Rows(k).Cells(2).Value
                    tol_stFyt = DataGridView1.Rows(k).Cells(3).Value
                    Label30.Text = DataGridView1.Rows(k).Cells(1).Value
                    ' The case must be at least 100 wider than the pipe: a pipe of 530 with a case
                    ' of 600 (less than 630) warns, but the case values are still kept.
                    If dia_trFyt < dia_trTr + 100 Then
                        MsgBox("Мал диаметр футляра. Повторите выбор")
                    End If
                End If
            Else
                ' Here the clicked row is not read for sizes; the texts are rebuilt from the
                ' stored pipe values.
                If Lit_Nam = "W" Then
                    TextBox2.Text = "2тр-" & "%%C" & Str(dia_trTr) & "x" & Str(tol_st)
                Else
                    If Lit_Nam = "T" Then
                        TextBox2.Text = "2тр-" & "%%C" & Str(dia_trTr) & "x" & Str(tol_st)
                    Else
                        Label31.Text = Nam_Tryb
                        Label38.Text = Nam_Tryb
                    End If
                End If
112:
                TextBox7.Text = Str(2 * dia_trTr + 4 * Val(TextBox11.Text) + 300)
                TextBox1.Text = Str(dia_trTr + 2 * Val(TextBox11.Text) + Val(TextBox9.Text) + Val(TextBox10.Text))

                Dim i As Integer

                ' Any error from here on jumps to L1, so the labels are still set.
                On Error GoTo L1

                ' Splits Nam_Tryb on "#": "A#B#C" gives TextBox4 "A", TextBox5 "B" and TextBox6
                ' "C" (at most 80 characters). Each assignment also fills a cell of
                ' DataGridView3's last row.
                For n = 1 To 200
                    If Mid(Nam_Tryb, n, 1) = "#" Then
                        Stroka = Mid(Nam_Tryb, 1, n - 1)
                        TextBox4.Text = Stroka

                        i = n + 1
                        Exit For
                    Else
                    End If
1:
                Next
2:
                ' If no "#" appears in the first 200 characters, i stays 0, Mid raises an error
                ' for start 0, and control goes to L1.
                For j = i To 2000
                    Stroka = Mid(Nam_Tryb, j, 1)
                    If Stroka = "#" Then
                        Stroka = Mid(Nam_Tryb, i, j - i)
                        TextBox5.Text = Stroka


                        i = j + 1
                        Stroka = Mid(Nam_Tryb, i, 80)
                        TextBox6.Text = Stroka
                        GoTo L1
                    End If
11:
                Next
                ' This is reached only when there is a first "#" but no second one.
                Label30.Text = DataGridView1.Rows(k).Cells(1).Value


9999:
            End If

        End If
' Every path past the row check ends here, so both labels always show the stored pipe name, even
' after a case pick.
L1:
        Label31.Text = Nam_Tryb
        Label38.Text = Nam_Tryb
    End Sub
End Class
