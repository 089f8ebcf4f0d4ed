' Sets up a pipe-selection form: on load it reads normative text files into the combo boxes,
' ComboBox9 and a hidden catalogue grid, DataGridView2, and loads saved sections into
' DataGridView3. HCI_tr then copies catalogue rows that match the chosen diameter window, network
' code and material into DataGridView1. The routines share form-level fields such as Stroka, Nas,
' D1, D2 and Ns_G2. The catalogue must be loaded before Button2 runs the filter, because HCI_tr
' walks DataGridView2 rows 0 through Ns_G2.
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' переменные для грида технических характеристик

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Установка надписей на кнопках и вывод надписей
        Nastr1.Nastroyka()
        '---------------------------------------------------------------
        '------------------Чтение сортамента если трубы-----------------
        Oper_tr()


        ' Button2 is the control that runs the catalogue filter through ВыборБазыТруб.
        Button2.Visible = True
        Button2.Text = "Выберите трубу"

        ' DataGridView2 serves only as a hidden store for the full catalogue, which HCI_tr reads
        ' by column index.
        DataGridView2.Visible = False
        TextBox1.Text = 1
        ' X_0 is the left end of the gray line drawn below; it runs 400 pixels to the right at
        ' height Y.
        X_0 = 600
        N_Rez = 0
        Dim MyPen As New Pen(Color.Gray, 2)
        Dim MyGraphics As Graphics
        ' Drawing through CreateGraphics is not kept, so the line vanishes when GroupBox1 next
        ' repaints.
        MyGraphics = GroupBox1.CreateGraphics()
        MyGraphics.DrawLine(MyPen, X_0, Y, X_0 + 400, Y)
        MyGraphics.Dispose() : MyPen.Dispose()
        '-------------------------------------------------------------------------
        Nas = Mid(Nastr1.Names, 1, 1)

        ' Most items start with the network code shown in their trailing comment, which KodSeti
        ' takes from the first letter. The two items whose text does not start with their code are
        ' mapped explicitly in KodSeti.
        ComboBox1.Items.Add("Bодоснабжение")        ' "B"
        ComboBox1.Items.Add("Kанализация")          ' "K"
        ComboBox1.Items.Add("Gазоснабжение")        ' "G"
        ComboBox1.Items.Add("Tеплоснабжение")       ' "T"
        ComboBox1.Items.Add("Связь")                ' "W"
        ComboBox1.Items.Add("Tехнологические сети") ' "C"

        ' The offered values are 0, then 25 to 85 in steps of 5.
        ComboBox4.Text = "0"
        ComboBox4.Items.Add("0")
        ComboBox4.Items.Add("25")
        ComboBox4.Items.Add("30")
        ComboBox4.Items.Add("35")
        ComboBox4.Items.Add("40")
        ComboBox4.Items.Add("45")
        ComboBox4.Items.Add("50")
        ComboBox4.Items.Add("55")
        ComboBox4.Items.Add("60")
        ComboBox4.Items.Add("65")
        ComboBox4.Items.Add("70")
        ComboBox4.Items.Add("75")
        ComboBox4.Items.Add("80")
        ComboBox4.Items.Add("85")

        ' Preselects the network from the first letter of Nastr1.Names; a "C" setting has no
        ' branch here, so ComboBox1 keeps its text.
        If Nas = "B" Then
            ComboBox1.Text = "Bодоснабжение"
        End If

        If Nas = "K" Then
            ComboBox1.Text = "Kанализация"
        End If

        If Nas = "G" Then
            ComboBox1.Text = "Gазоснабжение"
        End If

        If Nas = "T" Then
            ComboBox1.Text = "Tеплоснабжение"
        End If

        If Nas = "W" Then
            ComboBox1.Text = "Связь"
        End If
        Nastr1.Nastroyka()

        ' ListBox1_SelectedIndexChanged compares against these exact strings, so any edit must be
        ' made in both places character for character.
        ListBox1.Items.Add("B траншее 1- труба")
        ListBox1.Items.Add("В траншее 2- трубы")
        ListBox1.Items.Add("B траншее 1- труба в футляре")
        ListBox1.Items.Add("В траншее 2- трубы в футляре")
        ListBox1.Items.Add("В траншее 2 трубы в одном футляре")
        ListBox1.Items.Add("По техподполью")
        ListBox1.Items.Add("На низких опорах")
        ListBox1.Items.Add("На 1-ярусной эстакаде")
        ListBox1.Items.Add("На 2-ярусной эстакаде")
        ListBox1.Items.Add("На 3-ярусной эстакаде")

        '-------------------------------------------------------------------

        '------Чтение технических характеристик новые трубы-----------
        FileOpen(1, Nastr1.Disk & "\san\BAS\Rus\NormativTxt\TRYB_new.txt", OpenMode.Input)
        ' File layout: the first line gives the last column index; that many plus one header lines
        ' follow. Each record is a line starting with "___" followed by one line per cell. With 8
        ' on the first line, there are 9 headers and 9 cells per record, and HCI_tr needs at least
        ' 9 columns because it reads cell 8.
        Nct_g2 = LineInput(1)
        For col = 0 To Nct_g2
            DataGridView2.Columns(col).HeaderText = LineInput(1)
        Next
        Do Until EOF(1)
            ' Any read error, including reading past the end in a short record, jumps to label 21,
            ' which closes the file and keeps the rows already added.
            On Error GoTo 21
            Stroka = LineInput(1)
            ' Lines that are not record markers are skipped, so stray lines between records are
            ' tolerated.
            If Mid(Stroka, 1, 3) <> "___" Then
                Continue Do
            End If

            ' Ns_G2 ends as the index of the last added row, which is the upper bound used by
            ' HCI_tr.
            Ns_G2 = DataGridView2.Rows.Add()
            For col = 0 To Nct_g2
                DataGridView2.Rows.Item(Ns_G2).Cells(col).Value = LineInput(1)
            Next
