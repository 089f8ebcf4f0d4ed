' Sets up a form that loads reference tables and saved pipe-network sections from text files when
' it opens. The load handler reads startup settings from the registry and titles the window by the
' network type. It fills DataGridView6 from a pipe reference file and the two combo boxes from
' material and diameter lists. It then reloads DataGridView4 and DataGridView5 from per-network
' .sec and .tryb files when they exist. The shared Nastr and Massivy members carry the paths, the
' file number and the line buffer between these steps.
Option Compare Text
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.Runtime
Partial Public Class frmKanal
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView5 As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox23 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox22 As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView6 As System.Windows.Forms.DataGridView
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
    ''' Ns_G2 holds the index of the row just added to DataGridView6, and Nct_g2 holds the highest
    ''' column index read from the file's first line.
    ''' </summary>
    Dim Ns_G2 As Integer
    Dim Nct_g2 As Integer

    Dim Materialy As String
    Dim Diametry As Integer
    ''' <summary>
    ''' Each read gets the ZWCAD COM document behind the active document in the document manager.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Private Sub frmKanal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = New Size(1050, 150)
        ' Disk is the root of the reference files, DirR is the folder of saved sections, and the
        ' first letter of Names picks the network type.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.ru = GetSetting("ZaldaTra", "Startup", "rus")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")
        ' Option Compare Text makes these comparisons case-insensitive, and a letter outside the
        ' five leaves the title unchanged.
        If Mid(Nastr.Names, 1, 1) = "K" Or Mid(Nastr.Names, 1, 1) = "k" Then Me.Text = " Сечения канализации"
        If Mid(Nastr.Names, 1, 1) = "B" Or Mid(Nastr.Names, 1, 1) = "b" Then Me.Text = " Сечения Водоснабжения"
        If Mid(Nastr.Names, 1, 1) = "G" Or Mid(Nastr.Names, 1, 1) = "g" Then Me.Text = " Сечения Газоснабжения"
        If Mid(Nastr.Names, 1, 1) = "T" Or Mid(Nastr.Names, 1, 1) = "t" Then Me.Text = " Сечения Теплоснабжения"
        If Mid(Nastr.Names, 1, 1) = "W" Or Mid(Nastr.Names, 1, 1) = "w" Then Me.Text = " Сечения сетей слабых токов"
        ' The first line is the highest column index, so a value of 3 means the next four lines
        ' name columns 0 to 3.
        FileOpen(1, Nastr.Disk + "\san\BAS\Rus\NormativTxt\" + "TRYB_new" + ".txt", OpenMode.Input)
        Nct_g2 = LineInput(1)
        For i = 0 To Nct_g2
            DataGridView6.Columns(i).HeaderText = LineInput(1)
        Next
        Do While Not EOF(1)
            ' Any read error, such as the file ending inside a record, jumps to label 21, so the
            ' file is still closed and loading goes on.
            On Error GoTo 21
            Massivy.Stroka = (LineInput(1))
            ' Lines that do not start with "___" are skipped, and a "___" line starts a record
            ' whose next Nct_g2+1 lines fill one new row.
            If Mid(Massivy.Stroka, 1, 3) <> "___" Then
            Else
                Ns_G2 = DataGridView6.Rows.Add
                For i = 0 To Nct_g2
                    DataGridView6.Rows(Ns_G2).Cells(i).Value = (LineInput(1))
                Next
            End If
22:
        Loop
21:
        FileClose(1)
        On Error GoTo 0
        Massivy.nom = 1
        FileOpen(Massivy.nom, Nastr.Disk + "\san\BAS\" + Nastr.ru + "\NormativTXT\Materialy.txt", OpenMode.Input)
        ' Five header lines are skipped, and each record then has four lines, of which the second
        ' is the material name.
        Massivy.Stroka = LineInput(Massivy.nom)
        Massivy.Stroka = (LineInput(Massivy.nom))
        Massivy.Stroka = (LineInput(Massivy.nom))
        Massivy.Stroka = (LineInput(Massivy.nom))
        Massivy.Stroka = (LineInput(Massivy.nom))
        Do While Not EOF(Massivy.nom)
            Massivy.Stroka = LineInput(Massivy.nom)
            Massivy.Stroka = LineInput(Massivy.nom)
            ComboBox23.Items.Add(Massivy.Stroka)
            Massivy.Stroka = (LineInput(Massivy.nom))
            Massivy.Stroka = (LineInput(Massivy.nom))
10:
        Loop
        FileClose(1)
        Massivy.nom = 1
        FileOpen(Massivy.nom, Nastr.Disk + "\san\BAS\" + Nastr.ru + "\NormativTXT\Diametry.txt", OpenMode.Input)
        ' Six header lines are skipped, and each record then has five lines, of which the second
        ' is the diameter.
        Massivy.Stroka = LineInput(Massivy.nom)
        Massivy.Stroka = (LineInput(Massivy.nom))
        Massivy.Stroka = (LineInput(Massivy.nom))
        Massivy.Stroka = (LineInput(Massivy.nom))
        Massivy.Stroka = (LineInput(Massivy.nom))
        Massivy.Stroka = (LineInput(Massivy.nom))
        Do While Not EOF(Massivy.nom)
            Massivy.Stroka = LineInput(Massivy.nom)
            Massivy.Stroka = LineInput(Massivy.nom)
            ComboBox22.Items.Add(Massivy.Stroka)
            Massivy.Stroka = LineInput(Massivy.nom)
            Massivy.Stroka = LineInput(Massivy.nom)
            Massivy.Stroka = (LineInput(Massivy.nom))
        Loop
        FileClose(Massivy.nom)
        ' The file name is appended directly to DirR, so Names starting with "K" gives DirR +
        ' "KanalK.sec", and a missing file skips straight to label 1.
        If Dir(Nastr.DirR + "Kanal" + Mid(Nastr.Names, 1, 1) + ".sec") = "" Then
            GoTo 1
        End If
        FileOpen(1, Nastr.DirR + "Kanal" + Mid(Nastr.Names, 1, 1) + ".sec", OpenMode.Input)
        ' n_Ctol is the highest column index, and n_Ctol+1 header lines plus one more line are
        ' skipped before the rows start.
        n_Ctol = LineInput(1)
        For i = 0 To n_Ctol
            Massivy.Stroka = LineInput(1)
        Next
        ' ik counts the rows added so far, so Rows(ik) always refers to the row just appended, and
        ' ik is reset to 0 for the second file.
        Dim ik As Object = 0
        Massivy.Stroka = (LineInput(1))
        ' A read error inside a record jumps to label 1, which keeps any partly filled row and
        ' closes the file.
        On Error GoTo 1
        Do While Not EOF(1)
            DataGridView4.Rows.Add()
            For i = 0 To n_Ctol
                DataGridView4.Rows(ik).Cells(i).Value = LineInput(1)
            Next
            ' This reads the separator line that follows each row's n_Ctol+1 values.
            Massivy.Stroka = LineInput(1)
            ik = ik + 1
199:
        Loop
1:
        FileClose(1)
        On Error GoTo 999
        ' The .tryb file has the same layout as the .sec file and fills DataGridView5; if it is
        ' missing the load ends, and errors jump to label 999 to close it.
        If Dir(Nastr.DirR + "Kanal" + Mid(Nastr.Names, 1, 1) + ".tryb") = "" Then GoTo 99
        FileOpen(1, Nastr.DirR + "Kanal" + Mid(Nastr.Names, 1, 1) + ".tryb", OpenMode.Input)
        n_Ctol = LineInput(1)
        For i = 0 To n_Ctol
            Massivy.Stroka = LineInput(1)
        Next
        Massivy.Stroka = (LineInput(1))
        ik = 0
        Do While Not EOF(1)
            DataGridView5.Rows.Add()
            For i = 0 To n_Ctol
                DataGridView5.Rows(ik).Cells(i).Value = LineInput(1)
            Next
            Massivy.Stroka = LineInput(1)
            ik = ik + 1
299:
        Loop
999:
        FileClose(1)
99:
    End Sub
End Class
