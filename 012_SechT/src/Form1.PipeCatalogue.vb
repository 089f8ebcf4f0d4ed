' Sets up a pipe-selection form and filters a pipe table by the user's choices. On load it fills
' the network, material, diameter and ComboBox4 lists, reads the pipe table from TRYB_new.txt into
' DataGridView2, and reads a per-network Sech file into DataGridView3. HCI_tr then filters
' DataGridView2 by material, network letter and a diameter window, and copies the matching rows
' into DataGridView1. Materialy, Diametry, Nas, D1 and D2 are shared fields that are rewritten
' from the combo boxes on every filter call, so the combo texts must be set before calling it. The
' text files are read as blocks: each record starts with a marker line beginning with underscores
' and is followed by a fixed number of value lines.
Imports System.IO
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim Materialy As String
    Dim Diametry As Integer
    ''' <summary>
    ''' D1 and D2 are the inclusive diameter bounds that HCI_tr compares against column 4 of
    ''' DataGridView2. Oper_tr, HCI_tr and ВыборБазыТруб each recompute them.
    ''' </summary>
    Dim D1, D2 As Double
    Dim Stroka As String
    Dim dia_tr As Integer
    Dim dlina, Vucota As Double
    Dim X_0 As Integer
    Dim N_Rez As Integer
    ''' <summary>
    ''' Nct_g2 is the highest column index of DataGridView2, read from the first line of
    ''' TRYB_new.txt. Ns_G2 is the index of the row being filled.
    ''' </summary>
    Dim Ns_G2 As Integer
    Dim Nct_g2 As Integer
    ''' <summary>
    ''' Lit_Nam holds the first character of names. It selects which Sech file is copied and read,
    ''' and whether the DataGridView3 headers are relabelled.
    ''' </summary>
    Dim Lit_Nam As String
    Dim Nas As String

    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Nastroyka()


        DataGridView1.Visible = False

        ' Runs while ComboBox3 is still empty, so Val gives 0 and the window becomes -15 to 20.
        Call Oper_tr()
        DataGridView2.Visible = False

        X_0 = 600

        N_Rez = 0
        ComboBox2.Text = "сталь"
        GroupBox2.Visible = True



        Dim Nf, Ns2, ni, nj As Integer
        Dim pen1 = New Pen(Color.Gray, 2)

        ComboBox4.Text = "0"
        Lit_Nam = Mid(names, 1, 1)

        ComboBox1.Items.Add("Bодоснабжение")
        ComboBox1.Items.Add("Kанализация")
        ComboBox1.Items.Add("Gазоснабжение")
        ComboBox1.Items.Add("Tеплоснабжение")
        ComboBox1.Items.Add("Связь")
        ComboBox1.Items.Add("Tехнологические сети")

        ' Each network item begins with the same single letter tested here. HCI_tr later uses that
        ' first letter of ComboBox1.Text as its network filter.
        If Mid(names, 1, 1) = "T" Then ComboBox1.Text = "Tеплоснабжение"
        If Mid(names, 1, 1) = "B" Then ComboBox1.Text = "Bодоснабжение"
        If Mid(names, 1, 1) = "K" Then ComboBox1.Text = "Kанализация"
        If Mid(names, 1, 1) = "G" Then ComboBox1.Text = "Gазоснабжение"
        If Mid(names, 1, 1) = "W" Then ComboBox1.Text = "Связь"
        If Mid(names, 1, 1) = "C" Then ComboBox1.Text = "Tехнологические сети"

        If Mid(names, 1, 1) = "T" Then GroupBox2.Text = "Tеплоснабжение.Споособы прокладки"
        If Mid(names, 1, 1) = "B" Then GroupBox2.Text = "Bодоснабжение.Споособы прокладки"
        If Mid(names, 1, 1) = "K" Then GroupBox2.Text = "Kанализация.Споособы прокладки"
        If Mid(names, 1, 1) = "G" Then GroupBox2.Text = "Gазоснабжение.Споособы прокладки"
        If Mid(names, 1, 1) = "W" Then GroupBox2.Text = "Связь.Споособы прокладки"
        If Mid(names, 1, 1) = "C" Then GroupBox2.Text = "Tехнологические сети.Споособы прокладки"

        ' For B, K and G this changes CheckBox1's Name, not its caption. K and G also hide
        ' CheckBox4 and CheckBox5, while T, W and any other letter leave the checkboxes unchanged.
        If Mid(names, 1, 1) = "T" Then
        ElseIf Mid(names, 1, 1) = "W" Then

        ElseIf Mid(names, 1, 1) = "B" Then
            CheckBox1.Name = "В траншее"


        ElseIf Mid(names, 1, 1) = "K" Then
            CheckBox1.Name = "В траншее"
            CheckBox4.Visible = False
            CheckBox5.Visible = False
        ElseIf Mid(names, 1, 1) = "G" Then
            CheckBox1.Name = "В траншее"
            CheckBox4.Visible = False
            CheckBox5.Visible = False
        Else
        End If
