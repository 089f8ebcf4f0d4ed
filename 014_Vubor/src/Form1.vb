' Keeps a per-folder list of network names and registers new ones. Each name is a type prefix
' followed by a typed suffix. Choosing a file through File or Button3 sets DirR and saves it, then
' calls Obekt to refill ListBox1 from the folder's list file. ListBox2 offers type prefixes: it is
' filled either from that same file or from the normative table parsed by Форм_OGraw, and picking
' one sets Label4. Button1 then writes the depth table, appends Label4 plus TextBox1 unless
' already present, copies missing templates into DirR and closes the form. Handlers share the
' module-level Stroka, prob and DirR, and file number 1.
Imports System.IO
''' <summary>
''' This dialog keeps the network-name list in Obekt.pro in the working folder DirR, writes burial
''' depths to ОбщПроф.txt, and stores choices with SaveSetting under "ZaldaTra".
''' </summary>
Public Class Form1

    '----------------Добавление к Component1-------------------------------
    Dim mRootPath As String
    ''' <summary>
    ''' Backed by mRootPath, which ComboBox1_SelectedIndexChanged and Form1_Load also assign
    ''' directly; its value becomes both the text and the tag of the root tree node.
    ''' </summary>
    Property RootPath() As String
        Get
            Return mRootPath
        End Get
        Set(ByVal value As String)
            mRootPath = value
        End Set
    End Property
    ''' <summary>
    ''' Stroka is scratch text that nearly every handler overwrites, so it carries nothing reliable
    ''' between events. prob is set to 1 after a table-based type list is shown and to 0 at load,
    ''' and it decides whether ListBox2 selections are trimmed. dis holds the root text for the
    ''' tree.
    ''' </summary>
    Dim Stroka, ob, prob, dis As String

    '-----------------------переменные---------
    Dim delName As String
    Dim nam_GrpE
    ''' <summary>
    ''' Upper index for RadioButton2's list, set by Форм_OGraw to the last record index it filled.
    ''' </summary>
    Dim N_Gryp
    ''' <summary>
    ''' 1, -1 or 0 from RadioButton4, 5 and 3; Button1 stores it under "TipPic".
    ''' </summary>
    Dim TipPic As Integer = 0
    Dim Nom_pic As Integer = 0
    Dim Vel_pic As Double = 0
    ''' <summary>
    ''' Deletes the selected name by rewriting the whole list file from ListBox1 minus delName, then
    ''' reloads ListBox1 through Obekt so the removal shows. With an empty list the file is deleted
    ''' instead of rewritten.
    ''' </summary>
    Private Sub Command1_Click()

        If ListBox1.Items.Count = 0 Then
            FileSystem.Kill(DirR & "obekt.pro")
            Exit Sub
        End If




        ' Output mode truncates the file, so ListBox1 must already hold the complete list before
        ' this point; each kept line is written with its own CR LF.
        FileSystem.FileOpen(1, DirR & "obekt.pro", OpenMode.Output)

        For i = 0 To ListBox1.Items.Count - 1
            If ListBox1.Items(i) <> delName Then
                Print(1, ListBox1.Items(i) + vbCrLf)
            End If
        Next
        FileSystem.FileClose(1)

        Call Obekt()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListBox2.Items.Clear()
        Nastr.Names = "B1-1"
        Чтение_OGraw()
        For i = 1 To 211
            If dybl.EckHaim(i) <> "" Then Continue For
            If dybl.Co_metka(i) <> 1 Then Continue For
            If dybl.Prim(i) <> "" Then Continue For
            ListBox2.Items.Add(dybl.EckHaim(i))
        Next i
        ListBox2.Items.Add("D")
    End Sub
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListBox2.Items.Clear()

        If Dir(DirR & "obekt.pro") = "" Then Exit Sub

        FileSystem.FileOpen(1, DirR & "obekt.pro", OpenMode.Input)
        While Not EOF(1)

            Stroka = LineInput(1)
            ListBox2.Items.Add(Stroka)
        End While
        FileSystem.FileClose(1)

    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ListBox2.Items.Clear()

        If Dir(DirR & "obekt.pro") = "" Then Exit Sub

        FileSystem.FileOpen(1, DirR & "obekt.pro", OpenMode.Input)
        While Not EOF(1)

            Stroka = LineInput(1)
            ListBox2.Items.Add(Stroka)
        End While
        FileSystem.FileClose(1)

    End Sub
    ''' <summary>
    ''' Shows only table entries 1 to 211 that have both a code and a description and a Co_metka of
    ''' 1, as "code-description"; prob = 1 then makes selection strip the description again.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListBox2.Items.Clear()
        Nastr.Names = "B1-1"
        Чтение_OGraw()
        For i = 1 To 211
            If dybl.EckHaim(i) = "" Then Continue For
            If dybl.Co_metka(i) <> 1 Then Continue For
            If dybl.Prim(i) = "" Then Continue For
            ListBox2.Items.Add(dybl.EckHaim(i) + "-" + dybl.Prim(i))
        Next i
        prob = 1
    End Sub
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ' Trimming applies only while prob is not 0, i.e. when items are "code-description" text
        ' from the table.
        Stroka = ListBox2.Text
        If prob <> 0 Then

            ' Cuts at the hyphen position: "K1-Канализация" has "-" third and becomes "K1"; "D-
            ' Дорога" starts with D and becomes "D"; a three-letter code with "-" fourth keeps
            ' three characters. Any item starting with D ends as the single letter D, even after
            ' the first cut.
            If Mid(Stroka, 3, 1) = "-" Then Stroka = Mid(Stroka, 1, 2)
            If Mid(Stroka, 1, 1) = "D" Then Stroka = Mid(Stroka, 1, 1)

            If Mid(Stroka, 4, 1) = "-" Then Stroka = Mid(Stroka, 1, 3)
        End If
        ' The prefix always ends in an underscore, e.g. "K1_", which Button1 joins with TextBox1;
        ' the suffix box is cleared for a fresh entry.
        Label4.Text = Stroka + "_"
        TextBox1.Text = ""
    End Sub
    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so this rebuild also runs when the
    ''' button is cleared.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ListBox2.Items.Clear()
        Nastr.Names = "B1-1"
        Чтение_OGraw()
        ' Looping to N_Gryp, just set by Чтение_OGraw, limits the list to records actually read;
        ' the fixed road entry is appended after them.
        For i As Integer = 1 To N_Gryp
            If dybl.EckHaim(i) = "" Then Continue For
            If dybl.Co_metka(i) <> 1 Then Continue For
            If dybl.Prim(i) = "" Then Continue For
            ListBox2.Items.Add(dybl.EckHaim(i) + "-" + dybl.Prim(i))
        Next i
        ListBox2.Items.Add("D- Дорога")
        prob = 1


    End Sub

    ''' <summary>
    ''' Refills ListBox1 with the names already registered in DirR, not the type list.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        Call Obekt()

    End Sub

    Private Sub Obekt()
        ' Nastroyka runs before DirR is reread.
        Nastroyka()
        ' DirR is reread from settings here: File saves it under "DirR" just before calling this.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' The list is cleared before the existence check, so a folder with no list file shows an
        ' empty list.
        ListBox1.Items.Clear()

        If Dir(DirR & "obekt.pro") = "" Then Exit Sub

        FileSystem.FileOpen(1, DirR & "obekt.pro", OpenMode.Input)
        While Not EOF(1)
            Stroka = LineInput(1)
            ListBox1.Items.Add(Stroka)
        End While
        FileSystem.FileClose(1)


    End Sub
    ''' <summary>
    ''' Order matters: the depth table is written first and unconditionally, then the name is
    ''' validated, checked for duplicates, appended, and the folder is stocked with templates.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Nastroyka()
        Dim Pozic1 As String
        Dim ob
        ' Closes any file still open on number 1 before it is reused.
        FileClose(1)

        ' From here on errors are ignored, so a missing target folder or failed copy continues
        ' silently.
        On Error Resume Next
        FileSystem.FileOpen(1, Disk + "\san\BAS\rus\" + "NormativTxt\ОбщПроф.txt", OpenMode.Output)

        ' Layout: a leading "3", four header lines and a separator, then one block per network
        ' letter holding its two depth values from a pair of text boxes, the scale 500 and a
        ' separator.
        PrintLine(1, "3")
        PrintLine(1, "Имя(Сети)")
        PrintLine(1, "Мин Загл По Трассе")
        PrintLine(1, "Мин Загл В Кол")
        PrintLine(1, "Масштаб")
        PrintLine(1, "______________________________________________________")
        PrintLine(1, "B")
        Stroka = TextBox14.Text
        PrintLine(1, Stroka)
        PrintLine(1, TextBox15.Text)
        PrintLine(1, "500")
        PrintLine(1, "______________________________________________________")
        PrintLine(1, "K")
        PrintLine(1, TextBox16.Text)
        PrintLine(1, TextBox17.Text)
        PrintLine(1, "500")
        PrintLine(1, "______________________________________________________")
        PrintLine(1, "T")
        PrintLine(1, TextBox18.Text)
        PrintLine(1, TextBox19.Text)
        PrintLine(1, "500")
        PrintLine(1, "______________________________________________________")
        PrintLine(1, "G")
        PrintLine(1, TextBox20.Text)
        PrintLine(1, TextBox21.Text)
        PrintLine(1, "500")
        PrintLine(1, "______________________________________________________")
        PrintLine(1, "W")
        PrintLine(1, TextBox22.Text)
        PrintLine(1, TextBox23.Text)
        PrintLine(1, "500")
        PrintLine(1, "______________________________________________________")
        PrintLine(1, "W")
        ' TextBox24 is also saved as "Nom_pic" below and reset to 0 by RadioButton3, so those
        ' paths change this value too.
        PrintLine(1, TextBox24.Text)
        PrintLine(1, TextBox25.Text)
        PrintLine(1, "500")
        PrintLine(1, "______________________________________________________")
        FileSystem.FileClose(1)


        If TextBox1.Text = "" Then
            Pozic1 = MsgBox("Корректно задайте имя сети", vbCritical, "ИНЖКАД")
            Exit Sub
        End If
1:
        If Label4.Text = "" Then
            Pozic1 = MsgBox("Корректно задайте тип сети", vbCritical, "ИНЖКАД")
            Exit Sub
        End If
11:
        ' The stored name is prefix plus suffix: Label4 "K1_" and TextBox1 "12" give "K1_12".
        Nastr.Names = Label4.Text + TextBox1.Text
        ' Names and DirR are saved before the duplicate check, so they persist even when the name
        ' already exists and nothing is appended.
        SaveSetting("ZaldaTra", "Startup", "Names", Nastr.Names)
        SaveSetting("ZaldaTra", "Startup", "DirR", DirR)
        nom = 2
        If FileSystem.Dir(DirR + "obekt.pro") <> "" Then
            FileSystem.FileOpen(2, DirR + "obekt.pro", OpenMode.Input)

            ' nom is 2 here to match the file number just opened.
            While Not EOF(nom)
                Stroka = LineInput(2)
                ' RTrim drops trailing spaces from the file line, so "K1_12   " still matches
                ' "K1_12".
                ob = RTrim(Stroka)
                ' These three settings are written once per line read, so they are stored only
                ' when the list file exists and holds at least one line.
                SaveSetting("ZaldaTra", "Startup", "TipPic", TipPic)
                SaveSetting("ZaldaTra", "Startup", "Nom_pic", TextBox24.Text)
                SaveSetting("ZaldaTra", "Startup", "Vel_pic", TextBox2.Text)
                ' On a duplicate, the jump to L0 skips the append, the template copies and the
                ' final settings, but the form still clears TextBox1 and closes.
                If ob = Nastr.Names Then
                    MsgBox("Заданное имя сети уже существует!")
                    FileClose(2)
                    GoTo L0
                End If
            End While
            FileClose(2)

        End If

        ' Append mode creates the file when it is not there yet, so the first name in a new folder
        ' needs no special case.
        FileSystem.FileOpen(1, DirR + "obekt.pro", OpenMode.Append)
        Print(1, Nastr.Names + Chr(13) & Chr(10))
        FileClose(1)
        On Error Resume Next

        ' Each template is copied only when DirR lacks it, so files already edited in the working
        ' folder are never overwritten.
        If FileSystem.Dir(DirR + "Kan_kol.txt ", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "Kan_kol.txt", DirR + "Kan_kol.txt")
        End If
        If FileSystem.Dir(DirR + "Bod_kol.txt", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "Bod_kol.txt", DirR + "Bod_kol.txt")
        End If
        If FileSystem.Dir(DirR + "SetiSu.txt", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "SetiSu.txt", DirR + "SetiSu.txt")
        End If
        If FileSystem.Dir(DirR + "IDFL.mdb", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "IDFL.mdb", DirR + "IDFL.mdb")
        End If
        If FileSystem.Dir(DirR + "колодцы.xls", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "колодцы.xls", DirR + "колодцы.xls")
        End If
        If FileSystem.Dir(DirR + "Дорога.mdb", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\Dorogi\bas\rus\" + "Дорога.mdb", DirR + "Дорога.mdb")
        End If

        ' The drawing template is renamed on copy: EngM.dwg becomes zaldatra.dwg.
        If FileSystem.Dir(DirR + "zaldatra.dwg", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\San\bas\acad\" + "EngM.dwg", DirR + "zaldatra.dwg")
        End If
        If FileSystem.Dir(DirR + "ShtampLev.dwg", FileAttribute.Normal) = "" Then
            ' The two stamp drawings come from the language subfolder named by ru.
            FileSystem.FileCopy(Disk + "\san\BAS\" + ru + "\ShtampLev.dwg", DirR + "ShtampLev.dwg")
        End If
        If FileSystem.Dir(DirR + "ShtampPrav.dwg", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + ru + "\ShtampPrav.dwg", DirR + "ShtampPrav.dwg")
        End If
        If FileSystem.Dir(DirR + "Podprf.dwg", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "Podprf.pro ", DirR + "Podprf.pro ")
        End If
        If FileSystem.Dir(DirR + "SechW.txt", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "SechW.txt", DirR + "SechW.txt")
        End If
        If FileSystem.Dir(DirR + "SechB.txt", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "SechB.txt", DirR + "SechB.txt")
        End If
        If FileSystem.Dir(DirR + "SechK.txt", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "SechK.txt", DirR + "SechK.txt")
        End If
        If FileSystem.Dir(DirR + "SechG.txt", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "SechG.txt", DirR + "SechG.txt")
        End If
        If FileSystem.Dir(DirR + "SechT.txt", FileAttribute.Normal) = "" Then
            FileSystem.FileCopy(Disk + "\san\BAS\" + "SechT.txt", DirR + "SechT.txt")
        End If
199:
        ' Disk is stored only on the success path; DirR and Names are stored again here.
        SaveSetting("ZaldaTra", "Startup", "Disk", Disk)
        SaveSetting("ZaldaTra", "Startup", "DirR", DirR)
        SaveSetting("ZaldaTra", "Startup", "Names", Nastr.Names)
L0:
999:    FileClose(1)
        TextBox1.Text = ""
        Me.Close()

    End Sub
    '
    Private Sub ListBox1_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyDown
        ' Captured before the key test so Command1_Click sees the current selection.
        delName = ListBox1.Text
        If e.KeyCode = Keys.Delete Then
            Call Command1_Click()
        End If
    End Sub

    '
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Splits an entry at its underscore into prefix, underscore included, and suffix of up to
        ' 99 characters: "K1_12" has "_" third, giving Label4 "K1_" and TextBox1 "12". Later
        ' checks overwrite earlier ones when an entry holds several underscores.
        Label5.Text = "Сеть - " + ListBox1.Text
        Label5.ForeColor = Color.Green
        If Mid(ListBox1.Text, 2, 1) = "_" Then
            Label4.Text = Mid(ListBox1.Text, 1, 2)
            TextBox1.Text = Mid(ListBox1.Text, 3, 99)
        End If
        If Mid(ListBox1.Text, 3, 1) = "_" Then
            Label4.Text = Mid(ListBox1.Text, 1, 3)
            TextBox1.Text = Mid(ListBox1.Text, 4, 99)
        End If
        If Mid(ListBox1.Text, 4, 1) = "_" Then
            Label4.Text = Mid(ListBox1.Text, 1, 4)
            TextBox1.Text = Mid(ListBox1.Text, 5, 99)
        End If
    End Sub
    '-----------------------------------------------------------
    '---------------добавление-------------------

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        Me.Hide()

        dis = ComboBox1.Text
        mRootPath = dis
        Dim node As New TreeNode
        node.Text = RootPath
        node.Tag = RootPath

        ' The placeholder child makes the new root node show as expandable.
        node.Nodes.Add("*DUMMY*")
        TreeView1.Nodes.Add(node)

        Me.Show()

    End Sub
    ''' <summary>
    ''' Picks a drawing to fix the working folder. Once the folder is known it reloads the name
    ''' list, enables GroupBox1 and resizes the form to 600 by 450 with GroupBox2 moved back to (10,
    ''' 60).
    ''' </summary>
    Private Sub File()

        Dim myStream As Stream = Nothing
        Dim openFileDialog1 As New OpenFileDialog()
        Dim ja1 As Integer
        openFileDialog1.InitialDirectory = DirR
        openFileDialog1.Filter = "dwg files (*.dwg)|*.dwg"
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True
        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try

                ' The stream is opened only to prove the file is readable; a failure goes to the
                ' Catch message.
                myStream = openFileDialog1.OpenFile()
                Stroka = openFileDialog1.FileName
                ja1 = Len(Stroka)
                ' Scans from the end for the last folder separator (a backslash on Windows).
                ' "C:\Work\plan.dwg" gives DirR "C:\Work\" and "plan" in ComboBox1: length 16 minus
                ' the folder's 8 characters and a four-character extension.
                For i = ja1 To 1 Step -1
                    If Mid(Stroka, i, 1) = IO.Path.DirectorySeparatorChar Then
                        ComboBox1.Text = Mid(Stroka, i + 1, ja1 - i - 4)
                        DirR = Mid(Stroka, 1, i)
                        Label1.Text = DirR
                        SaveSetting("ZaldaTra", "Startup", "DirR", DirR)
                        Label5.Text = "Выполните задание сети"
                        Label5.ForeColor = Color.Red
                        Call Obekt()
                        GroupBox1.Enabled = True
                        Dim size1 As New Size
                        GroupBox2.Location = New Point(10, 60)
                        size1.Width = 600
                        size1.Height = 450
                        Me.Size = size1
                        GroupBox1.Enabled = True
                        ' Leaving inside Try still runs Finally, so the opened stream is closed.
                        Exit Sub
                    End If
                Next
                If (myStream IsNot Nothing) Then
                End If

            Catch Ex As Exception
                MessageBox.Show("Cannot read file from disk. Original error: " & Ex.Message)

            Finally
                ' Check this again, since we need to make sure we didn't throw an exception on open.
                If (myStream IsNot Nothing) Then
                    myStream.Close()
                End If
            End Try
        End If

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' GroupBox2 is moved aside while the dialog runs; File brings it back only when a folder
        ' separator is found.
        GroupBox2.Location = New Point(650, 30)
        Dim size1 As New Size
        File()
    End Sub

    '-----
    Sub Чтение_OGraw()
        Call Форм_OGraw()
    End Sub
    ''' <summary>
    ''' Parses the normative table: a count n, n+1 skipped lines and one more, then 16-line records
    ''' until a first field of "ZZZ". Each record gives Xhh, Xb, zagl, haim, Prim, EckPlan, EckProf,
    ''' PodPlan, EckHaim, Co_metka and three P_ values, and ends with two skipped lines. "ZZZ" in
    ''' any field stores 0 for numbers and a single space for text, and a single space is not "" for
    ''' the list filters.
    ''' </summary>
    Sub Форм_OGraw()

        Dim Стр As String
        nom = 1
        FileSystem.FileOpen(1, Disk + "\san\BAS\" + "Rus\NormativTxt\OGRAWBsych.txt ", OpenMode.Input)
        Dim n_uzl = CInt(LineInput(1))
        ' Runs from 0 to n inclusive: a count of 5 skips six lines.
        For i = 0 To n_uzl
            Стр = LineInput(1)
        Next
        Стр = LineInput(1)
        Dim j = 1
14:     For i = 1 To 9999
            On Error GoTo L0
            ' j is raised before each record, so the first record lands at index 2 and index 1 is
            ' never filled here.
            j = j + 1
            Dim cod = 0
            Стр = LineInput(1)
            If Стр = "ZZZ" Then Exit For
            Dim ko = Int(Val(Стр))
            Стр = LineInput(1)
            If Стр = "ZZZ" Then Xhh(j) = 0 Else Xhh(j) = Val(Стр)
            Стр = LineInput(1)
            If Стр = "ZZZ" Then Xb(j) = 0 Else Xb(j) = Val(Стр)
            Стр = LineInput(1)
            If Стр = "ZZZ" Then zagl(j) = 0 Else zagl(j) = Val(Стр)
            Стр = LineInput(1)
            If Стр = "ZZZ" Then haim(j) = " " Else haim(j) = Стр
            Стр = LineInput(1)
            If Стр = "ZZZ" Then Prim(j) = " " Else Prim(j) = Стр
            Стр = LineInput(1)
            If Стр = "ZZZ" Then EckPlan(j) = " " Else EckPlan(j) = Стр
            Стр = LineInput(1)
            If Стр = "ZZZ" Then EckProf(j) = " " Else EckProf(j) = Стр
            Стр = LineInput(1)
            If Стр = "ZZZ" Then PodPlan(j) = " " Else PodPlan(j) = Стр
            Стр = LineInput(1)
            If Стр = "ZZZ" Then EckHaim(j) = " " Else EckHaim(j) = Стр
            Стр = LineInput(1)
            If Стр = "ZZZ" Then Co_metka(j) = 0 Else Co_metka(j) = Int(Val(Стр))
            Стр = LineInput(1)
            If Стр = "ZZZ" Then P_сверху(j) = 0 Else P_сверху(j) = Int(Val(Стр))
            Стр = LineInput(1)
            If Стр = "ZZZ" Then P_снизу(j) = 0 Else P_снизу(j) = Int(Val(Стр))
            Стр = LineInput(1)
            If Стр = "ZZZ" Then P_ординате(j) = 0 Else P_ординате(j) = Int(Val(Стр))
            Стр = LineInput(1)
            Стр = LineInput(1)
        Next
L0:
33:     FileClose(1)
        ' Three records then "ZZZ" leave j at 5, so N_Gryp is 4, the last filled index. A read
        ' error jumps here too, leaving out the record that was being read.
        N_Gryp = j - 1
    End Sub

    '------------------
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Setting a radio button here runs its CheckedChanged handler whenever the check state
        ' changes, which writes "AcadCivil" back; a missing setting thus ends up stored as
        ' "Civil".
        VidAcad = GetSetting("ZaldaTra", "Startup", "AcadCivil", "")
        If VidAcad = "Acad" Then
            RadioButton6.Checked = True
        Else
            RadioButton7.Checked = True

        End If

        Nastroyka()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        '---------добавление-----------
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Label5.Text = "Cеть - " + Names
        '-------------------------------
        Label1.Text = DirR
        Label5.Text = "Cеть - " + Names
        Stroka = Names
        ' After the loop Stroka holds the last line of the file; with no lines it keeps the saved
        ' Names. The fields are split at the underscore, with the suffix limited to three
        ' characters.
        If Dir(DirR + "obekt.pro") = "" Then
        Else
            FileSystem.FileOpen(1, DirR + "obekt.pro", OpenMode.Input)
            ListBox1.Items.Clear()
            While Not EOF(1)
                Stroka = LineInput(1)
                ListBox1.Items.Add(Stroka)
            End While

            FileSystem.FileClose(1)
            If Mid(Stroka, 2, 1) = "_" Then
                Label4.Text = Mid(Stroka, 1, 2)
                TextBox1.Text = Mid(Stroka, 3, 3)
            End If
            If Mid(Stroka, 3, 1) = "_" Then
                Label4.Text = Mid(Stroka, 1, 2)
                TextBox1.Text = Mid(Stroka, 4, 3)
            End If
            If Mid(Stroka, 4, 1) = "_" Then
                Label4.Text = Mid(Stroka, 1, 3)
                TextBox1.Text = Mid(Stroka, 5, 3)
            End If

            ' "d:\" is the default tree root when no drive was chosen.
            If dis = "" Then dis = "d:\"
            mRootPath = dis
            ListBox2.Visible = True
            Dim anode As String = " "
            Dim node1 As New TreeNode
            node1.Text = RootPath
            node1.Tag = RootPath
            node1.Nodes.Add("*DUMMY*")
            TreeView1.Nodes.Add(node1)
            ' With no working folder the saved-name split below is skipped.
            If Label1.Text = "" Then GoTo L0

            Nastroyka()
            ' The saved Names overrides the split of the last list line, in the order underscore
            ' third, second, fourth, so a later match wins.
            Stroka = Names
            Label4.Text = Names
            Label5.Text = "Cеть - " + Names
            If Mid(Stroka, 3, 1) = "_" Then
                Label4.Text = Mid(Stroka, 1, 3)
                TextBox1.Text = Mid(Stroka, 4, 3)
            End If
            If Mid(Stroka, 2, 1) = "_" Then
                Label4.Text = Mid(Stroka, 1, 1)
                TextBox1.Text = Mid(Stroka, 3, 3)
            End If
            If Mid(Stroka, 4, 1) = "_" Then
                Label4.Text = Mid(Stroka, 1, 4)
                TextBox1.Text = Mid(Stroka, 5, 3)
            End If
            '-------------add--------

        End If
' With prob at 0, ListBox2 selections are used untrimmed until a table-based list is shown.
L0:     prob = 0
        Stroka = TextBox14.Text
    End Sub

    ''' <summary>
    ''' Same folder split as File, for a picture; ".jpg" also has four characters, so the minus 4
    ''' drops it.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim myStream As Stream = Nothing
        Dim openFileDialog1 As New OpenFileDialog()
        Dim ja1 As Integer

        openFileDialog1.InitialDirectory = DirR
        openFileDialog1.Filter = "jpg files (*.jpg)|*.jpg"
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try

                myStream = openFileDialog1.OpenFile()
                Stroka = openFileDialog1.FileName
                ja1 = Len(Stroka)
                For i = ja1 To 1 Step -1
                    If Mid(Stroka, i, 1) = IO.Path.DirectorySeparatorChar Then
                        ComboBox1.Text = Mid(Stroka, i + 1, ja1 - i - 4)
                        DirR = Mid(Stroka, 1, i)
                        Label1.Text = DirR
                        SaveSetting("ZaldaTra", "Startup", "DirR", DirR)
                        Label5.Text = "Выполните задание сети"
                        Label5.ForeColor = Color.Red
                        Call Obekt()
                        GroupBox1.Enabled = True
                        Dim size1 As New Size
                        GroupBox2.Location = New Point(10, 60)
                        size1.Width = 600
                        size1.Height = 450
                        Me.Size = size1
                        GroupBox1.Enabled = True
                        Exit Sub
                    End If
                Next
                If (myStream IsNot Nothing) Then
                End If

            Catch Ex As Exception
                MessageBox.Show("Cannot read file from disk. Original error: " & Ex.Message)

            Finally
                ' Check this again, since we need to make sure we didn't throw an exception on open.
                If (myStream IsNot Nothing) Then
                    myStream.Close()
                End If
            End Try
        End If

    End Sub
    '---------------
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        ' 1 and -1 from RadioButton4 and 5 differ only in the TipPic they set; both show the same
        ' fields.
        TipPic = 1
        TextBox24.Visible = True
        TextBox2.Visible = True
        Label12.Visible = True
        Label15.Visible = True
        Label16.Visible = True
        Label17.Visible = True
        Label18.Visible = True
        Label19.Visible = True

    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        TipPic = -1
        TextBox24.Visible = True
        TextBox2.Visible = True
        Label12.Visible = True
        Label15.Visible = True
        Label16.Visible = True
        Label17.Visible = True
        Label18.Visible = True
        Label19.Visible = True
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        ' Resets both fields to 0, so Button1 then stores 0 for "Nom_pic" and "Vel_pic" and writes
        ' 0 into the depth file.
        TipPic = 0
        TextBox24.Text = 0
        TextBox2.Text = 0

    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        ' RadioButton6 and RadioButton7 store the same key, "AcadCivil", which Form1_Load reads
        ' back to restore the choice.
        SaveSetting("ZaldaTra", "Startup", "AcadCivil", "Acad")
    End Sub

    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        SaveSetting("ZaldaTra", "Startup", "AcadCivil", "Civil")
    End Sub
End Class
