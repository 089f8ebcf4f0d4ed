Imports System.IO
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Trass
Imports Vyxod
Imports Xunit

''' <summary>The commands of ClassTrass as the launcher runs them, one test a command, on folders made for each test.</summary>
Public Class CommandTests

    <Fact>
    Public Sub Rain_Ris_Bas_OutlinesTheBasinWithItsAreaSavesItAndHatchesIt()
        Dim dir = NewFolder("basin")
        RunCommand(Plugin, "Rain_Ris_Bas")
        Dim form = OpenForm(Of Bassen)()
        form.TextBox1.Text = "101"
        ' The fifth pick, 0,0.5, lies next to the first corner, yet the area stays exactly the 100
        ' by 100 square, 10000.
        Picking(Sub() form.Button1.PerformClick(), New StringWriter(), "0,0", "100,0", "100,100", "0,100", "0,0.5")
        Dim outline = Drawn("AcDb2dPolyline").Single()
        Assert.Equal("Livnebka_Гран", outline.Layer)
        Assert.Equal(10000.0, outline.Area, 6)
        ' The 10000 area appears as "1.00" both on the form and in the F_ob setting.
        Assert.Equal("1.00", form.Label3.Text)
        Assert.Equal("1.00", GetSetting("ZaldaTra", "Startup", "F_ob"))
        ' Five picks give five "101" texts here, and three picks give three in the next test.
        Assert.Equal(5, Drawn("AcDbText").Where(Function(t) t.TextString = "101").Count())
        Assert.Equal(dir & "Бассейн", Current().FullName)
        Assert.True(File.Exists(dir & "Бассейн"))
        form.Button2.PerformClick()
        Assert.Contains(vbTab & "pattern=ANSI31" & vbTab, DrawingText())
        Assert.Contains("outerloop=" & outline.Handle, DrawingText())
    End Sub

    <Fact>
    Public Sub Rain_Ris_Bas_CancellingThePicksShowsTheFormAgainAndClosesTheOutlineOnItsPoints()
        NewFolder("basin_esc")
        RunCommand(Plugin, "Rain_Ris_Bas")
        Dim form = OpenForm(Of Bassen)()
        form.TextBox1.Text = "101"
        ' With no points picked, and then with a single point, the form must come back rather than
        ' stay hidden.
        Picking(Sub() form.Button1.PerformClick(), New StringWriter())
        Assert.True(form.Visible)
        Picking(Sub() form.Button1.PerformClick(), New StringWriter(), "1000,1000")
        Assert.True(form.Visible)
        ' A fresh drawing is made active, so Single below sees only the outline drawn after this
        ' line.
        CadHost.Drawing.Activate(New CadHost.Drawing())
        Picking(Sub() form.Button1.PerformClick(), New StringWriter(), "2000,2000", "2100,2000", "2100,2100")
        ' The three picks form a right triangle with 100 legs, so the closed outline has area
        ' 100×100/2 = 5000.
        Assert.Equal(5000.0, Drawn("AcDb2dPolyline").Single().Area, 6)
        Assert.Equal(3, Drawn("AcDbText").Where(Function(t) t.TextString = "101").Count())
        form.Button2.PerformClick()
        Assert.Contains(vbTab & "patterntype=1" & vbTab, DrawingText())
    End Sub

    <Fact>
    Public Sub RaZ_Bas_OpensTheCollectorSectionsAndSavesTheDrawingAsStvory()
        Dim dir = NewFolder("razbas")
        WriteRoute(dir)
        RunOn(dir & "plan.dwg", "RaZ_Bas")
        Dim form = OpenForm(Of frmS_ct)()
        ' The new entry row of the grid is left out, so only the three sections of the route are
        ' compared.
        Assert.Equal({"1", "2", "3"}, form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        Assert.Equal(dir & "Створы", Current().FullName)
        Assert.True(File.Exists(dir & "Створы"))
    End Sub

    <Fact>
    Public Sub Sech_t_LoadsTheSectionFilesTakesANewChannelAndWritesThemBack()
        Dim dir = NewFolder("secht")
        WriteSections(dir)
        RunCommand(Plugin, "sech_t")
        Dim form = OpenForm(Of frmKanal)()
        Assert.Equal(" Сечения канализации", form.Text)
        Assert.Equal("1500", form.DataGridView4.Rows(0).Cells(4).Value)
        Assert.Equal("530", form.DataGridView5.Rows(0).Cells(5).Value)
        Assert.NotEmpty(form.ComboBox23.Items)
        form.Button3.PerformClick()
        form.TextBox8.Text = "2" : form.TextBox1.Text = "1800" : form.ComboBox9.Text = "900" : form.ComboBox8.Text = "600"
        form.Button5.PerformClick()
        form.Button10.PerformClick()
        Dim sec = File.ReadAllLines(dir & "KanalK.sec")
        Assert.Equal({"1", "0", "Левый", "1200", "1500", "150", "200", "150", "100", "100"}, sec.Skip(12).Take(10))
        Assert.Equal({"2", "1800", "Левый", "900", "600"}, sec.Skip(23).Take(5).Select(Function(s) s.Trim()))
        ' The pipe file has the same 12-line header as the channel file.
        Assert.Equal({"1", "Труба", "Левый", "400", "200", "530"}, File.ReadAllLines(dir & "KanalK.tryb").Skip(12).Take(6).Select(Function(s) s.Trim()))
        Assert.True(File.Exists(dir & "SechK.txt"))
    End Sub

    <Fact>
    Public Sub Sech_t_ARightSectionPlacedLeftOfTheLastLeftOneStartsWhereThatOneEnds()
        Dim dir = NewFolder("secht_right")
        WriteSections(dir)
        RunCommand(Plugin, "sech_t")
        Dim form = OpenForm(Of frmKanal)()
        ' The left section spans 0 + 500 + 2×100 + 100 = 800, and that value becomes the lower
        ' bound for the next section's offset.
        form.TextBox1.Text = "0" : form.ComboBox8.Text = "500" : form.ComboBox7.Text = "100"
        form.RadioButton8.Checked = True
        form.TabControl1.SelectedTab = form.TabPage2
        form.Button7.PerformClick()
        form.RadioButton6.Checked = True : form.TextBox1.Text = "300"
        ' Answering takes the message shown when the offset 300 lies below 800, and the offset is
        ' then raised to 800.
        Answering(Sub() form.Button7.PerformClick())
        Assert.Equal("800", form.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub Sech_t_ReopeningATrenchTakesItsRowsOutOfTheSummary()
        Dim dir = NewFolder("secht_trench")
        WriteSections(dir)
        RunCommand(Plugin, "sech_t")
        Dim form = OpenForm(Of frmKanal)()
        ' These two boxes pick which trench is reopened. The checks below are that its pipe
        ' appears in DataGridView1 and that no section 1 rows remain in DataGridView5.
        form.TextBox6.Text = "1" : form.TextBox9.Text = "2"
        form.TabControl1.SelectedTab = form.TabPage6
        form.Button6.PerformClick()
        Assert.Equal("Труба", CStr(form.DataGridView1.Rows(0).Cells(0).Value).Trim())
        Assert.DoesNotContain(form.DataGridView5.Rows.Cast(Of DataGridViewRow)(), Function(r) Not r.IsNewRow AndAlso Val(r.Cells(0).Value) = 1)
    End Sub

    <Fact>
    Public Sub Sech_t_AMissingDiametersFileListsEachMaterialOnce()
        NewFolder("secht_nodiam")
        Dim disk = TempDir("trass_nodiam_disk")
        ' Only the pipe catalogue and the materials list are copied, so the diameters file is
        ' absent on this disk.
        For Each name In {"NormativTxt/TRYB_new.txt", "NormativTXT/Materialy.txt"}
            Directory.CreateDirectory(Path.GetDirectoryName(disk & "/san/BAS/Rus/" & name))
            File.Copy(Path.Combine(RepoRoot(), "disk/san/BAS/Rus", name), disk & "/san/BAS/Rus/" & name)
        Next
        Setting("Disk", disk)
        RunCommand(Plugin, "sech_t")
        ' Each material must appear once, in this order.
        Assert.Equal({"сталь", "полиэтилен", "чугун"}, OpenForm(Of frmKanal)().ComboBox23.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub Rain_Ris_Kol_MakesTheCollectorLayerStartsThe3DPolylineAndSaves()
        Dim dir = NewFolder("riskol")
        Dim out = RunOn(dir & "kol.dwg", "Rain_Ris_Kol")
        ' The command output must show the 3D polyline command being started.
        Assert.Contains("command: _3dpoly", out)
        Dim saved = File.ReadAllText(dir & "kol.dwg")
        Assert.Contains("Drawing" & vbTab & "activelayer=Kollektor", saved)
        ' The saved layer carries these exact properties, and no plain line may be drawn.
        Assert.Contains("name=Kollektor" & vbTab & "on=True" & vbTab & "color=256" & vbTab & "rgb=255,0,0" & vbTab & "lineweight=20", saved)
        Assert.DoesNotContain("AcDbLine", saved)
    End Sub

    ''' <summary>
    ''' A collector drawn as a closed hexagon of 40 m sides; its last node lies near the first.
    ''' Nodes less than 0.1 apart (|dx| + |dy|) are one well and share its number.
    ''' </summary>
    <Theory>
    <InlineData(0.03, 0.04, " 1")>
    <InlineData(0.06, 0.05, " 7")>
    Public Sub Rain_Otm_Kol_NumbersTheCollectorNodesWritesTheRouteAndSaves(dx As Double, dy As Double, last As String)
        ' The hexagon's last node sits at dx, dy from the first. 0.03 + 0.04 = 0.07 is below 0.1,
        ' so it reuses number 1. 0.06 + 0.05 = 0.11 is not, so it gets number 7.
        Dim dir = NewFolder("otmkol")
        Dim line = "AcDb3dPolyline" & vbTab & "handle=5" & vbTab & "points=0,0,10;40,0,10;60,34.64,10;40,69.28,10;0,69.28,10;-20,34.64,10;" &
                   dx.ToString(Globalization.CultureInfo.InvariantCulture) & "," & dy.ToString(Globalization.CultureInfo.InvariantCulture) & ",10"
        Nz = 0 ' a new session: no collector recorded yet
        ' The two answers, OK then Yes, are given to the two dialogs the command shows, and the
        ' count below confirms there are exactly two.
        Dim asked = Answering(Sub() RunOn(dir & "kol.dwg", "Rain_Otm_Kol", "5", {line}), DialogResult.OK, DialogResult.Yes)
        Assert.Equal(2, asked.Count)
        Assert.Equal(dir & "Коллектор", Current().FullName)
        ' NOMKOL and Nz are cleared, so what read12 leaves in them must come from the saved route.
        Array.Clear(NOMKOL, 0, NOMKOL.Length) : Nz = 0
        read12()
        Assert.Equal(7, Nz)
        ' Index 0 is skipped because the nodes are stored from index 1.
        Assert.Equal({"1", "2", "3", "4", "5", "6", last.Trim()}, NOMKOL.Skip(1).Take(7).Select(Function(s) s.Trim()))
        Assert.Equal(1010, No(1))
    End Sub

    <Fact>
    Public Sub Profil_OpensTheProfileDrawingOfTheNetwork()
        Dim dir = NewFolder("profil")
        ' A one-line drawing stands as the network's profile, and Single checks that it is the one
        ' opened.
        File.WriteAllText(dir & "K1_prof.dwg", "AcDbLine" & vbTab & "handle=1" & vbTab & "points=0,0,0;10,0,0")
        RunCommand(Plugin, "Profil")
        Assert.Equal(dir & "K1_prof.dwg", Current().FullName)
        Assert.Single(Drawn("AcDbLine"))
    End Sub

    <Theory>
    <InlineData("Trass")>
    <InlineData("Trass11")>
    Public Sub TheRouteCommandsStopAtTheKeyCheck(command As String)
        NewFolder("gate")
        Dim asked = Answering(Sub() RunCommand(Plugin, command))
        ' The key-check message must be the only thing shown, and no form may be left visible.
        Assert.Equal({"Проблемы с ключом"}, asked)
        Assert.Empty(Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible))
    End Sub

    <Fact>
    Public Sub Trass11_BehindTheKeyCheck_OpensTheBaseDrawingAndTheRouteFormWhichOpensTheNodeForm()
        Dim dir = NewFolder("trass11")
        WriteRoute(dir) : WriteMarkers(dir)
        File.WriteAllText(dir & "Подоснова.dwg", "Drawing" & vbTab & "activelayer=0")
        ' Answering takes the key-check message. The steps the check guards are then called
        ' directly below.
        Answering(Sub() RunCommand(Plugin, "Trass11"))
        ' What the key check protects:
        Otm_min = 10 : Otm_max = 200
        OpenPodDwg()
        Common5.frmTraspol.Show()
        Dim form As frmTraspoly0 = Common5.frmTraspol
        Assert.Equal(dir & "Подоснова.dwg", Current().FullName)
        Assert.Equal("K1", form.Label1.Text)
        Assert.Equal("tr_Trass", Current().ActiveLayer.Name)
        form.TabControl1.SelectedTab = form.TabPage3
        form.Button3.Enabled = True ' as the preparation step (a click on the node grid) leaves it
        ' Closing must return the shared node form, so Button3 opens that instance and not a new
        ' one.
        Assert.Same(Common5.frmPoit_x, Closing(Of frmPoit_x0)(Sub() form.Button3.PerformClick()))
    End Sub

    <Fact>
    Public Sub Trass_BehindTheKeyCheck_TheMarkersOfThePlanIdentifyTheWellsOfTheRoute()
        Dim dir = NewFolder("markers")
        WriteRoute(dir) : WriteMarkers(dir)
        ' What the key check protects:
        frmPoit_x = New frmPoit_x0 : frmLinex = New frmLinex0 : frmTraspol = New frmTraspoly0
        ' The forms the key check would have made are created here before the route form is shown.
        AX = 0.2 : Nastroyka() : Call New ClassTrass().ВВод_Сеч() : frmTraspol.Show()
        Dim form As frmTraspoly0 = frmTraspol
        form.TabControl1.SelectedTab = form.TabPage5
        form.Button16.PerformClick()
        form.Button19.PerformClick()
        ' The first marker row must name well 3 as "K-7", with the number 17 and the type
        ' "Колодец".
        Assert.Equal({"3", "K-7", "Принято", "17", "Колодец"}, form.DataGridView1.Rows(0).Cells.Cast(Of DataGridViewCell)().Take(5).Select(Function(c) CStr(c.Value)))
        read12()
        ' These arrays are indexed from 1, so Skip(1) reads wells 1 to 3.
        Assert.Equal({2, 1, 1}, Nse.Skip(1).Take(3))
        Assert.Equal({1, 2, 0}, IG.Skip(1).Take(3)) ' the writer gives well 1 ground 1 when it has none
        Assert.Equal({2001, 2001, 17}, No.Skip(1).Take(3))
        Assert.Equal("K-7", NOMKOL(3).Trim())
    End Sub

    <Fact>
    Public Sub Trass_BehindTheKeyCheck_TheFirstSectionOfTheListIsGivenToThePickedStretch()
        Dim dir = NewFolder("linex")
        Dim disk = TempDir("trass_linex_disk")
        Directory.CreateDirectory(disk & "/san/prof")
        ' A stub script takes the place of the sections program, and chmod makes it runnable.
        File.WriteAllText(disk & "/san/prof/SechDALNETEC.exe", "#!/bin/sh" & vbLf)
        Process.Start("chmod", "+x " & disk & "/san/prof/SechDALNETEC.exe").WaitForExit()
        Setting("Disk", disk) : Setting("N_ych", "1") : Setting("K_ych", "3")
        WriteRoute(dir)
        CadHost.Drawing.Activate(New CadHost.Drawing())
        DLOK(1, 1) = 0.2 : DLOK(2, 1) = 0.3 : DLOK(3, 1) = 0
        ' Both stretches start with section 2, so the check below shows the first list entry,
        ' section 1, replacing it.
        N_ych = 0 : Nse(1) = 2 : Nse(2) = 2
        ' What the key check protects: the route form opens this one for a picked stretch.
        Dim form As New frmLinex0
        form.Show()
        form.ListBox1.SelectedIndex = 0
        ' Stretches 1 and 2, between wells 1 and 3 from the N_ych and K_ych settings, must both
        ' get section 1.
        Assert.Equal({1, 1}, Nse.Skip(1).Take(2))
        form.ListBox3.SelectedIndex = 1 : form.ListBox6.SelectedIndex = 2
        ' Index 1 of ListBox3 and index 2 of ListBox6 must select these two names.
        Assert.Equal({"Песчаное", "Асфальт"}, {Osnov_to(1), Abris_to(1)})
        ' A cancelled pick of either end shows the form again.
        Picking(Sub() form.Button1.PerformClick(), New StringWriter())
        Picking(Sub() form.Button2.PerformClick(), New StringWriter())
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub SechOb_StartsTheSectionsProgramAndReadsTheSectionSummary()
        Dim dir = NewFolder("sechob")
        Dim disk = TempDir("trass_sechob_disk")
        Directory.CreateDirectory(disk & "/san/prof")
        ' The stub writes its working folder to "started", and the last check reads it back to see
        ' where the program ran.
        File.WriteAllText(disk & "/san/prof/SechT.exe", "#!/bin/sh" & vbLf & "pwd > started" & vbLf)
        Process.Start("chmod", "+x " & disk & "/san/prof/SechT.exe").WaitForExit()
        Setting("Disk", disk)
        ' Each record has a section number, 16 values and five "." lines, the layout Button10
        ' writes. Section 1's 1200 and 530 become 1.2 and 0.53, one thousandth of each, and
        ' section 2's 300 becomes 0.3.
        File.WriteAllLines(dir & "SechK.txt", {"1", "0", "1", "___", " 1", " 1200", " 1800", " 200", " 150", " 665", " 530", " 10", " 50",
                                               " 0", " 0", " 100", " 0", " 0", " 0", " 0", " 0", ".", ".", ".", ".", ".",
                                               "___", " 2", " 300"}.Concat(Enumerable.Repeat(" 0", 15)).Concat(Enumerable.Repeat(".", 5)))
        Nastr.DirR = dir ' set by the commands run before it in the session
        RunCommand(Plugin, "SechOb")
        Assert.Equal(1.2, DLOK(1, 1), 9)
        Assert.Equal(0.53, DLOK(1, 6), 9)
        Assert.Equal(0.3, DLOK(2, 1), 9)
        ' The program is started without waiting for it, so the test polls for the file for up to
        ' ten seconds.
        Dim until = Now.AddSeconds(10)
        While Not File.Exists(disk & "/started") AndAlso Now < until
            Threading.Thread.Sleep(50)
        End While
        Assert.Equal(disk, File.ReadAllText(disk & "/started").Trim())
    End Sub

    <Fact>
    Public Sub PlanCeti_DrawsThePlanOfTheNetworkOnItsLayerThroughTheSectionsForm()
        Dim dir = NewFolder("plan")
        RunCommand(Plugin, "PlanCeti")
        ' Without route and section files, no sections form opens.
        Assert.Null(OpenForm(Of frmSechbb0)())
        WriteRoute(dir) : WriteSections(dir)
        RunCommand(Plugin, "PlanCeti")
        Dim form = OpenForm(Of frmSechbb0)()
        Assert.Equal("1500", form.DataGridView4.Rows(0).Cells(4).Value)
        form.Button4.PerformClick()
        Dim onLayer = Current().ModelSpace.Cast(Of Object)().Where(Function(e) e.Layer = "_ПР_Канализация_бытовая").ToList()
        ' The numeric texts 1, 2 and 3 on the network layer label the route's three wells.
        Assert.Equal({"1", "2", "3"}, onLayer.Where(Function(e) e.ObjectName = "AcDbText" AndAlso IsNumeric(e.TextString)).Select(Function(e) CStr(e.TextString)))
        Assert.NotEmpty(onLayer.Where(Function(e) e.ObjectName = "AcDb2dPolyline"))
        Assert.Equal("1", GetSetting("ZaldaTra", "Startup", "ReZ_pri"))
    End Sub

    <Fact>
    Public Sub CBOD_PLANCETI_EachNetworkWithARouteDrawsItsPlanOnItsLayerThroughItsSectionsForm()
        ' Three networks are listed, but only K1 and K2 get a route.
        Dim dir = NewFolder("cbod", "K1 B1 K2")
        WriteRoute(dir, "K1") : WriteRoute(dir, "K2")
        nom = 0 ' as in a new session: no Kanal<L>.sec here, and obekt.pro stays open
        ' The timer presses Button4 on the sections form whenever that form is visible, so each
        ' network's plan gets drawn.
        Using timer As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler timer.Tick, Sub()
                                       Dim form = OpenForm(Of frmSechbb0)()
                                       If form IsNot Nothing AndAlso form.Visible Then form.Button4.PerformClick()
                                   End Sub
            RunCommand(Plugin, "CBOD_PLANCETI")
            Pump(300)
        End Using
        ' Both layers must get the wells 1 to 3.
        For Each layer In {"_ПР_Канализация_бытовая", "_ПР_ Канализация_ливневая"}
            Assert.Equal({"1", "2", "3"}, Drawn("AcDbText").Where(Function(e) e.Layer = layer AndAlso IsNumeric(e.TextString)).Select(Function(e) CStr(e.TextString)))
        Next
        ' The Names setting must end as K1.
        Assert.Equal("K1", GetSetting("ZaldaTra", "Startup", "Names"))
    End Sub
End Class
