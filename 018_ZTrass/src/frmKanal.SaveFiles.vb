' Option Compare Text makes string comparisons here ignore case, including the material match and
' the InStr search in HCI_tr. The form collects channel rows in DataGridView4 and pipe rows in
' DataGridView5, then writes both grids to files. It also folds the rows for each section number
' into one summary block in a third file, and fills DataGridView7 with pipes from DataGridView6
' that fit a diameter window and the chosen material. The grids share the section number in column
' 0. File names are built from Nastr.DirR and the first character of Nastr.Names, and several
' counters and arrays live outside this class.
Option Compare Text

Partial Public Class frmKanal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' D1 and D2 are the lower and upper diameter bounds that HCI_tr uses to filter DataGridView6.
    ''' </summary>
    Dim D1, D2 As Double
    Dim Nas As String
    Dim Tip_prok(Razmer) As String
    ''' <summary>
    ''' Set only when the Левый option is chosen in Button1_Click, and kept across clicks, so a
    ''' later Центр or Правый entry is checked against the last Левый entry.
    ''' </summary>
    Dim Priv_C As Double
    Dim Priv_P As Double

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
    ''' Writes three files in turn through file number 1: the DataGridView4 rows, then the
    ''' DataGridView5 rows, then one summary block for each section number from 1 to 20 that has
    ''' rows in DataGridView5.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim i, ij, ik, ic, h As Integer
        Dim malfa As Object
        Dim fl As Object
        Dim dF As Object
        Dim sgrade() As Object
        Dim Macs, Pust, Pkr, Pkr_l, Pkr_p, X2, Z2, R2, L2R2, L4R4 As Double
        Dim m_H As Integer

        FileClose(1)
        ' If writing the .sec file fails, control jumps to label 22, which closes the file and
        ' moves on to the .tryb file.
        On Error GoTo 22
        ' With Names starting with "A", the file is DirR + "KanalA.sec".
        FileOpen(1, Nastr.DirR + "Kanal" + Mid(Nastr.Names, 1, 1) + ".sec", OpenMode.Output)
        n_Ctol = 9
        ' The count 9 comes first, followed by the ten column headers for indexes 0 to 9.
        PrintLine(1, n_Ctol)
        For i = 0 To n_Ctol
            PrintLine(1, DataGridView4.Columns(i).HeaderText)
        Next i
        Stroka = "______________________________________________________"
        PrintLine(1, Stroka)

        ij = DataGridView4.Rows.Count
        ' Rows.Count - 2 leaves out the grid's last row, so only the rows above it are written.
        For ik = 0 To ij - 2
            For i = 0 To n_Ctol
                PrintLine(1, DataGridView4.Rows(ik).Cells(i).Value)
                ' Each written cell is also stored in Cto_iz by row and column, so the array
                ' mirrors what was saved.
                Cto_iz(ik, i) = DataGridView4.Rows(ik).Cells(i).Value
            Next i
            PrintLine(1, Stroka)
        Next ik
22:         FileClose(1)
        ' A failure on the .tryb file jumps to label 33 in the same way, and that handler stays
        ' active for the rest of the method.
        On Error GoTo 33
        FileOpen(1, Nastr.DirR + "Kanal" + Mid(Nastr.Names, 1, 1) + ".tryb", OpenMode.Output)
        n_Ctol = 9
        PrintLine(1, n_Ctol)
        For i = 0 To n_Ctol
            PrintLine(1, DataGridView5.Columns(i).HeaderText)
        Next i
        Stroka = "______________________________________________________"
        PrintLine(1, Stroka)

        ij = DataGridView5.Rows.Count
        For ik = 0 To ij - 2
            For i = 0 To n_Ctol
                PrintLine(1, DataGridView5.Rows(ik).Cells(i).Value)
                TRyb(ik, i) = DataGridView5.Rows(ik).Cells(i).Value
            Next i
            PrintLine(1, Stroka)
        Next ik
