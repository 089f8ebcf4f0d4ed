Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports CadHost
Imports TestKit.Kit

''' <summary>What the tests of 008 share: the object folder, the install folder, picks and clicks.</summary>
Module Places

    ''' <summary>The repository's install folder (catalogues, templates).</summary>
    Public ReadOnly RepoDisk As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Here()), "..", "..", "disk"))

    Private Function Here(<CallerFilePath> Optional file As String = Nothing) As String
        Return file
    End Function

    ''' <summary>
    ''' A new object folder (DirR, with its obekt.pro) and work folder, the install folder, network
    ''' K1; a new empty drawing, the only one open. Returns DirR (ending in "/"). The code reads some
    ''' values under two spellings (Disk and disk, AcadCivil and acadCivil), one value on Windows; Mono's
    ''' registry tells case apart, so both are set.
    ''' </summary>
    Public Function ObjectFolder(name As String, Optional disk As String = Nothing) As String
        Dim dir = TempDir(name) & "/"
        Directory.CreateDirectory(dir & "fw")
        File.WriteAllText(dir & "obekt.pro", "K1" & vbLf)
        Setting("DirR", dir) : Setting("FolderWork", dir & "fw") : Setting("Disk", If(disk, RepoDisk)) : Setting("disk", If(disk, RepoDisk))
        Setting("Names", "K1") : Setting("Rus", "Rus") : Setting("AcadCivil", "Acad") : Setting("acadCivil", "Acad") : Setting("internet", "0")
        For Each d In Drawing.OpenDrawings.ToList()
            d.Close()
        Next
        Drawing.Activate(New Drawing())
        ChDir(dir)
        Return dir
    End Function

    ''' <summary>
    ''' An install folder (San is san, as in the repository's) whose san/prof holds the outside programs named: each records its working
    ''' folder, its name and its arguments in the file ran.txt beside san.
    ''' </summary>
    Public Function OutsideDisk(name As String, ParamArray programs() As String) As String
        Dim disk = TempDir(name)
        Directory.CreateDirectory(disk & "/san/prof")
        Process.Start("ln", "-s san " & disk & "/San").WaitForExit()
        For Each p In programs
            File.WriteAllText(disk & "/san/prof/" & p, "#!/bin/sh" & vbLf & "echo ""$PWD $(basename $0) $*"" >> " & disk & "/ran.txt" & vbLf)
            Process.Start("chmod", "+x " & disk & "/san/prof/" & p).WaitForExit()
        Next
        Return disk
    End Function

    ''' <summary>What the outside programs of that install folder recorded (they run on their own: wait a little).</summary>
    Public Function Ran(disk As String) As String
        For i = 1 To 50
            If File.Exists(disk & "/ran.txt") Then Return File.ReadAllText(disk & "/ran.txt").Trim()
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    ''' <summary>Runs the action with the host's prompts answered in turn (no answer left = Esc).</summary>
    Public Sub Picking(action As Action, ParamArray answers() As String)
        Dim oldIn = Console.In, oldOut = Console.Out
        Console.SetIn(New StringReader(String.Join(vbLf, answers) & vbLf))
        Console.SetOut(New StringWriter())
        Try
            action()
        Finally
            Console.SetIn(oldIn) : Console.SetOut(oldOut)
        End Try
    End Sub

    ''' <summary>Clicks the button as a person does: its tab page is brought forward first.</summary>
    Public Sub Press(button As Button)
        Dim c As Control = button
        While c IsNot Nothing
            Dim page = TryCast(c, TabPage)
            If page IsNot Nothing Then CType(page.Parent, TabControl).SelectedTab = page
            c = c.Parent
        End While
        button.PerformClick()
    End Sub

    ''' <summary>Runs the action; the file dialog it opens is answered with that file.</summary>
    Public Sub ChoosingFile(action As Action, file As String)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso x.GetType().Name = "DialogForm").ToList()
                    Dim dialog = f.GetType().GetField("owner", flags).GetValue(f)
                    CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = file
                    CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub

    Public Function Drawn(kind As String, Optional layer As String = Nothing) As List(Of Entity)
        Return Drawing.Current.ModelSpace.Cast(Of Entity)().
            Where(Function(e) e.ObjectName = kind AndAlso (layer Is Nothing OrElse e.Layer = layer)).ToList()
    End Function

    Public Sub CloseForms()
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub
End Module
