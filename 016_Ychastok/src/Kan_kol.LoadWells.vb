' Sets up the form when it opens. It fills the combo boxes and three coefficient tables, then
' loads DataGridView1 from a normative text file. It then adds one DataGridView4 row per kept
' element of the .fl1 file of each object named in obekt.pro. Paths and the language folder come
' from the stored ZaldaTra startup settings. The counter k is shared by both grid loads.
Imports Vyxod
Imports Vyxod.Massivy

Namespace Ychastok
Partial Public Class Kan_kol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prefix filter for object names; "K1" accepts every name starting with K, any other value
    ''' needs the first two characters to match.
    ''' </summary>
    Dim pk As String
    Dim Met_rac As String ' Выбор метода расчета Б - бытового К - комплексного расчета кривой
    Dim n1, n_Kan_ctorok, n_D1_ctorok, n_d1_ctolb As Integer 'определение кол-ва строк в DataGrid
    Dim ru As String ' индикатор языка Русский или Английский
    ''' <summary>
    ''' Each input line is held as Object, so Mid works on it through late binding.
    ''' </summary>
    Dim stroka As Object

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim k As Integer

        ' Disk, DirR and Names are not declared in this class, so values set here are shared with
        ' other code; ru picks the language subfolder in the normative file path.
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Names = GetSetting("ZaldaTra", "Startup", "Names") ' объект с которого стартуем

        ru = GetSetting("ZaldaTra", "Startup", "Rus")

        ComboBox1.Text = 0
        ComboBox1.Items.Add("1000")
        ComboBox1.Items.Add("1500")
        ComboBox1.Items.Add("2000")

        ComboBox2.Text = 0
        ComboBox2.Items.Add("900")
        ComboBox2.Items.Add("1200")
        ComboBox2.Items.Add("1500")
        ComboBox2.Items.Add("1800")
        ComboBox2.Items.Add("2100")
        ComboBox2.Items.Add("2400")
        ComboBox2.Items.Add("2700")
        ComboBox2.Items.Add("3000")
        ComboBox2.Items.Add("3300")


        ComboBox3.Text = 0
        ComboBox3.Items.Add("500")
        ComboBox3.Items.Add("650")
        ComboBox3.Items.Add("800")
        ComboBox3.Items.Add("900")
        ComboBox3.Items.Add("1000")
        ComboBox3.Items.Add("1100")
        ComboBox3.Items.Add("1200")
        ComboBox3.Items.Add("1300")

        ' V_bet, V_Gid and V_Vec are filled in parallel at indexes 1 to 23; index 0 is not set
        ' here.
        V_bet(1) = 0.18 : V_bet(2) = 0.38 : V_bet(3) = 0.59 : V_bet(4) = 0.08 : V_bet(5) = 0.16
        V_bet(6) = 0.24 : V_bet(7) = 0.265 : V_bet(8) = 0.4 : V_bet(9) = 0.39 : V_bet(10) = 0.59
        V_bet(11) = 0.1 : V_bet(12) = 0.1 : V_bet(13) = 0.27 : V_bet(14) = 0.27 : V_bet(15) = 0.27
        V_bet(16) = 0.27 : V_bet(17) = 0.55 : V_bet(18) = 0.55 : V_bet(19) = 0.48 : V_bet(20) = 0.48
        V_bet(21) = 0.05 : V_bet(22) = 0.15 : V_bet(23) = 0.02

        V_Gid(1) = 4.0 : V_Gid(2) = 5.0 : V_Gid(3) = 7.0 : V_Gid(4) = 3.0 : V_Gid(5) = 6.0
        V_Gid(6) = 9.0 : V_Gid(7) = 10.0 : V_Gid(8) = 15.0 : V_Gid(9) = 12.0 : V_Gid(10) = 18.0
        V_Gid(11) = 4.0 : V_Gid(12) = 4.0 : V_Gid(13) = 8.0 : V_Gid(14) = 8.0 : V_Gid(15) = 8.0
        V_Gid(16) = 8.0 : V_Gid(17) = 14.0 : V_Gid(18) = 14.0 : V_Gid(19) = 12.0 : V_Gid(20) = 9.0
        V_Gid(21) = 2.5 : V_Gid(22) = 7.0 : V_Gid(23) = 0.5

        V_Vec(1) = 450.0 : V_Vec(2) = 950.0 : V_Vec(3) = 1480.0 : V_Vec(4) = 200.0 : V_Vec(5) = 400.0
        V_Vec(6) = 600.0 : V_Vec(7) = 660.0 : V_Vec(8) = 1000.0 : V_Vec(9) = 980.0 : V_Vec(10) = 1480.0
        V_Vec(11) = 250.0 : V_Vec(12) = 250.0 : V_Vec(13) = 680.0 : V_Vec(14) = 680.0 : V_Vec(15) = 680.0
        V_Vec(16) = 680.0 : V_Vec(17) = 1380.0 : V_Vec(18) = 1380.0 : V_Vec(19) = 1200.0 : V_Vec(20) = 800.0
        V_Vec(21) = 130.0 : V_Vec(22) = 380.0 : V_Vec(23) = 50.0

        nom = FreeFile()
        ' Layout of the normative file: first a column count, then one header line per column,
        ' then records, each a line starting with "___" followed by one line per cell.
        FileOpen(nom, Disk + "\san\BAS\" + ru + "\NormativTxt\КанКол.txt", OpenMode.Input)
        ' Converted to the last column index, so a count of 9 gives columns 0 to 8.
        n_d1_ctolb = LineInput(nom) - 1
        For i = 0 To n_d1_ctolb
            DataGridView1.Columns(i).HeaderText = LineInput(nom) : Name_Row(i) = DataGridView1.Columns(i).HeaderText
        Next



        ' From here to the end of the Sub every runtime error is skipped and execution goes on
        ' with the next statement, so a missing file or bad cell does not stop the load.
        On Error Resume Next
        n1 = 1

        Do While Not EOF(nom)
            stroka = LineInput(nom)
            ' Lines without the "___" marker are passed over.
            If Mid(stroka, 1, 3) <> "___" Then GoTo 764
            k = DataGridView1.Rows.Add()
            For i = 0 To n_d1_ctolb
                DataGridView1.Rows(k).Cells(i).Value = LineInput(nom)
            Next
764:
        Loop
765:
        ' k is the index of the last record row, not a count.
        n_D1_ctorok = k
        FileClose(nom)

        ' ------------------------------------------------
        pk = "K1"
        Dim q As Object = 0
        Dim fff As Object
        fff = FreeFile

        ' Holds at most 100 names; qq ends as the last filled index and stays -1 without
        ' obekt.pro, so the object loop runs zero times.
        Dim ms(99) As Object ' массив стравнения объекта
        Dim pv As String
        Dim qq As Integer = -1
        If Dir(DirR + "obekt.pro") <> "" Then
        FileOpen(fff, DirR + "obekt.pro", OpenMode.Input)
        While Not EOF(fff)
            qq += 1
            ms(qq) = LineInput(fff) ' массив с именами четверок анализируемых объекта

        End While
        End If
        ' ------------------------------------------------
        FileClose(fff)
        nom = FreeFile()

        ' In a single-line If both the assignment and the jump are conditional; otherwise pk stays
        ' "K1".
        If Met_rac = "B" Then pk = "B" : GoTo 1
        If Met_rac = "K2" Then pk = "K2" : GoTo 1
1:
        For Iname = 0 To qq

            pv = ms(Iname)
            Names = pv

            If Mid(pv, 1, 1) <> "K" Then GoTo 3 ' только файл K
            If pk = "K1" Then GoTo 31
            If Mid(pv, 1, 2) <> pk Then GoTo 3
            Names = pv
31:
            ' A missing file skips only this object; later objects are still listed.
            If Dir(DirR + Names + ".fl1") = "" Then GoTo 3 ' проверка файла на присутствие на ДИСКЕ
            nom = FreeFile()
            FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
            ' The element loop below reads Nz and the element arrays after this call.
            read11() ' чтение 11 файла
            FileClose(nom)
            Dim qn As Integer = 0


            For I = 1 To Nz ' - перебираем все элементы кривой

                ' An element is skipped if No exceeds 2001, NOMKOL is empty or "0", it is the
                ' first element, or its NOMKOL already appears at a lower index of this object;
                ' repeats across different objects are still added.
                If No(I) > 2001 Then GoTo 2011
                If NOMKOL(I) = "0" Then GoTo 2011
                If NOMKOL(I) = "" Then GoTo 2011
                If I = 1 Then GoTo 2011

                For kc As Integer = 0 To I - 1 ' - проверка наличия в таблице
                    If NOMKOL(I) = NOMKOL(kc) Then GoTo 2011
                Next
                k = DataGridView4.Rows.Add()
                DataGridView4.Rows(k).Cells(0).Value = NOMKOL(I)
                DataGridView4.Rows(k).Cells(1).Value = IG(I)
                DataGridView4.Rows(k).Cells(2).Value = IDOR(I)
                DataGridView4.Rows(k).Cells(3).Value = h(I) - OKT(I)
                Dim dob11 As Double = 0.1
                Dim dob13 As Double = 0.1
                ' dob11 looks up DLOK through the previous element's Nse (0 becomes 1), dob13
                ' through the current one.
                Dim Ie As Integer = Nse(I - 1)
                If Ie = 0 Then Ie = 1
                ' Steps up from 0.1 by 0.05 until reaching DLOK(...,1); for 0.32 it goes 0.1, 0.15
                ' … 0.35 and stops, and after 25 steps it ends at 1.35 even if DLOK is larger.
                For j = 1 To 25
                    If dob11 >= DLOK(Ie, 1) Then GoTo 202
201:
                    dob11 = Math.Round(dob11 + 0.05, 2)
                Next
202:
                For j = 1 To 25
                    If dob13 >= DLOK(Nse(I), 1) Then GoTo 204
203:
                    dob13 = Math.Round(dob13 + 0.05, 2)
                Next
204:
                ' The smaller of the two goes to column 4, the larger to column 6.
                If dob11 < dob13 Then DataGridView4.Rows(k).Cells(4).Value = dob11 : DataGridView4.Rows(k).Cells(6).Value = dob13 Else DataGridView4.Rows(k).Cells(4).Value = dob13 : DataGridView4.Rows(k).Cells(6).Value = dob11

                DataGridView4.Rows(k).Cells(5).Value = 0
                DataGridView4.Rows(k).Cells(7).Value = NOMPG(I)
                ' A zero in column 1, 2 or 7 is copied from the row above.
                If DataGridView4.Rows(k).Cells(1).Value = 0 Then DataGridView4.Rows(k).Cells(1).Value = DataGridView4.Rows(k - 1).Cells(1).Value
                If DataGridView4.Rows(k).Cells(2).Value = 0 Then DataGridView4.Rows(k).Cells(2).Value = DataGridView4.Rows(k - 1).Cells(2).Value
                If DataGridView4.Rows(k).Cells(7).Value = 0 Then DataGridView4.Rows(k).Cells(7).Value = DataGridView4.Rows(k - 1).Cells(7).Value
                DataGridView4.Rows(k).Cells(8).Value = 0
                ' Columns 3 to 6 are stored in thousandths; the +0.1 keeps a product such as
                ' 349.9999 from truncating to 349, so 0.35 gives 350, and Int rounds down, so
                ' -0.0125 gives -12.4 and then -13.
                DataGridView4.Rows(k).Cells(3).Value = Int(DataGridView4.Rows(k).Cells(3).Value * 1000 + 0.1)
                DataGridView4.Rows(k).Cells(4).Value = Int(DataGridView4.Rows(k).Cells(4).Value * 1000 + 0.1)
                DataGridView4.Rows(k).Cells(5).Value = Int(DataGridView4.Rows(k).Cells(5).Value * 1000 + 0.1)
                DataGridView4.Rows(k).Cells(6).Value = Int(DataGridView4.Rows(k).Cells(6).Value * 1000 + 0.1)
                qn += 1
2011:

            Next

            FileClose(nom)
3:      Next


4765:
        ' --------------------------------------------------------------------------
        n_Kan_ctorok = k
        ' n_Kan_ctorok now holds the last row index of DataGridView4, or of DataGridView1 if no
        ' object row was added.
        DataGridView3.Visible = False : DataGridView6.Visible = False : Button2.Enabled = False ' кнопка Перебрать ВОЗМОЖНЫЕ ВАРИАНТЫ  в обходе
    End Sub
    ''' <summary>
    ''' All of Button1's work is passed to Perech.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call Perech()
    End Sub
End Class
End Namespace