33:         FileClose(1)

        Macs = 16
        FileClose(1)
        ' This summary file is opened without its own error label.
        FileOpen(1, Nastr.DirR + "Sech" + Mid(Nastr.Names, 1, 1) + ".txt", OpenMode.Output)
        PrintLine(1, "21")
        ' The header lists field indexes 0 to 21, one for each value line that follows in every
        ' section block.
        For i = 0 To 21
            PrintLine(1, Str(i))
        Next i
        PrintLine(1, "__________________________________________________________")

        ij = DataGridView4.Rows.Count
        ' These are cleared before the section loop and again at the start of each section.
        X2 = 0.0 : L2R2 = 0.0 : L4R4 = 0.0 : Z2 = 0.0 : Pust = 0.0 : Pkr = 0.0 : malfa = 0.0 : Pkr_l = 0.0 : Pkr_p = 0.0 : R2 = 0.0
        ReDim sgrade(Macs + 1)

        ' Section numbers outside 1 to 20 never produce a block.
        For h = 1 To 20

            fl = 0
            X2 = 0.0 : L2R2 = 0.0 : L4R4 = 0.0 : Z2 = 0.0 : Pust = 0.0 : Pkr = 0.0 : malfa = 0.0 : Pkr_l = 0.0 : Pkr_p = 0.0 : R2 = 0.0
            For ij = 0 To DataGridView4.Rows.Count - 2
                dF = DataGridView4.Rows(ij).Cells(0).Value
                ' The first row with section number h starts the values, and the rows below
                ' it with the same number are then taken in.
                If dF <> h Then
                    GoTo 6199
                Else
                    X2 = DataGridView4.Rows(ij).Cells(3).Value
                    ' L2R2 adds column 4 plus twice column 5 for each row of the section. With
                    ' rows (10, 5) and (12, 3), it comes to 10+10+12+6 = 38.
                    L2R2 = DataGridView4.Rows(ij).Cells(4).Value + 2 * DataGridView4.Rows(ij).Cells(5).Value
                    R2 = DataGridView4.Rows(ij).Cells(6).Value
                    Z2 = DataGridView4.Rows(ij).Cells(7).Value
                    Pkr = Val(TextBox5.Text)
                    Pust = DataGridView4.Rows(ij).Cells(8).Value

                    ' Label 710 sits on Next i, so a row with another number is skipped and the
                    ' scan goes on. Matching rows anywhere below count, not only adjacent ones,
                    ' and the other fields keep their maximum.
                    For i = ij + 1 To DataGridView4.Rows.Count - 2
                        If dF <> DataGridView4.Rows(i).Cells(0).Value Then
                            GoTo 710
                        Else
                            If X2 < DataGridView4.Rows(i).Cells(3).Value Then X2 = DataGridView4.Rows(i).Cells(3).Value
                            If R2 < DataGridView4.Rows(i).Cells(6).Value Then R2 = DataGridView4.Rows(i).Cells(6).Value
                            If Z2 < DataGridView4.Rows(i).Cells(7).Value Then Z2 = DataGridView4.Rows(i).Cells(7).Value
                            If Pust < DataGridView4.Rows(i).Cells(8).Value Then Pust = DataGridView4.Rows(i).Cells(8).Value
                            L2R2 = L2R2 + DataGridView4.Rows(i).Cells(4).Value + 2 * DataGridView4.Rows(i).Cells(5).Value
                        End If
710:                    Next i
                    ' Once the first matching row and its followers are processed, the row loop
                    ' ends, so later matching rows are not treated as a new start.
                    Exit For
                End If
6199:           Next ij

            m_H = DataGridView5.Rows.Count
            For ij = 0 To m_H - 2
                dF = DataGridView5.Rows(ij).Cells(0).Value
                If dF <> h Then
                    GoTo 7199
                Else
                    ' fl marks that the section has pipe rows, and only such sections are written.
                    fl = 1
                    malfa = DataGridView5.Rows(ij).Cells(5).Value
                    Pkr_l = DataGridView5.Rows(ij).Cells(6).Value
                    Pkr_p = DataGridView5.Rows(ij).Cells(7).Value
                    ' L4R4 is half of column 5 plus column 3, and the largest value among the
                    ' section's rows is kept.
                    L4R4 = DataGridView5.Rows(ij).Cells(5).Value * 0.5 + DataGridView5.Rows(ij).Cells(3).Value
                    For i = ij + 1 To m_H - 2
                        If dF <> DataGridView5.Rows(i).Cells(0).Value Then
                            GoTo 711
                        Else
                            If malfa < DataGridView5.Rows(i).Cells(5).Value Then malfa = DataGridView5.Rows(i).Cells(5).Value
                            If Pkr_l < DataGridView5.Rows(i).Cells(6).Value Then Pkr_l = DataGridView5.Rows(i).Cells(6).Value
                            If Pkr_p < DataGridView5.Rows(i).Cells(7).Value Then Pkr_p = DataGridView5.Rows(i).Cells(7).Value
                            If L4R4 < (DataGridView5.Rows(i).Cells(5).Value * 0.5 + DataGridView5.Rows(i).Cells(3).Value) Then
                                L4R4 = (DataGridView5.Rows(i).Cells(5).Value * 0.5 + DataGridView5.Rows(i).Cells(3).Value)
                            End If
                        End If