101:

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

        Call Nastroyka()
        ' Expected layout: a count line, then Nct_g2+1 header lines for columns 0..Nct_g2, then
        ' records that each start with a "___" line followed by Nct_g2+1 values. DataGridView2
        ' must already have that many columns.
        FileOpen(1, Disk & "\san\BAS\Rus\NormativTxt\TRYB_new.txt", OpenMode.Input)
        Nct_g2 = LineInput(1)

        For ni = 0 To Nct_g2
            DataGridView2.Columns(ni).HeaderText = LineInput(1)
        Next
        Do Until EOF(1)
            ' A read error inside the loop, for example a record cut short at the end of the file,
            ' jumps to 21. There the file is closed and the rows added so far are kept.
            On Error GoTo 21

            Stroka = LineInput(1)

            If Mid(Stroka, 1, 3) = "___" Then
                Ns_G2 = DataGridView2.Rows.Add()
                For ni = 0 To Nct_g2
                    Stroka = LineInput(1)
                    ' Blank or single-space values are stored as "0". Assigning the number 0 to a
                    ' String gives that text.
                    If Stroka = " " Then Stroka = 0
                    If Stroka = "" Then Stroka = 0
                    Me.DataGridView2.Rows(Ns_G2).Cells(ni).Value = Stroka
                Next
            Else
            End If
22:
        Loop