22:
        Loop
21:
        FileClose(1) '  закрытие TRYB.txt
        On Error GoTo 0

        '-----------------------------------------------------------------------

        '----------- заполнение выпадающего списка значений  трубы-------------------
        Dim N_3 As Integer
        N_3 = 1
        ' Materialy.txt has five header lines, then four-line records whose second line is the
        ' material name.
        FileOpen(N_3, Nastr1.Disk & "\san\BAS\" & Nastr1.ru & "\NormativTXT\Materialy.txt", OpenMode.Input)
        Stroka = LineInput(N_3)
        Stroka = LineInput(N_3)
        Stroka = LineInput(N_3)
        Stroka = LineInput(N_3)
        Stroka = LineInput(N_3)
        Do Until EOF(N_3)
            Stroka = LineInput(N_3)
            Stroka = LineInput(N_3)
            ComboBox2.Items.Add(Stroka)
            Stroka = LineInput(N_3)
            Stroka = LineInput(N_3)
10:
        Loop
        ' N_3 is 1, so this closes Materialy.txt.
        FileClose(1)
        '------------- Диаметры труб для выбора --------------
        N_3 = 1
        ' Diametry.txt has six header lines, then five-line records whose second line is the
        ' diameter offered in ComboBox3.
        FileOpen(N_3, Nastr1.Disk & "\san\BAS\" & Nastr1.ru & "\NormativTXT\Diametry.txt", OpenMode.Input)
        Stroka = LineInput(N_3)
        Stroka = LineInput(N_3)
        Stroka = LineInput(N_3)
        Stroka = LineInput(N_3)
        Stroka = LineInput(N_3)
        Stroka = LineInput(N_3)

        Do Until EOF(N_3)
            Stroka = LineInput(N_3)
            Stroka = LineInput(N_3)
            ComboBox3.Items.Add(Stroka)
            Stroka = LineInput(N_3)
            Stroka = LineInput(N_3)
            Stroka = LineInput(N_3)
        Loop
        FileClose(N_3)   ' закрытие Diametry.txt
        '----------------------------------------------------------------------------
        'При формировании формы (1-й вариант)- заполнение выпадающего списка для выбора типовой секции
        '----------------------------------
        FileOpen(1, Nastr1.Disk & "\san\BAS\" & Nastr1.ru & "\NormativXML\Сети.txt", OpenMode.Input)
        ' Each line of Сети.txt becomes one section choice as it stands.
        Do Until EOF(1)
            Stroka = LineInput(1)
            ComboBox9.Items.Add(Stroka)
        Loop
        FileClose(1)   ' закрытие Сети.txt 
        Vucota = 0
        dlina = 0
        ' The text is set directly, so it shows Nastr1.Names even when that value is not among the
        ' items.
        ComboBox9.Text = Nastr1.Names

        ComboBox9.Items.Add("Футляр")
        ComboBox9.Items.Add("Канал")
        Dim nn As Integer
        Dim i As Integer
        Dim Stroka1 As String
        Dim j As Integer
        '--------------------------------
        Stroka1 = ""
        ' OGRAWbper.txt: the first line gives nn, and nn+1 further header lines are skipped. Each
        ' "___" record then yields its 7th line, kept as Stroka1, and its 12th line, kept as
        ' Stroka, joined into one ComboBox9 item.
        FileOpen(1, Nastr1.Disk & "\san\BAS\Rus\NormativTxt\OGRAWbper.txt", OpenMode.Input)
        '-------------------------------
        nn = LineInput(1)
        For i = 0 To nn Step 1
            Stroka = LineInput(1)
        Next

        Do Until EOF(1)
            Stroka = LineInput(1)
            If Mid(Stroka, 1, 3) <> "___" Then
                Continue Do
            End If
            '----------------------------ищем название рабочего слоя секции 
            For j = 0 To 6
                ' A read error jumps to label 765, which closes the file and keeps the items
                ' already added.
                On Error GoTo 765
                Stroka = LineInput(1)
            Next
            Stroka1 = Stroka
            For j = 0 To 4
                Stroka = LineInput(1)
            Next

            ' An empty or single-space layer name ends the list.
            If Stroka1 = "" Then
                Exit Do
            End If
            If Stroka1 = " " Then
                Exit Do
            End If
            ComboBox9.Items.Add(Stroka1 & Stroka)
764:
        Loop
765:
        FileClose(1) '   END Do Until EOF(1)
        ' Heating networks default the material to steel.
        If Mid(Nastr1.Names, 1, 1) = "T" Then
            ComboBox2.Text = "сталь" ' "сталь"
        Else
        End If
999:
    End Sub

    Private Sub Button1_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Runs the catalogue filter with the current combo values.
        HCI_tr()

    End Sub

    ''' <summary>
    ''' Loads sech_O.txt from Nastr1.DirR, using the same header and "___" record layout as the
    ''' catalogue, into DataGridView3. Unlike the load loop, reading stops at the first line that is
    ''' not a marker, after at most 999 records, or on any read error.
    ''' </summary>
    Private Sub Oper_tr()
        '_____________Проверка наличия сечений для базы труб ______________
        Dim j As Integer
        j = 0
        '-------------------------------------
        Materialy = ComboBox2.Text
        Diametry = Val(ComboBox3.Text)
        Nas = Mid(ComboBox1.Text, 1, 1)
        D1 = Diametry - 15
        D2 = Diametry + 20


        ' Dir returns an empty string when nothing matches, so DataGridView3 stays empty when the
        ' file is absent.
        If Dir(Nastr1.DirR & "sech_O.txt ") <> "" Then

            FileOpen(1, Nastr1.DirR & "sech_O.txt ", OpenMode.Input)
            Dim ii As Integer
            Dim nLine As Object
            '--------------------------------------
            n_DG_3 = LineInput(1)
            For ii = 0 To n_DG_3
                Name_Row_sech_O(ii) = LineInput(1)
                DataGridView3.Columns(ii).HeaderText = Name_Row_sech_O(ii)
            Next
            On Error GoTo 765
            For nLine = 1 To 999
                Stroka = LineInput(1)
                If Mid(Stroka, 1, 3) <> "___" Then
                    Exit For
                End If

                j = DataGridView3.Rows.Add()
                For jj = 0 To n_DG_3
                    DataGridView3.Rows.Item(j).Cells(jj).Value = LineInput(1)
                Next

                ' Rows whose first cell starts with a different network letter than Nastr1.Names
                ' are hidden rather than removed. For example, a "K…" row is hidden when Names
                ' starts with "B".
                If (Mid(DataGridView3.Rows(j).Cells(0).Value, 1, 1) <> Mid(Nastr1.Names, 1, 1)) Then
                    DataGridView3.Rows(j).Visible = False
                Else
                End If


764:        Next
        End If
765:
        FileClose(1) '  закрытие sech_O.txt
    End Sub


    Private Sub HCI_tr()

        '_____________Проверка наличия труб в базе труб и отбор в DataGridView1 ______________
        Dim j As Integer
        j = 0
        '-------------------------------------
        Materialy = ComboBox2.Text
        Diametry = Val(ComboBox3.Text)
        Nas = Mid(ComboBox1.Text, 1, 1)
        ' Val gives 0 for an empty or non-numeric combo, and the 0–1440 window then admits every
        ' diameter. Otherwise the window runs from 15 below to 20 above the chosen value: 100
        ' gives 85 to 120.
        If Diametry = 0 Then
            D1 = 0
            D2 = 1440
        Else
            D1 = Diametry - 15
            D2 = Diametry + 20
        End If
        Dim i As Integer
        i = 0
        Dim N_2 As Integer
        N_2 = FreeFile()
        DataGridView1.Rows.Clear()
        ' The bound comes from the load loop, so rows added to DataGridView2 later are not
        ' scanned.
        For i1 = 0 To Ns_G2
            ' Column 4 holds the diameter; rows without one are skipped before the range test.
            If DataGridView2.Rows(i1).Cells(4).Value = "" Then
                Continue For
            End If
            dia_tr = DataGridView2.Rows(i1).Cells(4).Value
            If dia_tr < D1 Then
                Continue For
            End If
            If dia_tr > D2 Then
                Continue For
            End If
            Stroka = DataGridView2.Rows(i1).Cells(3).Value
            ' Communication networks skip the network test. Otherwise column 3 must contain the
            ' code as a substring, so a value like "BK" passes for both "B" and "K".
            If Mid(Nastr1.Names, 1, 1) = "W" Or KodSeti() = "W" Then

            Else
                If InStr(Stroka, KodSeti()) = 0 Then
                    Continue For
                End If
            End If
            ' The material must equal the ComboBox2 text exactly.
            If DataGridView2.Rows(i1).Cells(1).Value <> ComboBox2.Text Then
                Continue For
            End If
            j = DataGridView1.Rows.Add()
            ' Result columns 0–4 take catalogue columns 7, 8, 4, 6 and 5 in that order.
            DataGridView1.Rows(j).Cells(0).Value = DataGridView2.Rows(i1).Cells(7).Value
            DataGridView1.Rows(j).Cells(1).Value = DataGridView2.Rows(i1).Cells(8).Value
            DataGridView1.Rows(j).Cells(2).Value = DataGridView2.Rows(i1).Cells(4).Value
            DataGridView1.Rows(j).Cells(3).Value = DataGridView2.Rows(i1).Cells(6).Value
            DataGridView1.Rows(j).Cells(4).Value = DataGridView2.Rows(i1).Cells(5).Value

        Next
        DataGridView1.Columns(1).Width = 297
        DataGridView1.Columns(2).Width = 63
        DataGridView1.Columns(3).Width = 63
        DataGridView1.Columns(4).Width = 63

        '__________________________________________________________________________________________________
    End Sub

    ''' <summary>
    ''' Returns the network code for ComboBox1's text: explicit codes for the two items whose text
    ''' does not start with theirs, otherwise the first letter.
    ''' </summary>
    Private Function KodSeti() As String
        If ComboBox1.Text = "Связь" Then Return "W"
        If ComboBox1.Text = "Tехнологические сети" Then Return "C"
        Return Mid(ComboBox1.Text, 1, 1)
    End Function

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        ' Each test copies the same string, so for any of the ten items Label5 ends up equal to
        ' the selected text.
        If ListBox1.Text = "B траншее 1- труба" Then
            Label5.Text = "B траншее 1- труба"
        End If

        If ListBox1.Text = "В траншее 2- трубы" Then
            Label5.Text = "В траншее 2- трубы"
        End If

        If ListBox1.Text = "B траншее 1- труба в футляре" Then
            Label5.Text = "B траншее 1- труба в футляре"
        End If

        If ListBox1.Text = "В траншее 2- трубы в футляре" Then
            Label5.Text = "В траншее 2- трубы в футляре"
        End If
        If ListBox1.Text = "В траншее 2 трубы в одном футляре" Then
            Label5.Text = "В траншее 2 трубы в одном футляре"
        End If
        If ListBox1.Text = "По техподполью" Then
            Label5.Text = "По техподполью"
        End If
        If ListBox1.Text = "На низких опорах" Then
            Label5.Text = "На низких опорах"
        End If
        If ListBox1.Text = "На 1-ярусной эстакаде" Then
            Label5.Text = "На 1-ярусной эстакаде"
        End If
        If ListBox1.Text = "На 2-ярусной эстакаде" Then
            Label5.Text = "На 2-ярусной эстакаде"
        End If
        If ListBox1.Text = "На 3-ярусной эстакаде" Then
            Label5.Text = "На 3-ярусной эстакаде"
        End If

        ' A single pipe needs no spacing input, so ComboBox4 and Label7 are hidden.
        If Label5.Text = "B траншее 1- труба" Then
            Label6.Text = "Для задания сечения задайте тип трубы"
            Button2.Visible = True
            Button2.Text = "Выберите трубу"
            ComboBox4.Visible = (False)
            Label7.Visible = (False)
        End If
        ' For two pipes the final state shows ComboBox4, ComboBox7, ComboBox8 and Label7, Label10
        ' and Label11.
        If Label5.Text = "В траншее 2- трубы" Then

            Label6.Text = "Для задания сечения задайте тип 1 трубы"
            Button2.Visible = True
            Button2.Text = "Выберите трубу"
            ComboBox4.Visible = (False)
            Label7.Visible = (False)
            Label7.Visible = (True)
            Label11.Visible = (True)
            Label10.Visible = (True)
            ComboBox4.Visible = (True)
            ComboBox7.Visible = (True)
            ComboBox8.Visible = (True)

        End If
    End Sub

    Private Sub ВыборБазыТруб()
        Materialy = ComboBox2.Text
        Diametry = Val(ComboBox3.Text)
        Nas = Mid(ComboBox1.Text, 1, 1)
        D1 = Diametry - 15
        D2 = Diametry + 20
        ' HCI_tr recomputes these fields itself, including the full range used when the diameter
        ' is 0.
        HCI_tr()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The grid is cleared here before the filter refills it.
        DataGridView1.Rows.Clear()
        ВыборБазыТруб()
    End Sub


End Class