711:                    Next i
                    ' These defaults apply when DataGridView4 had no such row and a value stayed
                    ' at 0. With malfa 100, Pkr_l 50 and Pkr_p 50: X2 = 300, L2R2 = 2*300+250 =
                    ' 850, R2 = 50.
                    If X2 < 0.1 Then X2 = malfa + 2 * Pkr_l + 2 * Pkr_p
                    If L2R2 < 0.1 Then L2R2 = 2 * (malfa + 2 * Pkr_l + 2 * Pkr_p) + 250
                    If R2 < 0.1 Then R2 = Pkr_l
                    Pkr = Val(TextBox5.Text)
                    Exit For
                End If
7199:           Next ij

            If fl = 0 Then
                GoTo 8199
            Else

                ' Str puts a leading space before non-negative numbers, so each value line starts
                ' with a space.
                PrintLine(1, Str(h))

                PrintLine(1, Str(X2))
                PrintLine(1, Str(L2R2))
                PrintLine(1, Str(R2))
                PrintLine(1, Str(Z2))
                PrintLine(1, Str(L4R4))
                PrintLine(1, Str(malfa))
                PrintLine(1, Str(Pkr_l))
                PrintLine(1, Str(Pkr_p))
                ' X2 is reused as a zero to fill the unused fields 9, 10 and 12 to 16, with Pust
                ' at field 11.
                X2 = 0.0
                PrintLine(1, Str(X2))
                PrintLine(1, Str(X2))
                PrintLine(1, Str(Pust))

                PrintLine(1, Str(X2))
                PrintLine(1, Str(X2))
                PrintLine(1, Str(X2))
                PrintLine(1, Str(X2))
                PrintLine(1, Str(X2))

                ' Fields 17 to 21 are written as "." placeholders, and then two "z0" lines and the
                ' divider close the block.
                For ic = 17 To 21
                    PrintLine(1, ".")
                Next ic
                PrintLine(1, "z0")
                PrintLine(1, "z0")
                PrintLine(1, "__________________________________________________________")
            End If
8199:       Next h

