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
End Class
