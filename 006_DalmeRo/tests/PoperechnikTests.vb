Imports System.IO
Imports DalmeRo
Imports Xunit

''' <summary>
''' frmPoperechnik, the cross-sections, as the command Poperechnik opens it: stations 0 and 713.14
''' of the section type Тип1 (lane 3.5 m at -20‰, shoulder 2 m at -40‰, slope 1:2 down to the
''' ground or up to it), the red line from D1_Profi_Kr_Zemlya.dli.
''' </summary>
Public Class PoperechnikTests

    <Fact>
    Public Sub AStationPickedOnTheAxisIsAddedToTheListAndSaved()
        Dim dir = NewFolder("stations")
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            Assert.Equal({"0.00" & vbTab & ": Тип1", "713.14" & vbTab & ": Тип1"}, form.ListBox1.Items.Cast(Of String))
            Assert.Equal({"Тип1"}, form.ComboBox2.Items.Cast(Of String))
            Picking(Sub() form.Button1.PerformClick(), "1060.24,1080.32")
            Assert.Equal("100.40", form.TextBox3.Text)
            Assert.Single(Drawn("Перпендикуляры к оси", "AcDbLine"))
            form.Button2.PerformClick()
            Assert.Equal({"0 0.00", """Тип1"",100 0.40", """Тип1"",713 0.14", """Тип1"","}, Rows(dir & "D1_SechenPoperecnnikov.dli"))
            Assert.Equal(3, form.ListBox1.Items.Count)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AStationPast1000MetresIsRenamedInPlace()
        Dim dir = NewFolderD2("station")
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            form.ListBox1.SelectedIndex = 3
            Assert.Equal("1048.71", form.TextBox3.Text)
            form.ComboBox2.Text = "Тип1"
            form.Button2.PerformClick()
            Assert.Equal({"0 0.00", """Тип1"",400 0.00", """Тип1"",600 0.00", """Тип2"",1048 0.71", """Тип1"","}, Rows(dir & "D2_SechenPoperecnnikov.dli"))
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Every 100 m and at the end: the sheet and the earthwork table. At ПК0 the road (101 at the
    ''' axis) stands over the ground plane (100 at the axis, rising 0.004 per metre to the left and
    ''' falling as much to the right): fill 5.78 m² left and 5.99 m² right; at ПК1 (103.33 over
    ''' 102.20) 6.75 + 6.97. Drawn again, the sheet replaces itself.
    ''' </summary>
    <Fact>
    Public Sub TheSheetShowsASectionEvery100MetresWithTheFillAreasOfTheGroundAndIsRedrawnInPlace()
        Dim dir = NewFolder("sheet")
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            form.TextBox7.Text = "100"
            Click(form.Button3)
            TestKit.Kit.Pump(1000)
            Dim asked = Click(form.Button3)
            Assert.Equal({"N_pic2= 714"}, asked)
            Assert.Equal(dir & "D1_Poperechniki.dwg", CadHost.Drawing.Current.FullName)
            Dim t = Texts()
            Assert.Equal({"ПК0+0.00", "ПК1+0.00", "ПК2+0.00", "ПК3+0.00", "ПК4+0.00", "ПК5+0.00", "ПК6+0.00", "ПК7+0.00", "ПК7+13.14"}, t.Where(Function(s) s.StartsWith("ПК")))
            Assert.Single(t, " ИТОГО")
            Assert.Equal({"FP", "Объемы"}, Drawn(Nothing, "AcDbMInsertBlock").Select(Function(e) e.Name))
            Dim row = Function(n As Integer) Drawn(Nothing, "AcDbText").Where(Function(e) CType(e.InsertionPoint, Double())(1) = -5 * n AndAlso CType(e.InsertionPoint, Double())(0) <= -415).Select(Function(e) e.TextString).ToArray()
            Assert.Equal({" 1", " 0", "0.00", "11.76", "0.00"}, row(1))
            Assert.Equal({" 2", " 1", "0.00", "13.72", "0.00"}, row(2))
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The road surface at chainage 100, point (1060,1080): the axis on the red line 103.333, the
    ''' lane and shoulder edges 3.5 and 5.5 m out by the cross slopes, and the foot of the 1:2 slope
    ''' where it meets the ground plane: 1.907 m further left (102.230) and 2.027 m right (102.170).
    ''' </summary>
    <Fact>
    Public Sub TheRoadSurfaceTakesItsHeightsFromTheRedLineTheSlopesAndTheGround()
        Dim dir = NewFolder("surface")
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            form.Button4.PerformClick()
            Dim lines = File.ReadAllLines(dir & "D1_ToчкиДорогиRelyef.mpl")
            Assert.Equal(714 * 9, lines.Length)
            Assert.Equal(713 * 6, Drawn("D1_ПоверхностьДороги", "AcDbFace").Count)
            Dim p = lines.Skip(100 * 9).Take(9).Where(Function(l) l.Contains(",")).Select(
                Function(l) l.Split(","c).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()).ToList()
            Assert.Equal({"3", "3"}, {lines(100 * 9 + 1).Trim(), lines(100 * 9 + 5).Trim()})
            Assert.Equal({1060, 1080, 103.333}, p(0), New Near())
            Assert.Equal({1057.2, 1082.1, 103.263}, p(1), New Near())
            Assert.Equal({1055.6, 1083.3, 103.183}, p(2), New Near())
            Assert.Equal({1054.074, 1084.444, 102.23}, p(3), New Near())
            Assert.Equal({1062.8, 1077.9, 103.263}, p(4), New Near())
            Assert.Equal({1066.022, 1075.484, 102.17}, p(6), New Near())
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A station of a type that the section base lacks stops the surface with a message; given a
    ''' type the base holds, the surface is built.
    ''' </summary>
    <Fact>
    Public Sub ASurfaceStoppedByAnUnknownSectionTypeIsBuiltOnceTheTypeIsKnown()
        Dim dir = NewFolder("unknowntype")
        Dim dli = File.ReadAllText(dir & "D1_SechenPoperecnnikov.dli")
        File.WriteAllText(dir & "D1_SechenPoperecnnikov.dli", "0 0.00" & vbCrLf & """Тип9""" & dli.Substring(dli.IndexOf(","c)))
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            Assert.Equal({"Не заполнена база сечений поперечников"}, Click(form.Button4))
            form.ListBox1.SelectedIndex = 0
            form.ComboBox2.Text = "Тип1"
            form.Button2.PerformClick()
            form.Button4.PerformClick()
            Assert.Equal(714 * 9, File.ReadAllLines(dir & "D1_ToчкиДорогиRelyef.mpl").Length)
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Every 100 m on road D2: Тип1 up to ПК4, then Тип2 from its own start at ПК6 on; at ПК8 the
    ''' red line 106.63 stands over the ground 105.69 and the 3 m lanes and 1:2 slopes give 6.94 m²
    ''' of fill.
    ''' </summary>
    <Fact>
    Public Sub EveryHundredMetresEachSectionTypeIsDrawnFromItsOwnStart()
        NewFolderD2("groups")
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            form.TextBox7.Text = "100"
            Assert.Equal({"N_pic2= 401", "N_pic2= 1049"}, Click(form.Button3))
            Assert.Equal({"ПК0+0.00", "ПК1+0.00", "ПК2+0.00", "ПК3+0.00", "ПК4+0.00", "ПК6+0.00", "ПК7+0.00", "ПК8+0.00", "ПК9+0.00", "ПК10+0.00", "ПК10+48.71"}, Texts().Where(Function(s) s.StartsWith("ПК")))
            Assert.Equal({" 8", " 8", "0.00", "6.94", "0.00"}, Drawn(Nothing, "AcDbText").Where(Function(e) CType(e.InsertionPoint, Double())(1) = -40 AndAlso CType(e.InsertionPoint, Double())(0) <= -415).Select(Function(e) e.TextString))
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' With the last station of road D2 of Тип1, the surface widens Тип2 towards it from 600 on;
    ''' the sheet drawn after the surface is the same as before it.
    ''' </summary>
    <Fact>
    Public Sub TheSheetDrawnAfterTheSurfaceTakesNoWideningFromIt()
        Dim dir = NewFolderD2("sheetafter")
        Dim dli = File.ReadAllText(dir & "D2_SechenPoperecnnikov.dli")
        File.WriteAllText(dir & "D2_SechenPoperecnnikov.dli", dli.Substring(0, dli.LastIndexOf("Тип2")) & "Тип1"",")
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            form.TextBox7.Text = "100"
            TestKit.Kit.Pump(1000)
            Click(form.Button3)
            Dim before = Texts()
            form.Button4.PerformClick()
            TestKit.Kit.Pump(1000)
            Click(form.Button3)
            Assert.Equal(before, Texts())
        Finally
            form.Close() : CadHost.Drawing.Current.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The surface of road D2 goes on past the change of type to its last whole metre, 1048 (0.71
    ''' before the end (1770,850)): the axis on the red line 107.5 - 1.6·548/548.71 = 105.902, the
    ''' edge of the Тип2 lane 3 m to its left at -20‰.
    ''' </summary>
    <Fact>
    Public Sub TheRoadSurfaceGoesOnPastTheChangeOfType()
        Dim dir = NewFolderD2("surface2")
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            form.Button4.PerformClick()
            Dim last = File.ReadAllLines(dir & "D2_ToчкиДорогиRelyef.mpl").Reverse().Take(7).Reverse().ToList()
            Dim xyz = Function(l As String) l.Split(","c).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()
            Assert.Equal({1769.432, 850.426, 105.902}, xyz(last(0)), New Near())
            Assert.Equal({"2", "2"}, {last(1).Trim(), last(4).Trim()})
            Assert.Equal({1771.232, 852.826, 105.842}, xyz(last(2)), New Near())
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Every 200 m on road D1, whose first straight (174.5 m) is shorter than the step: the sections
    ''' stand at ПК0 (11.76 m² of fill, as every 100 m), ПК2, ПК4, ПК6 and the end.
    ''' </summary>
    <Fact>
    Public Sub AFirstStraightShorterThanTheStepStillHasASectionAtTheStartAndAtTheEnd()
        NewFolder("short")
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            form.TextBox7.Text = "200"
            Click(form.Button3)
            Assert.Equal({"ПК0+0.00", "ПК2+0.00", "ПК4+0.00", "ПК6+0.00", "ПК7+13.14"}, Texts().Where(Function(s) s.StartsWith("ПК")))
            Assert.Equal({" 1", " 0", "0.00", "11.76", "0.00"}, Drawn(Nothing, "AcDbText").Where(Function(e) CType(e.InsertionPoint, Double())(1) = -5 AndAlso CType(e.InsertionPoint, Double())(0) <= -415).Select(Function(e) e.TextString))
            ' Checked for the listed stations, the sheet shows those alone.
            TestKit.Kit.Pump(1000)
            form.CheckBox1.Checked = True
            Assert.Empty(Click(form.Button3))
            Assert.Equal({"ПК0+0.00", "ПК7+13.14"}, Texts().Where(Function(s) s.StartsWith("ПК")))
        Finally
            form.Close() : CadHost.Drawing.Current.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Between Тип1 at ПК4 and Тип2 at ПК6 of road D2 the surface goes over from the one to the
    ''' other: at 500 the left lane edge lies 3.25 m out (3.5 to 3 m, half way) and the shoulder
    ''' edge 4.75 m (2 m shoulder to the 1 m of the slope's start). The heights follow, each side by
    ''' its own widening: with a Тип2 whose right lane is 4 m, the right lane edge lies 3.75 m out at
    ''' -20‰ (0.075 below the axis) and the left one 3.25 m (0.065 below).
    ''' </summary>
    <Fact>
    Public Sub BetweenTwoSectionTypesTheSurfaceGoesFromTheOneToTheOther()
        Dim dir = NewFolderD2("transition")
        Dim lane = "<NэлементаСечения>1</NэлементаСечения>" & vbLf & "<НаимЭлемента>Полоса</НаимЭлемента>" & vbLf & "<ДлинаЭлемента>3<"
        File.WriteAllText(dir & "Sechen_Dor_elm.xml", File.ReadAllText(dir & "Sechen_Dor_elm.xml").Replace(lane, lane.Replace(">3<", ">4<")))
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            form.Button4.PerformClick()
            Dim l = File.ReadAllLines(dir & "D2_ToчкиДорогиRelyef.mpl"), at = 0
            For s = 1 To 500 : at += 3 + CInt(l(at + 1)) + CInt(l(at + 2 + CInt(l(at + 1)))) : Next
            Dim xy = Function(k As Integer) l(at + k).Split(","c).Take(2).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()
            Dim out = Function(k As Integer) Math.Round(Math.Sqrt((xy(k)(0) - xy(0)(0)) ^ 2 + (xy(k)(1) - xy(0)(1)) ^ 2), 2)
            Assert.Equal({3.25, 4.75}, {out(2), out(3)})
            Dim dz = Function(k As Integer) Math.Round(Double.Parse(l(at + k).Split(","c)(2), Globalization.CultureInfo.InvariantCulture) - Double.Parse(l(at).Split(","c)(2), Globalization.CultureInfo.InvariantCulture), 3)
            Assert.Equal({-0.065, -0.075}, {dz(2), dz(3 + CInt(l(at + 1)))})
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WithoutTheSectionExportsTheDatabaseIsCopiedInAndTheUserIsToldToFillIt()
        Dim dir = NewFolder("nobase", "НаименованияСеченийПоперечников.xml", "Sechen_Dor_elm.xml")
        Dim asked As List(Of String) = Nothing
        Dim form = Open(Of frmPoperechnik)("Poperechnik", asked)
        Try
            Assert.StartsWith("Не заполнена база данных по сечениям Дорога.mdb", asked.Last())
            Assert.True(File.Exists(dir & "Дорога.mdb"))
            Assert.Empty(form.ComboBox2.Items)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheReliefIsDrawnFromTheSurfaceAndBothAreErased()
        NewFolder("relief")
        Dim form = Open(Of frmPoperechnik)("Poperechnik")
        Try
            form.Button4.PerformClick()
            form.Button5.PerformClick()
            Assert.NotEmpty(Drawn("D1_Рельеф", "AcDbLine"))
            form.Button4.PerformClick()
            form.Button6.PerformClick()
            Assert.Empty(Drawn("D1_Рельеф"))
            Assert.Empty(Drawn("D1_ПоверхностьДороги"))
        Finally
            form.Close()
        End Try
    End Sub
End Class
