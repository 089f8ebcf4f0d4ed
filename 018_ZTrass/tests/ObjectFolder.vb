Imports System.IO
Imports System.Runtime.CompilerServices
Imports TestKit.Kit

''' <summary>An object folder (DirR) made for a test, with the settings that point the parts at it.</summary>
Public Module ObjectFolder

    ''' <summary>The repository's root, found from this file's place in it.</summary>
    Public Function RepoRoot(<CallerFilePath> Optional here As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(here), "..", ".."))
    End Function

    ''' <summary>
    ''' A new object folder holding the files of tests/data/obj (ground surface, sections SechK.txt),
    ''' with DirR, Disk (the repository's install folder), Names, Rus and FolderWork set; returns DirR.
    ''' </summary>
    Public Function NewFolder(name As String, Optional network As String = "K1") As String
        Dim dir = TempDir("ztrass_" & name) & "/"
        For Each f In Directory.GetFiles(Path.Combine(RepoRoot(), "018_ZTrass", "tests", "data", "obj"))
            File.Copy(f, dir & Path.GetFileName(f))
        Next
        File.WriteAllText(dir & "obekt.pro", network & vbCrLf)
        Directory.CreateDirectory(dir & "work")
        Setting("DirR", dir)
        Setting("Disk", Path.Combine(RepoRoot(), "disk"))
        Setting("Names", network)
        Setting("Rus", "Rus")
        Setting("rus", "Rus")
        Setting("FolderWork", dir & "work")
        Setting("internet", "0")
        Setting("acadCivil", "Acad")
        Nastroyka()
        Return dir
    End Function

    ''' <summary>
    ''' Writes the route of the current network (Names) with the program's own writer (запись): four
    ''' wells 40 m apart along y = 500 (x 1000..1120), section 1.
    ''' </summary>
    Public Sub WriteRoute()
        Nz = 4 : AX = 0.2
        For p As Integer = 1 To Nz
            KoordXc(p) = 1000 + If(p = 1, 0, 40 * (p - 2)) : KoordYc(p) = 500
            KoordX(p) = 1000 + 40 * (p - 1) : KoordY(p) = 500
            h(p) = 100 - 0.2 * p : HAT(p) = h(p)
            dl(p) = If(p < Nz, 40, 0)
            Nse(p) = 1 : No(p) = 1001 : NOMKOL(p) = CStr(p)
        Next
        запись()
    End Sub

    ''' <summary>The entities of that kind (ObjectName) in the current drawing.</summary>
    Public Function Entities(kind As String) As List(Of Object)
        Return CadHost.Drawing.Current.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = kind).ToList()
    End Function
End Module
