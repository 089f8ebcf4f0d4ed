Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Trass
Imports Vyxod

''' <summary>Object folders (DirR) made for a test, and what a person does in the host around a command.</summary>
Public Module ObjectFolder
    Public ReadOnly Plugin As Reflection.Assembly = GetType(ClassTrass).Assembly

    Public Function RepoRoot(<CallerFilePath> Optional here As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(here), "..", ".."))
    End Function

    ''' <summary>
    ''' A new object folder whose obekt.pro lists the networks (the first is Names); the settings point
    ''' at it and at the repository's install folder; the forms of earlier tests are closed. Returns DirR.
    ''' </summary>
    Public Function NewFolder(name As String, Optional networks As String = "K1") As String
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Dim dir = TempDir("trass_" & name) & "/"
        File.WriteAllLines(dir & "obekt.pro", networks.Split(" "c))
        Setting("DirR", dir) : Setting("Disk", Path.Combine(RepoRoot(), "disk"))
        Setting("Names", networks.Split(" "c)(0)) : Setting("Rus", "Rus") : Setting("rus", "Rus")
        Setting("FolderWork", dir) : Setting("internet", "0")
        Return dir
    End Function

    ''' <summary>Route of the network, written by the program's .fl1 writer: wells 1-3, 40 m apart, section 1.</summary>
    Public Sub WriteRoute(dir As String, Optional network As String = "K1")
        Nastr.DirR = dir : Nastr.Names = network : Nz = 3
        For p = 1 To 3
            KoordX(p) = 40 * (p - 1) : KoordY(p) = 0 : KoordXc(p) = 40 * Math.Max(p - 2, 0) : KoordYc(p) = 0
            No(p) = 1001 : Nse(p) = 1 : NOMKOL(p) = CStr(p) : dl(p) = If(p < 3, 40, 0)
        Next
        запись()
    End Sub

    ''' <summary>Section 1 of sewers: a channel (KanalK.sec) with one pipe in it (KanalK.tryb), as frmKanal writes them.</summary>
    Public Sub WriteSections(dir As String)
        Dim sep = "______________________________________________________"
        File.WriteAllLines(dir & "KanalK.sec", {"9", "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", sep,
                                                "1", "0", "Левый", "1200", "1500", "150", "200", "150", "100", "100", sep})
        File.WriteAllLines(dir & "KanalK.tryb", {"9", "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", sep,
                                                 "1", "Труба ", "Левый", "400", "200", "530", "10", "50", "", "Труба стальная", sep})
    End Sub

    ''' <summary>
    ''' Markers on the plan (Koord_nad.txt: last index, then id, x, y, code 1, code 2, name each) near the
    ''' wells of WriteRoute: section 2 at well 1, wet ground at well 2, well K-7 (codes 2 and 5) at well 3;
    ''' and no label rules (Name_nad.txt).
    ''' </summary>
    Public Sub WriteMarkers(dir As String)
        File.WriteAllLines(dir & "Koord_nad.txt", {"2", "S2", "0.5", "0", "0", "0", "", "Г_Мок", "40", "0.5", "0", "0", "",
                                                    "K-7", "80", "0", "2", "5", "Колодец"})
        File.WriteAllLines(dir & "Name_nad.txt", {"0"})
    End Sub

    Public Function Current() As CadHost.Drawing
        Return CadHost.Drawing.Current
    End Function

    ''' <summary>The current drawing as its file holds it.</summary>
    Public Function DrawingText() As String
        Dim w As New StringWriter()
        Current().Write(w)
        Return w.ToString()
    End Function

    Public Function Drawn(kind As String) As List(Of Object)
        Return Current().ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = kind).ToList()
    End Function

    ''' <summary>Opens a drawing file of the folder (written with these entity lines) and runs the command on it through the launcher.</summary>
    Public Function RunOn(drawing As String, command As String, Optional input As String = "", Optional entities() As String = Nothing) As String
        File.WriteAllLines(drawing, {"Drawing" & vbTab & "activelayer=0"}.Concat(If(entities, {})))
        CadHost.Drawing.OpenFile(drawing)
        Dim out As New StringWriter()
        Picking(Sub() Launcher.Program.Invoke(Plugin, command), out, input)
        Return out.ToString()
    End Function

    ''' <summary>Runs the action with the host's prompts answered by the lines of input.</summary>
    Public Sub Picking(action As Action, out As TextWriter, ParamArray lines() As String)
        Dim oldIn = Console.In, oldOut = Console.Out
        Console.SetIn(New StringReader(String.Join(vbLf, lines) & vbLf))
        Console.SetOut(out)
        Try
            action()
        Finally
            Console.SetIn(oldIn) : Console.SetOut(oldOut)
        End Try
    End Sub

    ''' <summary>Runs the action; a form of that type that it shows modally is closed as soon as it is up, and returned.</summary>
    Public Function Closing(Of T As Form)(action As Action) As T
        Dim seen As T = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = OpenForm(Of T)()
                                   If f IsNot Nothing AndAlso f.Visible Then seen = f : f.Close()
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function
End Module
