Imports System.IO
Imports System.Windows.Forms
Imports CadHost
Imports TestKit.Kit
Imports Xunit
Imports Z_GeoPodosnova

''' <summary>The commands of Class1, each run through the launcher as the host runs it.</summary>
Public Class Class1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each command in these tests is run from this assembly, the one that holds Class1.
    ''' </summary>
    Private Shared ReadOnly Plugin As Reflection.Assembly = GetType(Class1).Assembly

    ''' <summary>
    ''' xUnit makes a new instance for each test and disposes it afterwards, so any form a test
    ''' leaves open is closed before the next test starts.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    ''' <summary>
    ''' ZcadCivil is set to Civil first, so the podAcad row shows that the command writes Zcad
    ''' rather than keeping the old value. Only the podexel row also writes Exel.
    ''' </summary>
    <Theory>
    <InlineData("podAcad", "Zcad", "No")>
    <InlineData("podCivil", "Civil", "No")>
    <InlineData("podexel", "Civil", "Exel")>
    Public Sub TheBaseCommandsChooseTheSourceAndShowTheirWindow(command As String, zcadCivil As String, exel As String)
        ObjectFolder("zgeo_base")
        Setting("ZcadCivil", "Civil")
        RunCommand(Plugin, command)
        Assert.Equal(zcadCivil, GetSetting("ZaldaTra", "Startup", "ZcadCivil"))
        Assert.Equal(exel, GetSetting("ZaldaTra", "Startup", "Exel"))
        ' Each command ends with the main MDI window open.
        Assert.NotNull(OpenForm(Of MDIParent1)())
    End Sub

    <Fact>
    Public Sub PodAcadRegistersTheVectorBaseOnScreenAsTheObjectsBaseDrawing()
        Dim dir = ObjectFolder("zgeo_podacad")
        RunCommand(Plugin, "podAcad")
        Dim form = OpenForm(Of MDIParent1)()
        form.РаботаСВекторнойПодосновойToolStripMenuItem.PerformClick()
        ' AcadCivil starts at Civil, so the check below shows that ticking RadioButton1 writes
        ' Acad to the setting.
        Setting("AcadCivil", "Civil")
        form.RadioButton1.Checked = True
        Assert.Equal("Acad", GetSetting("ZaldaTra", "Startup", "AcadCivil"))
        form.RadioButton5.Checked = True
        ' A line is drawn so that the saved drawing has something the file check can find.
        Drawing.Current.ModelSpace.AddLine(New Double() {0, 0, 0}, New Double() {5, 5, 0})
        ' Answering Yes to the one question Button1 asks makes it save the current drawing as
        ' Подоснова.dwg in the object folder.
        Assert.Equal({"На экране Вы видите геодезическую подоснову объекта?"}, Answering(Sub() form.Button1.PerformClick(), DialogResult.Yes))
        Assert.Equal(dir & "Подоснова.dwg", Drawing.Current.FullName)
        ' The saved file is read as text with one entity per line, so a line starting with
        ' AcDbLine is the drawn line.
        Assert.Contains(File.ReadAllLines(dir & "Подоснова.dwg"), Function(l) l.StartsWith("AcDbLine"))
    End Sub

    <Fact>
    Public Sub RainNetStartsTheFolderChoiceOfTheStormSewerProgram()
        ' Papka.exe lies in a separate install folder that the object folder is tied to, so its
        ' start can be read back with Ran.
        Dim disk = OutsideDisk("zgeo_rain", "Papka.exe")
        ObjectFolder("zgeo_rain_obj", disk)
        RunCommand(Plugin, "Rain_net")
        OpenForm(Of Form1)().Button3.PerformClick()
        Assert.EndsWith("Papka.exe", Ran(disk))
    End Sub

    <Theory>
    <InlineData("R_Prof", "T1", "Teplo.exe")>
    <InlineData("R_Vubor", "K1", "Vubor.exe")>
    <InlineData("Run_TexnPod", "K1", "TexnPod.exe")>
    Public Sub TheProgramCommandsStartTheirProgramFromTheInstallFolder(command As String, names As String, program As String)
        ' One install folder holds all three programs, so each row checks that its command starts
        ' its own program and not another. Names differs by row: T1 for R_Prof and K1 for the
        ' others.
        Dim disk = OutsideDisk("zgeo_disk", "Teplo.exe", "Vubor.exe", "TexnPod.exe")
        ObjectFolder("zgeo_prog", disk)
        Setting("Names", names)
        RunCommand(Plugin, command)
        Assert.EndsWith(program, Ran(disk))
    End Sub

    <Fact>
    Public Sub PodocnOpensTheBaseDrawingOfTheObjectFolderOrSaysItIsMissing()
        Dim dir = ObjectFolder("zgeo_podocn")
        ' With no Подоснова.dwg in the object folder, the command shows just this message.
        Assert.Equal({"В рабочем каталоге нет файла Подоснова.dwg"}, Answering(Sub() RunCommand(Plugin, "Podocn")))

        ' A header line and one AcDbLine entity, with tab-separated fields, make a drawing file
        ' that the host can open.
        File.WriteAllLines(dir & "Подоснова.dwg", {"Drawing" & vbTab & "activelayer=0", "AcDbLine" & vbTab & "handle=1" & vbTab & "layer=0" & vbTab & "points=0,0,0;5,5,0"})
        RunCommand(Plugin, "Podocn")
        Assert.Equal("Подоснова.dwg", Drawing.Current.Name)
        ' The opened drawing holds the one line written above.
        Assert.Single(Drawn("AcDbLine"))
    End Sub

    <Fact>
    Public Sub ZapZonDrawsTheRestrictedZoneOfTheChosenNetworkAndPipe()
        ObjectFolder("zgeo_zapzon")
        RunCommand(Plugin, "Zap_zon")
        ' Before its form appears, the command makes the yellow layer Запретные_зоны current.
        Assert.Equal("Запретные_зоны", Drawing.Current.ActiveLayer.Name)
        Assert.Equal(ZWCAD.ZcColor.zcYellow, CType(Drawing.Current.ActiveLayer.color, ZWCAD.ZcColor))
        Dim form = OpenForm(Of frmZapzon0)()
        form.ListBox1.SelectedItem = "K1"
        form.ListBox2.SelectedItem = "200"
        form.DataGridView1.CurrentCell = form.DataGridView1.Rows(1).Cells(3)
        ' OnCellContentClick is protected, so reflection raises it the way a click on row 1,
        ' column 3 would.
        Dim click = GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(form.DataGridView1, {New DataGridViewCellEventArgs(3, 1)})
        ' The two picked points become the zone's polyline, so its coordinates are 10,10,0 and
        ' 60,10,0.
        Picking(Sub() form.Button1.PerformClick(), "10,10", "60,10")
        Dim zone = Drawn("AcDb2dPolyline").Single()
        ' For pipe 200 the width is 1.5 + 200 × 0.0005 = 1.6, checked to six decimals.
        Assert.Equal(1.5 + 200 * 0.0005, zone.ConstantWidth, 6)
        Assert.Equal({10.0, 10, 0, 60, 10, 0}, CType(zone.Coordinates, Double()))
        Assert.Equal("Запретные_зоны", zone.Layer)
    End Sub

    <Fact>
    Public Sub RastrpodPlacesTheSheetByTwoPointsAndSavesTheBaseDrawing()
        Dim dir = ObjectFolder("zgeo_raster")
        ' not in DirR, which the dialog lists: Mono makes thumbnails of listed images on a thread that can deadlock its closing
        File.WriteAllText(dir & "fw/sheet.jpg", "")
        RunCommand(Plugin, "Rastrpod")
        Dim form = OpenForm(Of frmRaster)()
        ChoosingFile(Sub() form.Button1.PerformClick(), dir & "fw/sheet.jpg")
        Assert.Single(Drawn("AcDbRasterImage"))
        ' The sheet points 0,0 and 0,2 are tied to the ground points 1000,2000 and 1000,2100. The
        ' picked gap is 2 and the ground gap is 100, so the scale is 100 / 2 = 50. Both gaps run
        ' along Y, so the rotation is 0 and 0,0 lands at 1000,2000.
        Picking(Sub() form.Button2.PerformClick(), "0,0")
        form.TextBox1.Text = "1000" : form.TextBox2.Text = "2000"
        Picking(Sub() form.Button3.PerformClick(), "0,2")
        form.TextBox3.Text = "1000" : form.TextBox4.Text = "2100"
        Z_Vyxod.Massivy.tw1(2) = 7 ' an elevation an earlier command leaves in the shared point
        form.Button4.PerformClick()
        form.Button5.PerformClick()

        ' After Button5 the form is closed and the drawing is saved as Подоснова.dwg in the object
        ' folder.
        Assert.True(form.IsDisposed)
        Assert.Equal(dir & "Подоснова.dwg", Drawing.Current.FullName)
        ' Exactly one EngM block is placed.
        Assert.Equal("EngM", Drawn("AcDbMInsertBlock").Single().Name)
        Dim sheet = Drawn("AcDbRasterImage").Single()
        Assert.Equal(dir & "fw/sheet.jpg", sheet.ImageFile)
        Assert.Equal(50, sheet.ScaleFactor, 6)
        Assert.Equal(0, sheet.Rotation, 6)
        Assert.Equal({1000.0, 2000, 0}, CType(sheet.InsertionPoint, Double()))
    End Sub

    <Fact>
    Public Sub DralatoOBORPlacesTheChosenFittingAtTheEndOfThePipe()
        ObjectFolder("zgeo_dralato")
        RunCommand(Plugin, "DralatoOBOR")
        Dim form = OpenForm(Of frmDralatoOBOR)()
        ' The fitting table starts with these four kinds. The new row at the end is skipped.
        Assert.Equal({"Отвод", "Тройник", "Крест", "Задвижка"}, form.DataGridView12.Rows.Cast(Of DataGridViewRow)().
                     Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        form.ComboBox10.SelectedItem = "Отвод"
        ' Choosing Отвод puts 90 in the angle box.
        Assert.Equal("90", form.ComboBox12.Text)
        form.Button5.PerformClick()
        Picking(Sub() form.Button1.PerformClick(), "0,0")
        Picking(Sub() form.Button2.PerformClick(), "10,0")
        form.Button31.PerformClick()

        Dim rows = form.DataGridView13.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).ToList()
        Assert.Equal({"Начало", "Отвод"}, rows.Select(Function(r) CStr(r.Cells(0).Value)))
        ' The row key carries a 1 that the block name below lacks, so the two names differ.
        Assert.Equal("Отвод_100_1_90", rows(1).Cells(8).Value)
        Dim bend = Drawn("AcDbMInsertBlock").Single()
        Assert.Equal("Отвод_100_ 90", bend.Name)
        ' Coordinates are rounded to six places, since floating error can leave tiny non-zero
        ' values.
        Assert.Equal({150.0, 0, 0}, CType(bend.InsertionPoint, Double()).Select(Function(v) Math.Round(v, 6)))
        Assert.Equal(-Math.PI / 2, bend.Rotation, 6)
    End Sub

    <Fact>
    Public Sub DralatoOBORAddsOneRowForTheNextElbowAndComesBackAfterACancelledPick()
        ObjectFolder("zgeo_dralato2")
        RunCommand(Plugin, "DralatoOBOR")
        Dim form = OpenForm(Of frmDralatoOBOR)()
        form.ComboBox10.SelectedItem = "Отвод"
        form.Button5.PerformClick()
        Picking(Sub() form.Button1.PerformClick(), "0,0")
        Picking(Sub() form.Button2.PerformClick(), "10,0")
        form.Button31.PerformClick()
        Dim click = GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Clicking the first cell of the elbow row and then pressing Button31 adds one row for the
        ' next elbow, giving three rows.
        click.Invoke(form.DataGridView13, {New DataGridViewCellEventArgs(0, 1)})
        form.Button31.PerformClick()
        Assert.Equal(3, form.DataGridView13.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))

        ' A pick with no point, as after Esc, must leave the form shown.
        Picking(Sub() form.Button1.PerformClick())
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub RunPodgotOutsideCivilStopsBeforeTheGroundModel()
        ObjectFolder("zgeo_podgot")
        ' Under Mono the key's class is not found by its CLSID: the command stops there, before the form.
        Setting("ZcadCivil", "Zcad")
        ' Answering takes the message boxes of the stopped command, so the test does not wait on
        ' them.
        Answering(Sub() RunCommand(Plugin, "run_Podgot"))
        ' No ground model window may open.
        Assert.Null(OpenForm(Of frmGeoPodocnov)())
    End Sub

    <Fact>
    Public Sub DralatoOBORTakesTheAxisThatTheViewLacksFromTheLevelBox()
        ObjectFolder("zgeo_axes")
        RunCommand(Plugin, "DralatoOBOR")
        Dim form = OpenForm(Of frmDralatoOBOR)()
        ' The level box holds 5, the value for the axis that the view does not show.
        form.TextBox1.Text = "5"
        Picking(Sub() form.Button1.PerformClick(), "3,4")
        ' With no view chosen yet, the pick fills none of the three boxes.
        Assert.Equal("", form.TextBox10.Text & form.TextBox11.Text & form.TextBox12.Text)
        form.Button6.PerformClick()
        Picking(Sub() form.Button1.PerformClick(), "3,4")
        ' After Button6, the picked 3,4 fills the first and third boxes, and the level 5 takes the
        ' middle one.
        Assert.Equal({"3", "5", "4"}, {form.TextBox10.Text, form.TextBox11.Text, form.TextBox12.Text})
        form.Button7.PerformClick()
        Picking(Sub() form.Button4.PerformClick(), "6,7")
        ' After Button7, the level 5 takes the first box and the picked 6,7 fills the other two.
        Assert.Equal({"5", "6", "7"}, {form.TextBox20.Text, form.TextBox21.Text, form.TextBox22.Text})
    End Sub
End Class
