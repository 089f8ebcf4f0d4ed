Imports System.Windows.Forms
Imports CadHost
Imports TestKit.Kit
Imports Xunit
Imports Z_GeoPodosnova

''' <summary>
''' The black and red ground model (frmGeoPodocnov, frmSurf_ACAD), which run_Podgot shows once the
''' key check passes: the tests begin behind the check. triangulation2.exe is an outside program;
''' the test's install folder holds one that only records its start, and the test leaves the
''' Final.1.ele it would write.
''' </summary>
Public Class GroundModelTests
    Implements IDisposable

    ''' <summary>
    ''' Forms a test opened are closed after it, since xUnit disposes each test's instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    ''' <summary>What run_Podgot does behind the key check.</summary>
    Private Shared Function Podgot(ByRef dir As String, ByRef disk As String, Optional black As Boolean = False) As frmGeoPodocnov
        ' The install folder gets a triangulation2.exe, and the object folder is tied to that
        ' install folder.
        disk = OutsideDisk("zgeo_tri", "triangulation2.exe")
        dir = ObjectFolder("zgeo_ground", disk)
        ' With black set, a ready black surface is written before the form opens, for tests that
        ' need heights from it.
        If black Then BlackSurface(dir)
        ' The form is built and shown directly, which skips the key check that run_Podgot makes
        ' first.
        Dim form As New frmGeoPodocnov()
        form.Show()
        Return form
    End Function

    Private Shared Function Lines(file As String) As String()
        ' Runs of spaces and tabs collapse to one space, so the checks ignore column alignment.
        Return System.IO.File.ReadAllLines(file).Select(Function(l) String.Join(" ", l.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries))).ToArray()
    End Function

    ''' <summary>The triangles 0-1-2 and 1-3-2, as triangulation2.exe leaves them (named as the program reads them).</summary>
    Private Shared Sub Triangulated(dir As String)
        ' The header gives 2 triangles of 3 corners each. Each following line holds a triangle's
        ' number and then its corner indices.
        System.IO.File.WriteAllLines(dir & "fw/Final.1.ele", {"2  3  0", "   0    0    1    2", "   1    1    3    2"})
    End Sub

    ''' <summary>The black surface z = 100 + x + 2y over two triangles, 0-1-2 and 1-3-2, as the program saves it.</summary>
    Private Shared Sub BlackSurface(dir As String)
        ' Each line holds number, x, y and z, so point 3 at 10,10 has 100 + 10 + 2 × 10 = 130.
        System.IO.File.WriteAllLines(dir & "Black.pnt", {"4", "0 0 0 100", "1 10 0 110", "2 0 10 120", "3 10 10 130"})
        System.IO.File.WriteAllLines(dir & "Black.fac", {"2", "0 0 1 2", "1 1 3 2"})
    End Sub

    Private Shared Function Marks(layer As String) As String()
        ' Each circle on the layer gives its centre as x,y,z text, so marks are compared by
        ' position and elevation together.
        Return Drawn("AcDbCircle", layer).Select(Function(c) Geometry(c.Center)).ToArray()
    End Function

    Private Shared Function Geometry(p As Object) As String
        ' Rounding to three places under the invariant culture gives dots, not commas, whatever
        ' the system locale.
        Return String.Join(",", CType(p, Double()).Select(Function(v) Math.Round(v, 3).ToString(Globalization.CultureInfo.InvariantCulture)))
    End Function

    <Fact>
    Public Sub BlackMarksAreSavedWithoutDuplicatesTriangulatedAndDrawnAsTheMesh()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        ' Once the form is open, triangulation2.exe is in the object's fw folder and eng is 2.
        Assert.True(System.IO.File.Exists(dir & "fw/triangulation2.exe"))
        Assert.Equal("2", GetSetting("ZaldaTra", "Startup", "eng"))

        form.TextBox2.Text = "100"
        ' Three picks are made at elevation 100. The third lies about 0.006 from 110,200.
        Picking(Sub() Press(form.Button7), "100,200", "110,200", "110.004,200.005")
        form.TextBox2.Text = "120"
        ' The third pick here lies 0.011 from 110,210.
        Picking(Sub() Press(form.Button7), "100,210", "110,210", "110.011,210")
        ' All six picks are drawn as marks, the near-duplicate included.
        Assert.Equal(6, Marks("Извлечённые_отметки").Length)

        ' Saving keeps five points. 110.004,200.005 is dropped as a duplicate of 110,200, while
        ' 110.011,210 is kept.
        Assert.Equal({"Cчитаны и сохранены oтметки поверхности в количестве 5  штук"}, Answering(Sub() Press(form.Button2)))
        ' Final.node holds the five points in 2D for triangulation, headed by the count 5 and the
        ' dimension 2. Black.pnt adds each point's elevation.
        Assert.Equal({"5 2 0 0", "0 100 200", "1 110 200", "2 100 210", "3 110 210", "4 110.011 210"}, Lines(dir & "fw/Final.node"))
        Assert.Equal({"5", "0 100 200 100", "1 110 200 100", "2 100 210 120", "3 110 210 120", "4 110.011 210 120"}, Lines(dir & "Black.pnt"))

        Press(form.Button31)
        ' The start is recorded with the fw folder, the program and its arguments -PQ final.
        Assert.Equal(dir & "fw triangulation2.exe -PQ final", Ran(disk))

        ' The triangles that the program would write are put in place before Button3 reads them.
        Triangulated(dir)
        Press(form.Button3)
        Assert.Equal({"2", "0 0 1 2", "1 1 3 2"}, Lines(dir & "Black.fac"))
        Dim mesh = Drawn("AcDbFace", "trian")
        Assert.Equal(2, mesh.Count)
        ' The first face is triangle 0-1-2, with its first corner repeated as the fourth. Each
        ' corner takes its saved elevation.
        Assert.Equal({100.0, 200, 100, 110, 200, 100, 100, 210, 120, 100, 200, 100}, CType(mesh(0).Coordinates, Double()))

        Press(form.Button24)
        ' Button24 removes the drawn mesh.
        Assert.Empty(Drawn("AcDbFace"))
        ' Confirming removes the marks from the drawing, while Black.pnt stays on disk.
        Assert.Equal({"Удалить информацию по отметкам черной земли, накопленной при работе данной программы?"}, Answering(Sub() Press(form.Button4), DialogResult.Yes))
        Assert.Empty(Marks("Извлечённые_отметки"))
        Assert.True(System.IO.File.Exists(dir & "Black.pnt"))
    End Sub

    <Fact>
    Public Sub RedContoursAreSavedTriangulatedDrawnAndTheirFacesRebuildTheRedModel()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk, True)
        ' 101.25 and 102 are the design heights of the two pairs of picks.
        form.TextBox4.Text = "101.25"
        Picking(Sub() Press(form.Button14), "100,200", "110,200")
        form.TextBox4.Text = "102"
        Picking(Sub() Press(form.Button14), "100,210", "110,210")
        ' The label texts are checked exactly as drawn: 25.00 for 101.25 and 102.00 for 102.
        Assert.Equal({"25.00", "102.00"}, Drawn("AcDbText", "KrasnyeOtmetki").Select(Function(t) t.TextString))

        Assert.Equal({"Cохранены oтметки красной поверхности в количестве 4  штук"}, Answering(Sub() Press(form.Button17)))
        ' Red.pnt lists each pair's second pick before its first, so 110,200 is point 0.
        Assert.Equal({"4", "0 110 200 101.25", "1 100 200 101.25", "2 110 210 102", "3 100 210 102"}, Lines(dir & "Red.pnt"))
        Assert.Equal({"4 2 0 0", "0 110 200", "1 100 200", "2 110 210", "3 100 210"}, Lines(dir & "fw/Final.node"))

        Press(form.Button32)
        Assert.Equal(dir & "fw triangulation2.exe -PQ final", Ran(disk))
        Triangulated(dir)
        ' Button18 reads the triangles, writes Red.fac and draws two faces on the trian_Red layer.
        Answering(Sub() Press(form.Button18))
        Assert.Equal({"2", "0 0 1 2", "1 1 3 2"}, Lines(dir & "Red.fac"))
        Assert.Equal(2, Drawn("AcDbFace", "trian_Red").Count)

        Press(form.Button29)
        ' Rebuilding from the faces numbers each face's three corners in turn. Face 1-3-2 gives
        ' points 3, 4 and 5, at 100,200, 100,210 and 110,210.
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
        ' Button23 raises the black height box by 0.5, from 100 to 100.5.
        Press(form.Button23)
        Assert.Equal("100.5", form.TextBox2.Text)
        ' Both faces, black and red, stay in the drawing, and the red mark layer stays on.
        Assert.Equal(2, Drawn("AcDbFace").Count)
        Assert.True(Drawing.Current.Layers.Item("KrasnyeOtmetki").LayerOn)
    End Sub

    <Fact>
    Public Sub EveryVertexOfTheBlackContoursOnThePickedLayerIsMarkedWithItsElevation()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        ' A 3D polyline whose vertices carry their own heights of 100, 101 and 102.
        Dim contour = Drawing.Current.ModelSpace.Add3DPoly(New Double() {0, 0, 100, 10, 0, 101, 10, 10, 102})
        For Each h In {150, 152.5}
            ' Two flat polylines at elevations 150 and 152.5, each running from h,0 to h,5.
            Dim flat = CType(Drawing.Current.ModelSpace.AddLightWeightPolyline(New Double() {h, 0, h, 5}), Entity)
            flat.Elevation = h
        Next
        ' All three polylines are drawn on the current layer, so picking one covers them all.
        Picking(Sub() Press(form.Button6), CType(contour, Entity).Handle)
        ' 3D vertices take their own z, and flat vertices take their polyline's elevation.
        Assert.Equal({"0,0,100", "10,0,101", "10,10,102", "150,0,150", "150,5,150", "152.5,0,152.5", "152.5,5,152.5"}, Marks("Извлечённые_отметки"))
        ' Text labels appear only at the flat polylines' vertices, two per polyline.
        Assert.Equal({"150.00", "150.00", "152.50", "152.50"}, Drawn("AcDbText", "Извлечённые_отметки").Select(Function(t) t.TextString))
    End Sub

    <Fact>
    Public Sub TheBoundaryOfTheDesignTakesItsElevationsFromTheSurface()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk, True)
        ' On the surface z = 100 + x + 2y, 2,3 gives 108, 8,7 gives 122 and 5,1 gives 107. The
        ' fourth pick, near the first, gets no mark.
        Picking(Sub() Press(form.Button27), "2,3", "8,7", "5,1", "2.5,3")
        Assert.Equal({"2,3,108", "8,7,122", "5,1,107"}, Marks("KrasnyeOtmetki"))
    End Sub

    <Fact>
    Public Sub TheAutomaticPickPutsEachHeightLabelOnItsNearestMarker()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        ' Button33 and Button34 take the two corners of the zone, here 0,0 and 1000,1000.
        Picking(Sub() Press(form.Button33), "0,0")
        Picking(Sub() Press(form.Button34), "1000,1000")
        Dim ms = Drawing.Current.ModelSpace
        ' The first label has a format code. The text after its last ';' is 125,10, which is read
        ' as 125.1. The plain 126.5 is read as it is, abc fails conversion, and 900 gives no mark.
        Dim heights = {"{\fArial;125,10}", "126.5", "abc", "900"}
        Dim at = {New Double() {101, 201, 0}, New Double() {121, 201, 0}, New Double() {141, 201, 0}, New Double() {161, 201, 0}}
        For i = 0 To 3
            ' Each marker circle lies one unit down and to the left of its label, so that label is
            ' the nearest one to it.
            Dim marker = ms.AddCircle(New Double() {at(i)(0) - 1, at(i)(1) - 1, 0}, 0.5)
            marker.Layer = "Пикеты"
            ms.AddText(heights(i), at(i), 1).Layer = "Отметки"
        Next
        ' Button1 opens the marker form.
        Press(form.Button1)
        Dim pick = OpenForm(Of frmSurf_ACAD)()
        ' Picking a circle sets the marker type, shown as Окружность.
        Picking(Sub() pick.CommandButton8.PerformClick(), CType(Drawn("AcDbCircle")(0), Entity).Handle)
        ' Picking a label puts its layer, Отметки, in the label list.
        Picking(Sub() pick.CommandButton9.PerformClick(), CType(Drawn("AcDbText")(0), Entity).Handle)
        Assert.Equal("Окружность", pick.ComboBox3.Text)
        Answering(Sub() pick.CommandButton7.PerformClick())
        ' Each mark takes the marker centre as its position and the label value as its height.
        Assert.Equal({"100,200,125.1", "120,200,126.5"}, Marks("Извлечённые_отметки"))
    End Sub

    <Fact>
    Public Sub CancellingTheFacePickBringsTheMarkerFormBack()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Picking(Sub() Press(form.Button33), "0,0")
        Picking(Sub() Press(form.Button34), "1000,1000")
        Press(form.Button1)
        Dim pick = OpenForm(Of frmSurf_ACAD)()
        ' An empty pick, as from Esc, must bring the form back and draw nothing.
        Picking(Sub() Press(pick.Button12))
        Assert.True(pick.Visible)
        Assert.Empty(Drawn("AcDbCircle"))
    End Sub

    <Fact>
    Public Sub ACancelledMarkerOrAHeightLabelOutsideTheRangeBringsTheMarkerFormBack()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        ' Button30 opens the marker form.
        Press(form.Button30)
        Dim pick = OpenForm(Of frmSurf_ACAD)()
        Dim label = Drawing.Current.ModelSpace.AddText("900", New Double() {5, 5, 0}, 1)
        ' Esc at the marker pick brings the form back.
        Picking(Sub() Press(pick.Button11))
        Assert.True(pick.Visible)
        Picking(Sub() Press(pick.Button11), "5,5")
        ' A label of 900, outside the range, is refused with this message, and the form comes
        ' back.
        Assert.Equal({" Указанная отметка лежит за границей диапазона отметок. Запись не производится. Повторите!!!"},
                     Answering(Sub() Picking(Sub() Press(pick.Button10), CType(label, Entity).Handle)))
        Assert.True(pick.Visible)
    End Sub

    <Fact>
    Public Sub TheRedPickWaitsForTheZoneAndMarksOnlyTheHeightsInsideIt()
        Dim dir = "", disk = ""
        Dim form = Podgot(dir, disk)
        Dim ms = Drawing.Current.ModelSpace
        For Each x In {100.0, 300}
            ms.AddCircle(New Double() {x, 200, 0}, 0.5).Layer = "Пикеты"
            ms.AddText("150.5", New Double() {x + 1, 201, 0}, 1).Layer = "Отметки"
        Next
        ' The red pick keeps the mode of the last pick: the black automatic one comes first, and
        ' its exit opens the ground model window anew.
        Press(form.Button1)
        OpenForm(Of frmSurf_ACAD)().CommandButton34.PerformClick()
        ' The new window is the last frmGeoPodocnov, so later presses go to it.
        form = Application.OpenForms.OfType(Of frmGeoPodocnov)().Last()
        Press(form.Button26)
        ' With no zone set yet, Button26 opens no second marker form.
        Assert.Single(Application.OpenForms.OfType(Of frmSurf_ACAD)())

        ' an Esc at either corner brings the window back
        Picking(Sub() Press(form.Button33))
        Assert.True(form.Visible)
        Picking(Sub() Press(form.Button33), "0,0")
        Picking(Sub() Press(form.Button34))
        Assert.True(form.Visible)
        Picking(Sub() Press(form.Button34), "200,1000")
        Press(form.Button26)
        ' With both corners set, Button26 opens a new marker form, the last one in the list.
        Dim pick = Application.OpenForms.OfType(Of frmSurf_ACAD)().Last()
        Picking(Sub() pick.CommandButton8.PerformClick(), CType(Drawn("AcDbCircle")(0), Entity).Handle)
        Picking(Sub() pick.CommandButton9.PerformClick(), CType(Drawn("AcDbText")(0), Entity).Handle)
        Answering(Sub() pick.CommandButton7.PerformClick())
        ' Only the height at 100,200 lies inside the zone from 0,0 to 200,1000. The one at 300
        ' does not, so it gets no red mark.
        Assert.Equal({"100,200,150.5"}, Marks("KrasnyeOtmetki"))
        ' Red marks are drawn in red.
        Assert.Equal(ZWCAD.ZCAD_COLOR.zcRed, CType(Drawn("AcDbCircle", "KrasnyeOtmetki")(0).color, ZWCAD.ZCAD_COLOR))
    End Sub
End Class
