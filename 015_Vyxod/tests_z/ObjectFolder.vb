Imports System.IO
Imports System.Runtime.CompilerServices
Imports TestKit.Kit

''' <summary>An object folder (DirR) made for a test, with the settings that point the ZWCAD parts at it.</summary>
Public Module ObjectFolder

    ''' <summary>The repository's root, found from this file's place in it.</summary>
    Public Function RepoRoot(<CallerFilePath> Optional here As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(here), "..", ".."))
    End Function

    ''' <summary>
    ''' A new object folder holding the profile's object files (015_Vyxod/tests/data/obj), with DirR,
    ''' Disk (the repository's install folder), Names, Rus and FolderWork set; returns DirR (ends with "/").
    ''' </summary>
    Public Function NewFolder(name As String) As String
        Dim dir = TempDir("zvyxod_" & name) & "/"
        For Each f In Directory.GetFiles(Path.Combine(RepoRoot(), "015_Vyxod", "tests", "data", "obj"))
            File.Copy(f, dir & Path.GetFileName(f))
        Next
        File.WriteAllText(dir & "obekt.pro", "K1" & vbCrLf)
        Directory.CreateDirectory(dir & "work")
        Setting("DirR", dir)
        Setting("Disk", Path.Combine(RepoRoot(), "disk"))
        Setting("Names", "K1")
        Setting("Rus", "rus")
        Setting("FolderWork", dir & "work")
        Nastroyka()
        Return dir
    End Function

    ''' <summary>
    ''' Writes the route with the program's own writer (запись): four wells 40 m apart falling east
    ''' (x 1000..1120, y 500), section 1, scale 1:500, the first well numbered below 1000.
    ''' </summary>
    Public Sub WriteRoute()
        Nz = 4 : AX = 0.2
        For p As Integer = 1 To Nz
            KoordXc(p) = 1000 + If(p = 1, 0, 40 * (p - 2)) : KoordYc(p) = 500
            KoordX(p) = 1000 + 40 * (p - 1) : KoordY(p) = 500
            h(p) = 100 - 0.2 * p : HAT(p) = h(p) : HHT(p) = h(p)
            OKT(p) = 98 - 0.3 * p : oci(p) = OKT(p)
            dl(p) = If(p < Nz, 40, 0) : Ykl(p) = If(p < Nz, -0.0075, 0)
            Nse(p) = 1 : No(p) = If(p = 1, 10, 1001) : NOMKOL(p) = CStr(p)
        Next
        запись()
    End Sub
End Module
