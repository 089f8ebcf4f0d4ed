Imports System.IO
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Xunit
Imports Z_Vyxod

''' <summary>
''' The profile jobs behind the key check (Вычислить; CProf and Нарисовать, which are the same in
''' the ZWCAD copy; Yzel_Prof) and the rules of the ZWCAD modules they rest on.
''' </summary>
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
        ' ground 99.8 .. 99.2, least depth at a well 2.0 (ОбщПроф.txt, K), pipe 0.2 (SechK.txt),
        ' then at least 0.005 per metre lower than the point before; a number below 1000 becomes 2001
        Assert.Equal({97.6, 97.4, 97.2, 97.0}, Enumerable.Range(1, 4).Select(Function(p) Math.Round(OKT(p), 3)).ToArray())
        Assert.Equal(-0.005, Math.Round(Ykl(1), 4))
        Assert.Equal({2001, 1001}, {No(1), No(2)})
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

    ''' <summary>What CProf (and Нарисовать) run after the key check.</summary>
    <Fact>
    Public Sub CProfReadsTheRouteAndDrawsTheSheet()
        Dim dir = NewFolder("cprof")
        WriteRoute()
        Nz = 0
        read12()
        Assert.Equal(4, Nz)
        Assert.Equal(0.2, DLOK(1, 1))
        CadHost.Drawing.OpenFile(dir & "Zaldatra.dwg")
        Load_Surface()
        Sloi_Active(Names & "_prof")
        ChertProf()
        Dim drawn = Sheet(dir & "K1")
        Assert.Contains("AcDbText text=4", drawn)
        ' a well is a number from 1001: the first point (10) is none
        Assert.Equal(3, drawn.Count(Function(l) l = "AcDbMInsertBlock name=KolodS1"))
    End Sub

    <Fact>
    Public Sub ChertProfWritesThePointCoordinatesWithoutGroupSeparators()
        Dim dir = NewFolder("coords")
        WriteRoute()
        File.WriteAllText(dir & "Podprf.pro", "1, 5,1P,1,1,1, 1, 1" & vbCrLf & " 2.5, 8, 1" & vbCrLf)
        read12()
        CadHost.Drawing.OpenFile(dir & "Zaldatra.dwg")
        Load_Surface()
        Sloi_Active(Names & "_prof")
        ChertProf()
        Assert.Contains("AcDbText text=X=1040,00", Sheet(dir & "K1"))
    End Sub

    ''' <summary>With the ordinate band (Bv 7) each of the 4 points gets one depth label, not one per point drawn.</summary>
    <Fact>
    Public Sub ChertProfLabelsEachPointOnceInTheOrdinateBand()
        Dim dir = NewFolder("ordinates")
        WriteRoute()
        File.WriteAllText(dir & "Podprf.pro", "7, 5,1P,1,1,1, 1, 1" & vbCrLf & " 2.5, 8, 1" & vbCrLf)
        read12()
        CadHost.Drawing.OpenFile(dir & "Zaldatra.dwg")
        Load_Surface()
        Sloi_Active(Names & "_prof")
        ChertProf()
        Assert.Equal(4, Sheet(dir & "K1").Count(Function(l) l.StartsWith("AcDbText text=H=")))
    End Sub

    ''' <summary>The ground model (Black.pnt/.fac: two faces) gives the level inside its last face too.</summary>
    <Fact>
    Public Sub TheGroundLevelIsFoundInTheLastFace()
        NewFolder("surface")
        Load_Surface()
        Dim z1, z2 As Double
        Klient_Land_Serv(0, 1000, 510, z1, z2)
        Assert.Equal(100.39, Math.Round(z1, 2))
    End Sub

    ''' <summary>The ZWCAD readFl1 (read12: CProf, Нарисовать, Yzel_Prof) reads every block запись writes.</summary>
    <Fact>
    Public Sub TheFl1ReadsBackAsWritten()
        NewFolder("fl1")
        WriteRoute()
        NOMKOL(2) = "К-2" : Nse(3) = 2 : DLOK(2, 16) = 0.125 : hgm = 1.5 : Cka_Hat(3) = 0.7 : Pere_Ot(4) = 3
        Dim before = {OKT(3), h(4), dl(1), KoordX(4), oci(2), Ykl(1)}
        запись()
        Array.Clear(OKT, 0, OKT.Length) : Array.Clear(NOMKOL, 0, NOMKOL.Length) : Array.Clear(Pere_Ot, 0, Pere_Ot.Length)
        Nz = 0 : hgm = 0 : DLOK(2, 16) = 0 : Cka_Hat(3) = 0
        read12()
        Assert.Equal(4, Nz)
        Assert.Equal(before, {OKT(3), h(4), dl(1), KoordX(4), oci(2), Ykl(1)})
        Assert.Equal({"К-2", 2, 0.125, 1.5, 0.7, 3.0}, {NOMKOL(2), Nse(3), DLOK(2, 16), hgm, Cka_Hat(3), Pere_Ot(4)})
    End Sub

    ''' <summary>Нарисовать_сечения: a section whose only chain point is one pipe still gets the pipe drawn.</summary>
    <Fact>
    Public Sub ASectionWithASinglePipeGetsThePipeDrawn()
        Dim dir = NewFolder("sections")
        Dim d = CadHost.Drawing.Activate(New CadHost.Drawing())
        ' Kanal.tryb: the last column (7), 8 header lines and one more; then section 1's pipe,
        ' columns 0..7 (bottom 100, diameter 530, wall 8, insulation 50), the x that replaces
        ' column 3, and a trailing line. There is no Kanal.sec.
        File.WriteAllLines(dir & "Kanal.tryb", {"7", "a", "b", "c", "d", "e", "f", "g", "h", "head",
            "1", "0", "0", "0", "100", "530", "8", "50", "1000", "-"})
        nom = FreeFile()
        Common5.Нарисовать_сечения(1, 0)
        Dim radii = d.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = "AcDbCircle").Select(Function(e) CDbl(e.Radius)).ToArray()
        Assert.Equal({265.0, 257.0, 315.0}, radii)
    End Sub

    ''' <summary>ПЛАН_сетей: the helper line of a segment with no casing does not stay in the drawing.</summary>
    <Fact>
    Public Sub ThePlanLeavesNoHelperLineOnASegmentWithoutCasing()
        NewFolder("plan")
        WriteRoute()
        read12()
        Dim d = CadHost.Drawing.Activate(New CadHost.Drawing())
        Common5.ПЛАН_сетей()
        Assert.Empty(d.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = "AcDbLine"))
    End Sub

    ''' <summary>cbopk merges the manhole files (.kol) of the listed parts of the network, and no other's.</summary>
    <Fact>
    Public Sub CbopkMergesThePartsOfANetworkWithAThreeCharacterPrefix()
        Dim dir = NewFolder("cbopk")
        File.WriteAllText(dir & "obekt.pro", "K12-4" & vbCrLf & "K12-5" & vbCrLf & "K1-6" & vbCrLf)
        For Each part In {"K12-4", "K12-5", "K1-6"}
            File.WriteAllText(dir & part & ".kol", part.Substring(part.IndexOf("-") + 1) & ",1,1,100.5,99,98,1,3,0,0,0" & vbCrLf)
        Next
        Nastr.Names = "K12-4"
        cbopk("")
        Assert.Equal({"4", "5"}, Enumerable.Range(1, n_nomkol).Select(Function(r) CStr(Tsbor(r, 1))).ToArray())
    End Sub

    ''' <summary>The route of WriteRoute on the sheet: columns 8 apart (40 m at AX 0.2), at x 0, 80, 160, 240.</summary>
    Shared Function SheetRoute(name As String) As CadHost.Drawing
        NewFolder(name)
        WriteRoute()
        For p As Integer = 1 To Nz
            PAB(p) = 8 * (p - 1)
        Next
        NaCris = 1 : Konris = Nz : Верх_Табл = 0
        Return CadHost.Drawing.Activate(New CadHost.Drawing())
    End Function

    ''' <summary>The x of each entity of that kind whose text (or, with "", any) is given.</summary>
    Shared Function Xs(d As CadHost.Drawing, kind As String, Optional text As String = "") As Double()
        Return d.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = kind AndAlso (text = "" OrElse e.TextString = text)).Select(Function(e) Math.Round(CType(If(kind = "AcDbCircle", e.Center, e.InsertionPoint), Double())(0), 3)).ToArray()
    End Function

    <Fact>
    Public Sub FallingPicketsStartAtTheFirstPointAndMarkTheHundredsTheyCross()
        Dim d = SheetRoute("pickets")
        Setting("TipPic", "-1") : Setting("Nom_pic", "0") : Setting("Vel_pic", "0")
        tw2(0) = 555
        Picek_NomR(-135)
        ' chainage 0, -40, -80, -120: hundreds 0 and -100 are crossed at x 0 and 200
        Assert.Equal({0.0}, Xs(d, "AcDbText", "ПК0+0"))
        Assert.Equal({0.0, 200.0}, Xs(d, "AcDbCircle"))
    End Sub

    <Fact>
    Public Sub TheSectionMarkStandsMidwayAlongItsRun()
        Dim d = SheetRoute("sections")
        Nse(3) = 2 : Nse(4) = 2
        ZapEeCH(-90)
        Assert.Equal({80.0}, Xs(d, "AcDbText", " 1- 1"))
        Assert.Equal({200.0}, Xs(d, "AcDbText", " 2- 2"))
    End Sub

    ''' <summary>A point with a plan mark and a structure rectangle (ZapPlan), then its number (ZapNomToch).</summary>
    <Fact>
    Public Sub APlanMarkAndRectangleLeaveThePointNumberAtThePoint()
        Dim d = SheetRoute("plan")
        njc = 2 : tw1(0) = 80 : No(2) = 1001 : Kod_ogr(0) = 1001 : EckPlan(0) = "Mark" : PodPlan(0) = ""
        Nto_c = 0 : nt_co(0) = 2 : Lev_dl_co(0) = 2000 : Dl_co(0) = 4000 : Lev_sir_co(0) = 1000 : Sir_co(0) = 2000
        ZapPlan(-155)
        ZapNomToch(-165, 20)
        Nto_c = -1 : EckPlan(0) = "" : Kod_ogr(0) = 0
        Dim marks = d.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = "AcDbLine" AndAlso e.StartPoint(0) = 80 AndAlso e.EndPoint(0) = 80).SelectMany(Function(e) {Math.Round(e.StartPoint(1), 3), Math.Round(e.EndPoint(1), 3)}).ToArray()
        Assert.Equal({-139.0, -140.0, -151.0, -153.5}, marks)
        Assert.Equal({80.0}, Xs(d, "AcDbText", "2"))
    End Sub

    ''' <summary>NomPik (ZapTabBK_3P) writes at a picket of a sewer the pipe bottom that its row -15 holds.</summary>
    <Fact>
    Public Sub APicketOfASewerTableGetsTheSewerBottom()
        SheetRoute("nompik")
        Dim d = CadHost.Drawing.OpenFile(DirR & "Zaldatra.dwg")
        DLOK(1, 1) = 0.2 : Pik_et_Nom(0) = "ПK1" : Pik_et_Priv(0) = 40 : Pik_et_Nom(1) = ""
        z_h = -30 : Z_HAT = -45 : z_НизТрубыG = -15
        NomPik(-115)
        ' halfway between OKT 97.7 and 97.4, less the whole 0.2 of a sewer
        Assert.Equal({String.Format("{0:n2}", 97.35)}, d.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = "AcDbText" AndAlso e.InsertionPoint(1) = -14).Select(Function(e) CStr(e.TextString)).ToArray())
    End Sub

    <Fact>
    Public Sub TheFifthTopographyTableDrawsThePlanLinesInItsPlanRow()
        Dim d = SheetRoute("tp5")
        read12()
        For p As Integer = 1 To Nz
            PAB(p) = 8 * (p - 1)
        Next
        ZapTabT_5(0)
        Dim rows = d.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = "AcDbLine" AndAlso e.StartPoint(1) = e.EndPoint(1)).Select(Function(e) Math.Round(e.StartPoint(1), 3)).Distinct().ToArray()
        ' the plan row is -125 .. -105, its centre line pair at -115 -/+ 0.6
        Assert.Contains(-114.4, rows)
        Assert.DoesNotContain(-99.4, rows)
    End Sub
End Class
