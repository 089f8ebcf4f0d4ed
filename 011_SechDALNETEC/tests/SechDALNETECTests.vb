Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Xunit

Public Class SechDALNETECTests

    ''' <summary>The repo's install folder: the catalogues that the program reads.</summary>
    Shared ReadOnly Disk As String = Path.GetFullPath(Path.Combine(Here(), "..", "..", "disk"))
    ''' <summary>
    ''' UI tests that drive the form through its controls and check the files it writes and what the
    ''' App assembly reads back from them.
    ''' </summary>
    Dim DirR As String

    ''' <summary>
    ''' CallerFilePath fills p with this source file's path, so Disk resolves two folders up from
    ''' the tests folder, to "disk".
    ''' </summary>
    Shared Function Here(<CallerFilePath> Optional p As String = "") As String
        Return Path.GetDirectoryName(p)
    End Function

    ''' <summary>The settings of a run on a new object folder, and the form as SechDALNETEC.exe starts it.</summary>
    Function Start(names As String) As SechDALNETEC.Form1
        ' The form builds its paths by plain concatenation, such as DirR + "Sech", so the folder
        ' must end with a separator.
        DirR = TempDir("sechdal_" & names) & "/"
        File.WriteAllText(DirR & "obekt.pro", names & vbCrLf)
        Setting("Disk", Disk) : Setting("DirR", DirR) : Setting("Names", names) : Setting("Rus", "Rus")
        Dim f As New SechDALNETEC.Form1()
        f.Show()
        Return f
    End Function

    ''' <summary>A person's click on the content of a cell of the catalogue's pipes.</summary>
    Shared Sub PickPipe(f As SechDALNETEC.Form1, row As Integer)
        ' OnCellContentClick is protected, so it is reached through reflection; it raises
        ' CellContentClick for column 0 of the given row.
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(f.DataGridView1, {New DataGridViewCellEventArgs(0, row)})
    End Sub

    Shared Function Diameters(f As SechDALNETEC.Form1) As String()
        ' Skips the grid's empty new row and returns column 2 as text.
        Return f.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).
            Select(Function(r) CStr(r.Cells(2).Value)).ToArray()
    End Function

    <Fact>
    Public Sub APickedPipeIsDrawnAndSavedAsTheSectionOfItsNumber()
        Dim f = Start("B1_1")
        f.ComboBox2.SelectedItem = "сталь"
        f.Button2.PerformClick()
        PickPipe(f, 1)
        Assert.Equal({"B1", "B1_1", " 1004", " 108", " 4"}, Enumerable.Range(0, 5).Select(Function(c) f.DataGridView3.Rows(0).Cells(c).Value))
        Assert.Equal("Высота  116", f.Label13.Text)
        f.Button1.PerformClick()

        Vyxod("Common5", "ReadShechBKTG")
        Dim dlok = DirectCast(Vyxod("Massivy", "DLOK"), Double(,))
        ' The saved record lists cells 3, 4 and 2, which are 108, 4 and 1004; they are read back
        ' divided by 1000, and the first "0" line gives dlok(1, 4).
        Assert.Equal({0.108, 0.004, 1.004, 0}, {dlok(1, 1), dlok(1, 2), dlok(1, 3), dlok(1, 4)})
        f.ComboBox3.Text = "" : f.Button9.PerformClick() : PickPipe(f, 0)   ' its casing 219x6, centred at half the size above (116), not at 0
        Dim centres = GetType(SechDALNETEC.Form1).GetField("Rez_Priv_X", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
        Assert.Equal(58, centres(1))
        f.Close()
    End Sub

    <Fact>
    Public Sub AHeatNetworkSectionIsSavedWithItsChannelFile()
        Dim f = Start("T1_1")
        PickPipe(f, 0) : PickPipe(f, 1)   ' the pipes: rows "T1"
        f.Button10.PerformClick()
        f.Button6.PerformClick()          ' the channel: row "1", its sizes typed in
        ' Row 2 is the channel, after the two pipe rows; its cells 10 and 11 are the section width
        ' and height.
        f.DataGridView3.Rows(2).Cells(10).Value = "600" : f.DataGridView3.Rows(2).Cells(11).Value = "800"
        f.Button1.PerformClick()

        Vyxod("Common5", "ReadShechBKTG")
        Dim dlok = DirectCast(Vyxod("Massivy", "DLOK"), Double(,))
        ' The T layout writes the section number first, then width 600, height 800, and d = 4
        ' twice, because those two cells were left below 0.1. Then come Hlot 0 and the thickest
        ' pipe's 108 and 4.
        Assert.Equal({0.6, 0.8, 0.004, 0.004, 0, 0.108, 0.004}, Enumerable.Range(1, 7).Select(Function(k) dlok(1, k)))
        Dim kanal = File.ReadAllLines(DirR & "KanalT.sec")
        Assert.Equal("9", kanal(0).Trim())
        ' Each record is 11 lines after a 12-line header, so skipping 34 lines reaches the third
        ' record. There 400 is half of the height 800.
        Assert.Equal({"3", "T", "Центр", "400", "0", "600", "108", "4", "1004", "Наименование"}, kanal.Skip(34).Take(10).Select(Function(s) s.Trim()))
        ' The record loop stops at Rows.Count - 2, which leaves out the last row.
        Assert.Equal(12 + 3 * 11, kanal.Length)   ' no record for the grid's empty new row
        f.ComboBox9.Text = "Футляр" : f.Button6.PerformClick()   ' a casing, centred at half the size above (116), not at 0
        Dim centres = GetType(SechDALNETEC.Form1).GetField("Rez_Priv_X", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
        Assert.Equal(58, centres(3))
        f.Close()
    End Sub

    <Fact>
    Public Sub EachHeatNetworkSectionIsSavedOnceWithItsThickestPipeAndItsOwnChannel()
        Dim f = Start("T1_2")
        ' The 108 pipe is added first; 89 does not replace it, because only a cell 3 at least as
        ' large replaces the kept row.
        PickPipe(f, 1) : PickPipe(f, 0)   ' section 1: 108 first, then 89
        f.Button10.PerformClick() : f.Button6.PerformClick()
        f.DataGridView3.Rows(2).Cells(10).Value = "600" : f.DataGridView3.Rows(2).Cells(11).Value = "800"
        f.ComboBox5.Text = "2" : f.ComboBox9.Text = "T1_2"
        PickPipe(f, 0)                    ' section 2: one pipe 89x3.5, a channel with no sizes (96x442)
        f.Button10.PerformClick() : f.Button6.PerformClick()
        f.Button1.PerformClick()

        ' One header separator plus one per section: a section is written only at its first row.
        Assert.Equal(3, File.ReadAllLines(DirR & "SechT.txt").Count(Function(s) s.StartsWith("___")))
        Vyxod("Common5", "ReadShechBKTG")
        Dim dlok = DirectCast(Vyxod("Massivy", "DLOK"), Double(,))
        ' Section 2's channel has no sizes, so they are derived from the 89 pipe with d = 3.5 and
        ' h2 = 0. The width is 89 + 7 = 96 and the height is 2 * 96 + 250 = 442.
        Assert.Equal({0.6, 0.8, 0.108, 0.096, 0.442, 0.089}, {dlok(1, 1), dlok(1, 2), dlok(1, 6), dlok(2, 1), dlok(2, 2), dlok(2, 6)})
        f.Close()
    End Sub

    <Fact>
    Public Sub AClickOnASectionRowLoadsItsCaptions()
        Dim f = Start("B1_3")
        f.ComboBox2.SelectedItem = "сталь"
        PickPipe(f, 1)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(f.DataGridView3, {New DataGridViewCellEventArgs(0, 0)})
        ' Cell 16 holds captions split by "#". The last piece has no "#" after it and goes to
        ' TextBox6 with a space appended.
        Assert.Equal({" %%C  108", "Труба сталь %%C108x4", "ГОСТ 10704-91", "сталь "}, {f.TextBox2.Text, f.TextBox4.Text, f.TextBox5.Text, f.TextBox6.Text})
        f.Close()
    End Sub

    <Fact>
    Public Sub ThePipeFilterKeepsDiametersFrom15BelowTo20Above()
        Dim f = Start("B1_2")
        f.ComboBox2.SelectedItem = "сталь"
        Assert.Equal({"89", "108"}, Diameters(f))
        f.ComboBox3.Text = "200"
        f.Button2.PerformClick()
        ' With "200" typed, only the 219 pipe falls within 15 below to 20 above.
        Assert.Equal({"219"}, Diameters(f))
        f.ComboBox3.Text = ""
        f.Button2.PerformClick()
        ' An empty filter lists every pipe of the material.
        Assert.Equal(13, Diameters(f).Length)
        f.Close()
    End Sub

    <Fact>
    Public Sub AClickOnTheCatalogueHeaderAddsNoSectionRow()
        Dim f = Start("B1_6")
        f.ComboBox2.SelectedItem = "сталь"
        ' The event as Windows raises it for the header's text (Mono's grid would index row -1 first).
        GetType(SechDALNETEC.Form1).GetMethod("DataGridView1_CellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(f, {f.DataGridView1, New DataGridViewCellEventArgs(0, -1)})
        Assert.Equal(1, f.DataGridView3.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub APipeIsNotAddedWhileTheTierIsNotANumber()
        Dim f = Start("B1_7")
        f.ComboBox2.SelectedItem = "сталь"
        ' An empty tier adds no row, and "0" lets the same pick through.
        f.ComboBox10.Text = ""
        PickPipe(f, 1)
        Assert.Equal(1, f.DataGridView3.Rows.Count)
        f.ComboBox10.Text = "0"
        PickPipe(f, 1)
        Assert.Equal(" 108", f.DataGridView3.Rows(0).Cells(3).Value)
        f.Close()
    End Sub

    <Fact>
    Public Sub TechnologicalNetworksListNoHeatPipesAndCommunicationsListAll()
        Dim f = Start("B1_5")
        f.ComboBox2.SelectedItem = "сталь" : f.ComboBox3.Text = ""
        f.ComboBox1.Text = "Tехнологические сети" : f.Button2.PerformClick()
        Assert.Empty(Diameters(f))
        f.ComboBox1.Text = "Связь" : f.Button2.PerformClick()
        Assert.Equal(13, Diameters(f).Length)
        f.Close()
    End Sub

    ''' <summary>A global of the AutoCAD parts' modules (App.dll), as their code sees it.</summary>
    Shared Function Vyxod(typeName As String, member As String) As Object
        ' The True argument makes a missing type throw instead of returning Nothing.
        Dim t = Type.GetType("Vyxod." & typeName & ", App", True)
        ' Takes the first static member with that name. A method is run with no arguments;
        ' otherwise the member is read as a field.
        Dim m = t.GetMember(member, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)(0)
        If TypeOf m Is MethodInfo Then Return DirectCast(m, MethodInfo).Invoke(Nothing, Nothing)
        Return DirectCast(m, FieldInfo).GetValue(Nothing)
    End Function
End Class
