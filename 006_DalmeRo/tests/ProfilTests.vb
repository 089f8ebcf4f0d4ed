Imports System.IO
Imports DalmeRo
Imports Xunit

''' <summary>
''' frmProfil, the red profile, as the command Profil opens it (Nastroyka first: scales 1:1000 and
''' 1:200, so a drawing point is (chainage, (elevation - 85)·5) over the ground's lowest 100).
''' </summary>
Public Class ProfilTests

    Private Shared Function Dli(dir As String) As List(Of Double())
        Return File.ReadAllLines(dir & "D1_Profi_Kr_Zemlya.dli").Skip(1).Select(
            Function(l) l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()).ToList()
    End Function

    ''' <summary>The second opening of a session starts from the step (Pas) the first one left.</summary>
    <Fact>
    Public Sub ItOpensAgainOnTheGroundProfileWithTheScaleTheCrossingPipeAndTheRedLine()
        NewFolder("profil")
        Open(Of frmProfil)("Profil").Close()
        Dim form = Open(Of frmProfil)("Profil")
        Try
            Assert.Equal("Красный профиль D1", form.Text)
            Assert.Superset(New HashSet(Of String) From {"90.00", "Масштаб верт. 1 : 200", "Масштаб гор.  1 : 1000"}, New HashSet(Of String)(Texts()))
            Dim pipe = Drawn(Nothing, "AcDbText").Single(Function(e) e.TextString = "K197.73 %%C300")
            Assert.Equal(90.909, CType(pipe.InsertionPoint, Double())(0), 3)
            Dim curve = CType(Drawn("R28", "AcDb2dPolyline").Single().Coordinates, Double())
            Assert.Equal({288.41, (107.73 - 85) * 5}, curve.Take(2).ToArray(), New Near(0.01))
            Assert.Equal({311.59, (107.97 - 85) * 5}, curve.Skip(30).Take(2).ToArray(), New Near(0.01))
            Assert.Equal({"0.00", "101.00", "300.00", "108.00", "900.00"}, {form.TextBox5.Text, form.TextBox6.Text, form.TextBox7.Text, form.TextBox8.Text, form.TextBox3.Text})
            ' The sheet's lines end at the road end, 713.14.
            Assert.Equal(713.14, Drawn(Nothing, "AcDbLine").Max(Function(e) CType(e.StartPoint, Double())(0)), 2)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AGradePickedOnTheProfileIsSavedWithTheNextOneClampedToTheRouteEnd()
        Dim dir = NewFolder("grade", "D1_Vert.mpl")
        Dim asked As List(Of String) = Nothing
        Dim form = Open(Of frmProfil)("Profil", asked)
        Try
            Assert.Contains("Выполните прокладку трассы ", asked)
            Picking(Sub() form.Button7.PerformClick(), "0,80", "300,115")
            Assert.Equal({"0.00", "101.00", "300.00", "108.00"}, {form.TextBox5.Text, form.TextBox6.Text, form.TextBox7.Text, form.TextBox8.Text})
            form.TextBox55.Text = "300" : form.TextBox66.Text = "108" : form.TextBox77.Text = "720" : form.TextBox88.Text = "107"
            form.TextBox3.Text = "900"
            Assert.Equal({"Задана последняя точка красного профиля"}, Click(form.Button3))
            Assert.Equal({"0.000 101.000 300.000 108.000 0.000 0.000 900.000", "300.000 108.000 713.144 107.000 0.000 0.000 0.000"}, Rows(dir & "D1_Vert.mpl"))
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Road D2 (1048.71 m, vertical curve R 2000 at 500): the boxes give back what they show, and
    ''' the grades and the red line are stored as plain numbers; row 1000 of the red line (chainage
    ''' 999) lies 1.6·499/548.71 below 107.5.
    ''' </summary>
    <Fact>
    Public Sub GradesAndTheRedLinePastTheFirstKilometreAreStoredAsPlainNumbers()
        Dim dir = NewFolderD2("kilometre")
        Dim form = Open(Of frmProfil)("Profil")
        Try
            Assert.Equal({"2000.00", "1048.71"}, {form.TextBox3.Text, form.TextBox77.Text})
            Assert.Equal({"Задана последняя точка красного профиля"}, Click(form.Button3))
            Assert.Equal({"0.000 106.300 500.000 107.500 0.000 0.000 2000.000", "500.000 107.500 1048.708 105.900 0.000 0.000 0.000"}, Rows(dir & "D2_Vert.mpl"))
            form.Button4.PerformClick()
            Assert.Equal("1000.000 106.045", Rows(dir & "D2_Profi_Kr_Zemlya.dli")(1000))
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The red line every metre (a row per metre, numbered from 1 at the start): 101 + 7/300 per
    ''' metre up to the vertical curve (R 900: tangent R·Δi/2 = 11.59 either side of 300, where it
    ''' passes T²/2R = 0.075 below the corner 108), then down 1/413 to 107 at the end, the last row.
    ''' </summary>
    <Fact>
    Public Sub TheRedLineIsStoredEveryMetreAlongTheGradesAndTheVerticalCurve()
        Dim dir = NewFolder("redline")
        Dim form = Open(Of frmProfil)("Profil")
        Try
            form.Button4.PerformClick()
            Dim rows = Dli(dir)
            Assert.Equal(1.0, rows(0)(0)) : Assert.Equal(101, rows(0)(1), 3)
            Assert.Equal(103.333, rows(100)(1), 2)
            Assert.Equal(108 - 0.075, rows(300)(1), 2)
            Assert.Equal(107.0, rows.Last()(1), 2)
            Assert.Equal(715, rows.Count)
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' After D1 (its ground 100 to 108, ending at 107.2), road D3 in the same session: one straight
    ''' from (1550,1500) to (1780,1580) over the ground 115.5 to 119.4, more than 7 m above D1's.
    ''' Its scale runs from its own lowest ground 116 less 15 plus 5 to its highest 119 plus 10.
    ''' </summary>
    <Fact>
    Public Sub ASecondRoadOfTheSessionIsProfiledFromItsOwnGround()
        Dim dir = NewFolder("tworoads")
        Open(Of frmProfil)("Profil").Close()
        File.WriteAllText(dir & "D3.mpl", "1550 1500 1780 1580 0 0 0 0")
        File.Copy(dir & "D1.pic", dir & "D3.pic")
        TestKit.Kit.Setting("Names", "D3")
        Dim form = Open(Of frmProfil)("Profil")
        Try
            Dim scale = Texts("Hkala").Where(Function(s) s Like "###.00").ToList()
            Assert.Equal({"106.00", "129.00"}, {scale.First(), scale.Last()})
            Assert.Contains("K.тр ПК2+43.52", Texts())
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A pipe along x = 1100 (98 at y 1000, 97 at y 1300) crosses the first straight at (1100,1133.33),
    ''' 4/9 along the pipe (97.56) and 166.67 along the road.
    ''' </summary>
    <Fact>
    Public Sub APipeAlongAPlanAxisIsShownWhereItCrossesTheRoad()
        Dim dir = NewFolder("axispipe")
        File.WriteAllText(dir & "SetiSu.xml", String.Join(vbCrLf, {"<Proekt>", "<SetiSu>", "<NamR>K1</NamR>", "<diam_su>0.3</diam_su>",
            "<X1>1100</X1>", "<Y1>1000</Y1>", "<OtmN_kom1>98</OtmN_kom1>", "<X2>1100</X2>", "<Y2>1300</Y2>", "<OtmN_kom2>97</OtmN_kom2>", "</SetiSu>", "</Proekt>"}))
        Dim form = Open(Of frmProfil)("Profil")
        Try
            Dim pipe = Drawn(Nothing, "AcDbText").Single(Function(e) e.TextString = "K197.56 %%C300")
            Assert.Equal(166.667, CType(pipe.InsertionPoint, Double())(0), 2)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PickingALineBeforeThereAreTwoGradesLeavesTheFormOnScreen()
        NewFolder("nograde", "D1_Vert.mpl")
        Dim form = Open(Of frmProfil)("Profil")
        Try
            form.Button1.PerformClick()
            Assert.True(form.Visible)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheSheetIsDrawnBeforeTheRedLineIsStored()
        NewFolder("nofill", "D1_Profi_Kr_Zemlya.dli")
        Dim form = Open(Of frmProfil)("Profil")
        Try
            form.Button5.PerformClick()
            Assert.Contains("R=900 K=23.17", Drawn("R28", "AcDbMText").Select(Function(e) e.TextString))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub BothProfileSheetsLabelTheCurveAndStartingOverDropsTheGrades()
        Dim dir = NewFolder("sheets")
        Dim form = Open(Of frmProfil)("Profil")
        Try
            form.Button4.PerformClick()
            form.Button5.PerformClick()
            Assert.Contains("R=900 K=23.17", Drawn("R28", "AcDbMText").Select(Function(e) e.TextString))
            Assert.Contains("107.97", Texts("R28"))
            form.Button6.PerformClick()
            Assert.Equal({"R=900    \U+0394 i=25.75    T=11.59    K=23.17    Б=0.07"}, Drawn("R28", "AcDbMText").Select(Function(e) e.TextString))
            Assert.Equal({"Koryto_l_n", "Koryto_P_n"}, Drawn("R28", "AcDbMInsertBlock").Select(Function(e) e.Name))
            form.Button2.PerformClick()
            Assert.False(File.Exists(dir & "D1_Vert.mpl"))
            Assert.Empty(Drawn("R28"))
        Finally
            form.Close()
        End Try
    End Sub
End Class
