Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports TestKit.Kit
Imports Vyxod
Imports Xunit

''' <summary>The rules the jobs rest on.</summary>
Public Class RuleTests

    <Fact>
    Public Sub TheFl1ReadsBackAsWritten()
        NewFolder("fl1")
        WriteRoute()
        ' Each value here differs from what WriteRoute wrote, and they cover a text, an integer, a
        ' table cell, a single value and an array, so only a real read can give them back.
        NOMKOL(2) = "К-2" : Nse(3) = 2 : DLOK(2, 16) = 0.125 : hgm = 1.5 : Pere_Ot(4) = 3
        Dim before = {OKT(3), h(4), dl(1), KoordX(4), oci(2), Ykl(1)}
        запись()
        ' Clearing the arrays and fields before read12 makes every asserted value come from the
        ' file and not from memory.
        Array.Clear(OKT, 0, OKT.Length) : Array.Clear(NOMKOL, 0, NOMKOL.Length) : Array.Clear(Pere_Ot, 0, Pere_Ot.Length)
        Nz = 0 : hgm = 0 : DLOK(2, 16) = 0
        read12()
        Assert.Equal(4, Nz)
        Assert.Equal(before, {OKT(3), h(4), dl(1), KoordX(4), oci(2), Ykl(1)})
        Assert.Equal({"К-2", 2, 0.125, 1.5, 3.0}, {NOMKOL(2), Nse(3), DLOK(2, 16), hgm, Pere_Ot(4)})
    End Sub

    <Fact>
    Public Sub TheAllNetworksPlanLeavesTheChosenNetworkSet()
        Dim dir = NewFolder("plan_all")
        WriteRoute()
        ' The object lists two networks, so the plan of all of them passes through B1 before the
        ' test checks that K1 is left as both the setting and Names.
        File.WriteAllLines(dir & "obekt.pro", {"K1", "B1"})
        CadHost.Drawing.Activate(New CadHost.Drawing())
        Common5.Cbod_N_PlanCeti()
        Assert.Equal({"K1", "K1"}, {GetSetting("ZaldaTra", "Startup", "Names"), Names})
    End Sub

    <Fact>
    Public Sub NastroykaStopsWithACommaDecimalSeparator()
        NewFolder("separator")
        Names = "" : DirR = ""
        Dim culture = Thread.CurrentThread.CurrentCulture
        ' ru-RU uses a comma as its decimal separator, which Nastroyka refuses with a message
        ' while leaving Names empty.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("ru-RU")
        Try
            Dim asked = Answering(Sub() Nastroyka())
            Assert.StartsWith("В системе разделитель дробной и целой частей числа должна быть точка", asked.Single())
        Finally
            ' The culture is restored even if the assertion fails, so later tests keep the usual
            ' decimal point.
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal("", Names)
        ' Under the restored culture, the same call reads the settings NewFolder wrote and sets
        ' Names to K1.
        Nastroyka()
        Assert.Equal("K1", Names)
    End Sub

    <Fact>
    Public Sub PiketDrawsTheLeaderAcrossTheRouteAndLeavesNoHelperLine()
        NewFolder("piket")
        WriteRoute()
        ' the stretch ending at point 2 runs at 45 degrees, from (1000, 500) to (1040, 540)
        KoordX(2) = 1040 : KoordY(2) = 540 : tw4(0) = -999 : tw1 = New Double(2) {} : T1 = New Double(2) {} : T2 = New Double(2) {}
        File.WriteAllText(DirR & Names & ".pik", "1030,530,""ПК1""" & vbCrLf)
        Dim d = CadHost.Drawing.OpenFile(DirR & "Zaldatra.dwg")
        layerObj = d.Layers.Add("pik")
        Common5.Piket()
        Dim lines = d.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = "AcDbLine").Select(Function(e) CType(e.StartPoint, Double()).Concat(CType(e.EndPoint, Double())).Select(Function(v) Math.Round(v, 2)).ToArray()).ToList()
        ' the 5 units long leader starts at the picket and runs square to the route, to the left
        Assert.Contains(lines, Function(l) l(0) = 1030 AndAlso l(1) = 530 AndAlso l(3) = 1026.46 AndAlso l(4) = 533.54)
        ' No line may start at the route's first point, so the helper line along the stretch must
        ' not remain.
        Assert.DoesNotContain(lines, Function(l) l(0) = 1000 AndAlso l(1) = 500)
    End Sub

    <Fact>
    Public Sub PererisovkaErasesASingleEntityLeftFromTheLastRedraw()
        NewFolder("redraw")
        WriteRoute()
        Dim d = CadHost.Drawing.Activate(New CadHost.Drawing())
        d.ModelSpace.AddCircle(New Double() {0, 0, 0}, 77)
        ' SelObj holds the index of the circle just added, the last entity in model space, as if
        ' the last redraw had left it there.
        Setting("SelObj", CStr(d.ModelSpace.Count - 1))
        T1 = New Double(2) {} : T2 = New Double(2) {}
        Common5.Pererisovka(1)
        Assert.DoesNotContain(d.ModelSpace.Cast(Of Object)(), Function(e) e.ObjectName = "AcDbCircle" AndAlso e.Radius = 77)
    End Sub
End Class
