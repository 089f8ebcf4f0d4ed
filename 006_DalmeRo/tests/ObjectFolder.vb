Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports CadHost
Imports TestKit.Kit

''' <summary>An object folder (DirR) made for a test, with the settings that point the part at it.</summary>
Public Module ObjectFolder

    Public ReadOnly Plugin As Reflection.Assembly = GetType(DalmeRo.ClassDalmeRo).Assembly

    Private Function RepoRoot(<CallerFilePath> Optional here As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(here), "..", ".."))
    End Function

    ''' <summary>
    ''' A new object folder holding the files of tests/data/obj (road D1: a straight from (1000,1000)
    ''' to the corner (1240,1320), a right turn of 90° with R 200 and clothoids of 50 m, a straight to
    ''' (1560,1080); the ground plane z = 100 + 0.01(x - 1000) + 0.02(y - 1000); a red line through
    ''' 101 at 0, 108 at 300 and 107 at the end; the section type Тип1); returns DirR.
    ''' </summary>
    Public Function NewFolder(name As String, ParamArray leaveOut() As String) As String
        Dim dir = TempDir("dalmero_" & name) & "/"
        For Each f In Directory.GetFiles(Path.Combine(RepoRoot(), "006_DalmeRo", "tests", "data", "obj"))
            If Not leaveOut.Contains(Path.GetFileName(f)) Then File.Copy(f, dir & Path.GetFileName(f))
        Next
        Directory.CreateDirectory(dir & "work")
        Setting("DirR", dir)
        Setting("Disk", Path.Combine(RepoRoot(), "disk"))
        Setting("Names", "D1")
        Setting("Rus", "Rus")
        Setting("FolderWork", dir & "work")
        Return dir
    End Function

    ''' <summary>
    ''' A new object folder (as NewFolder) set to road D2, 1048.71 m: a straight from (850,1340) to
    ''' the corner (1450,1090), a right turn to (0.8,-0.6) with R 1000 and no clothoids, a straight
    ''' to (1770,850), over the ground 104.7 to 106.2. The red line runs through
    ''' 106.3 at 0, 107.5 at 500 (vertical curve R 2000) and 105.9 at the end; the section type Тип1
    ''' from 0 to 400, Тип2 (lane 3 m at -20‰, slope 1:2) from 600.
    ''' </summary>
    Public Function NewFolderD2(name As String) As String
        Dim dir = NewFolder(name)
        Setting("Names", "D2")
        Return dir
    End Function

    ''' <summary>The lines of a file, their fields joined by single spaces.</summary>
    Public Function Rows(path As String) As String()
        Return File.ReadAllLines(path).Select(Function(l) String.Join(" ", l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))).ToArray()
    End Function

    ''' <summary>Runs the command (its message boxes answered OK) and returns the form it opened.</summary>
    Public Function Open(Of T As Form)(command As String, Optional ByRef messages As List(Of String) = Nothing) As T
        messages = Answering(Sub() RunCommand(Plugin, command))
        Return OpenForm(Of T)()
    End Function

    ''' <summary>Runs the action with the host's prompts answered by the points in turn.</summary>
    Public Function Picking(action As Action, ParamArray points() As String) As List(Of String)
        Dim oldIn = Console.In, oldOut = Console.Out
        Console.SetIn(New StringReader(String.Join(vbLf, points) & vbLf))
        Console.SetOut(New StringWriter())
        Try
            Return Answering(action)
        Finally
            Console.SetIn(oldIn) : Console.SetOut(oldOut)
        End Try
    End Function

    ''' <summary>Clicks a button; returns the texts of the message boxes it showed (answered OK).</summary>
    Public Function Click(button As Button) As List(Of String)
        Return Answering(Sub() button.PerformClick())
    End Function

    ''' <summary>The entities of the current drawing on a layer (any layer when Nothing), of one kind.</summary>
    Public Function Drawn(layer As String, Optional kind As String = Nothing) As List(Of Entity)
        Return Drawing.Current.ModelSpace.Cast(Of Entity)().
            Where(Function(e) (layer Is Nothing OrElse e.Layer = layer) AndAlso (kind Is Nothing OrElse e.ObjectName = kind)).ToList()
    End Function

    ''' <summary>The texts of the current drawing.</summary>
    Public Function Texts(Optional layer As String = Nothing) As List(Of String)
        Return Drawn(layer, "AcDbText").Select(Function(e) e.TextString).ToList()
    End Function
End Module

''' <summary>Points equal within a tolerance.</summary>
Friend Class Near
    Implements IEqualityComparer(Of Double())
    Private ReadOnly tolerance As Double
    Public Sub New(Optional tolerance As Double = 0.002)
        Me.tolerance = tolerance
    End Sub
    Public Overloads Function Equals(a() As Double, b() As Double) As Boolean Implements IEqualityComparer(Of Double()).Equals
        Return Enumerable.Range(0, Math.Min(a.Length, b.Length)).All(Function(i) Math.Abs(a(i) - b(i)) <= tolerance)
    End Function
    Public Overloads Function GetHashCode(a() As Double) As Integer Implements IEqualityComparer(Of Double()).GetHashCode
        Return 0
    End Function
End Class
