Imports System.IO
Imports System.Windows.Forms
Imports LorraLio
Imports TestKit.Kit
Imports Xunit

''' <summary>
''' The point attributes form (frmPoit_x0) as Trass opens it behind its key check: the point numbers,
''' the insertion and deletion of route points, and the label rules.
''' </summary>
Public Class FrmPoitTests

    ''' <summary>A route through the points (x, y), written with запись; numbers blank, wells (code 1001).</summary>
    Shared Sub Route(ParamArray points()() As Double)
        Nz = points.Length
        For p = 1 To Nz
            KoordX(p) = points(p - 1)(0) : KoordY(p) = points(p - 1)(1)
            KoordXc(p) = If(p = 1, KoordX(p), KoordX(p - 1)) : KoordYc(p) = If(p = 1, KoordY(p), KoordY(p - 1))
            dl(p) = 0 : h(p) = 100 : HAT(p) = 100 : Nse(p) = 1 : No(p) = 1001 : NOMKOL(p) = " "
        Next
        For p = 1 To Nz - 1
            dl(p) = Math.Sqrt((KoordX(p + 1) - KoordX(p)) ^ 2 + (KoordY(p + 1) - KoordY(p)) ^ 2)
        Next
        запись()
    End Sub

    ''' <summary>The form as Trass creates it (frmPoit_x) and the trace form shows it.</summary>
    Shared Function PointForm() As frmPoit_x0
        Dim form As New frmPoit_x0()
        frmPoit_x = form
        form.Show()
        Return form
    End Function

    Shared Function Numbers(count As Integer) As String()
        Return Enumerable.Range(1, count).Select(Function(i) CStr(NOMKOL(i)).Trim()).ToArray()
    End Function

    <Fact>
    Public Sub APickedPointGivesItsNumberToThePointsWithin0447()
        NewFolder("poit_pick")
        Route({1000, 500}, {1000.3, 500.3}, {1000.4, 500.3}, {1040, 500})
        Dim form = PointForm()
        ' A cancelled pick of the point, of the point to delete or of a label shows the form again.
        For Each b In {form.Button1, form.Button6, form.Button18}
            Console.SetIn(New StringReader("")) : b.PerformClick()
            Assert.True(form.Visible)
        Next
        form.TextBox1.Text = "К-7"
        Console.SetIn(New StringReader("1000.1,500"))
        form.Button1.PerformClick()
        Assert.Equal({"К-7", "К-7", "", ""}, Numbers(4))
        ' The sections of SechK.txt, listed when the form loaded.
        Assert.Equal(1, form.ListBox1.Items.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub TheSectionsAreListedOnceWhenTheDiametersFileIsMissing()
        Dim dir = NewFolder("poit_nodia")
        File.WriteAllLines(dir & "Name_nad.txt", {"1", "У-15б", "У-15", "У-15б", "0", "1", "1000", "1"})
        ' The norms without NormativTXT/Diametry.txt.
        Dim disk = TempDir("poit_nodia_disk")
        Directory.CreateDirectory(disk & "/san/BAS/Rus/NormativTxt")
        For Each f In Directory.GetFiles(Path.Combine(RepoRoot(), "disk/san/BAS/Rus/NormativTxt"))
            File.Copy(f, disk & "/san/BAS/Rus/NormativTxt/" & Path.GetFileName(f))
        Next
        Setting("Disk", disk)
        Dim form As New frmPoit_x0()
        Dim load = GetType(frmPoit_x0).GetMethod("frmPoit_x0_Load", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Record.Exception(Sub() load.Invoke(form, {form, EventArgs.Empty}))
        form.Dispose()
        Assert.Equal(1, form.ListBox1.Items.Count)
    End Sub

    ''' <summary>
    ''' A cancelled template point shows the label rules form again; the template's 16 labels are
    ''' then listed once in Koord_nad.txt (Button37), however often the list is made.
    ''' </summary>
    <Fact>
    Public Sub ACancelledTemplatePointShowsTheLabelRulesFormAgain()
        Dim dir = NewFolder("avtpoit_cancel")
        Dim form As New FrmAVTPOIT()
        form.Show()
        Console.SetIn(New StringReader("")) : form.Button1.PerformClick()
        Assert.True(form.Visible And form.Button1.Enabled)
        Console.SetIn(New StringReader("1000,500")) : form.Button1.PerformClick()
        form.Button36.PerformClick() : form.Button37.PerformClick() : form.Button37.PerformClick()
        Dim lines = File.ReadAllLines(dir & "Koord_nad.txt")
        Assert.Equal({"17", "S 1"}, {lines(0).Trim(), lines(1)})
        Assert.Equal(1 + 16 * 3, lines.Length)
        form.Close()
    End Sub

    <Fact>
    Public Sub CancelInTheClosePointsQuestionCopiesNothing()
        NewFolder("poit_cancel")
        Route({1000, 500}, {1040, 500}, {1000.6, 500.6})
        Dim form = PointForm()
        Console.SetIn(New StringReader("1000,500"))
        form.Button1.PerformClick()
        form.TextBox1.Text = "К-9"
        Dim asked = Answering(Sub() form.Button2.PerformClick(), DialogResult.Cancel)
        Assert.Single(asked)
        Assert.Equal({"К-9", "", ""}, Numbers(3))
        form.Close()
    End Sub

    <Fact>
    Public Sub AllWellsAlikeShareANumberWithinOneUnit()
        NewFolder("poit_all")
        Route({1000, 500}, {1040, 500}, {1000.9, 500.9}, {1041.5, 500})
        Dim form = PointForm()
        form.Button9.Visible = True
        form.Button9.PerformClick()
        Assert.Equal({"1", "2", "1", "3"}, Numbers(4))
        Nz = 0 : NOMKOL(3) = ""
        read12()
        Assert.Equal({"1", "2", "1", "3"}, Numbers(4))
        form.Close()
    End Sub

    <Fact>
    Public Sub InsertingAPointShiftsTheRouteAndTakesItsHeightFromTheSurface()
        NewFolder("poit_insert")
        Route({1000, 500}, {1040, 500}, {1080, 500})
        NOMKOL(2) = "2" : No(2) = 1005
        Load_Surface()
        Dim form = PointForm()
        Console.SetIn(New StringReader("1020,500"))
        form.Button5.PerformClick()
        Assert.Equal(4, Nz)
        Assert.Equal({1000.0, 1020, 1040, 1080}, {KoordX(1), KoordX(2), KoordX(3), KoordX(4)})
        Assert.Equal({"2", 1005}, {CStr(NOMKOL(3)), No(3)})
        ' The ground of tests/data/obj falls 1.5 m over x 990..1130.
        Assert.Equal(100.5 - 1.5 * 30 / 140, HAT(2), 6)
        form.Close()
    End Sub

    <Fact>
    Public Sub DeletingAPointShiftsTheRouteBack()
        NewFolder("poit_delete")
        Route({1000, 500}, {1040, 500}, {1080, 500}, {1120, 500})
        NOMKOL(3) = "3"
        Dim form = PointForm()
        Console.SetIn(New StringReader("1040.2,500"))
        form.Button6.PerformClick()
        Assert.Equal(3, Nz)
        Assert.Equal({1000.0, 1080, 1120}, {KoordX(1), KoordX(2), KoordX(3)})
        Assert.Equal({"3", 1000.0}, {CStr(NOMKOL(2)), KoordXc(2)})
        Nz = 0
        read12()
        Assert.Equal(3, Nz)
        form.Close()
    End Sub

    ''' <summary>
    ''' The label rules: a picked label becomes a rule row (Button14), the characters before and after
    ''' the shown part are counted (Button17) and saved (Button7); a picked label is then read by the
    ''' rule of its kind (Button18) into the point's number.
    ''' </summary>
    <Fact>
    Public Sub ALabelIsReadByTheRuleOfItsKind()
        Dim dir = NewFolder("poit_labels")
        Route({1000, 500}, {1040, 500})
        Dim rule = CadHost.Drawing.Current.ModelSpace.AddText("У-15б", {1000.0, 502, 0}, 2)
        Dim label = CadHost.Drawing.Current.ModelSpace.AddText("У-27в", {1040.0, 502, 0}, 2)
        Dim form = PointForm()
        form.TabControl1.SelectedTab = form.TabPage7
        Console.SetIn(New StringReader(rule.Handle))
        form.Button14.PerformClick()
        form.DataGridView6.Rows(0).Cells(1).Value = "У-15"
        form.Button17.PerformClick()
        Assert.Equal({0, 1}, {form.DataGridView6.Rows(0).Cells(3).Value, form.DataGridView6.Rows(0).Cells(4).Value})
        form.Button7.PerformClick()
        Assert.Equal({"2", "У-15б", "У-15", "У-15б", "0", "1"}, File.ReadAllLines(dir & "Name_nad.txt").Take(6).Select(Function(l) l.Trim()).ToArray())
        File.WriteAllLines(dir & "Koord_nad.txt", {"2", "У-27в", "1040", "502"})
        form.Button16.PerformClick()
        Assert.Equal("У-27в", form.DataGridView7.Rows(0).Cells(0).Value)
        form.TabControl1.SelectedIndex = 0
        Console.SetIn(New StringReader("1040,500" & vbLf & label.Handle))
        form.Button1.PerformClick()
        form.ListBox8.SelectedIndex = 0
        form.Button18.PerformClick()
        Assert.Equal("У-27", form.TextBox1.Text)
        Assert.Equal("У-27", NOMKOL(2))
        form.Close()
    End Sub
End Class
