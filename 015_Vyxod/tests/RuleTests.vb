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
        NOMKOL(2) = "К-2" : Nse(3) = 2 : DLOK(2, 16) = 0.125 : hgm = 1.5 : Pere_Ot(4) = 3
        Dim before = {OKT(3), h(4), dl(1), KoordX(4), oci(2), Ykl(1)}
        запись()
        Array.Clear(OKT, 0, OKT.Length) : Array.Clear(NOMKOL, 0, NOMKOL.Length) : Array.Clear(Pere_Ot, 0, Pere_Ot.Length)
        Nz = 0 : hgm = 0 : DLOK(2, 16) = 0
        read12()
        Assert.Equal(4, Nz)
        Assert.Equal(before, {OKT(3), h(4), dl(1), KoordX(4), oci(2), Ykl(1)})
        Assert.Equal({"К-2", 2, 0.125, 1.5, 3.0}, {NOMKOL(2), Nse(3), DLOK(2, 16), hgm, Pere_Ot(4)})
    End Sub

    <Fact>
    Public Sub NastroykaStopsWithACommaDecimalSeparator()
        NewFolder("separator")
        Names = "" : DirR = ""
        Dim culture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("ru-RU")
        Try
            Dim asked = Answering(Sub() Nastroyka())
            Assert.StartsWith("В системе разделитель дробной и целой частей числа должна быть точка", asked.Single())
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal("", Names)
        Nastroyka()
        Assert.Equal("K1", Names)
    End Sub
End Class
