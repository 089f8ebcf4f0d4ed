Imports System.IO
Imports System.Windows.Forms
Imports CadHost
Imports GeoPodosnova
Imports TestKit.Kit
Imports Xunit

''' <summary>The commands of MainCommands, each run through the launcher as the host runs it.</summary>
Public Class MainCommandsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test passes this assembly to RunCommand together with a command name.
    ''' </summary>
    Private Shared ReadOnly Plugin As Reflection.Assembly = GetType(MainCommands).Assembly

    ''' <summary>
    ''' Runs after each test, so the forms a command has shown are closed before the next one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    <Theory>
    <InlineData("podAcad", "Acad", "No")>
    <InlineData("podCivil", "Civil", "No")>
    <InlineData("podexel", "Civil", "Exel")>
    Public Sub TheBaseCommandsChooseTheSourceAndShowTheirWindow(command As String, acadCivil As String, exel As String)
        ' AcadCivil starts as Civil, so the Acad expected for podAcad can only come from the
        ' command, while podexel keeps Civil and sets Exel.
        ObjectFolder("geo_base")
        Setting("AcadCivil", "Civil")
        RunCommand(Plugin, command)
        Assert.Equal(acadCivil, GetSetting("ZaldaTra", "Startup", "AcadCivil"))
        Assert.Equal(exel, GetSetting("ZaldaTra", "Startup", "Exel"))
        Assert.NotNull(OpenForm(Of Zaldatra.MDIParent1)())
    End Sub

    <Fact>
    Public Sub PodAcadRegistersTheVectorBaseOnScreenAsTheObjectsBaseDrawing()
        Dim dir = ObjectFolder("geo_podacad")
        RunCommand(Plugin, "podAcad")
        Dim form = OpenForm(Of Zaldatra.MDIParent1)()
        ' Checking the radio button writes the mode at once, so the preset Civil reads Acad before
        ' Button1 is pressed.
        form.РаботаСВекторнойПодосновойToolStripMenuItem.PerformClick()
        Setting("AcadCivil", "Civil")
        form.RadioButton1.Checked = True
        Assert.Equal("Acad", GetSetting("ZaldaTra", "Startup", "AcadCivil"))
        form.RadioButton5.Checked = True
        Drawing.Current.ModelSpace.AddLine(New Double() {0, 0, 0}, New Double() {5, 5, 0})
        ' Answering Yes confirms that the screen shows the base; the drawing is then saved in the
        ' object folder as Подоснова.dwg, whose text lines include one starting with AcDbLine for
        ' the line drawn here.
        Assert.Equal({"На экране Вы видите геодезическую подоснову объекта?"}, Answering(Sub() form.Button1.PerformClick(), DialogResult.Yes))
        Assert.Equal(dir & "Подоснова.dwg", Drawing.Current.FullName)
        Assert.Contains(File.ReadAllLines(dir & "Подоснова.dwg"), Function(l) l.StartsWith("AcDbLine"))
    End Sub

    <Fact>
    Public Sub RainNetStartsTheFolderChoiceOfTheStormSewerProgram()
        Dim disk = OutsideDisk("geo_rain", "Papka.exe")
        ObjectFolder("geo_rain_obj", disk)
        RunCommand(Plugin, "Rain_net")
        ' Rain_net opens Form1, and its Button3 starts Papka.exe from the install folder.
        OpenForm(Of Zaldatra.Form1)().Button3.PerformClick()
        Assert.EndsWith("Papka.exe", Ran(disk))
    End Sub

    <Theory>
    <InlineData("R_Prof", "K1", "Kanaliz.exe")>
    <InlineData("R_Prof", "G1", "Gaz.exe")>
    <InlineData("R_Vubor", "K1", "Vubor.exe")>
    <InlineData("Run_TexnPod", "K1", "TexnPod.exe")>
    Public Sub TheProgramCommandsStartTheirProgramFromTheInstallFolder(command As String, names As String, program As String)
        ' Every program sits in the install folder, so only the assert on the one that ran tells
        ' the choice apart: with R_Prof, Names K1 starts Kanaliz.exe and G1 starts Gaz.exe.
        Dim disk = OutsideDisk("geo_disk", "Boda.exe", "Kanaliz.exe", "Gaz.exe", "Teplo.exe", "Vubor.exe", "TexnPod.exe")
        ObjectFolder("geo_prog", disk)
        Setting("Names", names)
        RunCommand(Plugin, command)
        Assert.EndsWith(program, Ran(disk))
    End Sub

    <Fact>
    Public Sub RProfBeforeTheInstallFolderIsSetStartsNothingAndEndsQuietly()
        ObjectFolder("geo_nodisk")
        ' With Disk and Names empty, R_Prof starts nothing and RunCommand gives back an empty
        ' string.
        Setting("Disk", "") : Setting("Names", "")
        Assert.Equal("", RunCommand(Plugin, "R_Prof"))
    End Sub

    <Fact>
    Public Sub PodocnOpensTheBaseDrawingOfTheObjectFolderOrSaysItIsMissing()
        Dim dir = ObjectFolder("geo_podocn")
        ' The first run finds no Подоснова.dwg and only shows the message.
        Assert.Equal({"В рабочем каталоге нет файла Подоснова.dwg"}, Answering(Sub() RunCommand(Plugin, "Podocn")))

        ' Writes the drawing as text: a Drawing line with the active layer, then one tab-separated
        ' line per entity.
        File.WriteAllLines(dir & "Подоснова.dwg", {"Drawing" & vbTab & "activelayer=0", "AcDbLine" & vbTab & "handle=1" & vbTab & "layer=0" & vbTab & "points=0,0,0;5,5,0"})
        RunCommand(Plugin, "Podocn")
        Assert.Equal("Подоснова.dwg", Drawing.Current.Name)
        Assert.Single(Drawn("AcDbLine"))
    End Sub

    <Fact>
    Public Sub ZapZonDrawsTheRestrictedZoneOfTheChosenNetworkAndPipe()
        ObjectFolder("geo_zapzon")
        RunCommand(Plugin, "Zap_zon")
        ' Zap_zon makes Запретные_зоны the active layer before its window is used.
        Assert.Equal("Запретные_зоны", Drawing.Current.ActiveLayer.Name)
        Dim form = OpenForm(Of NetworkDesignForm)()
        form.ListBox1.SelectedItem = "K1"
        ' For K1, column 2 lists the three networks it can run next to.
        Assert.Equal({"Водопровод", "Газопровод", "Теплосеть"}, form.DataGridView1.Rows.Cast(Of DataGridViewRow)().
                     Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(2).Value)))
        form.ListBox2.SelectedItem = "200"
        form.DataGridView1.CurrentCell = form.DataGridView1.Rows(1).Cells(3)
        ' OnCellContentClick is protected on DataGridView, so reflection raises the click on row
        ' 1, column 3, the Газопровод row.
        Dim click = GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(form.DataGridView1, {New DataGridViewCellEventArgs(3, 1)})
        Picking(Sub() form.Button1.PerformClick(), "10,10", "60,10")
        Dim zone = Drawn("AcDb2dPolyline").Single()
        ' The width is 1.5 + 200 × 0.0005 = 1.6 for size 200, and the polyline runs between the
        ' two picks at z 0.
        Assert.Equal(1.5 + 200 * 0.0005, zone.ConstantWidth, 6)
        Assert.Equal({10.0, 10, 0, 60, 10, 0}, CType(zone.Coordinates, Double()))
        Assert.Equal("Запретные_зоны", zone.Layer)
    End Sub

    <Fact>
    Public Sub ZapZonAsksForTheAdjacentNetworkOfTheChosenTypeAndComesBackAfterACancelledPick()
        ObjectFolder("geo_zapzon_ask")
        RunCommand(Plugin, "Zap_zon")
        Dim form = OpenForm(Of NetworkDesignForm)()
        Dim ask = {"Укажите тип проектируемой сети,горизонтальный размер,смежную сеть"}
        form.ListBox1.SelectedItem = "K1"
        ' Pressing Button1 before a network row is clicked only shows the question and keeps the
        ' form.
        Assert.Equal(ask, Answering(Sub() form.Button1.PerformClick()))
        Assert.True(form.Visible)
        Dim click = GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(form.DataGridView1, {New DataGridViewCellEventArgs(3, 1)})
        form.ListBox1.SelectedItem = "G1"
        ' The question also comes once the type is G1, even after the row click.
        Assert.Equal(ask, Answering(Sub() form.Button1.PerformClick()))
        form.ListBox1.SelectedItem = "K1"
        ' Back on K1 the row is clicked again; the pick that follows is cancelled, which brings
        ' the form back and draws no zone.
        click.Invoke(form.DataGridView1, {New DataGridViewCellEventArgs(3, 1)})
        Picking(Sub() form.Button1.PerformClick())
        Assert.True(form.Visible)
        Assert.Empty(Drawn("AcDb2dPolyline"))
    End Sub

    <Fact>
    Public Sub RastrpodPlacesTheSheetByTwoPointsAndSavesTheBaseDrawing()
        Dim dir = ObjectFolder("geo_raster")
        ' not in DirR, which the dialog lists: Mono makes thumbnails of listed images on a thread that can deadlock its closing
        File.WriteAllText(dir & "fw/sheet.jpg", "")
        RunCommand(Plugin, "Rastrpod")
        Dim form = OpenForm(Of frmRaster)()
        ChoosingFile(Sub() form.Button1.PerformClick(), dir & "fw/sheet.jpg")
        ' Button1 puts the chosen image into the drawing at once.
        Assert.Single(Drawn("AcDbRasterImage"))
        Picking(Sub() form.Button2.PerformClick(), "0,0")
        form.TextBox1.Text = "1000" : form.TextBox2.Text = "2000"
        ' The two picks are 2 units apart on the sheet (0,0 and 0,2) and are given true points 100
        ' apart (2000 and 2100), so the scale is 100 / 2 = 50; both differences lie along y, so
        ' the rotation is 0 and the pick at 0,0 moves to 1000,2000.
        Picking(Sub() form.Button3.PerformClick(), "0,2")
        form.TextBox3.Text = "1000" : form.TextBox4.Text = "2100"
        form.Button4.PerformClick()
        ' Button4 takes the unplaced image off the drawing; Button5 then closes the form and
        ' leaves one image with the scale found.
        Assert.Empty(Drawn("AcDbRasterImage"))
        form.Button5.PerformClick()

        Assert.True(form.IsDisposed)
        ' After Button5 the current drawing is Подоснова.dwg in the object folder, with an EngM
        ' block inserted.
        Assert.Equal(dir & "Подоснова.dwg", Drawing.Current.FullName)
        Assert.Equal("EngM", Drawn("AcDbMInsertBlock").Single().Name)
        Dim sheet = Drawn("AcDbRasterImage").Single()
        Assert.Equal(dir & "fw/sheet.jpg", sheet.ImageFile)
        Assert.Equal(50, sheet.ScaleFactor, 6)
        Assert.Equal(0, sheet.Rotation, 6)
        Assert.Equal({1000.0, 2000, 0}, CType(sheet.InsertionPoint, Double()))
    End Sub

    <Fact>
    Public Sub DralatoOPlacesTheChosenFittingAtTheEndOfThePipe()
        ObjectFolder("geo_dralato")
        RunCommand(Plugin, "DralatoO")
        Dim form = OpenForm(Of frmDralatoOBOR)()
        Assert.Equal({"Отвод", "Тройник", "Крест", "Задвижка"}, form.DataGridView12.Rows.Cast(Of DataGridViewRow)().
                     Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        form.ComboBox10.SelectedItem = "Отвод"
        ' Choosing Отвод fills in 90 as its angle.
        Assert.Equal("90", form.ComboBox12.Text)
        Picking(Sub() form.Button1.PerformClick(), "0,0,0")
        Picking(Sub() form.Button2.PerformClick(), "10,0,0")
        ' The start pick and the direction pick along +X set the pipe, and Button31 places the
        ' chosen bend.
        form.Button31.PerformClick()

        Dim rows = form.DataGridView13.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).ToList()
        Assert.Equal({"Начало", "Отвод"}, rows.Select(Function(r) CStr(r.Cells(0).Value)))
        Assert.Equal("Отвод_100_1_90", rows(1).Cells(8).Value)
        Dim bend = Drawn("AcDbMInsertBlock").Single()
        Assert.Equal("Отвод_100_ 90", bend.Name)
        ' The bend sits 0.15 along the pipe from its start, turned by -π/2.
        Assert.Equal({0.15, 0, 0}, CType(bend.InsertionPoint, Double()).Select(Function(v) Math.Round(v, 6)))
        Assert.Equal(-Math.PI / 2, bend.Rotation, 6)

        ' a cross after the flat bend rises by its own tilt of 30 degrees
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(form.DataGridView13, {New DataGridViewCellEventArgs(0, 1)})
        form.ComboBox10.SelectedItem = "Крест"
        form.TextBox15.Text = "30"
        form.Button31.PerformClick()
        ' Rows(rows.Count + 1) is index 3, the second row after the two already placed.
        Dim branch = form.DataGridView13.Rows(rows.Count + 1)
        ' Its column 13 exceeds its column 3 by 100 × √2 / 2, about 70.71.
        Assert.Equal(CDbl(branch.Cells(3).Value) + 100 * Math.Sqrt(2) / 2, CDbl(branch.Cells(13).Value), 6)
    End Sub

    <Fact>
    Public Sub DralatoOTurnsTheBendFromTheDirectionOfThePipeInDegrees()
        ObjectFolder("geo_dralato_angle")
        RunCommand(Plugin, "DralatoO")
        Dim form = OpenForm(Of frmDralatoOBOR)()
        form.Button5.PerformClick()
        form.ComboBox10.SelectedItem = "Отвод"
        Picking(Sub() form.Button1.PerformClick(), "0,0,0")
        Picking(Sub() form.Button2.PerformClick(), "-10,0,0")
        form.Button31.PerformClick()

        Dim rows = form.DataGridView13.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).ToList()
        ' The direction from 0,0 to -10,0 reads 180 degrees in column 9 of the start row.
        Assert.Equal(180, CDbl(rows(0).Cells(9).Value), 6)
        ' the pipe runs along -X from its start (-0.15, 0); the angle box (180) mirrors the bend of radius 150
        Assert.Equal(-150.15, CDbl(rows(1).Cells(11).Value), 6)
        Assert.Equal(150, CDbl(rows(1).Cells(12).Value), 6)
    End Sub

    <Fact>
    Public Sub DralatoOIgnoresAClickOnTheHeaderOfThePlacedRows()
        ObjectFolder("geo_dralato_header")
        RunCommand(Plugin, "DralatoO")
        Dim form = OpenForm(Of frmDralatoOBOR)()
        form.ComboBox10.SelectedItem = "Отвод"
        Picking(Sub() form.Button1.PerformClick(), "0,0,0")
        Picking(Sub() form.Button2.PerformClick(), "10,0,0")
        form.Button31.PerformClick()
        ' the click on a header's text that the grid reports with row -1 (Mono's grid does not report it)
        Dim click = GetType(frmDralatoOBOR).GetMethod("DataGridView13_CellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(form, {form.DataGridView13, New DataGridViewCellEventArgs(0, -1)})
        ' n_CtR_Tryb stays 0 after the row -1 call.
        Assert.Equal(0, form.n_CtR_Tryb)
    End Sub

    <Fact>
    Public Sub RunPodgotOutsideCivilStopsAtTheKeyCheck()
        ObjectFolder("geo_podgot")
        ' Outside Civil the key check shows its message and run_Podgot opens no frmGeoPodocnova.
        Assert.Equal({"Проблемы с ключом"}, Answering(Sub() RunCommand(Plugin, "run_Podgot")))
        Assert.Null(OpenForm(Of frmGeoPodocnova)())
    End Sub
End Class
