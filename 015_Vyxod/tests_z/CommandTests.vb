Imports System.IO
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Xunit
Imports Z_Vyxod

''' <summary>The commands of the ZWCAD ClassVyxod (Z_Vyxod.dll) as the launcher runs them.</summary>
Public Class CommandTests
    ''' <summary>
    ''' The assembly that defines ClassVyxod; each RunCommand call in this class is given it, so
    ''' every command is run from that plugin.
    ''' </summary>
    Shared ReadOnly Plugin As Reflection.Assembly = GetType(ClassVyxod).Assembly

    ''' <summary>
    ''' A function rather than a cached field, so each call sees whichever drawing a command has
    ''' just made current, as NastrProf and Htamp11 need.
    ''' </summary>
    Shared Function Current() As CadHost.Drawing
        Return CadHost.Drawing.Current
    End Function

    ''' <summary>The entities of that kind (ObjectName) in the current drawing.</summary>
    Shared Function Entities(kind As String) As List(Of Object)
        ' The match on ObjectName is exact and late-bound, so "AcDbText" leaves out other text
        ' kinds. Model-space order is kept, which lets the tests index the result as (0), (1).
        Return Current().ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = kind).ToList()
    End Function

    Shared Function Texts() As String()
        ' The TextString of each single-line text in drawing order; tests compare whole arrays, so
        ' both the count and the order of the texts matter.
        Return Entities("AcDbText").Select(Function(t) CStr(t.TextString)).ToArray()
    End Function

    ''' <summary>019's commands make the key's object by its CLSID; that is where they stop here.</summary>
    <Theory>
    <InlineData("Korlin")>
    <InlineData("Вычислить")>
    <InlineData("Нарисовать")>
    <InlineData("CProf")>
    <InlineData("Yzel_Prof")>
    Public Sub AKeyCommandStopsAtTheKeyCheck(command As String)
        ' NewFolder returns the folder with a trailing "/", so plain concatenation such as dir &
        ' "K1.fl1" forms a path; WriteRoute writes that route file before its content is kept for
        ' comparison.
        Dim dir = NewFolder("gate")
        WriteRoute()
        Dim before = File.ReadAllText(dir & "K1.fl1")
        ' Known values are stored first, so the check after the run shows that the command left
        ' these two settings as they were.
        Setting("eng", "0") : Setting("Nom_Rac", "x")
        ' RunCommand returns what the command reported; the key check is expected to end it with
        ' an InvalidCastException.
        Dim said = RunCommand(Plugin, command)
        Assert.Contains("InvalidCastException", said)
        ' Each assertion from here checks a separate side effect that must not happen: no visible
        ' form, an unchanged route file, no file opened as the drawing, unchanged settings.
        Assert.Empty(Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Visible))
        Assert.Equal(before, File.ReadAllText(dir & "K1.fl1"))
        Assert.Equal("", Current().FullName)
        Assert.Equal({"0", "x"}, {GetSetting("ZaldaTra", "Startup", "eng"), GetSetting("ZaldaTra", "Startup", "Nom_Rac")})
    End Sub

    <Fact>
    Public Sub NastrProfOpensTheBaseDrawingOfTheObjectFolder()
        Dim dir = NewFolder("nastrprof")
        RunCommand(Plugin, "NastrProf")
        Assert.Equal(dir & "Подоснова.dwg", Current().FullName)
        ' With the base drawing removed, the second run must only show the one message; Answering
        ' returns the messages shown while its action runs.
        File.Delete(dir & "Подоснова.dwg")
        Assert.Equal({"В рабочем каталоге нет файла Подоснова.dwg"}, Answering(Sub() RunCommand(Plugin, "NastrProf")))
    End Sub

    <Theory>
    <InlineData("russ", "rus")>
    <InlineData("ukrain", "ukr")>
    Public Sub TheLanguageCommandsSetTheLanguage(command As String, language As String)
        Dim dir = NewFolder("lang")
        RunCommand(Plugin, command)
        Assert.Equal(language, GetSetting("ZaldaTra", "Startup", "Rus"))
        ' The language code goes to two places, the Rus setting and the file "SSSR." in the object
        ' folder; Trim drops the line end.
        Assert.Equal(language, File.ReadAllText(dir & "SSSR.").Trim())
    End Sub

    <Fact>
    Public Sub Htamp11SavesTheStampDrawingInPlace()
        Dim dir = NewFolder("htamp")
        ' A one-line drawing in the tab-separated text form: kind, handle, points. After the
        ' command the file must start with a "Drawing" record, which shows it was saved again
        ' under the same path.
        File.WriteAllText(dir & "ShtampPrav.dwg", "AcDbLine" & vbTab & "handle=7" & vbTab & "points=0,0,0;5,0,0")
        RunCommand(Plugin, "Htamp11")
        Assert.Equal(dir & "ShtampPrav.dwg", Current().FullName)
        Assert.StartsWith("Drawing" & vbTab & "activelayer=", File.ReadAllText(dir & "ShtampPrav.dwg"))
    End Sub

    ''' <summary>The ZWCAD reader (ReadPodPrf of ris) takes the variant that the form writes.</summary>
    <Fact>
    Public Sub VybPodPRFWritesTheVariantThatTheDrawingReads()
        Dim dir = NewFolder("vybpodprf")
        ' The install folder is a fresh temporary one, so the copy of the variant checked below
        ' can only come from this run.
        Dim disk = TempDir("zvyxod_disk") & "/"
        Directory.CreateDirectory(disk & "san/BAS")
        Setting("Disk", disk)
        RunCommand(Plugin, "VybPodPRF")
        Dim form = OpenForm(Of Vyxod.frmPodpr0)()
        form.TabControl1.SelectedTab = form.TabPage2
        form.Buttonk2.PerformClick()
        form.Button10.PerformClick()
        form.Button11.PerformClick()
        Assert.Equal("1, 2,1,1,1,1, 1, 500", File.ReadAllLines(dir & "Podprf.pro")(0))
        Assert.True(File.Exists(disk & "san/BAS/Podprf.pro "))
        ' Reads back what the form wrote. In "1, 2,1,1,1,1, 1, 500" the second field gives Kv =
        ' "2" and the last gives Koef_mas = 500.
        ReadPodPrf()
        Assert.Equal("2", Kv)
        Assert.Equal(500.0, Koef_mas)
    End Sub

    <Fact>
    Public Sub TabTextWritesTheChosenLineAtThePickedPoint()
        NewFolder("tabtext")
        WriteRoute()
        RunCommand(Plugin, "TabText")
        Dim form = OpenForm(Of frmtab1)()
        ' The pick reads its point from standard input, and a StringReader is used up, so a new
        ' one is set before each Button1 click.
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        form.RadioButton1.Checked = True
        form.ComboBox1.SelectedIndex = 0
        form.Button2.PerformClick()
        ' the pipe list snaps to station 1 (x 120) and lifts the point by 5 once, however often a
        ' list is chosen
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        form.RadioButton2.Checked = True
        form.RadioButton3.Checked = True
        form.ComboBox1.SelectedIndex = 0
        form.Button2.PerformClick()
        form.Close()
        ' The first text lands at the picked point moved by (2, -5): 102, 45. The second lands at
        ' station x 120 + 2, and y 50 - 5 + 5 = 50 after the single lift.
        Assert.Equal({"Футляр стальной d325x8", "Футляр стальной d325x8"}, Texts())
        Assert.Equal({102.0, 45.0}, CType(Entities("AcDbText")(0).InsertionPoint, Double()).Take(2).ToArray())
        Assert.Equal({122.0, 50.0}, CType(Entities("AcDbText")(1).InsertionPoint, Double()).Take(2).ToArray())
    End Sub

    <Fact>
    Public Sub TabTextWritesTheContinuationLineOfTheChosenEntryAfterASwitchOfList()
        NewFolder("tabcont")
        WriteRoute()
        RunCommand(Plugin, "TabText")
        Dim form = OpenForm(Of frmtab1)()
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        ' Switching from list 4 to list 1 before choosing entry 1 checks that the switch still
        ' yields the entry and its continuation line.
        form.RadioButton4.Checked = True
        form.RadioButton1.Checked = True
        form.ComboBox1.SelectedIndex = 1
        form.Button2.PerformClick()
        form.Close()
        Assert.Equal({"Труба ПВХ d200 SN8", "L=12.0 м"}, Texts())
        ' the casing keeps the picked point, not the station that the cover list snapped to
        Assert.Equal({102.0, 45.0}, CType(Entities("AcDbText")(0).InsertionPoint, Double()).Take(2).ToArray())
    End Sub

    <Fact>
    Public Sub TabTextAddsTheTypedNotesToTheNotesListAndWritesTheNotes()
        NewFolder("tabnotes")
        WriteRoute()
        ' The install folder's tables, and a notes list of its own (the notes are added to it).
        Dim disk = TempDir("zvyxod_tabdisk")
        ' The two spellings BAS/Rus and bas/rus are separate folders on a case-sensitive file
        ' system, so both are created.
        Directory.CreateDirectory(disk & "/san/BAS/Rus/NormativTxt") : Directory.CreateDirectory(disk & "/san/bas/rus/tab")
        For Each f In Directory.GetFiles(Path.Combine(RepoRoot(), "disk/san/BAS/Rus/NormativTxt"))
            File.Copy(f, disk & "/san/BAS/Rus/NormativTxt/" & Path.GetFileName(f))
        Next
        ' The notes list starts with two lines; the two typed notes must follow them in order.
        File.WriteAllLines(disk & "/san/bas/rus/tab/prim", {"Примечания:", "1. Отметки в метрах."})
        Setting("Disk", disk)
        RunCommand(Plugin, "TabText")
        Dim form = OpenForm(Of frmtab1)()
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        form.RadioButton5.PerformClick()
        For Each note In {"2. Трубы стальные.", "3. Колодцы по т.п. 902-09-22.84."}
            form.ComboBox1.Text = note
            form.Button3.PerformClick()
        Next
        form.Button2.PerformClick()
        form.Close()
        Assert.Equal({"Примечания:", "1. Отметки в метрах.", "2. Трубы стальные.", "3. Колодцы по т.п. 902-09-22.84."}, Texts())
    End Sub

    <Fact>
    Public Sub GeoDrawsTheBoreholeColumn()
        NewFolder("geo")
        WriteRoute()
        RunCommand(Plugin, "Geo")
        Dim form = OpenForm(Of frmGeo0)()
        Assert.Equal(4, form.ComboBox2.Items.Count)
        Console.SetIn(New StringReader("200,900"))
        ' Record.Exception lets the test go on whatever the pick click throws; its result is not
        ' checked.
        Record.Exception(Sub() form.Button1.PerformClick())
        form.TextBox1.Text = "Скв. 1"
        form.ComboBox1.SelectedIndex = 15
        form.ComboBox2.SelectedIndex = 2
        form.ComboBox3.SelectedIndex = 30
        form.Button2.PerformClick()
        form.Close()
        ' Only the first three texts are fixed here; the column draws more.
        Assert.Equal({"Скважина", "Скв. 1", "УГВ"}, Texts().Take(3).ToArray())
        Assert.NotEmpty(Entities("AcDbHatch"))
    End Sub

    ''' <summary>
    ''' Layers 1-4 with bottoms 1, 2, 3 and 4 m deep: the fourth bottom unlocks the fifth soil and
    ''' lists the fifth depths from 4 m. A fifth bottom equal to the fourth ends the column: four
    ''' hatches, none without its boundary.
    ''' </summary>
    <Fact>
    Public Sub GeoTakesTheFourthBottomAndStopsAtAnEqualBottom()
        NewFolder("geo_layers")
        WriteRoute()
        RunCommand(Plugin, "Geo")
        Dim form = OpenForm(Of frmGeo0)()
        Console.SetIn(New StringReader("200,900"))
        Record.Exception(Sub() form.Button1.PerformClick())
        ' Each line pairs a soil index with bottom index 10 for layers 1 to 4.
        form.ComboBox2.SelectedIndex = 0 : form.ComboBox3.SelectedIndex = 10
        form.ComboBox4.SelectedIndex = 1 : form.ComboBox5.SelectedIndex = 10
        form.ComboBox6.SelectedIndex = 2 : form.ComboBox7.SelectedIndex = 10
        form.ComboBox8.SelectedIndex = 3 : form.ComboBox9.SelectedIndex = 10
        Assert.True(form.ComboBox10.Enabled)
        Assert.Equal(100, form.ComboBox9.Items.Count)
        Assert.Equal("-4.00", form.ComboBox11.Items(0))
        ' Index 0 of the fifth bottom is -4.00, equal to the fourth bottom, so the column ends
        ' with four hatches.
        form.ComboBox10.SelectedIndex = 0 : form.ComboBox11.SelectedIndex = 0
        form.Button2.PerformClick()
        form.Close()
        Assert.Equal(4, Entities("AcDbHatch").Count)
    End Sub

    <Fact>
    Public Sub GeoCloiListsTheLayersAndTakesTheChosenOne()
        NewFolder("geocloi")
        WriteRoute()
        ' The layer names and nnGeo are shared state that GeoCloi reads; index 0 of the combo is
        ' the empty entry, then the names.
        ImyaGeo(1) = "Песок" : ImyaGeo(2) = "Глина" : nnGeo(1) = 0
        RunCommand(Plugin, "GeoCloi")
        Dim form = OpenForm(Of FrmGeoCloi0)()
        Assert.Equal({"", "Песок", "Глина"}, form.ComboBox1.Items.Cast(Of String)().ToArray())
        Assert.Equal(100, form.ComboBox2.Items.Count)
        form.ComboBox1.SelectedIndex = 2
        ' The list is copied before Close, so the assertions do not touch the closed form.
        Dim listed = form.ListBox1.Items.Cast(Of String)().ToArray()
        form.Close()
        Assert.Equal(3, nnGeo(1))
        Assert.Equal(10, listed.Length)
    End Sub

    <Fact>
    Public Sub ZemDrawsTheEarthworksTable()
        NewFolder("zem")
        WriteRoute()
        RunCommand(Plugin, "zem")
        Dim form = OpenForm(Of frmzem0)()
        form.ListBox1.SelectedIndex = 3
        form.Button1.PerformClick()
        ' ListBox row 3 chooses the table; one "zem" block is expected per click.
        Assert.Equal("zem", Entities("AcDbMInsertBlock").Single().Name)
        Assert.NotEmpty(Texts())
        ' segment 1: depths 2.1 and 2.2, width 0.7, slope 0.5 (row 4, band 2): a trapezoid's end
        ' areas (0.7 + 0.5·2.1)·2.1 and (0.7 + 0.5·2.2)·2.2 over 40 m give 152.7
        Assert.Contains(Format(152.7, "n1"), Texts())
        ' each segment row gets its own rule above it: y -300, -305, -310
        Assert.Equal({-300.0, -305.0, -310.0}, Entities("AcDbLine").Where(Function(l) l.StartPoint(0) = 0 AndAlso l.EndPoint(0) = 366).Take(3).Select(Function(l) CDbl(l.StartPoint(1))).ToArray())
        ' loam up to 1.5 m deep stands vertical (row 4, band 1): depths 1.1 and 1.2 give 0.7·1.1
        ' and 0.7·1.2 over 40 m, 32.2
        For p = 1 To Nz : OKT(p) = h(p) - 1 - 0.1 * p : oci(p) = OKT(p) : Next
        запись()
        ' The same form instance is shown again and run on the route that запись has just
        ' rewritten with the shallower depths.
        form.Show()
        form.Button1.PerformClick()
        form.Close()
        ' The end areas are 0.77 and 0.84, and (0.77 + 0.84) / 2 × 40 = 32.2; the first run's
        ' 152.7 is (3.675 + 3.96) / 2 × 40.
        Assert.Contains(Format(32.2, "n1"), Texts())
    End Sub

    <Fact>
    Public Sub CoexeStartsTheProgramOfTheInstallFolder()
        Dim dir = NewFolder("coexe")
        Dim disk = TempDir("zvyxod_disk") & "/"
        Directory.CreateDirectory(disk & "san/prof")
        ' A shell script is placed at the program's path; when started, it writes "started" into
        ' the object folder. chmod then makes it executable.
        File.WriteAllText(disk & "san/prof/CO_Yzel.exe", "#!/bin/sh" & vbLf & "echo started > '" & dir & "co'" & vbLf)
        Process.Start("chmod", "+x " & disk & "san/prof/CO_Yzel.exe").WaitForExit()
        Setting("Disk", disk)
        RunCommand(Plugin, "coexe")
        ' Waits at most 50 × 100 ms = 5 s for the marker file. If the file never appears, the
        ' ReadAllText below throws and the test fails.
        For i = 1 To 50
            If File.Exists(dir & "co") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("started", File.ReadAllText(dir & "co").Trim())
    End Sub

    <Fact>
    Public Sub PolSODrawsTheSpecificationSheet()
        NewFolder("pol_so")
        RunCommand(Plugin, "Pol_SO")
        Dim t = Texts()
        ' The expected texts end in a space and are compared exactly.
        Assert.Contains("Колодец канализационный ", t)
        Assert.Contains("Труба ПВХ d200 ", t)
    End Sub
End Class
