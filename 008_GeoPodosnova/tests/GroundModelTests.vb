Imports System.IO
Imports CadHost
Imports GeoPodosnova
Imports TestKit.Kit
Imports Xunit

''' <summary>
''' The black and red ground model (frmGeoPodocnova, frmSurf_ACAD), which run_Podgot shows once the
''' key check passes: the tests begin behind the check. triangulation2.exe is an outside program;
''' the test's install folder holds one that only records its start, and the test leaves the
''' Final.1.ele it would write.
''' </summary>
Public Class GroundModelTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test and calls Dispose after it, so CloseForms runs
    ''' once per test and forms shown by one test do not carry into the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    ''' <summary>What run_Podgot does behind the key check.</summary>
    Private Shared Function Podgot(ByRef dir As String, ByRef disk As String) As frmGeoPodocnova
        ' Both paths come back through ByRef, so callers start them as empty strings; names are
        ' appended straight onto dir (dir & "Black.pnt", dir & "fw/..."), and fw under it is the
        ' work folder where triangulation2.exe has to be found.
        disk = OutsideDisk("geo_tri", "triangulation2.exe")
        dir = ObjectFolder("geo_ground", disk)
        Dim form As New frmGeoPodocnova()
        form.Show()
        Return form
    End Function

    Private Shared Function Lines(file As String) As String()
        ' Splits each line on spaces and tabs, drops the empty pieces and rejoins with single
        ' spaces, so "   0    0    1    2" compares as "0 0 1 2" and the leading space VB's Str
        ' puts before a non-negative number does not matter.
        Return System.IO.File.ReadAllLines(file).Select(Function(l) String.Join(" ", l.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries))).ToArray()
    End Function

    ''' <summary>The triangles 0-1-2 and 1-3-2, as triangulation2.exe leaves them (named as the program reads them).</summary>
    Private Shared Sub Triangulated(dir As String)
        ' A header line, then one row per triangle: its index and three point indices; triangle 1
        ' is 1-3-2, so the two triangles share points 1 and 2.
        System.IO.File.WriteAllLines(dir & "fw/Final.1.ele", {"2  3  0", "   0    0    1    2", "   1    1    3    2"})
    End Sub

    ''' <summary>The black surface z = 100 + x + 2y over two triangles, 0-1-2 and 1-3-2, as the program saves it.</summary>
    Private Shared Sub BlackSurface(dir As String)
        ' Heights follow z = 100 + x + 2y, so (10,10) gives 100 + 10 + 20 = 130; each file starts
        ' with its row count (4 points, 2 faces), then rows of an index and its values.
        System.IO.File.WriteAllLines(dir & "Black.pnt", {"4", "0 0 0 100", "1 10 0 110", "2 0 10 120", "3 10 10 130"})
        System.IO.File.WriteAllLines(dir & "Black.fac", {"2", "0 0 1 2", "1 1 3 2"})
    End Sub

    Private Shared Function Marks(layer As String) As String()
        ' Gives the centre of each circle on the layer as an "x,y,z" string built by Geometry.
        Return Drawn("AcDbCircle", layer).Select(Function(c) Geometry(c.Center)).ToArray()
    End Function

    Private Shared Function Geometry(p As Object) As String
        ' Rounds to 3 places and formats with the invariant culture, so the decimal mark is "." on
        ' any machine: {152.5, 0, 152.5} gives "152.5,0,152.5".
        Return String.Join(",", CType(p, Double()).Select(Function(v) Math.Round(v, 3).ToString(Globalization.CultureInfo.InvariantCulture)))
    End Function

    <Fact>
    Public Sub BlackMarksAreSavedWithoutDuplicatesTriangulatedAndDrawnAsTheMesh()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Assert.True(System.IO.File.Exists(dir & "fw/triangulation2.exe"))
        Assert.Equal("2", GetSetting("ZaldaTra", "Startup", "eng"))

        form.TextBox2.Text = "100"
        ' The third pick lies about 0.006 from 110,200 (0.004 and 0.005 off), while in the second
        ' batch 110.011,210 lies 0.011 from 110,210; all six picks are marked, but the saved count
        ' of 5 shows only the first near point is dropped as a duplicate.
        Picking(Sub() Press(form.Button7), "100,200", "110,200", "110.004,200.005")
        form.TextBox2.Text = "120"
        Picking(Sub() Press(form.Button7), "100,210", "110,210", "110.011,210")
        Assert.Equal(6, Marks("Извлечённые_отметки").Length)

        Assert.Equal({"Cчитаны и сохранены oтметки поверхности в количестве 5  штук"}, Answering(Sub() Press(form.Button2)))
        Assert.True(form.Button2.Enabled)
        ' Final.node rows carry an index, x and y; Black.pnt adds the height that TextBox2 held at
        ' each pick, 100 for the first batch and 120 for the second.
        Assert.Equal({"5 2 0 0", "0 100 200", "1 110 200", "2 100 210", "3 110 210", "4 110.011 210"}, Lines(dir & "fw/Final.node"))
        Assert.Equal({"5", "0 100 200 100", "1 110 200 100", "2 100 210 120", "3 110 210 120", "4 110.011 210 120"}, Lines(dir & "Black.pnt"))

        Press(form.Button31)
        ' Only the start of the program is recorded and no triangle file appears, so Triangulated
        ' writes Final.1.ele before Button3 reads it.
        Assert.Equal(dir & "fw triangulation2.exe -PQ final", Ran(disk))

        Triangulated(dir)
        Press(form.Button3)
        Assert.Equal({"2", "0 0 1 2", "1 1 3 2"}, Lines(dir & "Black.fac"))
        Dim mesh = Drawn("AcDbFace", "trian")
        Assert.Equal(2, mesh.Count)
        ' Face 0 takes points 0, 1 and 2 of Black.pnt, (100,200,100), (110,200,100) and
        ' (100,210,120), and repeats the first point as its fourth corner, giving 12 numbers.
        Assert.Equal({100.0, 200, 100, 110, 200, 100, 100, 210, 120, 100, 200, 100}, CType(mesh(0).Coordinates, Double()))
    End Sub

    <Fact>
    Public Sub RedContoursAreSavedTriangulatedDrawnAndTheirFacesRebuildTheRedModel()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        BlackSurface(dir)
        form.TextBox4.Text = "101.25"
        Picking(Sub() Press(form.Button14), "100,200", "110,200")
        form.TextBox4.Text = "102"
        Picking(Sub() Press(form.Button14), "100,210", "110,210")
        Assert.Equal({"25.00", "102.00"}, Drawn("AcDbText", "KrasnyeOtmetki").Select(Function(t) t.TextString))

        Assert.Equal({"Cохранены oтметки красной поверхности в количестве 4  штук"}, Answering(Sub() Press(form.Button17)))
        ' Within each contour the points come out in the reverse of the pick order, 110,200 before
        ' 100,200, each carrying its contour's height from TextBox4.
        Assert.Equal({"4", "0 110 200 101.25", "1 100 200 101.25", "2 110 210 102", "3 100 210 102"}, Lines(dir & "Red.pnt"))
        Assert.Equal({"4 2 0 0", "0 110 200", "1 100 200", "2 110 210", "3 100 210"}, Lines(dir & "fw/Final.node"))

        Press(form.Button32)
        Assert.Equal(dir & "fw triangulation2.exe -PQ final", Ran(disk))
        Triangulated(dir)
        Press(form.Button18)
        Assert.Equal({"2", "0 0 1 2", "1 1 3 2"}, Lines(dir & "Red.fac"))
        Assert.Equal(2, Drawn("AcDbFace", "trian_Red").Count)

        ' Button29 rebuilds both files from the two trian_Red faces: the counting pass leaves KolP
        ' at 5 and FaceCount at 1, the last indices, which become the headers; face 0 (triangle
        ' 0-1-2) writes points 0 to 2 and face 1 (triangle 1-3-2) writes points 3 to 5, so the
        ' shared corners 100,200 and 110,210 appear twice and Red.fac reads 0 1 2 and 3 4 5.
        Press(form.Button29)
        Assert.Equal({"5", "0 110 200 101.25", "1 100 200 101.25", "2 110 210 102", "3 100 200 101.25", "4 100 210 102", "5 110 210 102"}, Lines(dir & "Red.pnt"))
        Assert.Equal({"1", "0 0 1 2", "1 3 4 5"}, Lines(dir & "Red.fac"))
    End Sub

    <Fact>
    Public Sub RaisingTheHeightByHalfAMetreKeepsTheTrianglesAndTheRedMarks()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Dim ms = Drawing.Current.ModelSpace
        ms.Add3DFace(New Double() {0, 0, 100}, New Double() {10, 0, 110}, New Double() {0, 10, 120}, New Double() {0, 0, 100}).Layer = "trian"
        ms.Add3DFace(New Double() {0, 0, 101}, New Double() {10, 0, 111}, New Double() {0, 10, 121}, New Double() {0, 0, 101}).Layer = "trian_Red"
        Drawing.Current.Layers.Add("KrasnyeOtmetki")
        form.TextBox2.Text = "100"
        ' Button23 adds 0.5 to TextBox2 (100 becomes 100.5) and, unlike Button28, deletes neither
        ' the trian nor the trian_Red face and leaves the KrasnyeOtmetki layer on.
        Press(form.Button23)
        Assert.Equal("100.5", form.TextBox2.Text)
        Assert.Equal(2, Drawn("AcDbFace").Count)
        Assert.True(Drawing.Current.Layers.Item("KrasnyeOtmetki").LayerOn)
    End Sub

    <Fact>
    Public Sub ARedMarkWithXEqualToMinusYIsSaved()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Drawing.Current.ModelSpace.AddCircle(New Double() {5, -5, 101}, 0.3).Layer = "KrasnyeOtmetki"
        ' The point has to be written although x + y = 0; |x| + |y| here is 10, and that sum is 0
        ' only when x and y are both 0.
        Assert.Equal({"Cохранены oтметки красной поверхности в количестве 1  штук"}, Answering(Sub() Press(form.Button17)))
        Assert.Equal({"1", "0 5 -5 101"}, Lines(dir & "Red.pnt"))
    End Sub

    <Fact>
    Public Sub CancellingTheRedBoundaryBringsTheFormBackAfterOneMark()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        BlackSurface(dir)
        ' Button27 looks up and marks the first pick; the next GetPoint gets no pick and raises an
        ' error, and On Error GoTo 1 jumps to Me.Show, so one mark stays and the form comes back.
        Picking(Sub() Press(form.Button27), "2,3")
        Assert.True(form.Visible)
        Assert.Single(Marks("KrasnyeOtmetki"))
    End Sub

    <Fact>
    Public Sub CancellingTheRedContourOrACornerPickBringsTheFormBack()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        form.TextBox4.Text = "101.25"
        ' With no pick given, each corner and contour command returns to the form, Button33 and
        ' Button34 through their Catch blocks; Button34 is pressed only after a Button33 pick at
        ' 0,0 has set T1, the base point its GetPoint uses.
        Picking(Sub() Press(form.Button13))
        Assert.True(form.Visible)
        Picking(Sub() Press(form.Button33))
        Assert.True(form.Visible)
        Picking(Sub() Press(form.Button33), "0,0")
        Picking(Sub() Press(form.Button34))
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub EveryVertexOfTheBlackContoursOnThePickedLayerIsMarkedWithItsElevation()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        ' The 3D polyline is the picked entity; the two lightweight polylines share its layer, and
        ' their vertices are marked as well.
        Dim contour = Drawing.Current.ModelSpace.Add3DPoly(New Double() {0, 0, 100, 10, 0, 101, 10, 10, 102})
        For Each h In {150, 152.5}
            Dim flat = CType(Drawing.Current.ModelSpace.AddLightWeightPolyline(New Double() {h, 0, h, 5}), Entity)
            ' A lightweight polyline holds only x,y pairs, here (h,0) and (h,5); its height comes
            ' from Elevation, so 152.5 gives marks at z 152.5.
            flat.Elevation = h
        Next
        Picking(Sub() Press(form.Button6), CType(contour, Entity).Handle)
        Assert.Equal({"0,0,100", "10,0,101", "10,10,102", "150,0,150", "150,5,150", "152.5,0,152.5", "152.5,5,152.5"}, Marks("Извлечённые_отметки"))
        ' Texts exist only for the four lightweight-polyline vertices, each height written with
        ' two decimals.
        Assert.Equal({"150.00", "150.00", "152.50", "152.50"}, Drawn("AcDbText", "Извлечённые_отметки").Select(Function(t) t.TextString))
    End Sub

    <Theory>
    <InlineData("Acad", "2,3", "8,7", "5,1")>
    <InlineData("Civil", "3,2", "7,8", "1,5")>
    Public Sub TheBoundaryOfTheDesignTakesItsElevationsFromTheSurface(acadCivil As String, a As String, b As String, c As String)
        ' Builds the object folder and the form without Podgot, so the mode can be set first.
        Dim dir = ObjectFolder("geo_bound", OutsideDisk("geo_tri", "triangulation2.exe"))
        ' Both spellings of the key are set to the case's mode.
        Setting("AcadCivil", acadCivil) : Setting("acadCivil", acadCivil)
        BlackSurface(dir)
        Dim form As New frmGeoPodocnova()
        form.Show()
        ' The last pick, a with ".5" added to its y, lies 0.5 from the first point; 0.25 is under
        ' 1, so Button27 closes the contour there without marking it.
        Picking(Sub() Press(form.Button27), a, b, c, a & ".5")
        ' Heights come from the black surface z = 100 + x + 2y: in Acad (2,3) gives 108, (8,7) 122
        ' and (5,1) 107; the Civil case picks the same points with x and y swapped and expects the
        ' same heights, so there the picked y is taken as the surface x.
        Assert.Equal({a & ",108", b & ",122", c & ",107"}, Marks("KrasnyeOtmetki"))
    End Sub

    <Fact>
    Public Sub TheAutomaticPickPutsEachHeightLabelOnItsNearestMarker()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Dim ms = Drawing.Current.ModelSpace
        Dim heights = {"{\fArial;125,10}", "126.5", "abc", "900"}
        Dim at = {New Double() {101, 201, 0}, New Double() {121, 201, 0}, New Double() {141, 201, 0}, New Double() {161, 201, 0}}
        For i = 0 To 3
            Dim marker = ms.AddCircle(New Double() {at(i)(0) - 1, at(i)(1) - 1, 0}, 0.5)
            marker.Layer = "Пикеты"
            ms.AddText(heights(i), at(i), 1).Layer = "Отметки"
        Next
        Press(form.Button1)
        Dim pick = OpenForm(Of frmSurf_ACAD)()
        ' The sample circle and text picked here set the marker kind, which ComboBox3 then shows
        ' as Окружность.
        Picking(Sub() pick.CommandButton8.PerformClick(), CType(Drawn("AcDbCircle")(0), Entity).Handle)
        Picking(Sub() pick.CommandButton9.PerformClick(), CType(Drawn("AcDbText")(0), Entity).Handle)
        Assert.Equal("Окружность", pick.ComboBox3.Text)
        Answering(Sub() pick.CommandButton7.PerformClick())
        ' Each circle sits 1 unit down and left of its label, so marks land at the circle centres
        ' 100,200 and 120,200; the formatted label "{\fArial;125,10}" reads as 125.1 and "126.5"
        ' as 126.5, while the "abc" and "900" labels give no mark.
        Assert.Equal({"100,200,125.1", "120,200,126.5"}, Marks("Извлечённые_отметки"))
    End Sub

    <Fact>
    Public Sub CancellingTheFaceOrMarkerPickBringsTheMarkerFormBack()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Press(form.Button30)
        Dim pick = OpenForm(Of frmSurf_ACAD)()
        ' Button30 hides the main form and opens frmSurf_ACAD with met_surf "Bl"; cancelling
        ' either pick there returns to that window and draws no circle.
        Picking(Sub() Press(pick.Button12))
        Assert.True(pick.Visible)
        Picking(Sub() Press(pick.Button11))
        Assert.True(pick.Visible)
        Assert.Empty(Drawn("AcDbCircle"))
    End Sub

    <Fact>
    Public Sub CancellingTheLegendPointBringsTheFormBack()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        ' With no legend point given, Button38 returns to the form and writes no text.
        Picking(Sub() Press(form.Button38))
        Assert.True(form.Visible)
        Assert.Empty(Drawn("AcDbText"))
    End Sub

    <Fact>
    Public Sub AClickOnAColumnHeaderKeepsTheChosenLabelRow()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Picking(Sub() Press(form.Button38), "0,0")
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' OnCellClick is protected on DataGridView, so reflection raises the click that chooses
        ' row 1.
        GetType(System.Windows.Forms.DataGridView).GetMethod("OnCellClick", flags).Invoke(form.DataGridView6, {New System.Windows.Forms.DataGridViewCellEventArgs(0, 1)})
        ' A click on a header's text raises both events with row -1 (the form's handlers, as the host's grid calls them).
        For Each handler In {"DataGridView6_CellClick", "DataGridView6_CellContentClick"}
            ' The form's handlers are private and are reached by name with the same non-public
            ' instance flags.
            GetType(frmGeoPodocnova).GetMethod(handler, flags).Invoke(form, {form.DataGridView6, New System.Windows.Forms.DataGridViewCellEventArgs(0, -1)})
        Next
        ' The kind list reads the OGRAWK* files from the install disk, so they are copied from the
        ' repository before ListBox1 is set.
        Directory.CreateDirectory(disk & "/san/BAS/Rus/NormativTxt")
        For Each f In Directory.GetFiles(RepoDisk & "/san/BAS/Rus/NormativTxt", "OGRAWK*")
            File.Copy(f, disk & "/san/BAS/Rus/NormativTxt/" & Path.GetFileName(f))
        Next
        form.ListBox1.SelectedItem = "Грунт"
        Assert.NotEmpty(form.ListBox2.Items)
        ' Choosing Грунт writes its group, 7000, into column 6 of the chosen row; row 1 getting it
        ' shows the row -1 clicks did not move the choice.
        Assert.Equal("7000", CStr(form.DataGridView6.Rows(1).Cells(6).Value))
    End Sub

    <Fact>
    Public Sub TheSavedLabelCatalogueComesBackWholeInTheNextWindow()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Drawing.Current.ModelSpace.AddText("К12-3", New Double() {50, 60, 0}, 1).Layer = "Колодцы"
        Picking(Sub() Press(form.Button38), "0,0")
        ' Button35 adds the picked text as row 4, after the four catalogue rows: columns 0 to 2
        ' get К12-3 and column 7 the layer Колодцы.
        Picking(Sub() Press(form.Button35), CType(Drawn("AcDbText", "Колодцы")(0), Entity).Handle)
        form.DataGridView6.Rows(4).Cells(1).Value = "12"
        Press(form.Button39)
        form.Close()

        Dim again As New frmGeoPodocnova()
        again.Show()
        ' RowCount - 1 leaves out the blank new row, so 5 means the four catalogue rows plus the
        ' saved label row.
        Assert.Equal(5, again.DataGridView6.RowCount - 1)
        Assert.Equal("К12-3", CStr(again.DataGridView6.Rows(4).Cells(0).Value))
        Assert.Equal("Колодцы", CStr(again.DataGridView6.Rows(4).Cells(7).Value))
    End Sub

    <Fact>
    Public Sub ALabelOfTheNetworkAfterTheCatalogueIsSavedToo()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Drawing.Current.ModelSpace.AddText("К12-3", New Double() {50, 60, 0}, 1).Layer = "Колодцы"
        Picking(Sub() Press(form.Button38), "0,0")
        ' К15-1 is added after Button38 has built the catalogue and is never picked with Button35,
        ' yet Button36 still writes it.
        Drawing.Current.ModelSpace.AddText("К15-1", New Double() {70, 80, 0}, 1).Layer = "Колодцы"
        Picking(Sub() Press(form.Button35), CType(Drawn("AcDbText", "Колодцы")(0), Entity).Handle)
        form.DataGridView6.Rows(4).Cells(1).Value = "12"
        form.DataGridView6.Rows(4).Cells(2).Value = "12"
        Press(form.Button39)

        Press(form.Button36)
        Dim koord = Lines(dir & "Koord_nad.txt")
        ' Koord_nad.txt holds a header and 18 records of 6 lines; the header is 17, one less than
        ' the record count, the same last-index style as Red.pnt.
        Assert.Equal(1 + 18 * 6, koord.Length)
        Assert.Equal("17", koord(0))
        ' Skip(1 + 17 * 6) reaches the last record: 15, the label's position 70,80, then 1 and
        ' 1000.
        Assert.Equal({"15", "70", "80", "1", "1000"}, koord.Skip(1 + 17 * 6).Take(5))
        ' Columns 3 and 4, set to 0 and 0 by Button35, read 1 and 2 by now.
        Assert.Equal({"К12-3", "12", "12", "1", "2", "1", "1000", "Колодцы"}, Enumerable.Range(0, 8).Select(Function(c) CStr(form.DataGridView6.Rows(4).Cells(c).Value)))
    End Sub

    <Fact>
    Public Sub TheLabelCatalogueFindsTheLabelsOfTheNetworkAndSavesTheirPlaces()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Drawing.Current.ModelSpace.AddText("К12-3", New Double() {50, 60, 0}, 1).Layer = "Колодцы"
        Picking(Sub() Press(form.Button38), "0,0")
        Assert.Equal(16, Drawn("AcDbText", "ЛинХарУчастков").Count)
        ' The "Условия" text lands at 45,5,0 for a legend point picked at 0,0.
        Assert.Equal("45,5,0", Geometry(Drawn("AcDbText").Single(Function(t) t.TextString = "Условия").InsertionPoint))
        Assert.Equal(4, form.DataGridView6.RowCount - 1)

        Picking(Sub() Press(form.Button35), CType(Drawn("AcDbText", "Колодцы")(0), Entity).Handle)
        form.DataGridView6.Rows(4).Cells(1).Value = "12"
        form.DataGridView6.Rows(4).Cells(2).Value = "12"
        Press(form.Button39)
        Dim nad = Lines(dir & "Name_nad.txt")
        Assert.Equal({"4", "К12-3", "12", "12", "1", "2", "1", "1000", "Колодцы"}, nad.Take(1).Concat(nad.Skip(37).Take(8)))
        ' The road row (2) and the conditions row (3) carry the groups that the kind list gives them.
        Assert.Equal({"9000", "8000"}, {nad(25), nad(34)})

        Press(form.Button36)
        Dim koord = Lines(dir & "Koord_nad.txt")
        ' The first record is the К12-3 label: 12, its position 50,60, then 1 and 1000.
        Assert.Equal({"12", "50", "60", "1", "1000"}, koord.Skip(1).Take(5))
    End Sub
End Class
