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
End Class
