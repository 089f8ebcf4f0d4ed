Imports System.IO
Imports DalmeRo
Imports Xunit

''' <summary>frmDorPlan, the road plan, as the command DorPlan opens it over Подоснова.dwg.</summary>
Public Class DorPlanTests

    <Fact>
    Public Sub ItOpensWithTheRouteAfterTheKeyCheckWarnsAndThePlanOfTheAxisIsRedrawnInPlace()
        NewFolder("axis")
        Dim asked As List(Of String) = Nothing
        Dim form = Open(Of frmDorPlan)("DorPlan", asked)
        Try
            Assert.Equal({" Защита не работает Обратитесь к дилеру"}, asked)
            Assert.Equal("План дороги  D1", form.Text)
            ' The three boxes show the entry clothoid length, the exit clothoid length and the
            ' radius of the route's corner, formatted to two decimals; the exit-only test clears
            ' TextBox1 to drop the entry clothoid, and the radius test reads the radius back from
            ' TextBox3.
            Assert.Equal({"50.00", "50.00", "200.00"}, {form.TextBox1.Text, form.TextBox2.Text, form.TextBox3.Text})
            Assert.EndsWith("Подоснова.dwg", CadHost.Drawing.Current.FullName)
            ' Clicking Button8 twice must still leave a single set of axis entities, so a second
            ' draw replaces the first rather than adding to it.
            form.Button8.PerformClick()
            form.Button8.PerformClick()
            ' Entities on PlanOsi are counted by object name, so drawing order does not matter:
            ' two clothoid polylines, one arc and two straights.
            Dim axis = Drawn("PlanOsi").GroupBy(Function(e) e.ObjectName).ToDictionary(Function(g) g.Key, Function(g) g.Count())
            Assert.Equal(New Dictionary(Of String, Integer) From {{"AcDb2dPolyline", 2}, {"AcDbArc", 1}, {"AcDbLine", 2}}, axis)
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The clothoid A² = R·L: over L = 50 with R = 200 it leaves the straight by L³/6A² - L⁷/336A⁶
    ''' = 2.081 while advancing L - L⁵/40A⁴ = 49.922, and the tangent point lies (R + p)·tan 45° + m
    ''' = 225.507 before the corner (shift p = 0.521, m = 24.987); the arc's centre lies R + p off the
    ''' straight. Points are taken in the frame of the corner (1240,1320): along the first straight
    ''' (0.6,0.8) and across it to the right (0.8,-0.6).
    ''' </summary>
    <Fact>
    Public Sub TheClothoidsFollowTheirSeriesAndJoinTheStraightsAndTheArc()
        NewFolder("clothoid")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        Try
            form.Button8.PerformClick()
            ' Maps the point starting at index i into the corner frame by dot products with
            ' (0.6,0.8) and (0.8,-0.6), so the corner (1240,1320) maps to (0,0).
            Dim local = Function(xy() As Double, i As Integer) New Double() {
                (xy(i) - 1240) * 0.6 + (xy(i + 1) - 1320) * 0.8, (xy(i) - 1240) * 0.8 - (xy(i + 1) - 1320) * 0.6}
            Dim curves = Drawn("PlanOsi", "AcDb2dPolyline").Select(Function(e) CType(e.Coordinates, Double())).ToList()
            Dim entry = curves(0), leave = curves(1)
            ' Each clothoid has 41 vertices of three coordinates, so index 120 holds the x of its
            ' last vertex.
            Assert.Equal(41 * 3, entry.Length)
            Assert.Equal({-225.507, 0}, local(entry, 0), New Near())
            ' The entry clothoid's last vertex has advanced 49.922 from its start and sits 2.081
            ' off the first straight, as the series give for L = 50 and A² = 10000.
            Assert.Equal({-225.507 + 49.922, 2.081}, local(entry, 120), New Near())
            ' At this 90° corner the second straight is the across axis of the frame; the exit
            ' clothoid starts 2.081 off it and 49.922 short of its tangent point, and ends on it
            ' 225.507 from the corner.
            Assert.Equal({-2.081, 225.507 - 49.922}, local(leave, 0), New Near())
            Assert.Equal({0, 225.507}, local(leave, 120), New Near())
            Dim c = CType(Drawn("PlanOsi", "AcDbArc").Single().Center, Double())
            ' The centre sits m = 24.987 past the entry tangent point along the straight and R + p
            ' = 200.521 across it, checked to the looser 0.01 because both values are rounded.
            Assert.Equal({-225.507 + 24.987, 200.521}, local(c, 0), New Near(0.01))
            ' The first straight ends exactly where the entry clothoid starts, so they join with
            ' no gap.
            Assert.Equal(local(entry, 0), local(CType(Drawn("PlanOsi", "AcDbLine")(0).EndPoint, Double()), 0), New Near())
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ACornerWithOnlyAnExitClothoidDrawsIt()
        NewFolder("exitonly")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        Try
            form.TextBox1.Text = "" : form.TextBox2.Text = "50"
            form.Button8.PerformClick()
            Dim leave = CType(Drawn("PlanOsi", "AcDb2dPolyline").Single().Coordinates, Double())
            ' An exit-only corner still gets the full 41-vertex clothoid.
            Assert.Equal(41 * 3, leave.Length)
            ' It ends on the second straight, which runs through the corner (1240,1320) across (0.6,0.8).
            Assert.Equal(0, (leave(120) - 1240) * 0.6 + (leave(121) - 1320) * 0.8, 3)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ThePlanOfTheRouteGoesIntoItsOwnDrawingWithStationsAndTheCurveElements()
        Dim dir = NewFolder("plantrass")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        Try
            ' Button9 writes the plan into a new drawing named from route D1 with the _PlanTrass
            ' suffix, in the test folder, and it becomes the current drawing.
            form.Button9.PerformClick()
            Assert.Equal(dir & "D1_PlanTrass.dwg", CadHost.Drawing.Current.FullName)
            Dim t = Texts()
            ' Worked values: β = L/2R = 0.125 rad = 7°9'43.10"; K = 2L + R(α − 2β) = 100 +
            ' 200·1.3208 = 364.16; with two 400 m legs the route ends at 800 − 2·225.507 + 364.16
            ' ≈ 713.14, i.e. ПК7+13.14.
            Assert.Superset(New HashSet(Of String) From {"Н.тр ПК0+0.00", "K.тр ПК7+13.14", "ПК1", "ПК7", "ВУ_ 1", "ПК4+0.00",
                "a=90°0'0.00""", "R=200.000", "L=50.00", "p=0.52", "t=24.99", "Т=200.52", "К=364.16", "в=7°9'43.10"""}, New HashSet(Of String)(t))
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' From ПК1000 the corner (1240,1320) lies at ПК1004, in kilometre 101. The coordinates are
    ''' compared without the culture's group separators, which the table's labels may carry.
    ''' </summary>
    <Fact>
    Public Sub TheStatementsListTheVerticesAndAreRedrawnInPlace()
        Dim dir = NewFolder("vedomosti")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        Try
            form.TextBox9.Text = "1000"
            ' Button10 stores the start station before Button13 builds the statements; they are
            ' built twice to check the second build replaces the first.
            form.Button10.PerformClick()
            form.Button13.PerformClick()
            form.Button13.PerformClick()
            Assert.Equal(dir & "D1_vedomosti.dwg", CadHost.Drawing.Current.FullName)
            Dim t = Texts("vedomosti")
            ' Exactly one start label shows that the double build left no duplicate table.
            Assert.Single(t, " Н.тр ПК1000+0.00")
            Assert.Single(t, Function(s) s.StartsWith(" K.тр ПК"))
            ' ПК1004 is 100 400 m from zero, which falls in kilometre 101.
            Assert.Equal({"  101", " 1004", "0.00"}, t.SkipWhile(Function(s) s <> "  101").Take(3))
            Dim ungrouped = t.Select(Function(s) s.Replace(Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator, ""))
            ' The angle statement: 400 m from the start to the corner; the end at km 101, ПК1007+13.14.
            Assert.Equal("400.00", ungrouped.SkipWhile(Function(s) s <> "  101").Skip(3).First(Function(s) s.Trim() <> ""))
            ' The end row reads ПК1007+13.14, the start ПК1000 plus the 713.14 m route length.
            Assert.Equal({" 101.00", "1007.00", "13.14", "  Конец "}, ungrouped.SkipWhile(Function(s) s <> " 101.00").Take(4))
            ' These are the start, corner and end coordinates of the route's vertices.
            Assert.Superset(New HashSet(Of String) From {"1240.00", "1320.00", "1560.00", "1080.00"}, New HashSet(Of String)(ungrouped))
            ' Each statement block appears once and in this order, even after two builds.
            Assert.Equal({"VedK", "VedU", "VedPK"}, Drawn("vedomosti", "AcDbMInsertBlock").Select(Function(e) e.Name).Where(Function(n) n.StartsWith("Ved")))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ARadiusOf1000OrMoreIsReadBackFromItsBox()
        NewFolderD2("radius")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        Try
            ' The D2 route's radius of 1000 must come back intact as "1000.00" in TextBox3 and be
            ' drawn at exactly that radius.
            Assert.Equal("1000.00", form.TextBox3.Text)
            form.Button8.PerformClick()
            Assert.Equal(1000, Drawn("PlanOsi", "AcDbArc").Single().Radius, 6)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SegmentsPickedOnTheGroundAndACurveAreSavedAsTheRoute()
        Dim dir = NewFolder("segments", "D1.mpl", "D1.pic")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        Try
            ' Button4 starts a pick fed by the given points; Button5 then adds the picked segment
            ' to the list.
            Picking(Sub() form.Button4.PerformClick(), "1000,1000", "1240,1320")
            form.Button5.PerformClick()
            Picking(Sub() form.Button4.PerformClick(), "1240,1320", "1560,1080")
            form.Button5.PerformClick()
            ' A point outside the triangulation is refused with this message, and the combo still
            ' lists three entries.
            Assert.Equal({"Точка игнорируется,лежит вне зоны триангуляции"}, Picking(Sub() form.Button4.PerformClick(), "100,100"))
            Assert.Equal(3, form.ComboBox1.Items.Count)
            form.ComboBox1.SelectedIndex = 0
            form.TextBox1.Text = "50" : form.TextBox3.Text = "200"
            form.Button6.PerformClick()
            ' Runs of spaces are collapsed, so the check ignores the file's column padding.
            Dim rows = File.ReadAllLines(dir & "D1.mpl").Select(Function(l) String.Join(" ", l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)))
            ' Each row holds start x,y and end x,y, then four values; only the first segment
            ' carries the clothoid and radius settings.
            Assert.Equal({"1000 1000 1240 1320 50 50 200 0", "1240 1320 1560 1080 0 0 0 0"}, rows)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CancellingTheSegmentPickBringsTheFormBack()
        NewFolder("cancelpick")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        Try
            ' A pick given no points is cancelled, and the form must be shown again afterwards.
            Picking(Sub() form.Button1.PerformClick())
            Assert.True(form.Visible)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DeletingTheLastButOneSegmentLeavesTheOthers()
        Dim dir = NewFolder("delete", "D1.mpl", "D1.pic")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        Try
            Picking(Sub() form.Button4.PerformClick(), "1000,1000", "1240,1320")
            form.Button5.PerformClick()
            Picking(Sub() form.Button4.PerformClick(), "1240,1320", "1560,1080")
            form.Button5.PerformClick()
            Picking(Sub() form.Button4.PerformClick(), "1560,1080", "1700,1200")
            form.Button5.PerformClick()
            form.ComboBox1.Text = "2 - 3"
            ' Confirming with Yes deletes the chosen segment, so the saved file keeps only the
            ' first two.
            TestKit.Kit.Answering(Sub() form.Button2.PerformClick(), Windows.Forms.DialogResult.Yes)
            form.Button6.PerformClick()
            Assert.Equal({"1000 1000 1240 1320 0 0 0 0", "1240 1320 1560 1080 0 0 0 0"}, Rows(dir & "D1.mpl"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AnInsertedSegmentWhosePointLiesOffTheGroundIsTakenBackAndTheRouteSavedUnchanged()
        Dim dir = NewFolder("insert")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        ' Console.In is swapped for a reader that supplies the inserted point, and restored in
        ' Finally so later tests are unaffected.
        Dim oldIn = Console.In
        Try
            Console.SetIn(New StringReader("100,100" & vbLf))
            ' The two dialogs are answered Yes and OK; the last message shown is the refusal of
            ' the off-ground point.
            Dim asked = TestKit.Kit.Answering(Sub() form.Button3.PerformClick(), Windows.Forms.DialogResult.Yes, Windows.Forms.DialogResult.OK)
            Assert.Equal("Точка игнорируется,лежит вне зоны триангуляции", asked.Last())
            ' After the refusal the route keeps its two entries with "0 - 1" selected, and the
            ' saved file still runs from 1000,1000 through 1560,1080.
            Assert.Equal(2, form.ComboBox1.Items.Count)
            Assert.Equal("0 - 1", form.ComboBox1.Text)
            form.Button6.PerformClick()
            Dim saved = Rows(dir & "D1.mpl")
            Assert.Equal(2, saved.Length)
            Assert.StartsWith("1000 1000 ", saved(0))
            Assert.Contains(" 1560 1080 ", saved(1))
        Finally
            Console.SetIn(oldIn)
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheStartStationIsSavedAndTrialRadiiAreDrawnOnTheirLayers()
        Dim dir = NewFolder("trial")
        Dim form = Open(Of frmDorPlan)("DorPlan")
        Try
            form.TextBox9.Text = "3" : form.TextBox10.Text = "-20"
            form.Button10.PerformClick()
            ' Button10 writes the start station values from TextBox9 and TextBox10 as the first
            ' two lines of D1.pic.
            Assert.Equal({"3", "-20", "0", "1"}, File.ReadAllLines(dir & "D1.pic").Select(Function(l) l.Trim()))
            form.Text1.Text = "150" : form.Text3.Text = "300"
            ' The trial radii from Text1 and Text3 are drawn on layers R1 and R3, each arc at its
            ' own radius, and nothing is drawn on R2.
            form.Button12.PerformClick()
            Assert.Equal(2, Drawn("R1", "AcDb2dPolyline").Count)
            Assert.Equal(150, Drawn("R1", "AcDbArc").Single().Radius)
            Assert.Equal(300, Drawn("R3", "AcDbArc").Single().Radius)
            Assert.Empty(Drawn("R2"))
        Finally
            form.Close()
        End Try
    End Sub
End Class