7222:       FileClose(1)
999:

    End Sub


    ''' <summary>
    ''' Adds one row to DataGridView4 from the input controls, with the anchor side taken from the
    ''' radio buttons.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Priv As String
        Priv = "Левый"
        ' With anchor 500, thickness 300 and delta 50, Priv_C = 500+300+100+100 = 1000. The value
        ' of a later Центр or Правый anchor must be at least this.
        If RadioButton3.Checked = True Then Priv = "Левый" : Priv_C = Val(TextBox1.Text) + Val(ComboBox8.Text) + 2 * Val(ComboBox7.Text) + 100
        ' Only the Центр and Правый choices compare the anchor with Priv_C. An anchor below it
        ' is replaced by Priv_C.
        If RadioButton4.Checked = True Then Priv = "Центр" : If Priv_C > Val(TextBox1.Text) Then TextBox1.Text = Priv_C : MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
        If RadioButton5.Checked = True Then Priv = "Правый" : If Priv_C > Val(TextBox1.Text) Then TextBox1.Text = Priv_C : MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")

        ' Val(TextBox8.Text) must fall within 0 to Razmer, or the index is out of range.
        Tip_prok(Val(TextBox8.Text)) = "Канал"
        ' Rows.Add returns the new row index, which is kept in the shared n_Str.
        n_Str = DataGridView4.Rows.Add

        DataGridView4.Rows(n_Str).Cells(0).Value = Val(TextBox8.Text)       'Номер прокладки
        DataGridView4.Rows(n_Str).Cells(1).Value = Val(TextBox1.Text)       'Точка привязки
        DataGridView4.Rows(n_Str).Cells(2).Value = Priv                     'Правая левая точка
        DataGridView4.Rows(n_Str).Cells(3).Value = Val(ComboBox9.Text)      'Диаметр 
        DataGridView4.Rows(n_Str).Cells(4).Value = Val(ComboBox8.Text)      'Толщина
        DataGridView4.Rows(n_Str).Cells(5).Value = Val(ComboBox7.Text)      'Дельта
        DataGridView4.Rows(n_Str).Cells(6).Value = Val(ComboBox2.Text)      'Шаг
        DataGridView4.Rows(n_Str).Cells(7).Value = Val(ComboBox3.Text)      'Глубина заложения
        DataGridView4.Rows(n_Str).Cells(8).Value = Val(ComboBox4.Text)      'Рабочее давление
        DataGridView4.Rows(n_Str).Cells(9).Value = Val(ComboBox1.Text)      'Тип прокладки
    End Sub


    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Панель добавления сечеия вручную

        DataGridView4.Visible = True
        DataGridView5.Visible = False


        ' Adds an empty row to DataGridView4 for manual entry and stores its index in n_Str.
        n_Str = DataGridView4.Rows.Add

    End Sub


    ''' <summary>
    ''' Appends each filled DataGridView6 row to DataGridView5 under the section number from
    ''' TextBox10, with the anchor side set to Центр.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim i As Integer


        DataGridView5.Visible = True
        DataGridView4.Visible = False

        ' n_te is the number of filled rows in DataGridView6, so n_te - 1 is the last of them.
        ' The loop copies every filled row.
        n_te = DataGridView6.Rows.Count
        If DataGridView6.AllowUserToAddRows Then n_te = n_te - 1

        n_te = n_te - 1
        For i = 0 To n_te
            n_tryb = DataGridView5.Rows.Add
            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox10.Text)
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView6.Rows(i).Cells(0).Value
            DataGridView5.Rows(n_tryb).Cells(2).Value = "Центр"
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView6.Rows(i).Cells(5).Value
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView6.Rows(i).Cells(2).Value
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView6.Rows(i).Cells(3).Value
            ' Columns 7 to 9 come from DataGridView1 at the same row index, so DataGridView1 needs
            ' at least as many rows as DataGridView6 has filled.
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(i).Cells(4).Value
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(i).Cells(6).Value
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(i).Cells(7).Value
        Next i
    End Sub




    ''' <summary>
    ''' Shows the pipe selection panel at a fixed place on the form.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'Подбор труб
        '*******************************************************************************

        'Вывод на экран панели подбора
        GroupBox4.Location = New Point(25, 99)
        GroupBox4.Visible = True
        '*****************************************
    End Sub


    Private Sub ComboBox22_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox22.SelectedIndexChanged
        ' Either combo change clears the pipe list and rebuilds it for the new diameter or
        ' material.
        DataGridView7.Rows.Clear()
        ВыборБазыТруб()
    End Sub

    Private Sub ComboBox23_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox23.SelectedIndexChanged
        DataGridView7.Rows.Clear()
        ВыборБазыТруб()
    End Sub


    Private Sub ВыборБазыТруб()

        Materialy = ComboBox23.Text
        Diametry = Val(ComboBox22.Text)
        Nas = Mid(Nastr.Names, 1, 1)

        ' HCI_tr recomputes both bounds itself, so these values are overwritten at once.
        D1 = Diametry - 15 : D2 = Diametry + 20

        HCI_tr()
    End Sub

    ''' <summary>
    ''' Fills DataGridView7 with the DataGridView6 rows from 0 to Ns_G2 whose diameter in column 4
    ''' lies within D1 to D2, whose column 3 contains "T", and whose column 1 equals the chosen
    ''' material.
    ''' </summary>
    Private Sub HCI_tr()
        Dim sg As Object
        Dim ic1 As Integer
        ic1 = 0

        Materialy = ComboBox23.Text
        Diametry = Val(ComboBox22.Text)
        Nas = Mid(Nastr.Names, 1, 1)

        ' With diameter 100 the window is 85 to 120. A diameter of 0, including a blank or
        ' non-numeric combo, widens it to 0 to 1440.
        If Diametry = 0 Then D1 = 0 : D2 = 1440 Else D1 = Diametry - 15 : D2 = Diametry + 20

        Dim h, I, nu As Integer

        nu = 0
        nu = FreeFile()

        DataGridView7.Rows.Clear()

        ' Ns_G2 must not exceed the last row index of DataGridView6.
        For I = 0 To Ns_G2
            If DataGridView6.Rows(I).Cells(4).Value = "" Then GoTo 701
            sg = DataGridView6.Rows(I).Cells(4).Value
            If sg < D1 Then GoTo 701
            If sg > D2 Then GoTo 701

            Stroka = DataGridView6.Rows(I).Cells(3).Value
            ' Under Option Compare Text, InStr also matches a lowercase "t".
            h = InStr(Stroka, "T")
            If h = 0 Then GoTo 701
            If DataGridView6.Rows(I).Cells(1).Value <> ComboBox23.Text Then GoTo 701

            ' Columns 7, 8, 4, 6 and 5 of the source row go to columns 0 to 4 of the list.
            ic1 = DataGridView7.Rows.Add
            DataGridView7.Rows(ic1).Cells(0).Value = DataGridView6.Rows(I).Cells(7).Value
            DataGridView7.Rows(ic1).Cells(1).Value = DataGridView6.Rows(I).Cells(8).Value
            DataGridView7.Rows(ic1).Cells(2).Value = DataGridView6.Rows(I).Cells(4).Value
            DataGridView7.Rows(ic1).Cells(3).Value = DataGridView6.Rows(I).Cells(6).Value
            DataGridView7.Rows(ic1).Cells(4).Value = DataGridView6.Rows(I).Cells(5).Value

701:
        Next I
        ' Column widths are set after filling, and column 0 keeps its own width.
        DataGridView7.Columns(1).Width = 297
        DataGridView7.Columns(2).Width = 63
        DataGridView7.Columns(3).Width = 63
        DataGridView7.Columns(4).Width = 63

    End Sub

End Class
