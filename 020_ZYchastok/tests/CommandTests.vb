Imports System.IO
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Xunit
Imports Z_Ychastok

''' <summary>The commands of ClassYchastok as the launcher runs them, on an object folder made for each test.</summary>
Public Class CommandTests
    Shared ReadOnly Plugin As Reflection.Assembly = GetType(ClassYchastok).Assembly

    Shared Function Here(<Runtime.CompilerServices.CallerFilePath> Optional p As String = "") As String
        Return Path.GetDirectoryName(p)
    End Function

    ''' <summary>A new object folder (DirR) whose obekt.pro lists B1_1 and K1_1; the install folder is the repo's disk.</summary>
    Shared Function NewFolder(name As String) As String
        Dim dir = TempDir("zych_" & name) & "/"
        File.WriteAllLines(dir & "obekt.pro", {"B1_1", "K1_1"})
        Setting("Disk", Path.GetFullPath(Path.Combine(Here(), "..", "..", "disk")))
        Setting("DirR", dir) : Setting("Names", "K1_1") : Setting("Rus", "Rus") : Setting("internet", "0")
        Return dir
    End Function

    <Theory>
    <InlineData("Cysh")>
    <InlineData("Cysh111")>
    Public Sub AKeyCommandStopsAtTheKeyCheck(command As String)
        NewFolder("gate")
        Assert.Contains("error: System.InvalidCastException", RunCommand(Plugin, command))
        Assert.Null(OpenForm(Of frmYchastok)())
    End Sub

    ''' <summary>
    ''' What Cysh opens behind the key, on the SetiSu.txt a new object gets (Disk\san\BAS): a K2 line
    ''' picked (levels 98.5 and 98.1 at its ends), 200 mm, code 3001, "Записать"; RisSuchSet draws it
    ''' back in K2's colour and IshFlS puts it into a route as a crossing: code, diameter (m), level.
    ''' </summary>
    <Fact>
    Public Sub CyshWritesAnExistingNetworkThatTheReadersReadBack()
        Dim dir = NewFolder("cysh")
        File.Copy(Path.Combine(Here(), "..", "..", "disk", "san", "BAS", "SetiSu.txt"), dir & "SetiSu.txt")
        CadHost.Drawing.Activate(New CadHost.Drawing())
        Dim line As Object = CadHost.Drawing.Current.ModelSpace.AddLine({1060.0, 480, 98.5}, {1060.0, 520, 98.1})
        Nastroyka()
        Dim f As New frmYchastok
        f.Show()
        f.ComboBox1.SelectedItem = "K2" : f.TextBox1.Text = "200" : f.TextBox2.Text = "3001"
        Console.SetIn(New StringReader(line.Handle))
        f.Button1.PerformClick()
        f.Button2.PerformClick()
        f.Close()
        RisSuchSet()
        Dim drawn As Object = CadHost.Drawing.Current.ModelSpace.Cast(Of Object)().Last()
        Assert.Equal({1060.0, 480, 98.5, 1060, 520, 98.1}, CType(drawn.StartPoint, Double()).Concat(CType(drawn.EndPoint, Double())))
        Assert.Equal({255, 127, 0}, {drawn.TrueColor.Red, drawn.TrueColor.Green, drawn.TrueColor.Blue})
        ' a route from (1000, 500) to (1120, 500) crosses it at (1060, 500): level 98.3 halfway
        Massivy.Nz = 2 : Massivy.KoordXc(2) = 1000 : Massivy.KoordX(2) = 1120
        Massivy.KoordX(1) = 1000 : Massivy.KoordXc(1) = 1000
        For p = 1 To 2 : Massivy.KoordY(p) = 500 : Massivy.KoordYc(p) = 500 : Massivy.No(p) = 1001 : Massivy.h(p) = 100 : Next
        IshFlS()
        Assert.Equal({3001, 0.2, 98.3, 1060}, {Massivy.No(2), Massivy.Dog(2), Math.Round(Massivy.Ho(2), 3), Massivy.KoordX(2)})
    End Sub

    <Fact>
    Public Sub Run_NCIStoresTheTableAndStartsBasa()
        NewFolder("nci")
        Dim disk = TempDir("zych_nci_disk")
        Directory.CreateDirectory(disk & "/san/prof")
        File.WriteAllText(disk & "/san/prof/Basa.exe", "#!/bin/sh" & vbLf & "touch """ & disk & "/ran""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & disk & "/san/prof/Basa.exe").WaitForExit()
        Setting("Disk", disk) : Setting("TabBas", "")
        RunCommand(Plugin, "Run_NCI")
        Assert.Equal("ogg", GetSetting("ZaldaTra", "Startup", "TabBas"))
        Dim until = DateTime.Now.AddSeconds(10)
        While Not File.Exists(disk & "/ran") AndAlso DateTime.Now < until : Threading.Thread.Sleep(50) : End While
        Assert.True(File.Exists(disk & "/ran"))
    End Sub

    <Theory>
    <InlineData("Trass_set", "Tr_Trass", "Нарисуйте разметку оси трубы")>
    <InlineData("Ras_Pro", "Ras_Pro", "Нарисуйте разметку зоны проектирования")>
    Public Sub TheLayerCommandsMakeTheirLayerCurrentAndStartTheLineCommand(command As String, layer As String, message As String)
        NewFolder("layer")
        Dim out = ""
        Assert.Equal({message}, Answering(Sub() out = RunCommand(Plugin, command)))
        Assert.EndsWith("command: _line", out.Trim())
        Dim active As Object = CadHost.Drawing.Current.ActiveLayer
        Assert.Equal(layer, active.Name)
        Assert.Equal({255, 127, 0}, {active.TrueColor.Red, active.TrueColor.Green, active.TrueColor.Blue})
    End Sub

    ''' <summary>
    ''' RasKan on K1_1 (written by the program's own .fl1 writer): element 1 opens the network, then
    ''' wells 2, 3, ... with these depths (m), type 1, 200 mm pipes; method K chosen.
    ''' </summary>
    Shared Function RasKan(dir As String, ParamArray depths() As Double) As Kan_kol
        Nastr.DirR = dir : Nastr.Names = "K1_1"
        Massivy.Nz = depths.Length + 1 : Massivy.DLOK(1, 1) = 0.2
        For i = 1 To Massivy.Nz
            Massivy.No(i) = i : Massivy.NOMKOL(i) = CStr(i) : Massivy.NOMPG(i) = 1 : Massivy.IG(i) = 1 : Massivy.Nse(i) = 1
            Massivy.OKT(i) = 100 : Massivy.oci(i) = 100 : Massivy.h(i) = 100 + depths(Math.Max(i - 2, 0))
        Next
        запись()
        Massivy.Nz = 0
        RunCommand(Plugin, "RasKan")
        Dim f = OpenForm(Of Kan_kol)()
        f.Button10.PerformClick()
        Return f
    End Function

    Shared Function Column(f As Kan_kol, i As Integer) As String()
        Return f.DataGridView3.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(i).Value)).ToArray()
    End Function

    <Fact>
    Public Sub RasKanSpecifiesTheWellsRecordsThemAndDrawsTheTable()
        Dim dir = NewFolder("raskan")
        Dim f As Kan_kol = Nothing
        Assert.Empty(Answering(
            Sub()
                f = RasKan(dir, 2.5, 1.9)
                f.Button1.PerformClick()
                f.Button4.PerformClick()
                f.Button3.PerformClick()
                f.TabControl1.SelectedTab = f.TabPage2
                f.Button2.PerformClick()
            End Sub))
        Assert.Equal({"2", "3", "ИТОГО"}, Column(f, 0))
        Dim lines = File.ReadAllLines(dir & "Kan_kol.txt")
        Assert.Equal({"2", "1", "0", "2.5", "0.2"}, lines.Skip(13).Take(5).Select(Function(l) l.Trim()))
        Dim texts = CadHost.Drawing.Current.ModelSpace.Cast(Of Object)().Where(Function(e) e.ObjectName = "AcDbText").Select(Function(t) CStr(t.TextString)).ToList()
        Assert.Contains("Таблица канализационных колодцев", texts)
        Assert.Contains("Итого", texts)
        f.Close()
    End Sub

    ''' <summary>
    ''' Ring from depth - 650 in steps (1000 gives 900), neck = depth - ring: under 250 the
    ''' specification warns, and so does a ring chosen too high for the selected well (the neck is
    ''' kept at 250). The ИТОГО row sums the wells' columns.
    ''' </summary>
    <Fact>
    Public Sub ANeckUnder250WarnsAndTheTotalsRowSumsTheWells()
        Dim f As Kan_kol = Nothing
        Dim asked = Answering(Sub()
                                  f = RasKan(NewFolder("neck"), 2.5, 1)
                                  f.Button1.PerformClick()
                              End Sub)
        Assert.Equal({" Высота горловины меньше допустимой колодец  1 возвышается над землей"}, asked)
        Assert.Equal({"1800", "900"}, Column(f, 7).Take(2))
        Assert.Equal({"700", "100"}, Column(f, 8).Take(2))
        Assert.Equal("ИТОГО", Column(f, 0)(2))
        Assert.Equal(Column(f, 11).Take(2).Sum(Function(v) CDbl(v)), CDbl(Column(f, 11)(2)))
        Assert.Equal({" Внимание! горловина выступает над землей на 150 mm"}, Answering(Sub() f.ComboBox2.SelectedItem = "2400"))
        Assert.Equal("250", f.ComboBox3.Text)
        f.Close()
    End Sub
End Class
