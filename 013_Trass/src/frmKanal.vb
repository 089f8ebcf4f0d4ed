' Fills a section-editing form inside AutoCAD when it loads. The load handler reads the stored
' startup settings and picks the window title from the first letter of the network name. It then
' reads five plain-text files in turn through file number 1: a pipe table into DataGridView6,
' material and diameter lists into two combo boxes, and the saved .sec and .tryb tables from the
' project folder into DataGridView4 and DataGridView5. Each file must be closed before the next
' one opens, because they all share that one file number.
#Region "Imports"
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Application
#End Region

Partial Public Class frmKanal
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView5 As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox23 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox22 As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView6 As System.Windows.Forms.DataGridView
    Friend WithEvents Column25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column69 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button

    ''' <summary>
    ''' Gives COM access to whichever drawing is active at the moment of each call, so it follows
    ''' document switches.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return acApp.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property


    ''' <summary>
    ''' Index of the row most recently added to DataGridView6 while the pipe table is read.
    ''' </summary>
    Private Ns_G2 As Integer
    ''' <summary>
    ''' Highest column index of DataGridView6, taken from the first line of the pipe table; a value
    ''' of 3 means columns 0 to 3 are filled.
    ''' </summary>
    Private Nct_g2 As Integer
    Private Materialy As String
    Private Diametry As Integer

    Private Sub frmKanal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Size = New Size(1050, 150)



        ' The settings come from the registry section Startup of the application ZaldaTra; a
        ' missing key gives an empty string.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.ru = GetSetting("ZaldaTra", "Startup", "rus")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")
        ' Only the first letter of Names selects the title; any letter other than K, B, G, T or W
        ' leaves the title as it was.
        If Mid(Nastr.Names, 1, 1) = "K" Then Me.Text = " Сечения канализации"
        If Mid(Nastr.Names, 1, 1) = "B" Then Me.Text = " Сечения Водоснабжения"
        If Mid(Nastr.Names, 1, 1) = "G" Then Me.Text = " Сечения Газоснабжения"
        If Mid(Nastr.Names, 1, 1) = "T" Then Me.Text = " Сечения Теплоснабжения"
        If Mid(Nastr.Names, 1, 1) = "W" Then Me.Text = " Сечения сетей слабых токов"

        Dim i As Integer
        '    Rus\NormativTxt\TRYB_new.txt---------------------------------------------------
        FileOpen(1, Nastr.Disk & "\san\BAS\Rus\NormativTxt\TRYB_new.txt", OpenMode.Input)
        Nct_g2 = CInt(LineInput(1))
        For i = 0 To Nct_g2
            DataGridView6.Columns.Item(i).HeaderText = LineInput(1)
        Next
        ' From here any read error of the table jumps to raz5, which closes the file and keeps the
        ' rows already added.
        On Error GoTo raz5 'Для непроверенных файлов
        ' A record starts with a line beginning with three underscores, followed by exactly Nct_g2
        ' + 1 value lines, one per column; every other line is skipped. Example: with Nct_g2 = 2,
        ' the lines ___, 100, PVC, 4.5 give one row with three cells.
        Do While Not EOF(1)
            Stroka = LineInput(1)
            If Mid(Stroka, 1, 3) <> "___" Then GoTo raz6
            Ns_G2 = DataGridView6.Rows.Add
            For i = 0 To Nct_g2
                DataGridView6.Rows.Item(Ns_G2).Cells(i).Value = LineInput(1)
            Next
raz6:
        Loop
raz5:
        FileClose(1)
        On Error GoTo 0

        nom = 1
        '-------------------------------------------------------
        '        \Materialy.Txt
        FileOpen(nom, Nastr.Disk & "\san\BAS\" & Nastr.ru & "\NormativTXT\Materialy.txt", OpenMode.Input)

        ' Materialy.txt opens with five header lines and then holds four-line records; the second
        ' line of each record is the material name added to ComboBox23.
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Do While Not EOF(nom)
            Stroka = LineInput(nom)
            Stroka = LineInput(nom)
            ComboBox23.Items.Add(Stroka)
            Stroka = LineInput(nom)
            Stroka = LineInput(nom)
        Loop
        FileClose(1)
        '-------------------------------------------------------
        '        \Diametry.Txt
        nom = 1
        FileOpen(nom, Nastr.Disk & "\san\BAS\" & Nastr.ru & "\NormativTXT\Diametry.txt", OpenMode.Input)

        ' Diametry.txt has six header lines and five-line records; the second line of each record
        ' goes to ComboBox22.
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Do While Not EOF(nom)
            Stroka = LineInput(nom)
            Stroka = LineInput(nom)
            ComboBox22.Items.Add(Stroka)
            Stroka = LineInput(nom)
            Stroka = LineInput(nom)
            Stroka = LineInput(nom)
        Loop
        FileClose(nom)
        '-------------------------------------------------------
        If Dir(Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".sec", FileAttribute.Normal) = vbNullString Then GoTo raz1
        FileOpen(1, Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".sec", OpenMode.Input)
        ' Layout: the highest column index, then that many plus one header lines, then one
        ' separator line, then each row as n_Ctol + 1 values followed by a separator line.
        n_Ctol = LineInput(1)
        For i = 0 To n_Ctol
            Stroka = LineInput(1) 'Заголовки
        Next
        Dim xxx
        xxx = 0
        Stroka = LineInput(1)
        ' Any read error, such as the file ending in the middle of a row, stops loading and keeps
        ' the rows read so far, including a partly filled last row.
        On Error GoTo raz1
        Do While Not EOF(1)
            DataGridView4.Rows.Add()
            For i = 0 To n_Ctol
                DataGridView4.Rows.Item(xxx).Cells(i).Value = LineInput(1)
            Next
            Stroka = LineInput(1)
            xxx = xxx + 1
        Loop
raz1:
        FileClose(1)
        '-------------------------------------------------------
        On Error GoTo raz2
        ' The .tryb file has the same layout as the .sec file and fills DataGridView5; when it is
        ' missing, the jump to raz3 skips FileClose.
        If Dir(Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".tryb", FileAttribute.Normal) = vbNullString Then GoTo raz3
        FileOpen(1, Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".tryb", OpenMode.Input)
        n_Ctol = LineInput(1)
        For i = 0 To n_Ctol
            Stroka = LineInput(1)
        Next
        Stroka = LineInput(1)
        xxx = 0
        Do While Not EOF(1)
            DataGridView5.Rows.Add()
            For i = 0 To n_Ctol
                DataGridView5.Rows.Item(xxx).Cells(i).Value = LineInput(1)
            Next
            Stroka = LineInput(1)
            xxx = xxx + 1
        Loop
raz2:
        FileClose(1)
raz3:
    End Sub

End Class
