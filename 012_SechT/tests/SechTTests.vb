Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Xunit

''' <summary>
''' Each test runs Form1 in-process. It writes the settings through Start, drives the controls with
''' PerformClick or a reflected cell click, and checks either the grids or the files written to
''' DirR. Some tests also read them back through the App.dll modules.
''' </summary>
Public Class SechTTests

    ''' <summary>The repo's install folder: the catalogues and the section templates.</summary>
    Shared ReadOnly Disk As String = Path.GetFullPath(Path.Combine(Here(), "..", "..", "disk"))
    ''' <summary>
    ''' Start sets DirR. xUnit creates a new class instance for each test, so each test reads files
    ''' only from the folder its own Start made.
    ''' </summary>
    Dim DirR As String

    ''' <summary>
    ''' CallerFilePath is filled in at compile time, so Disk resolves relative to this source file's
    ''' folder, not the build output.
    ''' </summary>
    Shared Function Here(<CallerFilePath> Optional p As String = "") As String
        Return Path.GetDirectoryName(p)
    End Function

    ''' <summary>The settings of a run on a new object folder, and the form as SechT.exe starts it.</summary>
    Function Start(names As String) As SechT.Form1
        ' The object name is part of the folder name, so each test writes to its own folder. The
        ' trailing "/" lets later paths be joined with plain "&".
        DirR = TempDir("secht_" & names) & "/"
        File.WriteAllText(DirR & "obekt.pro", names & vbCrLf)
        Setting("Disk", Disk) : Setting("DirR", DirR) : Setting("Names", names) : Setting("Rus", "Rus")
        ' The settings are written before the form is constructed. Show raises Load, which is
        ' where the form reads them.
        Dim f As New SechT.Form1()
        f.Show()
        Return f
    End Function

    ''' <summary>A person's click on a cell of the grid.</summary>
    Shared Sub ClickCell(grid As DataGridView, row As Integer)
        ' OnCellClick is protected, so reflection is used to call it. It raises CellClick for
        ' column 0 of the given row, even though the grid is never clicked on screen.
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(grid, {New DataGridViewCellEventArgs(0, row)})
    End Sub

    Shared Function Column(grid As DataGridView, col As Integer) As String()
        ' The new-row placeholder is skipped, so the array holds only real rows.
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).
            Select(Function(r) CStr(r.Cells(col).Value)).ToArray()
    End Function

    ''' <summary>A global of the AutoCAD parts' modules (App.dll), as their code sees it.</summary>
    Shared Function Vyxod(typeName As String, member As String) As Object
        ' Passing True to GetType makes a missing App assembly or Vyxod type throw here, instead
        ' of returning Nothing. The first matching member is used: a method is invoked with no
        ' arguments, and anything else is read as a static field.
        Dim t = Type.GetType("Vyxod." & typeName & ", App", True)
        Dim m = t.GetMember(member, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)(0)
        If TypeOf m Is MethodInfo Then Return DirectCast(m, MethodInfo).Invoke(Nothing, Nothing)
        Return DirectCast(m, FieldInfo).GetValue(Nothing)
    End Function

    <Fact>
    Public Sub APipeLaidInATrenchIsSavedAsASectionThatTheRouteCommandsReadBack()
        Dim f = Start("B1_1")
        f.CheckBox1.Checked = True
        ClickCell(f.DataGridView1, 3)
        f.Button12.PerformClick()
        f.Button1.PerformClick()

        Assert.True(f.IsDisposed)
        Dim lines = File.ReadAllLines(DirR & "SechB.txt")
        Assert.Equal({"21", "№ сеч"}, lines.Take(2))
        ' For a B project, Button12 takes the short layout: section 1, diameter 108, wall
        ' thickness 4, and code 1004 in cells 0–3.
        Assert.Equal({" 1 ", " 108 ", " 4 ", " 1004 "}, lines.Skip(24).Take(4))
        ' This call is made for its effect on the Massivy arrays, so it must come before DLOK and
        ' Pod_pic_tryb are read.
        Vyxod("Common5", "ReadShechBKTG")
        Dim dlok = DirectCast(Vyxod("Massivy", "DLOK"), Double(,))
        Dim labels = DirectCast(Vyxod("Massivy", "Pod_pic_tryb"), String(,))
        ' The file's 108, 4 and 1004 come back divided by 1000: 0.108, 0.004 and 1.004.
        Assert.Equal({0.108, 0.004, 1.004, 0}, {dlok(1, 1), dlok(1, 2), dlok(1, 3), dlok(1, 4)})
        Assert.Equal({"%%C 108x 4", "В транш%%C 108x 4"}, {labels(1, 1), labels(1, 2)})
    End Sub

    <Fact>
    Public Sub TheCaptionsOfAPipeGoToTheRowBeingAddedNotToASavedSection()
        Dim f = Start("B1_3")
        f.CheckBox1.Checked = True
        ClickCell(f.DataGridView1, 3)
        f.Button12.PerformClick()
        f.Button1.PerformClick()
        f = New SechT.Form1()   ' started again: section 1 comes from SechB.txt
        f.Show()
        For Each p In {4, 2}
            ' Val of the reloaded number plus one gives sections 2 and 3. Button12 copies that
            ' number into cell 0.
            f.ComboBox5.Text = CStr(Val(f.ComboBox5.Text) + 1)
            f.CheckBox1.Checked = True
            ClickCell(f.DataGridView1, p)
            f.Button12.PerformClick()
        Next
        f.Button1.PerformClick()

        Dim lines = File.ReadAllLines(DirR & "SechB.txt")
        ' The captions are 23 lines apart, one block per section. Grid rows 3, 4 and 2 give 108,
        ' 133 and 89.
        Assert.Equal({"%%C 108x 4", "%%C 133x 4", "%%C 89x 3.5"}, {lines(41), lines(64), lines(87)})
    End Sub

    <Fact>
    Public Sub TheCataloguesFillTheListsAndThePipeFilterKeepsDiametersWithin50()
        Dim f = Start("B1_2")
        Assert.Equal(20, Column(f.DataGridView2, 0).Length)
        Assert.Equal("Наименование", f.DataGridView2.Columns(8).HeaderText)
        Assert.Equal({"сталь", "полиэтилен", "чугун"}, f.ComboBox2.Items.Cast(Of String))
        Assert.Equal(13, f.ComboBox3.Items.Count)

        f.CheckBox1.Checked = True
        Assert.Equal({"57", "76", "89", "108", "133"}, Column(f.DataGridView1, 2))
        ' ComboBox3 is cleared before unchecking, so the full list of 13 comes back.
        f.ComboBox3.Text = ""
        f.CheckBox1.Checked = False
        Assert.Equal(13, Column(f.DataGridView1, 2).Length)
        f.Close()
    End Sub

    <Fact>
    Public Sub ATrestleRowOfAHeatNetworkTakesTheTrestleSizesAndThePipeLabels()
        Dim f = Start("T1_1")
        f.CheckBox1.Checked = True
        ClickCell(f.DataGridView1, 3)
        f.CheckBox1.Checked = False
        f.CheckBox6.Checked = True
        ClickCell(f.DataGridView1, 3)
        Assert.Equal({"Труба сталь %%C108x4", "ГОСТ 10704-91", "сталь"}, {f.TextBox4.Text, f.TextBox5.Text, f.TextBox6.Text})
        f.Button3.PerformClick()

        ' Rows(1) is used because the grid already holds row 0 before the trestle row is added.
        Dim row = f.DataGridView3.Rows(1)
        Assert.Equal({1, 0, 40, 300, 108, 4, 50, 208, 1.2},
                     {0, 1, 2, 5, 6, 7, 8, 9, 10}.Select(Function(c) CDbl(row.Cells(c).Value)))
        Assert.Equal({"2тр-%%C 108x 4", "Эстакада 2тр-%%C 108x 4", "Эстакада"},
                     {row.Cells(17).Value, row.Cells(18).Value, row.Cells(22).Value})
        Assert.False(f.GroupBox6.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub AHeatNetworkTrenchRowIsLabelledChannelLessAsTheCommunicationsOne()
        Dim f = Start("T1_3")
        f.CheckBox1.Checked = True
        ClickCell(f.DataGridView1, 3)
        f.Button12.PerformClick()
        ' The last grid row is the new-row placeholder, so the row Button12 just added is second
        ' to last. For "T", its cell 18 gets the "Б/К" prefix.
        Dim row = f.DataGridView3.Rows(f.DataGridView3.Rows.Count - 2)
        Assert.Equal({"%%C 108x 4", "Б/К%%C 108x 4"}, {row.Cells(17).Value, row.Cells(18).Value})
        f.Close()
    End Sub

    <Fact>
    Public Sub TheTechnicalBasementPanelOpensWithinTheFormAndAddsItsRow()
        Dim f = Start("T1_2")
        f.CheckBox5.Checked = True
        ' GroupBox1's top-left corner, converted to form client coordinates, must fall inside the
        ' client area.
        Assert.True(f.ClientRectangle.Contains(f.PointToClient(f.GroupBox1.PointToScreen(Nothing))))
        f.Button2.PerformClick()
        Assert.Equal("Техподполье", f.DataGridView3.Rows(1).Cells(22).Value)
        f.Close()
    End Sub
End Class
