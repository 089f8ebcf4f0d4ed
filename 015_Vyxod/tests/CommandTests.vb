Imports System.IO
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Vyxod
Imports Xunit

''' <summary>The commands of ClassVyxod as the launcher runs them, on an object folder made for each test.</summary>
Public Class CommandTests
    ''' <summary>
    ''' The assembly that holds ClassVyxod; every RunCommand call in this class passes it along with
    ''' the command's name.
    ''' </summary>
    Shared ReadOnly App As Reflection.Assembly = GetType(ClassVyxod).Assembly

    Shared Function Current() As CadHost.Drawing
        Return CadHost.Drawing.Current
    End Function

    ''' <summary>The entities of that kind (ObjectName) in the current drawing.</summary>
    Shared Function Entities(kind As String) As List(Of Object)
        ' Entities are late-bound, so the filter reads ObjectName from each one. The result keeps
        ' model-space order, and the assertions that compare whole arrays or take the first few
        ' depend on that order.
        Return Current().ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = kind).ToList()
    End Function

    Shared Function Texts() As String()
        ' The strings come out in model-space order, so the array comparisons below also check the
        ' order in which the texts were drawn.
        Return Entities("AcDbText").Select(Function(t) CStr(t.TextString)).ToArray()
    End Function

    <Theory>
    <InlineData("Korlin")>
    <InlineData("Вычислить")>
    <InlineData("Нарисовать")>
    <InlineData("CProf")>
    <InlineData("Yzel_Prof")>
    Public Sub AKeyCommandStopsAtTheKeyCheck(command As String)
        Dim dir = NewFolder("gate")
        WriteRoute()
        ' The route file's contents are taken before the run so the test can prove the command did
        ' not rewrite it.
        Dim before = File.ReadAllText(dir & "K1.fl1")
        Setting("eng", "0")
        ' Answering collects the messages raised while the command runs, and the key-problem
        ' message must be among them.
        Dim asked = Answering(Sub() RunCommand(App, command))
        Assert.Contains("Проблемы с ключом", asked)
        Assert.Empty(Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Visible))
        Assert.Equal(before, File.ReadAllText(dir & "K1.fl1"))
        Assert.Empty(Directory.GetFiles(dir & "work"))
        Assert.Equal("0", GetSetting("ZaldaTra", "Startup", "eng"))
    End Sub

    <Fact>
    Public Sub NastrProfOpensTheBaseDrawingOfTheObjectFolder()
        Dim dir = NewFolder("nastrprof")
        RunCommand(App, "NastrProf")
        Assert.Equal(dir & "Подоснова.dwg", Current().FullName)
        File.Delete(dir & "Подоснова.dwg")
        ' Once the base drawing is gone, the command raises exactly this one message instead of
        ' opening anything.
        Assert.Equal({"В рабочем каталоге нет файла Подоснова.dwg"}, Answering(Sub() RunCommand(App, "NastrProf")))
    End Sub

    <Theory>
    <InlineData("russ", "rus")>
    <InlineData("ukrain", "ukr")>
    Public Sub TheLanguageCommandsSetTheLanguage(command As String, language As String)
        Dim dir = NewFolder("lang")
        RunCommand(App, command)
        Assert.Equal(language, GetSetting("ZaldaTra", "Startup", "Rus"))
        Assert.Equal(language, File.ReadAllText(dir & "SSSR.").Trim())
    End Sub

    <Fact>
    Public Sub Htamp11SavesTheStampDrawingInPlace()
        Dim dir = NewFolder("htamp")
        ' The stamp drawing is written in the host's tab-separated text form: one line entity with
        ' its handle and points.
        File.WriteAllText(dir & "ShtampPrav.dwg", "AcDbLine" & vbTab & "handle=7" & vbTab & "points=0,0,0;5,0,0")
        RunCommand(App, "Htamp11")
        Assert.Equal(dir & "ShtampPrav.dwg", Current().FullName)
        ' A file that now begins with a Drawing header means the command saved the drawing over
        ' the same path it opened.
        Assert.StartsWith("Drawing" & vbTab & "activelayer=", File.ReadAllText(dir & "ShtampPrav.dwg"))
    End Sub

    <Fact>
    Public Sub VybPodPRFWritesTheChosenTableVariants()
        Dim dir = NewFolder("vybpodprf")
        ' A separate install folder gives the second copy of the chosen variants somewhere to be
        ' written.
        Dim disk = TempDir("vyxod_disk") & "/"
        Directory.CreateDirectory(disk & "san/BAS")
        Setting("Disk", disk)
        RunCommand(App, "VybPodPRF")
        Dim form = OpenForm(Of frmPodpr0)()
        form.TabControl1.SelectedTab = form.TabPage2
        form.Buttonk2.PerformClick()
        form.Button10.PerformClick()
        form.Button11.PerformClick()
        Dim written = File.ReadAllLines(dir & "Podprf.pro")
        ' The first line holds the chosen variants; its second field is " 2".
        Assert.Equal("1, 2,1,1,1,1, 1, 500", written(0))
        Assert.Equal(written, File.ReadAllLines(disk & "san/BAS/Podprf.pro "))
        ReadPodPrf()
        ' Reading the file back turns that " 2" field into Kv "2", without the space.
        Assert.Equal("2", Kv)
    End Sub

    <Fact>
    Public Sub TabTextWritesTheChosenLineAtThePickedPoint()
        NewFolder("tabtext")
        WriteRoute()
        RunCommand(App, "TabText")
        Dim form = OpenForm(Of frmtab1)()
        ' The pick button reads the picked point from standard input, so the point is queued here
        ' before each click.
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        form.RadioButton1.Checked = True
        form.ComboBox1.SelectedIndex = 0
        form.Button2.PerformClick()
        ' a base line goes to the nearest station (x 120) and 5 up, once after a switch of list,
        ' then 5 down as every line
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        form.RadioButton3.Checked = True
        form.RadioButton2.Checked = True
        form.ComboBox1.SelectedIndex = 0
        form.Button2.PerformClick()
        form.Close()
        Assert.Equal({"Футляр стальной d325x8", "Основание песчаное h=0.10 м"}, Texts())
        ' The first line goes 2 right of and 5 below the pick, so (100, 50) becomes (102, 45). The
        ' base line goes to station x 120, then 2 right, with its 5 up and 5 down cancelling:
        ' (122, 50).
        Assert.Equal({102.0, 45.0, 122.0, 50.0}, Entities("AcDbText").SelectMany(Function(t) CType(t.InsertionPoint, Double()).Take(2)).ToArray())
    End Sub

    <Fact>
    Public Sub TabTextWritesTheContinuationLineOfTheChosenEntryAfterASwitchOfList()
        NewFolder("tabcont")
        WriteRoute()
        RunCommand(App, "TabText")
        Dim form = OpenForm(Of frmtab1)()
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        form.RadioButton4.Checked = True
        form.RadioButton1.Checked = True
        ' After a switch of list, entry 1 is written as two texts: the entry and its continuation
        ' line.
        form.ComboBox1.SelectedIndex = 1
        form.Button2.PerformClick()
        form.Close()
        Assert.Equal({"Труба ПВХ d200 SN8", "L=12.0 м"}, Texts())
    End Sub

    <Fact>
    Public Sub TabTextShowsTheFormAgainWhenThePickIsCancelledTwice()
        NewFolder("tabcancel")
        WriteRoute()
        RunCommand(App, "TabText")
        Dim form = OpenForm(Of frmtab1)()
        ' An empty reader ends input at once, so both tries at the pick get no point.
        Console.SetIn(New StringReader(""))
        form.Button1.PerformClick()
        Assert.True(form.Visible)
        ' With no point picked, the list choices stay disabled.
        Assert.False(form.RadioButton1.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub TabTextAddsTheTypedNotesToTheNotesListAndWritesTheNotes()
        NewFolder("tabnotes")
        WriteRoute()
        ' The install folder's tables, and a notes list of its own (the notes are added to it).
        Dim disk = TempDir("vyxod_tabdisk")
        ' The tables are copied in so the form has its lists. The notes list gets a file of its
        ' own, so the notes added during the run do not touch the repository's copy.
        Directory.CreateDirectory(disk & "/san/BAS/Rus/NormativTxt") : Directory.CreateDirectory(disk & "/san/bas/rus/tab")
        For Each f In Directory.GetFiles(Path.Combine(RepoRoot(), "disk/san/BAS/Rus/NormativTxt"))
            File.Copy(f, disk & "/san/BAS/Rus/NormativTxt/" & Path.GetFileName(f))
        Next
        File.WriteAllLines(disk & "/san/bas/rus/tab/prim", {"Примечания:", "1. Отметки в метрах."})
        Setting("Disk", disk)
        RunCommand(App, "TabText")
        Dim form = OpenForm(Of frmtab1)()
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        Assert.True(form.RadioButton5.Enabled) ' the notes can be chosen once a point is picked
        form.RadioButton5.PerformClick()
        ' Each note typed into the combo and added with Button3 is appended after the list's
        ' existing lines.
        For Each note In {"2. Трубы стальные.", "3. Колодцы по т.п. 902-09-22.84."}
            form.ComboBox1.Text = note
            form.Button3.PerformClick()
        Next
        form.Button2.PerformClick()
        form.Close()
        ' The header and the existing note come first, then the typed notes in the order they were
        ' added.
        Assert.Equal({"Примечания:", "1. Отметки в метрах.", "2. Трубы стальные.", "3. Колодцы по т.п. 902-09-22.84."}, Texts())
    End Sub

    <Fact>
    Public Sub GeoDrawsTheBoreholeColumn()
        NewFolder("geo")
        WriteRoute()
        RunCommand(App, "Geo")
        Dim form = OpenForm(Of frmGeo0)()
        Console.SetIn(New StringReader("200,900"))
        form.Button1.PerformClick()
        form.TextBox1.Text = "Скв. 1"
        form.ComboBox1.SelectedIndex = 15
        form.ComboBox2.SelectedIndex = 2
        form.ComboBox3.SelectedIndex = 30
        form.Button2.PerformClick()
        form.Close()
        ' The first three texts are the column heading, the borehole name from TextBox1 and the
        ' groundwater mark.
        Assert.Equal({"Скважина", "Скв. 1", "УГВ"}, Texts().Take(3).ToArray())
        Assert.NotEmpty(Entities("AcDbHatch"))
    End Sub

    ''' <summary>A second soil chosen without its bottom ends the column after the first layer: one hatch, none without its boundary.</summary>
    <Fact>
    Public Sub GeoStopsAtALayerWithoutItsBottom()
        NewFolder("geo_stop")
        WriteRoute()
        RunCommand(App, "Geo")
        Dim form = OpenForm(Of frmGeo0)()
        Console.SetIn(New StringReader("200,900"))
        form.Button1.PerformClick()
        form.ComboBox2.SelectedIndex = 2
        form.ComboBox3.SelectedIndex = 30
        ' The second soil is chosen here, but no bottom is chosen for it.
        form.ComboBox4.SelectedIndex = 1
        form.Button2.PerformClick()
        form.Close()
        Assert.Single(Entities("AcDbHatch"))
    End Sub

    <Fact>
    Public Sub GeoCloiListsTheLayersAndTakesTheChosenOne()
        NewFolder("geocloi")
        WriteRoute()
        RunCommand(App, "GeoCloi")
        Dim form = OpenForm(Of FrmGeoCloi0)()
        Assert.Equal(100, form.ComboBox2.Items.Count)
        Assert.Equal(10, form.ListBox1.Items.Count)
        form.ComboBox1.SelectedIndex = 0
        form.Close()
        ' Choice index 0 is stored as layer 1.
        Assert.Equal(1, nnGeo(1))
    End Sub

    <Fact>
    Public Sub ZemDrawsTheEarthworksTable()
        NewFolder("zem")
        WriteRoute()
        ' the last well only 1 m deep
        OKT(4) = h(4) - 1 : oci(4) = OKT(4) : запись()
        RunCommand(App, "zem")
        Dim form = OpenForm(Of frmzem0)()
        form.ListBox1.SelectedIndex = 3
        form.Button1.PerformClick()
        form.Close()
        Assert.Equal("zem", Entities("AcDbMInsertBlock").Single().Name)
        ' Each volume below is the mean of the two end areas times the 40 m length: (3.675 + 3.96)
        ' / 2 × 40 = 152.7, and (4.255 + 0.7) / 2 × 40 = 99.1.
        Assert.NotEmpty(Texts())
        ' segment 1: depths 2.1 and 2.2, width 0.7, slope 0.5 (row 4, band 2): a trapezoid's end
        ' areas (0.7 + 0.5·2.1)·2.1 and (0.7 + 0.5·2.2)·2.2 over 40 m give 152.7
        Assert.Contains(Format(152.7, "n1"), Texts())
        ' segment 3: depths 2.3 and 1.0; a loam trench up to 1.5 m deep has upright walls (slope 0):
        ' (0.7 + 0.5·2.3)·2.3 and 0.7·1.0 over 40 m give 99.1
        Assert.Contains(Format(99.1, "n1"), Texts())
        ' each segment row gets its own rule above it: y -300, -305, -310
        Assert.Equal({-300.0, -305.0, -310.0}, Entities("AcDbLine").Where(Function(l) l.StartPoint(0) = 0 AndAlso l.EndPoint(0) = 366).Take(3).Select(Function(l) CDbl(l.StartPoint(1))).ToArray())
    End Sub

    <Fact>
    Public Sub PolSODrawsTheSpecificationSheet()
        NewFolder("pol_so")
        RunCommand(App, "Pol_SO")
        Dim t = Texts()
        ' The sheet's texts keep their trailing spaces, so the comparisons must match them
        ' exactly.
        Assert.Contains("Колодец канализационный ", t)
        Assert.Contains("из сборного железобетона ", t)
        Assert.Contains("Труба ПВХ d200 ", t)
    End Sub
End Class
