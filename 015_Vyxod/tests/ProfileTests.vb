Imports System.IO
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Vyxod
Imports Xunit

''' <summary>The profile jobs behind the key check (Вычислить, Нарисовать, CProf): the routines the check protects.</summary>
Public Class ProfileTests

    ''' <summary>The kinds and names of the drawing saved as the profile sheet.</summary>
    Shared Function Sheet(path As String) As String()
        Return File.ReadAllLines(path).Select(Function(l) l.Split(ControlChars.Tab)(0) & " " & l.Split(ControlChars.Tab).FirstOrDefault(Function(f) f.StartsWith("name=") OrElse f.StartsWith("text="))).ToArray()
    End Function

    <Fact>
    Public Sub ВычислитьLaysThePipeAtMinimumDepthAndDrawsTheSheet()
        Dim dir = NewFolder("calc")
        WriteRoute()
        CadHost.Drawing.Activate(New CadHost.Drawing())
        Dim asked = Answering(Sub() Profil.Вычислить(), DialogResult.Yes)
        Assert.Single(asked)
        read12()
        ' ground 99.8 .. 99.2, least depth at a well 2.0 (ОбщПроф.txt, K), pipe 0.2 (SechK.txt):
        ' 97.6, then at least 0.005 per metre lower than the point before
        Assert.Equal({97.6, 97.4, 97.2, 97.0}, Enumerable.Range(1, 4).Select(Function(p) Math.Round(OKT(p), 3)).ToArray())
        Assert.Equal(-0.005, Math.Round(Ykl(1), 4))
        Assert.Contains("AcDbMInsertBlock name=BK_1", Sheet(dir & "K1"))
    End Sub

    <Fact>
    Public Sub ВычислитьErasesALoneEntityAndDeletesItsSelectionSet()
        NewFolder("clear")
        WriteRoute()
        Dim d = CadHost.Drawing.Activate(New CadHost.Drawing())
        d.ModelSpace.AddText("old", New Double() {0, 0, 0}, 2)
        Answering(Sub() Profil.Вычислить(), DialogResult.Yes)
        Assert.Equal(0, d.ModelSpace.Count)
        Assert.Equal(0, d.SelectionSets.Count)
    End Sub

    <Fact>
    Public Sub НарисоватьDrawsTheSheetFromTheRoute()
        Dim dir = NewFolder("draw")
        WriteRoute()
        File.AppendAllText(dir & "SetiSu.txt", File.ReadAllText(Path.Combine(RepoRoot(), "015_Vyxod", "tests", "data", "SetiSuB1.txt")))
        CadHost.Drawing.Activate(New CadHost.Drawing())
        Answering(Sub() Profil.Нарисовать())
        read12()
        Assert.Equal({1001, 1001, 4001, 1001, 1001}, No.Skip(1).Take(Nz).ToArray())
        Assert.Contains("AcDbMInsertBlock name=BK_1", Sheet(dir & "K1"))
    End Sub

    <Theory>
    <InlineData(DialogResult.No, 4)>
    <InlineData(DialogResult.Yes, 3)>
    Public Sub НарисоватьTakesTheHeatNetworkRouteForADrainOnlyWhenAsked(answer As DialogResult, points As Integer)
        Dim dir = NewFolder("drain")
        File.WriteAllText(dir & "obekt.pro", "K1" & vbCrLf & "T1" & vbCrLf)
        File.WriteAllText(dir & "Podprf.pro", "1,TD,1P,1,1,1, 1, 1" & vbCrLf)
        Names = "T1" : WriteRoute() : Nz = 3 : запись()
        Names = "K1" : WriteRoute()
        CadHost.Drawing.Activate(New CadHost.Drawing())
        Dim asked = Answering(Sub() Profil.Нарисовать(), DialogResult.Yes, answer)
        Assert.Equal("Вы проектируете дренаж к сети T1", asked(1))
        read12()
        Assert.Equal(points, Nz)
    End Sub

    <Fact>
    Public Sub CProfReadsTheRouteAndDrawsTheSheet()
        Dim dir = NewFolder("cprof")
        WriteRoute()
        Nz = 0
        read12()
        Assert.Equal(4, Nz)
        Assert.Equal(0.2, DLOK(1, 1))
        ChertProf()
        Dim drawn = Sheet(dir & "K1")
        Assert.Contains("AcDbText text=КК 1", drawn)
        Assert.Equal(4, drawn.Count(Function(l) l = "AcDbMInsertBlock name=KolodS1"))
    End Sub

    <Theory>
    <InlineData(" 1", "BK_1")>
    <InlineData(" 2", "BK_2")>
    <InlineData(" 3P", "BK_3")>
    <InlineData(" 4", "BK_4")>
    <InlineData(" 5", "BK_5")>
    <InlineData(" 6", "BK_6")>
    Public Sub ChertProfDrawsTheTableVariantOfPodprfPro(kv As String, template As String)
        Dim dir = NewFolder("variant")
        WriteRoute()
        File.WriteAllText(dir & "Podprf.pro", "1," & kv & ",1P,1,1,1, 1, 1" & vbCrLf & " 2.5, 8, 1" & vbCrLf)
        ChertProf()
        Assert.Contains("AcDbMInsertBlock name=" & template, Sheet(dir & "K1"))
    End Sub

    <Fact>
    Public Sub ChertProfWritesThePointCoordinatesWithoutGroupSeparators()
        Dim dir = NewFolder("coords")
        WriteRoute()
        File.WriteAllText(dir & "Podprf.pro", "1, 5,1P,1,1,1, 1, 1" & vbCrLf & " 2.5, 8, 1" & vbCrLf)
        ChertProf()
        Assert.Contains("AcDbText text=X=1040,00", Sheet(dir & "K1"))
    End Sub

    ''' <summary>With the ordinate band (Bv 7) each of the 4 points gets one depth label, not one per point drawn.</summary>
    <Fact>
    Public Sub ChertProfLabelsEachPointOnceInTheOrdinateBand()
        Dim dir = NewFolder("ordinates")
        WriteRoute()
        File.WriteAllText(dir & "Podprf.pro", "7, 5,1P,1,1,1, 1, 1" & vbCrLf & " 2.5, 8, 1" & vbCrLf)
        ChertProf()
        Assert.Equal(4, Sheet(dir & "K1").Count(Function(l) l.StartsWith("AcDbText text=H=")))
    End Sub

    ''' <summary>The texts of the current drawing with the x and y of their insertion points.</summary>
    Shared Function Placed() As (Text As String, X As Double, Y As Double)()
        Return CadHost.Drawing.Current.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = "AcDbText").Select(Function(e) (CStr(e.TextString), Math.Round(CDbl(e.InsertionPoint(0)), 3), Math.Round(CDbl(e.InsertionPoint(1)), 3))).ToArray()
    End Function

    ''' <summary>A heat channel route (T1): wells 40 m apart, ground rising 0.5 a well, section 1 then 2 from well 3.</summary>
    Shared Sub ChannelRoute()
        NewFolder("channel", "T1")
        WriteRoute()
        CadHost.Drawing.Activate(New CadHost.Drawing())
        NaCris = 1 : Konris = Nz : Верх_Табл = 0
        For p As Integer = 1 To Nz
            PAB(p) = 8 * (p - 1) : HAT(p) = 100 + 0.5 * (p - 1) : h(p) = HAT(p) : OKT(p) = 98 : oci(p) = 98
            Nse(p) = If(p < 3, 1, 2)
        Next
        DLOK(1, 6) = 0.5 : DLOK(2, 6) = 0.3
    End Sub

    <Fact>
    Public Sub ZapTabT_4MarksEachSectionOnceAndTakesThePreviousSectionsDepthFromThisWellsGround()
        ChannelRoute()
        ris.ZapTabT_4(0)
        Dim texts = Placed()
        Assert.Equal(1, texts.Count(Function(t) t.Text = " 1- 1"))
        Assert.Equal(1, texts.Count(Function(t) t.Text = " 2- 2"))
        ' well 3, section 1 (axis 98, 0.5 wide) beside section 2: ground 101 - 97.75, not well 2's 100.5
        Assert.Contains(texts, Function(t) t.Text = "3,250" AndAlso t.Y = -114 AndAlso t.X = 157)
    End Sub

    ''' <summary>A point with a structure rectangle (ZapPlan), then its number (ZapNomToch).</summary>
    <Fact>
    Public Sub AStructureRectangleLeavesThePointNumberAtThePoint()
        ChannelRoute()
        njc = 2 : tw1(0) = 80 : Kod_ogr(0) = 1001 : EckPlan(0) = "" : PodPlan(0) = ""
        Profil.Nto_c = 0 : Profil.nt_co(0) = 2 : Profil.Lev_dl_co(0) = 2000 : Profil.Dl_co(0) = 4000 : Profil.Lev_sir_co(0) = 1000 : Profil.Sir_co(0) = 2000
        ris.ZapPlan(-155)
        ris.ZapNomToch(-165, 20)
        Profil.Nto_c = Nothing : Profil.nt_co(0) = Nothing : Kod_ogr(0) = 0
        Assert.Equal({80.0}, Placed().Where(Function(t) t.Text = "2").Select(Function(t) t.X).ToArray())
    End Sub

    <Fact>
    Public Sub ThePicketAndSectionMarksSitInsideTheirSpans()
        ChannelRoute()
        Setting("TipPic", "-1") : Setting("Nom_pic", "0") : Setting("Vel_pic", "0")
        ris.Picek_NomR(-135)
        ris.ZapEeCH(-175)
        ' chainage 0, -40, -80, -120 at x 0, 80, 160, 240: ПК0 at x 0 and ПК-1 at x 200, each drawn 1 to the left
        Assert.Equal({("ПК 0", -1.0), ("ПК-1", 199.0)}, Placed().Where(Function(t) t.Text.StartsWith("ПК") AndAlso Not t.Text.Contains("+")).Select(Function(t) (t.Text, t.X)).ToArray())
        ' each section's mark is centred on its run (x 0..160 and 160..240), less 5
        Assert.Equal({75.0, 195.0}, Placed().Where(Function(t) t.Text = " 1- 1" OrElse t.Text = " 2- 2").Select(Function(t) t.X).ToArray())
    End Sub
End Class
