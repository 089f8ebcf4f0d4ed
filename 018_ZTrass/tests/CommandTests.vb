Imports System.IO
Imports System.Windows.Forms
Imports LorraLio
Imports TestKit.Kit
Imports Xunit
Imports Z_Trass

''' <summary>The commands of ClassTrass as the launcher runs them, on an object folder made for each test.</summary>
Public Class CommandTests
    ''' <summary>
    ''' The plugin assembly that each test passes to the launcher together with a command name.
    ''' </summary>
    Shared ReadOnly ZTrass As Reflection.Assembly = GetType(ClassTrass).Assembly

    Shared Function Current() As CadHost.Drawing
        Return CadHost.Drawing.Current
    End Function

    ''' <summary>Runs the command on the drawing given as text (one entity a line), the prompts answered by input.</summary>
    Shared Function RunOn(drawing As String, command As String, Optional input As String = "") As String
        ' in.dwg is written inside the test's object folder, so NewFolder must have set DirR
        ' first. The leading Drawing line makes layer 0 active before the given entities are read.
        Dim file = Path.Combine(Nastr.DirR, "in.dwg")
        IO.File.WriteAllText(file, "Drawing" & vbTab & "activelayer=0" & vbLf & drawing)
        CadHost.Drawing.OpenFile(file)
        Dim out As New StringWriter()
        ' The console is swapped so the command's prompts read from input and its output is
        ' captured. The Finally puts both streams back even if the command throws, so later tests
        ' see the real console again.
        Dim oldOut = Console.Out, oldIn = Console.In
        Console.SetOut(out) : Console.SetIn(New StringReader(input))
        Try
            Launcher.Program.Invoke(ZTrass, command)
        Finally
            Console.SetOut(oldOut) : Console.SetIn(oldIn)
        End Try
        Return out.ToString()
    End Function

    Shared Sub CloseAll()
        ' ToList copies the open forms first, because closing a form removes it from
        ' Application.OpenForms while the loop would still be walking that collection.
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub RaZ_BasOpensTheSplitFormAndSavesTheDrawingAsСтворы()
        Dim dir = NewFolder("razbas")
        RunOn("", "RaZ_Bas")
        Assert.NotNull(OpenForm(Of frmS_ct)())
        ' The drawing is saved in the object folder under the name Створы, with no extension. This
        ' shows both as the current drawing's name and as a file on disk.
        Assert.Equal(dir & "Створы", Current().FullName)
        Assert.True(File.Exists(dir & "Створы"))
        ' The split form is closed so it does not stay open for the tests that follow.
        CloseAll()
    End Sub

    <Fact>
    Public Sub Rain_Ris_KolMakesTheCollectorLayerCurrentAndStartsThePolyline()
        NewFolder("risKol")
        RunOn("", "Rain_Ris_Kol")
        ' With empty input no vertex is entered, so only the layer changes. It becomes current
        ' with red 255, and model space stays empty.
        Assert.Equal("Kollektor", Current().ActiveLayer.Name)
        Assert.Equal(255, Current().ActiveLayer.TrueColor.Red)
        Assert.Empty(Current().ModelSpace.Cast(Of Object)())
    End Sub

    <Fact>
    Public Sub Rain_Otm_KolNumbersTheNodesAndWritesTheRoute()
        Dim dir = NewFolder("otmKol")
        Nz = 0
        ' The collector returns to within 0.1 of its first node: that node shares number 1.
        Dim asked = Answering(Sub() RunOn("AcDb3dPolyline" & vbTab & "handle=10" & vbTab & "layer=0" & vbTab &
                                          "points=1000,500,0;1040,500,0;1040,540,0;1000.05,500.02,0", "Rain_Otm_Kol", "10"))
        ' The answer 10 fed as input is the polyline's handle. The first prompt raised during the
        ' run is a warning that begins with Внимание!.
        Assert.StartsWith(" Внимание!", asked(0))
        Assert.Equal(dir & "Коллектор", Current().FullName)
        ' Nz and NOMKOL(4) are cleared before read12. That way the count of 4 and the fourth
        ' number come from the route file the command wrote, not from what it left in memory.
        Nz = 0 : NOMKOL(4) = ""
        read12()
        Assert.Equal(4, Nz)
        ' The last node lies 0.05 and 0.02 from node 1, inside the 0.1 tolerance, so it takes
        ' number 1 again instead of 4.
        Assert.Equal({"1", "2", "3", "1"}, Enumerable.Range(1, 4).Select(Function(i) CStr(NOMKOL(i)).Trim()).ToArray())
        Assert.Equal(1010, No(2))
    End Sub

    <Fact>
    Public Sub ProfilOpensTheProfileDrawingOfTheRoute()
        Dim dir = NewFolder("profil")
        ' K1 is NewFolder's default network, so the profile drawing is placed as K1_prof.dwg for
        ' the command to open.
        File.WriteAllText(dir & "K1_prof.dwg", "Drawing" & vbTab & "activelayer=0" & vbLf)
        RunCommand(ZTrass, "Profil")
        Assert.Equal(dir & "K1_prof.dwg", Current().FullName)
    End Sub

    <Theory>
    <InlineData("Trass")>
    <InlineData("Trass11")>
    Public Sub TheTraceCommandsStopAtTheKeyCheck(command As String)
        NewFolder("gate")
        ' asked holds the prompts raised during the run. Exactly one, the key message, must
        ' appear, and no form may be left visible.
        Dim asked = Answering(Sub() RunCommand(ZTrass, command))
        Assert.Equal({"Проблемы с ключом"}, asked)
        Assert.Empty(Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible))
    End Sub

    <Fact>
    Public Sub SechObStartsTheSectionsEditorAndReadsTheSections()
        Dim dir = NewFolder("sechob")
        ' The install folder is pointed at a temporary disk whose san/prof/SechT.exe is a shell
        ' script. The command therefore starts the script in place of the editor, and chmod makes
        ' it runnable.
        Dim disk = TempDir("ztrass_sechob_disk")
        Directory.CreateDirectory(disk & "/san/prof")
        ' A stand-in editor: a moment after it starts, it saves section 1 with a 300 mm pipe (200 in
        ' the object folder's SechK.txt) and exits.
        File.WriteAllText(disk & "/san/prof/SechT.exe", "#!/bin/sh" & vbLf & "sleep 1" & vbLf & "sed -i 's/^200$/300/' " & dir & "SechK.txt" & vbLf)
        Process.Start("chmod", "+x " & disk & "/san/prof/SechT.exe").WaitForExit()
        Setting("Disk", disk)
        ' DLOK(1, 1) is zeroed so the 0.3 checked afterwards can only come from rereading
        ' SechK.txt. Because the script edits the file a second after starting, the command must
        ' reread it after the editor has finished. The 300 written there reads back as 0.3.
        DLOK(1, 1) = 0
        RunCommand(ZTrass, "SechOb")
        Assert.Equal(0.3, DLOK(1, 1), 6)
    End Sub
End Class

Public Class FormCommandTests
    Shared ReadOnly ZTrass As Reflection.Assembly = GetType(ClassTrass).Assembly

    Shared Sub CloseAll()
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub run_AVTPOITPlacesTheLabelTemplateAndWritesTheRulesAndTheLabels()
        Dim dir = NewFolder("avtpoit")
        ' RunOn restores the console afterwards, so a new reader is set to give Button1 the
        ' template's insertion point 100,50.
        CommandTests.RunOn("", "run_AVTPOIT")
        Dim form = OpenForm(Of FrmAVTPOIT)()
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        Assert.Equal("S1", form.DataGridView6.Rows(0).Cells(0).Value)
        form.Button36.PerformClick()
        Dim rules = File.ReadAllLines(dir & "Name_nad.txt").Select(Function(l) l.Trim()).ToArray()
        ' The header number is one more than the records that follow: 5 here for four rules of
        ' seven lines each, and 17 below for sixteen labels of three lines. The first rule reads
        ' S1, S1, S, 0, 0, 1, 6000.
        Assert.Equal({"5", "S1", "S1", "S", "0", "0", "1", "6000"}, rules.Take(8).ToArray())
        Assert.Equal(1 + 4 * 7, rules.Length)
        form.Button37.PerformClick()
        Dim labels = File.ReadAllLines(dir & "Koord_nad.txt").Select(Function(l) l.Trim()).ToArray()
        ' The 16 labels of the template (S 1..S 9, Г_*, Д_*, У_*), on the rules' layer.
        Assert.Equal("17", labels(0))
        ' The first label S 1 lands at x 100 and y 47, which is 3 below the insertion point's y of
        ' 50.
        Assert.Equal({"S 1", "100", "47"}, labels.Skip(1).Take(3).ToArray())
        Assert.Equal(1 + 16 * 3, labels.Length)
        CloseAll()
    End Sub

    <Fact>
    Public Sub run_AVTPOITGivesTheTemplatesRoadAndConditionsRowsTheGroupsOfTheirTypes()
        NewFolder("avtpoit_groups")
        CommandTests.RunOn("", "run_AVTPOIT")
        Dim form = OpenForm(Of FrmAVTPOIT)()
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        ' The groups of rows 2 and 3 are read before any type is picked, to compare with what
        ' picking the same types writes into row 0.
        Dim road = CStr(form.DataGridView6.Rows(2).Cells(6).Value), conditions = CStr(form.DataGridView6.Rows(3).Cells(6).Value)
        ' A type picked in the list puts its group into the current row, row 0.
        form.ListBox1.SelectedIndex = form.ListBox1.Items.IndexOf("Дорожная нагрузка")
        Assert.Equal(CStr(form.DataGridView6.Rows(0).Cells(6).Value), road)
        form.ListBox1.SelectedIndex = form.ListBox1.Items.IndexOf("Условия")
        Assert.Equal(CStr(form.DataGridView6.Rows(0).Cells(6).Value), conditions)
        CloseAll()
    End Sub

    <Fact>
    Public Sub run_AVTPOITKeepsTheClickedRuleRowWhenAColumnHeaderIsClicked()
        NewFolder("avtpoit_header")
        CommandTests.RunOn("", "run_AVTPOIT")
        Dim form = OpenForm(Of FrmAVTPOIT)()
        Console.SetIn(New StringReader("100,50"))
        form.Button1.PerformClick()
        ' The events as Windows raises them for a row and for a column header (row -1).
        Dim click = GetType(FrmAVTPOIT).GetMethod("DataGridView6_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(form, {form.DataGridView6, New DataGridViewCellEventArgs(0, 1)})
        click.Invoke(form, {form.DataGridView6, New DataGridViewCellEventArgs(0, -1)})
        form.ListBox1.SelectedIndex = form.ListBox1.Items.IndexOf("Условия")
        Assert.Equal("8000", CStr(form.DataGridView6.Rows(1).Cells(6).Value))
        CloseAll()
    End Sub

    <Fact>
    Public Sub sech_tWritesTheChannelSectionsAndReadsThemBack()
        Dim dir = NewFolder("secht")
        RunCommand(ZTrass, "sech_t")
        Dim form = OpenForm(Of frmKanal)()
        Assert.True(form.DataGridView6.RowCount > 1)
        form.Button3.PerformClick()
        form.TextBox8.Text = "1" : form.TextBox1.Text = "0"
        form.ComboBox9.Text = "1000" : form.ComboBox8.Text = "1200" : form.ComboBox7.Text = "150"
        form.Button5.PerformClick()
        form.Button10.PerformClick()
        form.Close()
        Dim sec = File.ReadAllLines(dir & "KanalK.sec").Select(Function(l) l.Trim()).ToArray()
        Assert.Equal("9", sec(0))
        Assert.Equal({"1", "0", "Левый", "1000", "1200", "150"}, sec.Skip(12).Take(6).ToArray())
        ' Running the command again reloads KanalK.sec into DataGridView4, so the 1200 entered in
        ' ComboBox8 returns in column 4.
        RunCommand(ZTrass, "sech_t")
        form = OpenForm(Of frmKanal)()
        Assert.Equal("1200", CStr(form.DataGridView4.Rows(0).Cells(4).Value).Trim())
        CloseAll()
    End Sub

    <Fact>
    Public Sub sech_tListsEachMaterialOnceWhenTheDiametersFileIsMissing()
        NewFolder("secht_nodia")
        Dim disk = TempDir("ztrass_secht_nodia_disk")
        ' The pipe table is read from NormativTxt, the materials and diameters from NormativTXT.
        For Each f In {"NormativTxt/TRYB_new.txt", "NormativTXT/Materialy.txt"}
            Directory.CreateDirectory(Path.GetDirectoryName(disk & "/san/BAS/Rus/" & f))
            File.Copy(Path.Combine(RepoRoot(), "disk/san/BAS/Rus/NormativTxt", Path.GetFileName(f)), disk & "/san/BAS/Rus/" & f)
        Next
        Setting("Disk", disk)
        Dim form As New frmKanal()
        Dim load = GetType(frmKanal).GetMethod("frmKanal_Load", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Record.Exception lets the load fail without a diameters file. The test then checks only
        ' what ComboBox23 had been filled with by that point, three materials, each once.
        Record.Exception(Sub() load.Invoke(form, {form, EventArgs.Empty}))
        form.Dispose()
        ' Materialy.txt holds three materials.
        Assert.Equal(3, form.ComboBox23.Items.Count)
    End Sub

    <Fact>
    Public Sub sech_tSumsTheChannelWidthsOfASectionInTheSummary()
        Dim dir = NewFolder("secht_sum")
        RunCommand(ZTrass, "sech_t")
        Dim form = OpenForm(Of frmKanal)()
        form.DataGridView4.Rows.Add(1, 0, "Левый", 1000, 1200, 150, 0, 0, 0, 0)
        form.DataGridView4.Rows.Add(1, 2000, "Левый", 800, 600, 100, 0, 0, 0, 0)
        form.DataGridView5.Rows.Add(1, "Труба", "Центр", 500, 100, 325, 8, 0, 0, 0)
        ' The two channel rows give 1500 and 800, which sum to 2300. The larger of their X2
        ' values, 1000 and 800, is 1000. The pipe row in DataGridView5 changes neither figure.
        form.Button10.PerformClick()
        form.Close()
        ' Section 1's record follows the 24 header lines: number, the largest X2, and the summed
        ' widths L2R2 = (1200 + 2*150) + (600 + 2*100).
        Dim sech = File.ReadAllLines(dir & "SechK.txt").Select(Function(l) l.Trim()).ToArray()
        Assert.Equal({"1", "1000", "2300"}, sech.Skip(24).Take(3).ToArray())
        CloseAll()
    End Sub

    <Fact>
    Public Sub sech_tCentresAPipeInTheCasingPickedJustBeforeIt()
        NewFolder("secht_casing")
        RunCommand(ZTrass, "sech_t")
        Dim form = OpenForm(Of frmKanal)()
        form.TabControl1.SelectedTab = form.TabPage8
        form.Button21.PerformClick()
        form.DataGridView7.Rows.Clear()
        form.DataGridView7.Rows.Add("1", "Футляр", 530, 8)
        form.DataGridView7.Rows.Add("2", "Труба", 325, 8)
        Dim click = GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' OnCellContentClick is protected, so it is raised through reflection to run the form's
        ' own handler as a real click would. Row 0 picks the casing, then, with RadioButton2
        ' checked, row 1 picks the pipe placed inside it.
        click.Invoke(form.DataGridView7, {New DataGridViewCellEventArgs(0, 0)})
        form.RadioButton2.Checked = True
        click.Invoke(form.DataGridView7, {New DataGridViewCellEventArgs(0, 1)})
        ' The pipe's bottom is half the diameter gap above the casing's: 0 + 0.5 * (530 - 325).
        Assert.Equal("Футляр", form.DataGridView1.Rows(0).Cells(0).Value)
        Assert.Equal(102.5, CDbl(form.DataGridView1.Rows(1).Cells(5).Value))
        CloseAll()
    End Sub

    <Fact>
    Public Sub PlanCetiDrawsTheNetworkPlanOnItsLayer()
        Dim dir = NewFolder("planceti")
        WriteRoute()
        ' One pipe of section 1: 500 mm right of the section's corner, on a 100 mm support, 325 mm across.
        File.WriteAllLines(dir & "KanalK.tryb", {"9"}.Concat(Enumerable.Repeat("h", 10)).Concat({"___", "1", "Труба", "1", "500", "100", "325", "8", "0", "0", "Труба", "___"}))
        CommandTests.RunOn("", "PlanCeti")
        Dim form = OpenForm(Of frmSechbb0)()
        ' Without a structures file, one row per well of the route.
        Assert.Equal(4, form.DataGridView3.RowCount - 1)
        ' tryb_Dia is read from index 0, where the file's only pipe, 325, is stored.
        Assert.Equal(325, tryb_Dia(0))
        form.Button4.PerformClick()
        Dim plan = CadHost.Drawing.Current.ModelSpace.Cast(Of Object)().Where(Function(e) e.Layer = "_ПР_Канализация_бытовая").ToList()
        ' The four well numbers come first, then L=40.0, the first 40 m segment of WriteRoute's
        ' route.
        Assert.Equal({"1", "2", "3", "4", "L=40.0"}, plan.Where(Function(e) e.ObjectName = "AcDbText").Select(Function(t) CStr(t.TextString)).Take(5).ToArray())
        ' The command also stores ReZ_pri = 1 in the ZaldaTra Startup settings.
        Assert.Equal("1", GetSetting("ZaldaTra", "Startup", "ReZ_pri"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub CBOD_PLANCETIDrawsThePlanOfEachNetworkOnItsLayerAndRestoresTheName()
        Dim dir = NewFolder("cbod")
        WriteRoute()
        ' A second route is written under B1. obekt.pro also lists G1, which has no route, and
        ' only the two routed networks are checked below.
        Nastr.Names = "B1" : WriteRoute()
        File.WriteAllText(dir & "obekt.pro", "K1" & vbCrLf & "B1" & vbCrLf & "G1" & vbCrLf)
        ' A 50 ms timer stands in for the user and presses Button4 on the plan form whenever one
        ' is visible. This lets the command move on through each network in obekt.pro.
        Using timer As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler timer.Tick, Sub()
                                       Dim form = OpenForm(Of frmSechbb0)()
                                       If form IsNot Nothing AndAlso form.Visible Then form.Button4.PerformClick()
                                   End Sub
            CommandTests.RunOn("", "CBOD_PLANCETI")
            Pump(300)
        End Using
        For Each layer In {"_ПР_Канализация_бытовая", "_ПР_ Водопровод"}
            ' Each layer must hold the four well numbers once. IsNumeric leaves out texts such as
            ' L=40.0.
            Assert.Equal({"1", "2", "3", "4"}, CadHost.Drawing.Current.ModelSpace.Cast(Of Object)().Where(Function(e) e.Layer = layer AndAlso e.ObjectName = "AcDbText" AndAlso IsNumeric(e.TextString)).Select(Function(t) CStr(t.TextString)))
        Next
        ' The run moves Names through the other networks, yet it must end as K1, the value set
        ' before the run.
        Assert.Equal("K1", GetSetting("ZaldaTra", "Startup", "Names"))
    End Sub

    ''' <summary>Trass behind its key check: the forms it creates, the sections read, the trace form shown.</summary>
    Shared Function TraceForm() As frmTraspoly0
        frmPoit_x = New frmPoit_x0()
        frmLinex = New frmLinex0()
        frmTraspol = New frmTraspoly0()
        AX = 0.2
        Nastroyka()
        ' The order follows the command behind its key: the forms are created, AX and the settings
        ' are set, the sections are read, and only then is the trace form shown.
        Call New ClassTrass().ВВод_Сеч()
        frmTraspol.Show()
        Return frmTraspol
    End Function

    <Fact>
    Public Sub TheTraceFormTakesThePointAttributesFromTheLabelMarkers()
        Dim dir = NewFolder("trass")
        WriteRoute()
        ' Three markers lie close to wells 2, 3 and 4, each slightly off the route's x or y: a
        ' section S3, a ground marker Г_Мок and a well marker КК-4.
        File.WriteAllLines(dir & "Koord_nad.txt", {"2", "S3", "1040.5", "500", "0", "0", "Сечение",
                                                   "Г_Мок", "1080", "500.5", "0", "0", "Грунт",
                                                   "КК-4", "1120.3", "500", "1000", "5", "Колодец"})
        Dim form = TraceForm()
        form.TabControl1.SelectedTab = form.TabPage5
        form.Button16.PerformClick()
        form.Button19.PerformClick()
        Assert.Equal("КК-4", form.DataGridView1.Rows(0).Cells(1).Value)
        ' These fields are zeroed so the values checked come from read12 rereading the route file
        ' the form wrote.
        Nz = 0 : Nse(2) = 0 : IG(3) = 0
        read12()
        ' Well 2 takes section 3 from S3, and well 3 takes IG = 2 from the ground marker. Well 4
        ' takes 1015 and the name КК-4 from the well marker.
        Assert.Equal({3, 2, 1015}, {Nse(2), IG(3), No(4)})
        Assert.Equal("КК-4", CStr(NOMKOL(4)).Trim())
        ' No(1) reads 2001, where WriteRoute had written 1001.
        Assert.Equal(2001, No(1))
        ' The form's drawing loop leaves the size of the route file's arrays alone.
        Assert.Equal(999, Razmer)
        CloseAll()
    End Sub
End Class