21:
        FileClose(1)
        On Error GoTo 0

        Nf = 1
        ' Materialy.txt has five header lines, then four-line records. Only the second line of
        ' each record, the material name, goes into ComboBox2.
        FileOpen(Nf, Disk & "\san\BAS\" & ru & "\NormativTXT\Materialy.txt", OpenMode.Input)
        Stroka = LineInput(Nf)
        Stroka = LineInput(Nf)
        Stroka = LineInput(Nf)
        Stroka = LineInput(Nf)
        Stroka = LineInput(Nf)
        Do Until EOF(Nf)

            Stroka = LineInput(Nf)
            Stroka = LineInput(Nf)
            ComboBox2.Items.Add(Stroka)
            Stroka = LineInput(Nf)
            Stroka = LineInput(Nf)
10:
        Loop
        FileClose(1)


        Nf = 1
        ' Diametry.txt has six header lines, then five-line records. The second line of each
        ' record goes into ComboBox3.
        FileOpen(Nf, Disk & "\san\BAS\" & ru & "\NormativTXT\Diametry.txt", OpenMode.Input)
        Stroka = LineInput(Nf)
        Stroka = LineInput(Nf)
        Stroka = LineInput(Nf)
        Stroka = LineInput(Nf)
        Stroka = LineInput(Nf)
        Stroka = LineInput(Nf)
        Do Until EOF(Nf)
            Stroka = LineInput(Nf)
            Stroka = LineInput(Nf)
            ComboBox3.Items.Add(Stroka)
            Stroka = LineInput(Nf)
            Stroka = LineInput(Nf)
            Stroka = LineInput(Nf)
        Loop
        FileClose(Nf)

        ' Every line is read and discarded, so only the last line remains in Stroka.
        FileOpen(1, Disk & "\san\BAS\" & ru & "\NormativXML\Сети.txt", OpenMode.Input)
        Do Until EOF(1)

            Stroka = LineInput(1)

        Loop
        FileClose(1)

        Vucota = 0
        dlina = 0

        '____________________________________-_______ОГРАЖДЕНИЯ___________________--______________
        Dim Nor21 As Integer
        Dim OGRnom As String
        OGRnom = ""

        FileOpen(1, Disk & "\san\BAS\Rus\NormativTxt\OGRAWbper.txt", OpenMode.Input)

        ' The first line gives the count, and Nor21+1 header lines follow, all of which are
        ' skipped.
        Nor21 = LineInput(1)

        For ni = 0 To Nor21
            Stroka = LineInput(1)
        Next

        Do Until EOF(1)

            Stroka = LineInput(1)
            If Mid(Stroka, 1, 3) = "___" Then
                ' Seven lines are read after the marker and the seventh is kept as OGRnom, then
                ' five more lines finish the record. A blank or single-space OGRnom ends the loop
                ' early.
                For nj = 0 To 6
                    On Error GoTo 765
                    Stroka = LineInput(1)
                Next
                OGRnom = Stroka

                For Nf = 0 To 4
                    Stroka = LineInput(1)
                Next

                If OGRnom = "" Then Exit Do
                If OGRnom = " " Then Exit Do

            End If

764:
        Loop
765:
        FileClose(1)
        On Error GoTo 0


999:
        ' Dir returns an empty string when the file is absent. The template is then copied into
        ' DirR once, and later loads read and keep the existing copy.
        If Dir(DirR & "Sech" & Lit_Nam & ".txt") = "" Then
            FileCopy(Disk & "\san\Bas\Sech" & Lit_Nam & ".txt", DirR & "Sech" & Lit_Nam & ".txt")
        End If


        ' The first line gives Nf, the highest cell index, and Nf+1 header lines are skipped. Each
        ' record starts with a line beginning "_" and has Nf+1 cell values after it. Lines without
        ' the "_" marker are skipped by Continue Do.
        Using sr As StreamReader = New StreamReader(DirR & "Sech" & Lit_Nam & ".txt", Encoding.Default, False, 1024)
            Nf = sr.ReadLine()
            For Ns2 = 0 To Nf
                Stroka = sr.ReadLine()

            Next
            Do
                Stroka = sr.ReadLine()
                If Stroka IsNot Nothing Then
                    If Not Mid(Stroka, 1, 1) = "_" Then Continue Do
                    nj = DataGridView3.Rows.Add()

                    For ni = 0 To Nf
                        Stroka = sr.ReadLine()
                        If Not Stroka Is Nothing Then DataGridView3.Rows(nj).Cells(ni).Value = Stroka
                    Next
                End If
822:
            Loop While Stroka IsNot Nothing
        End Using
821:
        FileClose(1)

        ' For T and W the DataGridView3 headers and widths stay at their designer values. Columns
        ' 14 and 15 get headers but keep their width.
        If Lit_Nam = "T" Then

        ElseIf Lit_Nam = "W" Then
        Else

            ' Columns set to width 5 (the least width Mono takes) stay in the grid but are
            ' effectively hidden.
            Me.DataGridView3.Columns(1).HeaderText = "Диаметр"
            Me.DataGridView3.Columns(2).HeaderText = "ТолщСт"

            Me.DataGridView3.Columns(3).HeaderText = "КодПоБазе"
            Me.DataGridView3.Columns(4).HeaderText = " "
            Me.DataGridView3.Columns(5).HeaderText = " "
            Me.DataGridView3.Columns(6).HeaderText = " "
            Me.DataGridView3.Columns(7).HeaderText = " "
            Me.DataGridView3.Columns(8).HeaderText = " "

            Me.DataGridView3.Columns(9).HeaderText = "ДиаметрФут"
            Me.DataGridView3.Columns(10).HeaderText = "ТолщСтФут"
            Me.DataGridView3.Columns(11).HeaderText = "КодПоБазеФут"
            Me.DataGridView3.Columns(12).HeaderText = " "
            Me.DataGridView3.Columns(13).HeaderText = " "

            Me.DataGridView3.Columns(14).HeaderText = "Диам.Усл.Тр"
            Me.DataGridView3.Columns(15).HeaderText = "ДиамУсл.Фут"
            Me.DataGridView3.Columns(16).HeaderText = " "

            Me.DataGridView3.Columns(1).Width = 40
            Me.DataGridView3.Columns(2).Width = 41
            Me.DataGridView3.Columns(3).Width = 41
            Me.DataGridView3.Columns(4).Width = 5
            Me.DataGridView3.Columns(5).Width = 5
            Me.DataGridView3.Columns(6).Width = 5
            Me.DataGridView3.Columns(7).Width = 5
            Me.DataGridView3.Columns(8).Width = 5

            Me.DataGridView3.Columns(9).Width = 40
            Me.DataGridView3.Columns(10).Width = 41
            Me.DataGridView3.Columns(11).Width = 41
            Me.DataGridView3.Columns(12).Width = 5
            Me.DataGridView3.Columns(13).Width = 5
            Me.DataGridView3.Columns(16).Width = 5

        End If
9191:
    End Sub


    ''' <summary>
    ''' Runs the filter using the ±50 window, or the full range when the diameter is 0.
    ''' </summary>
    Private Sub Button1_Click1(sender As Object, e As EventArgs)
        Call HCI_tr()
    End Sub
    ''' <summary>
    ''' Sets an asymmetric window from the chosen diameter, for example 100 → 85..120. The next
    ''' HCI_tr call replaces it.
    ''' </summary>
    Private Sub Oper_tr()
        Dim NF As Integer
        NF = 0
        Materialy = ComboBox2.Text
        Diametry = Val(ComboBox3.Text)

        Nas = Mid(ComboBox1.Text, 1, 1)

        D1 = Diametry - 15
        D2 = Diametry + 20

    End Sub


    Private Sub HCI_tr()
        Dim NF As Integer
        NF = 0
        Materialy = ComboBox2.Text
        Diametry = Val(ComboBox3.Text)

        Nas = Mid(ComboBox1.Text, 1, 1)
        ' Val returns 0 for empty or non-numeric text, which selects the whole range 0..1440.
        ' Otherwise the window is ±50, for example 200 → 150..250 inclusive.
        If Diametry = 0 Then
            D1 = 0
            D2 = 1440
        Else
            D1 = Diametry - 50
            D2 = Diametry + 50
        End If

        Dim nnr3, Nr1, Nomer As Integer
        Dim i As Integer

        Nomer = DataGridView2.Rows.Count

        Nomer = 0
        Nr1 = FreeFile()

        DataGridView1.Rows.Clear()
        ' The loop stops one row before the end of DataGridView2, so its last row is never
        ' examined.
        For i = 0 To DataGridView2.Rows.Count - 2



            ' Rows with an empty diameter cell are skipped before the integer conversion on the
            ' next line.
            If DataGridView2.Rows(i).Cells(4).Value = "" Then Continue For

            dia_tr = DataGridView2.Rows(i).Cells(4).Value
            If dia_tr < D1 Then Continue For
            If dia_tr > D2 Then Continue For

            ' Column 3 holds the network letters for the row.
            Stroka = DataGridView2.Rows(i).Cells(3).Value
            ' For "W" and Связь the network filter is not applied; otherwise column 3 must contain
            ' the first letter of the chosen network, C for Tехнологические сети.
            If Mid(names, 1, 1) = "W" Or ComboBox1.Text = "Связь" Then
            ElseIf InStr(Stroka, If(ComboBox1.Text = "Tехнологические сети", "C", Mid(ComboBox1.Text, 1, 1))) = 0 Then
                Continue For
            End If
            ' Column 1 must match the material text exactly, including case and spaces.
            If DataGridView2.Rows(i).Cells(1).Value <> ComboBox2.Text Then Continue For

            ' Copies DataGridView2 columns 7, 8, 4, 6 and 5 into DataGridView1 columns 0 to 4.
            nnr3 = DataGridView1.Rows.Add()
            DataGridView1.Rows(nnr3).Cells(0).Value = DataGridView2.Rows(i).Cells(7).Value
            DataGridView1.Rows(nnr3).Cells(1).Value = DataGridView2.Rows(i).Cells(8).Value
            DataGridView1.Rows(nnr3).Cells(2).Value = DataGridView2.Rows(i).Cells(4).Value
            DataGridView1.Rows(nnr3).Cells(3).Value = DataGridView2.Rows(i).Cells(6).Value
            DataGridView1.Rows(nnr3).Cells(4).Value = DataGridView2.Rows(i).Cells(5).Value


        Next
        ' Column 0 keeps its designer width, and the widths are reapplied after every filter run.
        Me.DataGridView1.Columns(1).Width = 297
        Me.DataGridView1.Columns(2).Width = 63
        Me.DataGridView1.Columns(3).Width = 63
        Me.DataGridView1.Columns(4).Width = 63

    End Sub
    ''' <summary>
    ''' Writes D1 and D2 itself, then calls HCI_tr, which recomputes Materialy, Diametry, Nas, D1
    ''' and D2 from the combo boxes.
    ''' </summary>
    Private Sub ВыборБазыТруб()
        Materialy = ComboBox2.Text
        Diametry = Val(ComboBox3.Text)

        Nas = Mid(ComboBox1.Text, 1, 1)
        D1 = Diametry - 15
        D2 = Diametry + 20
        Call HCI_tr()

    End Sub


    Private Sub Button5_Click(sender As Object, e As EventArgs)
        ' Resets the two accumulators to the zero values they get on load.
        Vucota = 0
        dlina = 0
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs)

        ' Raises the diameter by 200 and refilters, for example "100" → "300", giving the window
        ' 250..350.
        ComboBox3.Text = Val(ComboBox3.Text) + 200
        Call ВыборБазыТруб()


    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs)
        ' Shrinks columns 2 through 9 to width 1 and shows columns 0, 1 and 10 through 14 at width
        ' 54.
        Me.DataGridView3.Columns(0).Width = 54
        Me.DataGridView3.Columns(1).Width = 54
        Me.DataGridView3.Columns(2).Width = 1
        Me.DataGridView3.Columns(3).Width = 1
        Me.DataGridView3.Columns(4).Width = 1
        Me.DataGridView3.Columns(5).Width = 1
        Me.DataGridView3.Columns(6).Width = 1
        Me.DataGridView3.Columns(7).Width = 1
        Me.DataGridView3.Columns(8).Width = 1

        Me.DataGridView3.Columns(9).Width = 1
        Me.DataGridView3.Columns(10).Width = 54
        Me.DataGridView3.Columns(11).Width = 54
        Me.DataGridView3.Columns(12).Width = 54
        Me.DataGridView3.Columns(13).Width = 54
        Me.DataGridView3.Columns(14).Width = 54


    End Sub

End Class
