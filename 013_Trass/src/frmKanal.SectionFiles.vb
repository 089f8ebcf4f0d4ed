' Saves two section grids to text files and builds a per-section summary file from them, adds grid
' rows from the form's input fields, and filters a pipe list for picking. Data moves through the
' form in steps. HCI_tr filters DataGridView6 rows into DataGridView7 by a diameter window and
' material. Clicking a DataGridView7 row appends it to DataGridView1. Button8 copies DataGridView6
' and DataGridView1 rows, matched by index, into DataGridView5. Button10 writes DataGridView4 and
' DataGridView5 to files. The fields D1, D2 and Nas are shared by the filter methods, and the
' Object fields carry the last picked pipe.
Imports Trass.Common5
Imports Trass.Massivy
Imports Trass.Nastr
Partial Public Class frmKanal
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView7 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Diameter window used by HCI_tr, from the selected diameter minus 15 to plus 20: for 530 that
    ''' is 515 to 550, and 0 to 1440 when no diameter is selected.
    ''' </summary>
    Private D1, D2 As Double
    Private Nas As String
    ''' <summary>
    ''' Indexed by the integer value of TextBox8 in Button1_Click, so a number above Razmer raises
    ''' an index error there.
    ''' </summary>
    Private Tip_prok(Razmer) As String
    ''' <summary>
    ''' Hold the values of the DataGridView7 row clicked last; set only in
    ''' DataGridView7_CellContentClick.
    ''' </summary>
    Private Rez_KodCoz, dia_trTr, tol_st, Nam_Tryb As Object
    ''' <summary>
    ''' Priv_C is computed only when RadioButton3 is checked in Button1_Click, and later clicks with
    ''' the other options compare against that stored value.
    ''' </summary>
    Private Priv_C, Priv_P As Double
    ''' <summary>
    ''' When this is zero, the new row made by DataGridView7_CellContentClick keeps the "Труба "
    ''' label and gets no nested offset.
    ''' </summary>
    Private i_fyt As Integer
    ''' <summary>
    ''' Writes three files, one after another. Each row loop runs to Count - 2, leaving out the last
    ''' grid row, which is the new-row placeholder when adding rows is allowed.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        FileClose(1)
        ' An error while writing the .sec file jumps to label 22, which closes it and goes on to
        ' the .tryb file, so a failure leaves a partial file without stopping the later ones.
        On Error GoTo 22
        FileOpen(1, DirR & "Kanal" & Mid(Names, 1, 1) & ".sec", OpenMode.Output)
        ' The header value 9 is the last column index, so ten column headers and ten cells per row
        ' follow; each row's cells are also copied into Cto_iz.
        n_Ctol = 9
        PrintLine(1, n_Ctol)
        Dim l, i, j, k As Integer
        Dim h As Object
        For l = 0 To n_Ctol
            PrintLine(1, DataGridView4.Columns(l).HeaderText)
        Next l
        Stroka = "______________________________________________________"
        PrintLine(1, Stroka)
        h = DataGridView4.Rows.Count
        For i = 0 To h - 2
            For l = 0 To n_Ctol
                PrintLine(1, DataGridView4.Rows(i).Cells(l).Value)
                Cto_iz(i, l) = DataGridView4.Rows(i).Cells(l).Value
            Next l
            PrintLine(1, Stroka)
        Next i
22:
        FileClose(1)
        ' From here, errors jump to label 33, which closes the .tryb file and goes on to the Sech
        ' file.
        On Error GoTo 33
        FileOpen(1, DirR & "Kanal" & Mid(Names, 1, 1) & ".tryb", OpenMode.Output)
        n_Ctol = 9
        PrintLine(1, n_Ctol)
        For l = 0 To n_Ctol
            PrintLine(1, DataGridView5.Columns(l).HeaderText)
        Next l
        Stroka = "______________________________________________________"
        PrintLine(1, Stroka)
        h = DataGridView5.Rows.Count
        For i = 0 To h - 2
            For l = 0 To n_Ctol
                PrintLine(1, DataGridView5.Rows(i).Cells(l).Value)
                TRyb(i, l) = DataGridView5.Rows(i).Cells(l).Value
            Next l
            PrintLine(1, Stroka)
        Next i
33:
        FileClose(1)
        l = 16
        FileClose(1)
        ' Layout: "21", then the indexes 0 to 21 (22 lines), a separator, then one 22-value block
        ' for each section number from 1 to 20 that has at least one DataGridView5 row.
        FileOpen(1, DirR & "Sech" & Mid(Names, 1, 1) & ".txt", OpenMode.Output)
        PrintLine(1, "21")
        For i = 0 To 21
            PrintLine(1, Str(i))
        Next i
        PrintLine(1, "__________________________________________________________")
        Dim L17 As Object = DataGridView4.Rows.Count
        Dim H17, H18, H19, H20, H21, H22, H23, H24, H25, H26 As Double
        Dim mas_sech(22) As Object
        Dim cto_prinadl As Object
        Dim nsk, nst, l3, nru As Integer
        ' k is the index of the last data row in DataGridView4, with the placeholder row excluded.
        k = L17 - 2
        ' The section number sits in column 0 of both grids, and numbers outside 1 to 20 are never
        ' written.
        For nsk = 1 To 20
            cto_prinadl = 0
            H17 = 0 : H18 = 0 : H19 = 0 : H20 = 0 : H21 = 0 : H22 = 0 : H23 = 0 : H24 = 0 : H25 = 0 : H26 = 0
            ' The first DataGridView4 row with this section number seeds the values. The j loop
            ' then takes the maximum of columns 3, 6, 7 and 8 over later matching rows and adds up
            ' column 4 plus twice column 5. Exit For stops after that first match. Example: rows
            ' (200, 50) and (300, 0) in columns 4 and 5 give H18 = 300 + 300 = 600.
            For i = 0 To k
                l3 = DataGridView4.Rows(i).Cells(0).Value
                If l3 <> nsk Then Continue For
                H17 = DataGridView4.Rows(i).Cells(3).Value
                H18 = DataGridView4.Rows(i).Cells(4).Value + 2 * DataGridView4.Rows(i).Cells(5).Value
                H19 = DataGridView4.Rows(i).Cells(6).Value
                H20 = DataGridView4.Rows(i).Cells(7).Value
                H22 = Val(TextBox5.Text)
                H23 = DataGridView4.Rows(i).Cells(8).Value

                For j = i + 1 To k
                    If l3 <> DataGridView4.Rows(j).Cells(0).Value Then Continue For
                    If H17 < DataGridView4.Rows(j).Cells(3).Value Then H17 = DataGridView4.Rows(j).Cells(3).Value
                    If H19 < DataGridView4.Rows(j).Cells(6).Value Then H19 = DataGridView4.Rows(j).Cells(6).Value
                    If H20 < DataGridView4.Rows(j).Cells(7).Value Then H20 = DataGridView4.Rows(j).Cells(7).Value
                    If H23 < DataGridView4.Rows(j).Cells(8).Value Then H23 = DataGridView4.Rows(j).Cells(8).Value

                    H18 = H18 + DataGridView4.Rows(j).Cells(4).Value + 2 * DataGridView4.Rows(j).Cells(5).Value
710:
                Next j
                Exit For
6199:
            Next i
            ' Same pattern over DataGridView5. Any matching row marks the section present. H25,
            ' H26 and H24 take the maxima of columns 5, 6 and 7, and H21 the maximum of half
            ' column 5 plus column 3: 530 and 1000 give 1265.
            nru = DataGridView5.Rows.Count
            For i = 0 To nru - 2
                l3 = DataGridView5.Rows(i).Cells(0).Value
                If l3 <> nsk Then Continue For
                cto_prinadl = 1
                H25 = DataGridView5.Rows(i).Cells(5).Value
                H26 = DataGridView5.Rows(i).Cells(6).Value
                H24 = DataGridView5.Rows(i).Cells(7).Value
                H21 = DataGridView5.Rows(i).Cells(5).Value * 0.5 + DataGridView5.Rows(i).Cells(3).Value

                For j = i + 1 To nru - 2
                    If l3 <> DataGridView5.Rows(j).Cells(0).Value Then Continue For
                    If H25 < DataGridView5.Rows(j).Cells(5).Value Then H25 = DataGridView5.Rows(j).Cells(5).Value
                    If H26 < DataGridView5.Rows(j).Cells(6).Value Then H26 = DataGridView5.Rows(j).Cells(6).Value
                    If H24 < DataGridView5.Rows(j).Cells(7).Value Then H24 = DataGridView5.Rows(j).Cells(7).Value
                    If H21 < DataGridView5.Rows(j).Cells(5).Value * 0.5 + DataGridView5.Rows(j).Cells(3).Value Then
                        H21 = DataGridView5.Rows(j).Cells(5).Value * 0.5 + DataGridView5.Rows(j).Cells(3).Value
                    End If
711:
                Next j
                ' When DataGridView4 gave a value below 0.1, including the zero left when no row
                ' matched, values are derived from DataGridView5. For example, H25 = 530, H26 = 8
                ' and H24 = 0 give H17 = 546, H18 = 1342 and H19 = 8.
                If H17 < 0.1 Then H17 = H25 + 2 * H26 + 2 * H24
                If H18 < 0.1 Then H18 = 2 * (H25 + 2 * H26 + 2 * H24) + 250
                If H19 < 0.1 Then H19 = H26
                H22 = Val(TextBox5.Text)
                Exit For
7199:
            Next i

            ' A section with rows only in DataGridView4 is skipped entirely.
            If cto_prinadl = 0 Then Continue For
            ' Positions 0 to 8 hold the section number and computed values. Str puts a leading
            ' space before non-negative numbers, so 5 is written as " 5".
            PrintLine(1, Str(nsk))
            PrintLine(1, Str(H17))
            PrintLine(1, Str(H18))
            PrintLine(1, Str(H19))
            PrintLine(1, Str(H20))
            PrintLine(1, Str(H21))
            PrintLine(1, Str(H25))
            PrintLine(1, Str(H26))
            PrintLine(1, Str(H24))
            ' H17 is reused as a zero for the filler positions. H23 lands at position 11, and
            ' positions 17 to 21 are written as ".".
            H17 = 0
            PrintLine(1, Str(H17))
            PrintLine(1, Str(H17))
            PrintLine(1, Str(H23))
            PrintLine(1, Str(H17))
            PrintLine(1, Str(H17))
            PrintLine(1, Str(H17))
            PrintLine(1, Str(H17))
            PrintLine(1, Str(H17))
            For l = 17 To 21
                PrintLine(1, ".")
            Next l
            PrintLine(1, "z0")
            PrintLine(1, "z0")
            PrintLine(1, "__________________________________________________________")
8199:
        Next nsk
7222:
        FileClose(1)
999:
    End Sub
    ''' <summary>
    ''' Adds a DataGridView4 row from the inputs: section number, left position, the text chosen by
    ''' the radio buttons, then the values of ComboBox9, 8, 7, 2, 3, 4 and 1 in columns 3 to 9. The
    ''' binding text defaults to "Левый".
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Privyazka As String = "Левый"
        If RadioButton3.Checked = True Then
            Privyazka = "Левый"
            ' Example: TextBox1 = 1000, ComboBox8 = 400 and ComboBox7 = 100 give Priv_C = 1000 +
            ' 400 + 200 + 100 = 1700.
            Priv_C = Val(TextBox1.Text) + Val(ComboBox8.Text) + 2 * Val(ComboBox7.Text) + 100
        End If
        If RadioButton4.Checked = True Then
            Privyazka = "Центр"
            ' If the entered left position is below the stored Priv_C, the position is replaced by
            ' Priv_C and a message is shown before the row is added.
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
            End If
        End If
        If RadioButton5.Checked = True Then
            Privyazka = "Правый"
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
            End If
        End If
        ' The same TextBox8 number goes into column 0 as the section number that Button10 groups
        ' by.
        Tip_prok(CInt(Val(TextBox8.Text))) = "Канал"
        n_Str = DataGridView4.Rows.Add()
        DataGridView4.Rows(n_Str).Cells(0).Value = Val(TextBox8.Text)
        DataGridView4.Rows(n_Str).Cells(1).Value = Val(TextBox1.Text)
        DataGridView4.Rows(n_Str).Cells(2).Value = Privyazka
        DataGridView4.Rows(n_Str).Cells(3).Value = Val(ComboBox9.Text)
        DataGridView4.Rows(n_Str).Cells(4).Value = Val(ComboBox8.Text)
        DataGridView4.Rows(n_Str).Cells(5).Value = Val(ComboBox7.Text)
        DataGridView4.Rows(n_Str).Cells(6).Value = Val(ComboBox2.Text)
        DataGridView4.Rows(n_Str).Cells(7).Value = Val(ComboBox3.Text)
        DataGridView4.Rows(n_Str).Cells(8).Value = Val(ComboBox4.Text)
        DataGridView4.Rows(n_Str).Cells(9).Value = Val(ComboBox1.Text)
    End Sub
    ''' <summary>
    ''' Shows DataGridView4 in place of DataGridView5 and appends an empty row, keeping its index in
    ''' n_Str.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DataGridView4.Visible = True
        DataGridView5.Visible = False
        n_Str = DataGridView4.Rows.Add
    End Sub
    ''' <summary>
    ''' Adds one DataGridView5 row for each data row of DataGridView6, all with the TextBox10
    ''' section number and "Центр". It reads DataGridView1 at the same index, so DataGridView1 needs
    ''' at least as many rows as DataGridView6. Column 3, which Button10 uses for H21, is left
    ''' unset.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DataGridView5.Visible = True
        DataGridView4.Visible = False
        n_te = DataGridView6.Rows.Count - 1
        ' Example: four rows with adding allowed give 3 - 1 = 2, so the loop covers the three data
        ' rows 0 to 2.
        If DataGridView6.AllowUserToAddRows Then n_te = n_te - 1
        For i As Integer = 0 To n_te
            n_tryb = DataGridView5.Rows.Add
            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox10.Text)
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView6.Rows(i).Cells(0).Value
            DataGridView5.Rows(n_tryb).Cells(2).Value = "Центр"
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView6.Rows(i).Cells(5).Value
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView6.Rows(i).Cells(2).Value
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView6.Rows(i).Cells(3).Value
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(i).Cells(4).Value
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(i).Cells(6).Value
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(i).Cells(7).Value
        Next i
    End Sub
    ''' <summary>
    ''' Button11, Button13 and Button16 each move GroupBox4 to (25, 99) and show it.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GroupBox4.Location = New System.Drawing.Point(25, 99)
        GroupBox4.Visible = True
    End Sub
    ''' <summary>
    ''' Changing the diameter or the material clears the picking grid and filters it again.
    ''' </summary>
    Private Sub ComboBox22_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox22.SelectedIndexChanged
        DataGridView7.Rows.Clear()
        ВыборБазыТруб()
    End Sub
    Private Sub ComboBox23_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox23.SelectedIndexChanged
        DataGridView7.Rows.Clear()
        ВыборБазыТруб()
    End Sub
    ''' <summary>
    ''' Sets the fields and then calls HCI_tr, which computes them again itself, including the
    ''' zero-diameter case.
    ''' </summary>
    Private Sub ВыборБазыТруб()
        Materialy = ComboBox23.Text
        Diametry = Val(ComboBox22.Text)
        Nas = Mid(Names, 1, 1)
        D1 = Diametry - 15
        D2 = Diametry + 20
        HCI_tr()
    End Sub
    ''' <summary>
    ''' Scans DataGridView6 from row 0 to Ns_G2, so Ns_G2 must be a valid row index. A row is kept
    ''' only if its column 4 diameter is non-empty and within D1 to D2, its column 3 text contains
    ''' "T", and its column 1 equals the selected material. Columns 7, 8, 4, 6 and 5 are copied into
    ''' DataGridView7 columns 0 to 4.
    ''' </summary>
    Private Sub HCI_tr()
        Dim i As Integer = 0
        Materialy = ComboBox23.Text
        Diametry = Val(ComboBox22.Text)
        Nas = Mid(Names, 1, 1)
        If Diametry = 0 Then
            D1 = 0
            D2 = 1440
        Else
            D1 = Diametry - 15
            D2 = Diametry + 20
        End If
        Dim nom_file, j, FileNumber As Integer
        Dim l2 As Object
        nom_file = 0
        FileNumber = FreeFile()
        DataGridView7.Rows.Clear()
        For j = 0 To Ns_G2
            ' The empty-text check runs before the numeric comparisons, so blank diameters are
            ' skipped rather than compared.
            If DataGridView6.Rows(j).Cells(4).Value = "" Then Continue For
            l2 = DataGridView6.Rows(j).Cells(4).Value
            If l2 < D1 Then Continue For
            If l2 > D2 Then Continue For
            Stroka = DataGridView6.Rows(j).Cells(3).Value
            If InStr(Stroka, "T") = 0 Then Continue For
            If DataGridView6.Rows(j).Cells(1).Value <> ComboBox23.Text Then Continue For
            i = DataGridView7.Rows.Add
            DataGridView7.Rows(i).Cells(0).Value = DataGridView6.Rows(j).Cells(7).Value
            DataGridView7.Rows(i).Cells(1).Value = DataGridView6.Rows(j).Cells(8).Value
            DataGridView7.Rows(i).Cells(2).Value = DataGridView6.Rows(j).Cells(4).Value
            DataGridView7.Rows(i).Cells(3).Value = DataGridView6.Rows(j).Cells(6).Value
            DataGridView7.Rows(i).Cells(4).Value = DataGridView6.Rows(j).Cells(5).Value
        Next j
        DataGridView7.Columns(1).Width = 297
        DataGridView7.Columns(2).Width = 63
        DataGridView7.Columns(3).Width = 63
        DataGridView7.Columns(4).Width = 63
    End Sub
    ''' <summary>
    ''' Clicks on the header (row index below 0) are ignored. Otherwise the clicked pipe is kept in
    ''' the fields and appended to DataGridView1.
    ''' </summary>
    Private Sub DataGridView7_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView7.CellContentClick
        If e.RowIndex < 0 Then Exit Sub
        Dim kol As Object
        kol = e.RowIndex
        Rez_KodCoz = DataGridView7.Rows(kol).Cells(0).Value
        dia_trTr = DataGridView7.Rows(kol).Cells(2).Value
        tol_st = DataGridView7.Rows(kol).Cells(3).Value
        Nam_Tryb = DataGridView7.Rows(kol).Cells(1).Value
        Dim n_te As Object
        n_te = DataGridView1.Rows.Add
        DataGridView1.Rows(n_te).Cells(0).Value = "Труба "
        ' If RadioButton1 is unchecked and a previous row exists, the new pipe goes inside the
        ' previous one. A warning appears when the diameter gap is below 50. The offset grows by
        ' half the gap: previous 530 at offset 0 and new 325 give 102.5. If RadioButton1 is
        ' checked, the row is labelled "Футляр" instead.
        If i_fyt = 0 Then
        ElseIf RadioButton1.Checked = False Then
            If n_te > 0 Then
            If DataGridView1.Rows(n_te - 1).Cells(2).Value - dia_trTr < 50 Then MsgBox("Мал диаметр футляра")
            DataGridView1.Rows(n_te).Cells(1).Value = DataGridView1.Rows(n_te - 1).Cells(1).Value
            DataGridView1.Rows(n_te).Cells(5).Value = DataGridView1.Rows(n_te - 1).Cells(5).Value + 0.5 * (DataGridView1.Rows(n_te - 1).Cells(2).Value - dia_trTr)
            End If
        Else
            DataGridView1.Rows(n_te).Cells(0).Value = "Футляр"
        End If
        DataGridView1.Rows(n_te).Cells(2).Value = dia_trTr
        DataGridView1.Rows(n_te).Cells(3).Value = tol_st
        DataGridView1.Rows(n_te).Cells(4).Value = 0
        ' An offset not set by the nesting branch defaults to 0.
        If DataGridView1.Rows(n_te).Cells(5).Value Is Nothing Then DataGridView1.Rows(n_te).Cells(5).Value = 0
        DataGridView1.Rows(n_te).Cells(6).Value = DataGridView7.Rows(kol).Cells(0).Value
        DataGridView1.Rows(n_te).Cells(7).Value = DataGridView7.Rows(kol).Cells(1).Value
    End Sub
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GroupBox4.Location = New System.Drawing.Point(25, 99)
        GroupBox4.Visible = True
    End Sub
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GroupBox4.Location = New System.Drawing.Point(25, 99)
        GroupBox4.Visible = True
    End Sub
End Class
