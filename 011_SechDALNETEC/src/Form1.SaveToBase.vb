' Writes the section table held in DataGridView3 to text files under Nastr1.DirR, and fills
' section text boxes from a clicked row. Button1_Click picks one of two layouts by the first
' letter of Nastr1.Names: per-pipe records with an optional casing row, or, for "T" and "W", one
' record per section number taken from Rez_NomCech followed by a separate .sec file. запись dumps
' every column of every named row to sech_O.txt and closes the form. Both writers use VB file
' number 1 and close it before opening, so only one of these files is open at a time. The combo
' box handlers reload DataGridView1, and the cell click handler stores a row's texts into Popp_P
' under the current section number.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes Sech plus the first letter of Nastr1.Names plus .txt. On either branch each record is
    ''' 22 value lines, two "z0" lines and a rule line, matching the 22 column headers at the top.
    ''' The Kanal .sec file is written only on the T/W branch, because the other branch exits after
    ''' its loop.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'запись

        Dim b, i As Integer
        Dim h2 As Double
        Dim c, d, Hlot, Blot, deltaS_L, deltaE_S, deltaL_V_sech, deltaH_N_S, Tolsc As Double
        Dim Hpsz As String
        Dim Iotrs As Integer


        Dim N_T As Integer
        Dim Ifutl As Double

        ' Name_Row takes the headers of columns 0 to 16, so the grid needs at least 17 columns
        ' here and 22 for the header loop below.
        N_T = 16

        ' FileOpen fails on a file number already in use, so file 1 is closed first.
        FileClose(1)
        For i = 0 To N_T
            Name_Row(i) = DataGridView3.Columns(i).HeaderText
        Next

        FileOpen(1, Nastr1.DirR + "Sech" + Mid(Nastr1.Names, 1, 1) + ".txt", OpenMode.Output)
        ' The count line is one less than the header lines that follow: 21 before the 22 headers
        ' of columns 0 to 21.
        PrintLine(1, "21")

        For i = 0 To 21
            PrintLine(1, DataGridView3.Columns(i).HeaderText)
        Next
        PrintLine(1, "__________________________________________________________")

        N_bas_s = DataGridView3.Rows.Count

        ' Letters T and W use the section layout at 888; every other letter falls through to the
        ' per-pipe layout.
        If Mid(Nastr1.Names, 1, 1) = "T" Then GoTo 888
        If Mid(Nastr1.Names, 1, 1) = "W" Then GoTo 888
        For n = 0 To N_bas_s - 1
            ' Only rows whose name starts with the current letter are written, and casing rows
            ' (Футляр) never get a record of their own; they are folded into the record of an
            ' earlier pipe row with the same name.
            If Mid(DataGridView3.Rows(n).Cells(0).Value, 1, 1) <> Mid(Nastr1.Names, 1, 1) Then GoTo 333
            If DataGridView3.Rows(n).Cells(1).Value = "Футляр" Then GoTo 333

            Ifutl = Len(DataGridView3.Rows(n).Cells(0).Value)

            ' The leading letter is dropped, so a name "K12" is written as "12".
            PrintLine(1, Mid(DataGridView3.Rows(n).Cells(0).Value, 2, Ifutl))
            PrintLine(1, DataGridView3.Rows(n).Cells(3).Value)
            PrintLine(1, DataGridView3.Rows(n).Cells(4).Value)
            PrintLine(1, DataGridView3.Rows(n).Cells(2).Value)
            PrintLine(1, "0")
            PrintLine(1, "0")
            PrintLine(1, "0")
            PrintLine(1, "0")
            PrintLine(1, "0")
            Ifutl = 0
            ' Scans later rows for a casing with exactly the same name; the first match supplies
            ' three size lines and its cell 10 into Ifutl, then skips the zero filler. Rows that
            ' do not match just continue the scan.
            For b = n + 1 To N_bas_s - 1
                If DataGridView3.Rows(n).Cells(0).Value <> DataGridView3.Rows(b).Cells(0).Value Then GoTo 111
                If DataGridView3.Rows(b).Cells(1).Value <> "Футляр" Then GoTo 111
                PrintLine(1, DataGridView3.Rows(b).Cells(3).Value)
                PrintLine(1, DataGridView3.Rows(b).Cells(4).Value)
                PrintLine(1, DataGridView3.Rows(b).Cells(2).Value)
                Ifutl = DataGridView3.Rows(b).Cells(10).Value
                GoTo 444
111:
            Next b
            ' No casing found: three zeros stand in for its sizes and Ifutl stays 0.
            PrintLine(1, "0")
            PrintLine(1, "0")
            PrintLine(1, "0")
444:        PrintLine(1, "0") '//  ProfConf
            PrintLine(1, "0") '//  SbConf  
            PrintLine(1, DataGridView3.Rows(n).Cells(10).Value) '// n_Kan 
            ' Str puts a leading space before a non-negative number, so a casing value of 3 is
            ' written as " 3".
            PrintLine(1, Str(Ifutl))
            PrintLine(1, "0") '//  NTrNRas 
            For i = 17 To 21
                PrintLine(1, DataGridView3.Rows(n).Cells(i).Value)
            Next
            PrintLine(1, "z0")
            PrintLine(1, "z0")
            PrintLine(1, "__________________________________________________________")
333:

        Next n
        FileClose(1)
        Exit Sub
888:

        Dim massiv(22) As Object
        ' Stops one row short of Rows.Count, and stops at the first row whose section number is 0,
        ' so no later row is written even if numbered.
        For n = 0 To N_bas_s - 2
            ' Rez_NomCech holds the section number of each row; cell 0 reads "T1" for a picked pipe.
            nom_Sec = Rez_NomCech(n)
            If nom_Sec = 0 Then Exit For
            ' A section is written once, at its first row, from all its rows and its own channel sizes.
            If Array.IndexOf(Rez_NomCech, nom_Sec) < n Then Continue For
            ' Iotrs starts at n so that a section with only channel rows still reads c, d and h2
            ' from its first row.
            Tolsc = 0 : Iotrs = n : deltaL_V_sech = 0 : deltaH_N_S = 0 : deltaS_L = 0 : deltaE_S = 0 : Hlot = 0 : Blot = 0
            For i = n To N_bas_s - 1
                If nom_Sec <> Rez_NomCech(i) Then GoTo 710
                ' A channel row (Канал) supplies the section's explicit sizes from cells 10 to 15;
                ' with several channel rows the last one wins.
                If DataGridView3.Rows(i).Cells(1).Value = "Канал" Then
                    deltaL_V_sech = DataGridView3.Rows(i).Cells(10).Value
                    deltaH_N_S = DataGridView3.Rows(i).Cells(11).Value
                    deltaS_L = DataGridView3.Rows(i).Cells(12).Value
                    deltaE_S = DataGridView3.Rows(i).Cells(13).Value
                    Hlot = DataGridView3.Rows(i).Cells(14).Value
                    Blot = DataGridView3.Rows(i).Cells(15).Value
                    Hpsz = DataGridView3.Rows(i).Cells(16).Value
                    Hpsz = DataGridView3.Rows(i).Cells(17).Value
                    Hpsz = DataGridView3.Rows(i).Cells(18).Value
                Else
                    ' Other rows compete on cell 3: the largest value makes its row Iotrs, and an
                    ' equal value moves Iotrs to the later row, since only a strictly larger Tolsc
                    ' skips.
                    If Tolsc > DataGridView3.Rows(i).Cells(3).Value Then GoTo 710
                    Tolsc = DataGridView3.Rows(i).Cells(3).Value
                    Iotrs = i
                End If
710:
            Next i

            c = DataGridView3.Rows(Iotrs).Cells(3).Value
            d = DataGridView3.Rows(Iotrs).Cells(4).Value
            h2 = DataGridView3.Rows(Iotrs).Cells(5).Value

            ' A size below 0.1 counts as unset and is derived from the governing pipe. Example: c
            ' = 100, d = 5, h2 = 50 gives deltaL_V_sech = 100 + 10 + 100 = 210 and deltaH_N_S = 2
            ' × 210 + 250 = 670.
            If deltaL_V_sech < 0.1 Then deltaL_V_sech = c + 2 * d + 2 * h2
            If deltaH_N_S < 0.1 Then deltaH_N_S = 2 * (c + 2 * d + 2 * h2) + 250
            If deltaL_V_sech < 0.1 Then deltaL_V_sech = c + 2 * d + 2 * (h2)
            If deltaS_L < 0.1 Then deltaS_L = d
            If deltaE_S < 0.1 Then deltaE_S = d
            ' Fallbacks for Hlot and Blot come from cells 15 and 17 of the governing pipe row, not
            ' the channel row.
            If Hlot < 0.1 Then Hlot = DataGridView3.Rows(Iotrs).Cells(15).Value
            If Blot < 0.1 Then Blot = DataGridView3.Rows(Iotrs).Cells(17).Value


            ' Still below 0.1 here only when d itself is below 0.1, because deltaS_L was just set
            ' to d.
            If deltaS_L < 0.1 Then deltaS_L = deltaL_V_sech * 0.5
            PrintLine(1, Str(nom_Sec))
            PrintLine(1, Str(deltaL_V_sech))
            PrintLine(1, Str(deltaH_N_S))
            PrintLine(1, Str(deltaS_L))
            PrintLine(1, Str(deltaE_S))
            PrintLine(1, Str(Hlot))
            PrintLine(1, Str(c))
            PrintLine(1, Str(d))
            PrintLine(1, Str(h2))
            ' deltaL_V_sech is reused as a zero after its value is written, filling the seven
            ' placeholder lines around Blot.
            deltaL_V_sech = 0
            PrintLine(1, Str(deltaL_V_sech))
            PrintLine(1, Str(deltaL_V_sech))
            PrintLine(1, Str(Blot))
            PrintLine(1, Str(deltaL_V_sech))
            PrintLine(1, Str(deltaL_V_sech))
            PrintLine(1, Str(deltaL_V_sech))
            PrintLine(1, Str(deltaL_V_sech))
            PrintLine(1, Str(deltaL_V_sech))
            ' The last five fields come from the section's first row n, not from Iotrs, each
            ' prefixed with a dot.
            For i = 17 To 21
                PrintLine(1, "." + DataGridView3.Rows(n).Cells(i).Value)
            Next
            PrintLine(1, "z0")
            PrintLine(1, "z0")
            PrintLine(1, "__________________________________________________________")
        Next n

7222:
        FileClose(1)

        ' From here a runtime error jumps to 22, which closes file 1 and ends the handler without
        ' a message; errors before this line are not caught here.
        On Error GoTo 22
        FileOpen(1, Nastr1.DirR + "Kanal" + Mid(Nastr1.Names, 1, 1) + ".sec", OpenMode.Output)

        ' Again one less than the header lines: 9 before the ten headers below, matching the ten
        ' value lines of each record.
        n_Ctol = 9

        PrintLine(1, n_Ctol)
        PrintLine(1, "Сечение")
        PrintLine(1, "Привязка левого нижнего угла конструкции к оси сечения (- влево от оси, + вправо), мм")
        PrintLine(1, "Марка")
        PrintLine(1, "  Высота(лотка, мм)")
        PrintLine(1, " Ширина(лотка, мм) ")
        PrintLine(1, "  Толщина(стенки, мм)")
        PrintLine(1, "Толщина плиты основания, мм")
        PrintLine(1, "Толщина плиты перекрытия, мм")
        PrintLine(1, " Толщина песчаного основания")
        PrintLine(1, "Толщина песчаной засыпки")
        PrintLine(1, "______________________________________________________")

        N_bas_s = DataGridView3.Rows.Count

        ' Unlike Sech, one record is written for every grid row but the last, with no filter by
        ' letter or section, numbered from 1.
        For n = 0 To N_bas_s - 2
            PrintLine(1, n + 1)
            PrintLine(1, Mid(Nastr1.Names, 1, 1))
            PrintLine(1, "Центр")
            deltaH_N_S = DataGridView3.Rows(n).Cells(11).Value
            ' Half of cell 11 is written, so a cell 11 of 670 gives 335.
            PrintLine(1, deltaH_N_S * 0.5)
            PrintLine(1, "0 ")
            deltaL_V_sech = DataGridView3.Rows(n).Cells(10).Value
            PrintLine(1, deltaL_V_sech)
            PrintLine(1, DataGridView3.Rows(n).Cells(3).Value)
            PrintLine(1, DataGridView3.Rows(n).Cells(4).Value)
            PrintLine(1, DataGridView3.Rows(n).Cells(2).Value)
            PrintLine(1, "Наименование")
            PrintLine(1, "______________________________________________________")
        Next n
22:
        FileClose(1)
999:
    End Sub
    ''' <summary>
    ''' Dumps all 22 columns of each named row to sech_O.txt in the same header-then-record form as
    ''' the Sech files, then closes the form, so it ends the editing session.
    ''' </summary>
    Private Sub запись()
        Dim j, i As Integer
        FileClose(1)
        FileOpen(1, Nastr1.DirR + "sech_O.txt", OpenMode.Output)
        PrintLine(1, "21")

        For j = 0 To 21
            PrintLine(1, DataGridView3.Columns(j).HeaderText)
        Next j
        PrintLine(1, "__________________________________________________________")
        N_bas_s = DataGridView3.Rows.Count
        For i = 0 To N_bas_s - 1
            ' Rows with an empty first cell are skipped.
            If DataGridView3.Rows(i).Cells(0).Value = "" Then
                GoTo 1
            End If
            For j = 0 To 21
                PrintLine(1, DataGridView3.Rows(i).Cells(j).Value)
            Next j
            PrintLine(1, "_____________________________________________________")
1:
        Next i
        FileClose(1)
        Me.Close()
    End Sub
    Private Sub ComboBox2_Click(sender As Object, e As EventArgs) Handles ComboBox2.Click
        ' Clicking or changing the selection on ComboBox2 or ComboBox3 all lead to the same
        ' reload: DataGridView1 is cleared, then ВыборБазыТруб runs.
        Me.DataGridView1.Rows.Clear()
        ВыборБазыТруб()
    End Sub
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        Me.DataGridView1.Rows.Clear()
        ВыборБазыТруб()
    End Sub
    Private Sub ComboBox3_Click(sender As Object, e As EventArgs) Handles ComboBox3.Click
        Me.DataGridView1.Rows.Clear()
        ВыборБазыТруб()
    End Sub
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        Me.DataGridView1.Rows.Clear()
        ВыборБазыТруб()
    End Sub
    Private Sub DataGridView3_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView3.CellClick
        Dim n_Row As Integer
        n_Row = e.RowIndex
        ' RowIndex is -1 for a header click, which has no row to read.
        If n_Row < 0 Then Exit Sub
        Dim hashPos As Object
        TextBox2.Text = " %%C " & Me.DataGridView3.Rows(n_Row).Cells(3).Value
        TextBox3.Text = " "
        ' nom_Sec changes only for a row with a name; clicking an unnamed row keeps the previous
        ' section number, so its texts are stored under that section.
        If Me.DataGridView3.Rows(n_Row).Cells(0).Value <> "" Then
            nom_Sec = Rez_NomCech(n_Row)
        End If
        ' Cell 16 is split at "#" into at most three parts for TextBox4 to TextBox6. "A#B#C" gives
        ' "A", "B" and "C "; "A" gives "A " and leaves TextBox5 and TextBox6 as they were; text
        ' after a third "#" is dropped.
        Stroka = Me.DataGridView3.Rows(n_Row).Cells(16).Value
        hashPos = InStr(Stroka, "#")
        If hashPos = 0 Then
            TextBox4.Text = Stroka + " "
            GoTo 1
        Else
            TextBox4.Text = Mid(Stroka, 1, hashPos - 1)
        End If
        Stroka = Mid(Stroka, hashPos + 1)
        hashPos = InStr(Stroka, "#")
        If hashPos = 0 Then
            TextBox5.Text = Stroka
            GoTo 1
        Else
            TextBox5.Text = Mid(Stroka, 1, hashPos - 1)
        End If
        Stroka = Mid(Stroka, hashPos + 1)
        hashPos = InStr(Stroka, "#")
        If hashPos = 0 Then
            TextBox6.Text = Stroka + " "
            GoTo 1
        Else
            TextBox6.Text = Mid(Stroka, 1, hashPos - 1)
        End If
1:

        ' The five texts go into Popp_P rows 1 to 5 under the current section number, including
        ' any TextBox5 or TextBox6 text kept from an earlier click.
        Popp_P(1, nom_Sec) = TextBox2.Text
        Popp_P(2, nom_Sec) = TextBox3.Text
        Popp_P(3, nom_Sec) = TextBox4.Text
        Popp_P(4, nom_Sec) = TextBox5.Text
        Popp_P(5, nom_Sec) = TextBox6.Text

    End Sub

End Class
