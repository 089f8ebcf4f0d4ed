Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports CadHost
Imports Profi2015
Imports TestKit.Kit
Imports Xunit

''' <summary>
''' frmEng as the command Profi2015 opens it, in a new object folder whose ground surface (Black.pnt,
''' Black.fac: four triangles round the centre) is the plane z = 100 + 0.02 (x + y).
''' </summary>
Public Class frmEngTests

    ''' <summary>
    ''' Start sets both folders, and later helpers such as Network and Recorder build their paths
    ''' from them, so Start must run first. DirR keeps a trailing slash because file names are
    ''' appended straight to it. Work has none, so its paths add "/".
    ''' </summary>
    Dim DirR, Work As String

    Function Start(name As String) As frmEng
        ' ToList copies the open forms first, because closing a form removes it from
        ' Application.OpenForms while it is being walked. Closing old forms also lets Reopen's
        ' Last() find the new one.
        For Each f In Application.OpenForms.OfType(Of frmEng)().ToList() : f.Close() : Next
        Dim t = TempDir(name)
        DirR = t & "/obj/" : Work = t & "/work"
        Directory.CreateDirectory(DirR) : Directory.CreateDirectory(Work)
        ' All four settings are written before Reopen opens the form. Disk is the folder Button5
        ' changes back to after it starts the triangulation.
        Setting("DirR", DirR) : Setting("FolderWork", Work) : Setting("Disk", t) : Setting("AcadCivil", "")
        ' A count, then "index x y z" per point. The heights fit the plane: (100,0) gives 100 +
        ' 0.02·100 = 102, and (100,100) gives 104.
        File.WriteAllLines(DirR & "Black.pnt", {"5", "0 0 0 100", "1 100 0 102", "2 100 100 104", "3 0 100 102", "4 50 50 102"})
        ' A count, then "index a b c", where a, b and c are indices into Black.pnt. Each triangle
        ' joins two neighbouring corners to the centre point 4.
        File.WriteAllLines(DirR & "Black.fac", {"4", "0 0 1 4", "1 1 2 4", "2 2 3 4", "3 3 0 4"})
        Return Reopen()
    End Function

    ''' <summary>The form as the command opens it, on an empty drawing.</summary>
    Shared Function Reopen() As frmEng
        RunCommand(GetType(frmEng).Assembly, "Profi2015")
        ' Last() relies on the command's form being the newest entry in Application.OpenForms.
        Return Application.OpenForms.OfType(Of frmEng)().Last()
    End Function

    ''' <summary>Runs the action with the host's prompts answered in turn (a point "x,y", an entity's handle).</summary>
    Shared Sub Picking(action As Action, ParamArray answers() As String)
        Dim oldIn = Console.In, oldOut = Console.Out
        ' The answers are joined by line feeds, with one after the last, so each prompt reads one
        ' whole answer. Once the answers run out, a prompt meets end of input, and the tests rely
        ' on that to cancel a pick.
        Console.SetIn(New StringReader(String.Join(vbLf, answers) & vbLf))
        Console.SetOut(New StringWriter())
        Try
            action()
        Finally
            ' Finally puts the console back even when the action throws, so one failed test does
            ' not feed later ones.
            Console.SetIn(oldIn) : Console.SetOut(oldOut)
        End Try
    End Sub

    Shared Function Text(layer As String, x As Double, y As Double, s As String) As Entity
        ' The third AddText argument is the text height. The layer is set on the entity after it
        ' is added.
        Dim e = CType(Drawing.Current.ModelSpace.AddText(s, New Double() {x, y, 0}, 2), Entity)
        e.Layer = layer
        Return e
    End Function

    Shared Function Row(grid As DataGridView, i As Integer, ParamArray cols() As Integer) As String()
        ' Format "{0}" turns an empty cell into "", and Trim removes padding, so numbers and
        ' strings compare as plain text.
        Return cols.Select(Function(c) String.Format("{0}", grid.Rows(i).Cells(c).Value).Trim()).ToArray()
    End Function

    Shared Function Numbers(path As String) As String()
        ' Only the order of the tokens matters, not the line layout. This lets a header such as "4
        ' 3 0" be checked token by token.
        Return File.ReadAllText(path).Split({" "c, vbTab, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub LayerSettingsAreWrittenToСлоиAndReadBackOnLoad()
        Dim f = Start("profi_layers")
        f.ComboBox1.Text = "G1" : f.TextBox1.Text = "Газ" : f.Button2.PerformClick()
        f.TextBox12.Text = "Отметки" : f.Button13.PerformClick()
        f.TextBox13.Text = "Проект" : f.Button14.PerformClick()
        f.TextBox4.Text = "200" : f.TextBox9.Text = "Ось"
        f.Button3.PerformClick()
        f.Close()

        f = Reopen()
        ' Row 0 of DataGridView4 holds index, code and layer name. Полилиния_отрезок matches DXF
        ' lines against column 2 and copies column 1 into each segment row.
        Assert.Equal({"0", "G1", "Газ"}, Row(f.DataGridView4, 0, 0, 1, 2))
        Assert.Equal({"Черная", "Отметки"}, Row(f.DataGridView8, 0, 0, 1))
        Assert.Equal({"Красная", "Проект"}, Row(f.DataGridView8, 1, 0, 1))
        Assert.Equal({"№", "Имя в ИНЖКАД", "Поверхн."}, {f.DataGridView4.Columns(0).HeaderText, f.DataGridView4.Columns(1).HeaderText, f.DataGridView8.Columns(0).HeaderText})
        Assert.Equal({"200", "Ось"}, {f.TextBox4.Text, f.TextBox9.Text})
        f.Close()
    End Sub

    ''' <summary>A program that notes where and how it was started; it stands for the triangulation.</summary>
    Shared Sub Recorder(path As String)
        ' The script writes its working directory and arguments to path & ".log". That shows both
        ' the folder and the command line Button5 used.
        File.WriteAllText(path, "#!/bin/sh" & vbLf & "echo ""$(pwd) $@"" > """ & path & ".log""" & vbLf)
        ' WaitForExit makes sure the script is executable before Button5 starts it.
        Process.Start("chmod", "+x """ & path & """").WaitForExit()
    End Sub

    <Fact>
    Public Sub SpotHeightsInTheZoneGoToTheTriangulationAndItsTrianglesToBlackFac()
        Dim f = Start("profi_heights")
        Text("Отметки", 0, 0, "100") : Text("Отметки", 100, 0, "102") : Text("Отметки", 100, 100, "104")
        Text("Отметки", 0, 100, "102") : Text("Отметки", 50, 50, "102")
        ' Three texts must be left out: one lies outside the 200 by 200 window, one reads 2000,
        ' and one is on layer Тексты.
        Text("Отметки", 500, 500, "105") : Text("Отметки", 60, 60, "2000") : Text("Тексты", 10, 10, "101")
        f.TextBox12.Text = "Отметки" : f.Button13.PerformClick()
        ' TextBox4 and TextBox5 are the upper X and Y limits of the window. TextBox2 and TextBox3
        ' keep the lower limits the form opens with.
        f.TextBox4.Text = "200" : f.TextBox5.Text = "200"
        f.TabControl1.SelectedTab = f.TabPage1
        f.Button1.PerformClick()
        Assert.Equal(6, f.DataGridView1.Rows.Count)
        Assert.Equal({"4", "50", "50", "102"}, Row(f.DataGridView1, 4, 0, 1, 2, 3))

        f.Button6.PerformClick()
        ' The tokens are count 5, then 2, 0, 0, then each node as "index x y" with no height: 0 0
        ' 0, then 1 100 0.
        Assert.Equal({"5", "2", "0", "0", "0", "0", "0", "1", "100", "0"}, Numbers(Work & "/Final.node").Take(10))
        Assert.Equal({"5", "0", "0", "0", "100"}, Numbers(DirR & "Black.pnt").Take(5))
        ' 21 tokens = 1 count + 5 points × 4 values, so exactly the five spot heights were
        ' written.
        Assert.Equal(21, Numbers(DirR & "Black.pnt").Length)

        Recorder(Work & "/triangulation2.exe")
        f.Button5.PerformClick()
        ' Shell in Button5 does not wait, so the log is polled for up to 100 × 50 ms = 5 s.
        For i = 1 To 100
            If File.Exists(Work & "/triangulation2.exe.log") Then Exit For
            Threading.Thread.Sleep(50)
        Next
        ' The recorded directory is Work, which shows ChDir ran before Shell.
        Assert.Equal(Work & " -PQ Final", File.ReadAllText(Work & "/triangulation2.exe.log").Trim())

        ' Trio reads the count 4 and drops the next two header numbers. It reads exactly four
        ' records, so the trailing "# triangle" line is never read.
        File.WriteAllLines(Work & "/Final.1.ele", {"4 3 0", "0 0 1 4", "1 1 2 4", "2 2 3 4", "3 3 0 4", "# triangle"})
        ' Deleting Black.fac first proves that Trio wrote the file that is checked next.
        File.Delete(DirR & "Black.fac")
        f.Button7.PerformClick()
        Assert.Equal({"4", "0", "0", "1", "4", "1", "1", "2", "4"}, Numbers(DirR & "Black.fac").Take(9))
        Assert.Equal({"3", "3", "0", "4"}, Row(f.DataGridView5, 3, 0, 1, 2, 3))
        f.Close()
    End Sub

    Shared Function Num(grid As DataGridView, i As Integer, c As Integer) As Double
        ' Rounding to 6 places hides floating-point noise in interpolated heights such as 100.4.
        Return Math.Round(CDbl(grid.Rows(i).Cells(c).Value), 6)
    End Function

    Shared Function Drawn(kind As String) As List(Of Entity)
        Return Drawing.Current.ModelSpace.Cast(Of Entity)().Where(Function(e) e.ObjectName = kind).ToList()
    End Function

    ''' <summary>
    ''' Gas G1 on layer "Газ" (x = 50 crosses the network, x = 0 meets its first vertex, x = 300 lies
    ''' outside the zone), the network drawn from (0,20) to (100,20), read, and its model built for K1.
    ''' </summary>
    Function Network(name As String) As frmEng
        Dim f = Start(name)
        f.ComboBox1.Text = "G1" : f.TextBox1.Text = "Газ" : f.Button2.PerformClick()
        ' Each array is a 2D pair of points (x1,y1,x2,y2), so every line runs from y = 0 to y =
        ' 100.
        For Each xs In {New Double() {50, 0, 50, 100}, New Double() {0, 0, 0, 100}, New Double() {300, 0, 300, 100}}
            CType(Drawing.Current.ModelSpace.AddLightWeightPolyline(xs), Entity).Layer = "Газ"
        Next
        ' With an upper X limit of 200, the line at x = 300 falls outside the window and is not
        ' listed.
        f.TextBox4.Text = "200"
        f.TabControl1.SelectedTab = f.TabPage3 : f.Button4.PerformClick()
        f.TabControl1.SelectedTab = f.TabPage4
        Picking(Sub() f.Button21.PerformClick(), "0,20", "100,20")
        f.Button8.PerformClick()
        f.TabControl1.SelectedTab = f.TabPage6 : f.Button9.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub CrossingsAndTheDrawnNetworkGiveTheProfileModel()
        Dim f = Network("profi_model")
        ' Rows.Count also counts the grid's empty new row, so 3 means the two segments at x = 50
        ' and x = 0.
        Assert.Equal(3, f.DataGridView2.Rows.Count)
        Assert.Equal({"G1", "50", "0", "50", "100"}, Row(f.DataGridView2, 0, 1, 2, 3, 8, 9))
        ' On the plane, (50,0) gives 100 + 0.02·50 = 101 and (50,100) gives 100 + 0.02·150 = 103.
        Assert.Equal({101.0, 103.0}, {Num(f.DataGridView2, 0, 4), Num(f.DataGridView2, 0, 10)})
        Dim net = Drawn("AcDb3dPolyline").Single()
        Assert.Equal("План сети", net.Layer)
        ' Button21 stores each picked point with z = 0. Button8 reads these vertices three values
        ' at a time.
        Assert.Equal({0.0, 20, 0, 100, 20, 0}, CType(net.Coordinates, Double()))
        ' (0,20) gives 100 + 0.02·20 = 100.4, and (100,20) gives 100 + 0.02·120 = 102.4.
        Assert.Equal({100.4, 102.4}, {Num(f.DataGridView3, 0, 4), Num(f.DataGridView3, 0, 10)})

        Assert.Equal(4, f.DataGridView6.Rows.Count)
        Assert.Equal({98.3, 100}, {Num(f.DataGridView6, 0, 11), Num(f.DataGridView6, 0, 6)})
        Assert.Equal({"G1", "50", "20", "50", "50"}, Row(f.DataGridView6, 1, 1, 2, 3, 7, 8))
        Assert.Equal(100.2, Num(f.DataGridView6, 1, 10))
        Assert.Equal({"Конец", "100", "20"}, Row(f.DataGridView6, 2, 0, 2, 3))
        Assert.Equal(100.3, Num(f.DataGridView6, 2, 11))

        f.Button16.PerformClick()
        Assert.Equal(-0.02, Num(f.DataGridView6, 0, 12))
        f.DataGridView6.Rows(0).Cells(12).Value = 0.01
        ' Button15 recomputes the levels from the slope edited in column 12 of row 0. This moves
        ' the end row's level from 100.3 to 97.3.
        f.Button15.PerformClick()
        Assert.Equal(97.3, Num(f.DataGridView6, 2, 11))
        f.Close()
    End Sub

    <Fact>
    Public Sub AVerticalSegmentIsCrossedOnlyWithinTheUtilitysOwnEnds()
        Dim f = Start("profi_vertical")
        f.ComboBox1.Text = "G1" : f.TextBox1.Text = "Газ" : f.Button2.PerformClick()
        CType(Drawing.Current.ModelSpace.AddLightWeightPolyline(New Double() {40, 50, 80, 50}), Entity).Layer = "Газ"
        f.TextBox4.Text = "200"
        f.TabControl1.SelectedTab = f.TabPage3 : f.Button4.PerformClick()
        f.TabControl1.SelectedTab = f.TabPage4
        Picking(Sub() f.Button21.PerformClick(), "20,0", "20,100")
        f.Button8.PerformClick()
        f.TabControl1.SelectedTab = f.TabPage6 : f.Button9.PerformClick()
        ' One row is the single gas segment, and the other is the grid's empty new row.
        Assert.Equal(2, f.DataGridView2.Rows.Count)
        ' The gas line's extension meets the network at (20,50), the line itself does not.
        Assert.Equal("Конец", Row(f.DataGridView6, 1, 0)(0))
        f.Close()
    End Sub

    <Fact>
    Public Sub PolylinesOfEachLayerRowAreReadFromTheDxfSegmentBySegment()
        Dim f = Start("profi_dxf")
        f.ComboBox1.Text = "G1" : f.TextBox1.Text = "Газ" : f.Button2.PerformClick()
        f.ComboBox1.Text = "K1" : f.TextBox1.Text = "Канал" : f.Button2.PerformClick()
        f.TextBox4.Text = "200"
        f.TabControl1.SelectedTab = f.TabPage3 : f.Button4.PerformClick()
        ' The line "Газ" in the layer table matches row G1. It then meets "  0" before any
        ' AcDbPolyline, so the search goes on. The line "Канал" after group code 8 matches K1, and
        ' its three vertices give two segments, each starting where the last one ended.
        File.WriteAllLines(DirR & "Подоснова.dxf", {"  0", "LAYER", "  2", "Газ", " 70", "     0", "  0", "ENDTAB", "  0", "LWPOLYLINE", "  8", "Канал", "100", "AcDbPolyline", " 10", "50", " 20", "0", " 10", "50", " 20", "100", " 10", "150", " 20", "100", "  0", "EOF"})
        ' The method is private, so it is called through reflection.
        GetType(frmEng).GetMethod("Полилиния_отрезок", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        Assert.Equal(3, f.DataGridView2.Rows.Count)
        Assert.Equal({"K1", "50", "0", "50", "100"}, Row(f.DataGridView2, 0, 1, 2, 3, 8, 9))
        Assert.Equal({"K1", "50", "100", "150", "100"}, Row(f.DataGridView2, 1, 1, 2, 3, 8, 9))
        f.Close()
    End Sub

    <Fact>
    Public Sub TheProfileIsDrawnIntoZaldatraAndSavedUnderTheNetworkCode()
        Dim f = Network("profi_draw")
        File.WriteAllText(DirR & "Zaldatra.dwg", "")
        f.Button11.PerformClick()

        Dim saved As New Drawing()
        saved.Read(File.ReadAllLines(DirR & "K1_prof.dwg"))
        Drawing.Activate(saved)
        ' Levels less the lowest ground level (100.4) plus 10, times 10; chainage at scale 1:500.
        Dim lines = Drawn("AcDbLine").Select(Function(l) String.Join(" ", CType(l.StartPoint, Double()).Take(2).Concat(CType(l.EndPoint, Double()).Take(2)).Select(Function(v) Math.Round(v, 3)))).ToList()
        ' Following the rule above, level 98.3 maps to (98.3 − 100.4 + 10) × 10 = 79, and level
        ' 100.3 maps to 99.
        Assert.Contains("0 79 50 99", lines)
        Assert.Contains("0 0 50 0", lines)
        Dim texts = Drawn("AcDbText")
        ' The level text is written with two decimals and turned a quarter turn (π/2).
        Assert.Contains(texts, Function(t) t.TextString = "98.30" AndAlso Math.Abs(t.Rotation - Math.PI / 2) < 0.000001)
        Assert.Contains(texts, Function(t) t.TextString = "G1  50  отм.100.20")
        Assert.Contains(texts, Function(t) t.TextString = "Натурная отметка  ")
        f.Close()
    End Sub

    <Fact>
    Public Sub TheZoneCornersAndTheLayerNamesArePickedInTheDrawing()
        Dim f = Start("profi_picks")
        Dim mark = Text("Отметки", 1, 1, "100"), gas = Text("Газ", 2, 2, "")
        Picking(Sub()
                    f.Button12.PerformClick() : f.Button17.PerformClick()
                    f.Button18.PerformClick() : f.Button19.PerformClick() : f.Button20.PerformClick()
                End Sub, "5,6", "300,400", mark.Handle, mark.Handle, gas.Handle)
        Assert.Equal({"5", "6", "300", "400"}, {f.TextBox2.Text, f.TextBox3.Text, f.TextBox4.Text, f.TextBox5.Text})
        Assert.Equal({"Отметки", "Отметки", "Газ"}, {f.TextBox12.Text, f.TextBox13.Text, f.TextBox1.Text})
        ' With no answer, the pick is cancelled. The layer name stays as it was and the form is
        ' shown again.
        Picking(Sub() f.Button20.PerformClick())
        Assert.Equal("Газ", f.TextBox1.Text)
        Assert.True(f.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub HeightsAtPointsComeFromTheTriangleThatHoldsThemTheLastOneToo()
        ' Start is needed only for its folders and settings, and the form is closed at once.
        ' Load_Surface then reads the surfaces directly.
        Start("profi_rules").Close()
        File.WriteAllLines(DirR & "Red.pnt", {"3", "0 0 0 90", "1 100 0 90", "2 0 100 90"})
        File.WriteAllLines(DirR & "Red.fac", {"1", "1 0 1 2"})
        Server.Load_Surface()
        Dim zb, zr As Double
        Server.Klient_Land_Serv(5558, 10, 50, zb, zr)
        ' (10,50) lies in the last triangle of Black.fac, (0,100)–(0,0)–(50,50), which gives 100 +
        ' 0.02·60 = 101.2. The single Red triangle gives the flat 90.
        Assert.Equal({101.2, 90}, {Math.Round(zb, 6), Math.Round(zr, 6)})
        zb = -1 : zr = -2
        Server.Klient_Land_Serv(5558, 300, 300, zb, zr)
        ' The point lies outside both surfaces. zr changes from −2 to −1, which shows that −1 is
        ' written for a miss rather than left unset.
        Assert.Equal({-1.0, -1}, {zb, zr})
    End Sub
End Class
