Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports CadHost
Imports TestKit.Kit
Imports Vyxod
Imports Xunit
Imports Ychastok

''' <summary>
''' Kan_kol as RasKan (020) opens it: the settings name the install folder (the repo's disk, with
''' КанКол.txt) and a new object folder whose obekt.pro lists B1_1 and K1_1; K1_1.fl1 is written by
''' the program's own .fl1 writer.
''' </summary>
Public Class Kan_kolTests

    Dim DirR As String
    Dim Pipe2 As Double = 0.3
    Dim Listed() As String = {"B1_1", "K1_1"}

    Shared Function Here(<CallerFilePath> Optional p As String = "") As String
        Return Path.GetDirectoryName(p)
    End Function

    ''' <summary>
    ''' Wells 2-7 of K1_1 (element 1 opens the network and 8 repeats well 3): depth (h - OKT) in m,
    ''' IG, IDOR, pipe (1 = 0.2 m, 2 = Pipe2: 0.3 m) and type (the .fl1 keeps
    ''' the tray level twice, and read11 takes the second block, written from oci); well 4 is a storm inlet (type 5).
    ''' </summary>
    Function Open(ParamArray depths() As Double) As Kan_kol
        For Each f In Application.OpenForms.OfType(Of Kan_kol)().ToList() : f.Close() : Next
        DirR = TempDir("kan_kol") & "/"
        Setting("Disk", Path.GetFullPath(Path.Combine(Here(), "..", "..", "disk"))) : Setting("DirR", DirR)
        Setting("Names", "K1_1") : Setting("Rus", "Rus")
        File.WriteAllLines(DirR & "obekt.pro", Listed)
        Nastr.DirR = DirR : Nastr.Names = "K1_1"
        Dim kol() = {"", "1", "2", "3", "4", "5", "6", "7", "3"}, typ() = {0, 1, 1, 2, 5, 3, 1, 1, 1}
        Dim wet() = {0, 1, 1, 2, 1, 1, 1, 1, 1}, road() = {0, 0, 0, 1, 0, 0, 0, 0, 0}, pipe() = {0, 1, 1, 2, 1, 2, 2, 1, 1}
        Nz = 8 : DLOK(1, 1) = 0.2 : DLOK(2, 1) = Pipe2
        For i = 1 To 8
            No(i) = i : NOMKOL(i) = kol(i) : NOMPG(i) = typ(i) : IG(i) = wet(i) : IDOR(i) = road(i) : Nse(i) = pipe(i)
            OKT(i) = 100 : oci(i) = 100 : h(i) = 100 + depths(Math.Min(i, depths.Length) - 1)
        Next
        запись()
        Dim form As New Kan_kol()
        form.Show()
        Return form
    End Function

    Shared Function Cells(grid As DataGridView, column As Integer) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).
            Select(Function(r) String.Format("{0}", r.Cells(column).Value).Trim()).ToArray()
    End Function

    <Fact>
    Public Sub TheWellsOfTheKNetworksAreListedOnceEachWithDepthAndPipesInMillimetres()
        Dim f = Open(0, 2.5, 1.9, 1, 4.8, 0.8, 1.5, 2.5)
        Assert.False(f.TabControl1.Visible)
        f.Button10.PerformClick()
        Assert.True(f.TabControl1.Visible)
        Assert.Equal({"2", "3", "4", "5", "6", "7"}, Cells(f.DataGridView4, 0))
        Assert.Equal({"2500", "1900", "1000", "4800", "800", "1500"}, Cells(f.DataGridView4, 3))
        Assert.Equal({"200", "200", "200", "200", "300", "200"}, Cells(f.DataGridView4, 4))
        Assert.Equal({"200", "300", "300", "300", "300", "300"}, Cells(f.DataGridView4, 6))
        Assert.Equal({"1", "2", "5", "3", "1", "1"}, Cells(f.DataGridView4, 7))
        Assert.Equal("Тип колодца", f.DataGridView1.Columns(1).HeaderText)
        Assert.Equal(75, f.DataGridView1.Rows.Count - 1)
        f.Close()
    End Sub

    ''' <summary>K2_1 is listed before K1_1 but has no .fl1: it is passed over and K1_1's wells are still listed.</summary>
    <Fact>
    Public Sub AListedNetworkWithoutItsFileIsSkipped()
        Listed = {"K2_1", "K1_1"}
        Dim f = Open(0, 2.5, 1.9, 1, 4.8, 0.8, 1.5, 2.5)
        Assert.Equal({"2", "3", "4", "5", "6", "7"}, Cells(f.DataGridView4, 0))
        f.Close()
    End Sub

    Shared Function Row(grid As DataGridView, i As Integer, ParamArray cols() As Integer) As String()
        Return cols.Select(Function(c) String.Format("{0}", grid.Rows(i).Cells(c).Value).Trim()).ToArray()
    End Function

    ''' <summary>
    ''' The complex method (K) over wells 2 (2.5 m), 3 (1.9 m, wet, on a road), 4 (storm inlet), 5
    ''' (4.8 m), 6 (0.8 m) and 7 (0.6 m): ring heights by depth less 650, the norm row of
    ''' КанКол.txt by type, pipes and ring height, necks, slabs and the totals row.
    ''' </summary>
    <Fact>
    Public Sub TheSpecificationTakesRingsByDepthWarnsOfLowNecksAndTotalsTheWells()
        Dim f = Open(0, 2.5, 1.9, 1, 4.8, 0.8, 0.6, 2.5)
        f.Button10.PerformClick()
        Dim asked = Answering(Sub() f.Button1.PerformClick())
        ' The last well shown in the combo boxes (row 3) warns again, from the combo's handler.
        Assert.Equal({" Высота горловины меньше допустимой колодец  3 возвышается над землей",
                      " Внимание! горловина выступает над землей на 350 mm"}, asked)
        Assert.Equal({"2", "3", "5", "6", "0", "ИТОГО"}, Cells(f.DataGridView3, 0))
        Assert.Equal({"1800", "1200", "2100", "900", "0"}, Cells(f.DataGridView3, 7).Take(5))
        Assert.Equal({"700", "700", "2700", "-100", "0"}, Cells(f.DataGridView3, 8).Take(5))
        Assert.Equal({"2", "Сух", "КК1000-1800", "2500", "1000"}, Row(f.DataGridView3, 0, 0, 1, 2, 3, 4))
        Assert.Equal({"Мокр", "КК1000-1200", "2", "1", "1"}, Row(f.DataGridView3, 1, 1, 2, 14, 21, 36))
        Assert.Equal({"КК1500-900", "1500", "1"}, Row(f.DataGridView3, 3, 2, 4, 17))
        ' Neck 2700: 2330 above slab and hatch (370) = 7 rings of 300 (2 sets of 3 and 1), 3 of 75.
        Assert.Equal({"1", "2", "3", "1"}, Row(f.DataGridView3, 2, 31, 32, 34, 33))
        ' Well 2: bottom, 2 rings of 900, top slab, 1 neck ring of 300, support ring, hatch.
        Assert.Equal({"1.16", "37", "2910"}, Row(f.DataGridView3, 0, 9, 37, 38))
        Dim total = f.DataGridView3.Rows(5)
        Assert.Equal(Enumerable.Range(0, 5).Sum(Function(r) CDbl(f.DataGridView3.Rows(r).Cells(38).Value)), CDbl(total.Cells(38).Value))
        Assert.Equal({"3", "1", "1", "2"}, Row(f.DataGridView3, 5, 11, 12, 20, 21))
        f.Close()
    End Sub

    ''' <summary>Well 6 lies between two 400 mm pipes: the 0.05 steps reach 0.4, and its norm row is КК2000-900.</summary>
    <Fact>
    Public Sub A400MmPipeTakesItsNormRowAndCountsInTheTotals()
        Pipe2 = 0.4
        Dim f = Specified()
        Assert.Equal({"6", "КК2000-900", "2000"}, Row(f.DataGridView3, 3, 0, 2, 4))
        Assert.Equal("1", Row(f.DataGridView3, 5, 13)(0))
        f.Close()
    End Sub

    ''' <summary>The complex method's specification, its messages answered.</summary>
    Function Specified() As Kan_kol
        Dim f = Open(0, 2.5, 1.9, 1, 4.8, 0.8, 0.6, 2.5)
        f.Button10.PerformClick()
        Answering(Sub() f.Button1.PerformClick())
        Return f
    End Function

    Shared Function Texts() As List(Of String)
        Return Drawing.Current.ModelSpace.Cast(Of Entity)().Where(Function(e) e.ObjectName = "AcDbText" OrElse e.ObjectName = "AcDbMText").Select(Function(e) e.TextString).ToList()
    End Function

    <Fact>
    Public Sub TheWellNumbersAreCheckedThenTheWellsAreSavedToKan_kolTxt()
        Dim f = Open(0, 2.5, 1.9, 1, 4.8, 0.8, 0.6, 2.5)
        f.Button10.PerformClick()
        f.DataGridView4.Rows(1).Cells(0).Value = "2"
        Assert.Equal({" Одинаковые номера колодцев в стр  1  и   2"}, Answering(Sub() f.Button4.PerformClick()))
        Assert.False(f.Button3.Enabled)
        f.DataGridView4.Rows(1).Cells(0).Value = "3"
        Assert.Empty(Answering(Sub() f.Button4.PerformClick()))
        f.Button3.PerformClick()
        Dim lines = File.ReadAllLines(DirR & "Kan_kol.txt").Select(Function(l) l.Trim()).ToArray()
        Assert.Equal({"10", "Код", "Тип колодца"}, lines.Take(3))
        Assert.Equal({"2", "1", "0", "2.5", "0.2", "0", "0.2", "1", "0", "", ""}, lines.Skip(13).Take(11))
        f.Close()
    End Sub

    <Fact>
    Public Sub TheWellTableIsDrawnWithTheColumnsThatHoldAnything()
        Dim f = Specified()
        f.TabControl1.SelectedTab = f.TabPage2
        f.Button2.PerformClick()
        Dim t = Texts()
        Assert.Contains("Таблица канализационных колодцев", t)
        Assert.Contains("КК1000-1800", t)
        Assert.Contains("Итого", t)
        Assert.Contains("Кольцо D1000 h900", t)
        Assert.DoesNotContain("Днище D2000", t)
        Assert.True(f.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub TheStormInletsGetTheirOwnTableAndDrawing()
        Dim f = Specified()
        f.TabControl1.SelectedTab = f.TabPage2
        f.Button6.PerformClick()
        Assert.True(f.DataGridView6.Visible)
        Assert.Equal({"4", "IV", "ДК-44", "1000", "1440", "0", "-1", "ДБ"}, Row(f.DataGridView6, 0, 0, 1, 2, 3, 4, 5, 6, 7))
        Assert.Equal(2, f.DataGridView6.Rows.Count)
        ' The wells' specification stays for its own table.
        Assert.Equal({"2", "3", "5", "6", "0", "ИТОГО"}, Cells(f.DataGridView3, 0))
        f.Button5.PerformClick()
        Assert.Contains("Таблица дождеприемных колодцев", Texts())
        Assert.Contains("ДК-44", Texts())
        f.Close()
    End Sub

    <Fact>
    Public Sub AWellIsRecomputedFromTheComboBoxesAndALowNeckIsRaisedTo250()
        Dim f = Specified()
        f.TabControl1.SelectedTab = f.TabPage2
        ' The last well shown (row 4, 0.6 m deep) is the one the boxes change.
        f.ComboBox1.Text = "1500"
        Dim asked = Answering(Sub() f.ComboBox2.Text = "1200")
        Assert.Equal({" Внимание! горловина выступает над землей на 1,450 mm"}, asked)
        Assert.Equal("250", f.ComboBox3.Text)
        Assert.Empty(Answering(Sub() f.Button8.PerformClick()))
        Assert.Equal({"1500", "1200", "250", "1", "2", "0"}, Row(f.DataGridView3, 4, 4, 7, 8, 12, 16, 33))
        Assert.Equal({"2", "2", "1"}, Row(f.DataGridView3, 5, 12, 16, 17))
        f.Close()
    End Sub

    ''' <summary>
    ''' Well 5 follows the storm inlet 4, which has no specification row: the recomputed row 2 takes
    ''' well 5's road (none), not the inlet's (the road of well 3, handed down the list).
    ''' </summary>
    <Fact>
    Public Sub AWellRecomputedAfterTheStormInletTakesItsOwnRoad()
        Dim f = Specified()
        f.TabControl1.SelectedTab = f.TabPage2
        f.DataGridView4.Rows(3).Cells(2).Value = 0
        GetType(Kan_kol).GetMethod("DataGridView3_CellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(f, {f.DataGridView3, New DataGridViewCellEventArgs(0, 2)})
        Assert.Equal("5", f.Label2.Text)
        f.ComboBox1.Text = "1500"
        Assert.Empty(Answering(Sub() f.Button8.PerformClick()))
        Assert.Equal({"1", "0", "1", "0"}, Row(f.DataGridView3, 2, 22, 23, 35, 36))
        f.Close()
    End Sub

    <Fact>
    Public Sub AClickOnAColumnHeaderOfTheSpecificationKeepsTheChosenWell()
        Dim f = Specified()
        f.TabControl1.SelectedTab = f.TabPage2
        ' The event as Windows raises it for a row and for a header's text (Mono's grid would index row -1 first).
        Dim click = GetType(Kan_kol).GetMethod("DataGridView3_CellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(f, {f.DataGridView3, New DataGridViewCellEventArgs(0, 1)})
        click.Invoke(f, {f.DataGridView3, New DataGridViewCellEventArgs(0, -1)})
        Assert.Equal("3", f.Label2.Text)
        Assert.Equal("1200", f.ComboBox2.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub TheDiameterVariantTakesTheWellSizeFromThePipes()
        Dim f = Open(0, 2.5, 1.9, 1, 4.8, 0.8, 0.6, 2.5)
        f.Button10.PerformClick()
        Answering(Sub() f.Button13.PerformClick())
        Assert.Equal({"2", "3", "5", "6", "0", "ИТОГО"}, Cells(f.DataGridView3, 0))
        Assert.Equal({"1500", "1500", "1500", "2000"}, Cells(f.DataGridView3, 4).Take(4))
        Assert.Equal({"1800", "1200", "2100", "900"}, Cells(f.DataGridView3, 7).Take(4))
        Assert.Equal("200 отв  300", Row(f.DataGridView3, 1, 2)(0))
        Assert.Equal({"3", "1"}, Row(f.DataGridView3, 5, 12, 13))
        f.Close()
    End Sub

    <Fact>
    Public Sub TheHouseholdMethodDeepensTheWellsByThePipesAndTakes1800Rings()
        Dim f = Open(0, 2.5, 1.9, 1, 4.8, 0.8, 0.6, 2.5)
        f.Button9.PerformClick()
        Answering(Sub() f.Button1.PerformClick())
        Assert.Equal({"2750", "2150", "1250", "5050"}, Cells(f.DataGridView4, 3).Take(4))
        ' The wells listed after the check loop met the repeated well 3 (element 8) are deepened too.
        Assert.Equal({"1050", "850"}, Cells(f.DataGridView4, 3).Skip(4))
        Assert.Equal({"1800", "1800", "1800", "1800"}, Cells(f.DataGridView3, 7).Take(4))
        Assert.Equal({"0", "0"}, Row(f.DataGridView3, 0, 5, 10))
        f.Close()
    End Sub
End Class
