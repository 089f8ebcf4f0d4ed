Imports System.IO
Imports System.Windows.Forms
Imports CadHost
Imports TestKit.Kit
Imports Xunit
Imports Zaldatra

''' <summary>005's forms, each opened by its command through the launcher.</summary>
Public Class ZaldatraCommandsTests
    Implements IDisposable

    Private Shared ReadOnly Plugin As Reflection.Assembly = GetType(ZaldatraCommands).Assembly

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    ''' <summary>An install folder with the templates the work folder gets, and the outside programs named.</summary>
    Private Shared Function Disk(ParamArray programs() As String) As String
        Dim d = OutsideDisk("zal_disk", programs)
        Directory.CreateDirectory(d & "/san/BAS/acad") : Directory.CreateDirectory(d & "/san/BAS/rus")
        Process.Start("ln", "-s BAS " & d & "/san/bas").WaitForExit()
        File.WriteAllText(d & "/san/BAS/IDFL.mdb", "IDFL")
        File.Copy(RepoDisk & "/san/BAS/acad/EngM.dwg", d & "/san/BAS/acad/EngM.dwg")
        For Each stamp In {"ShtampLev", "ShtampPrav", "ShtampPravM"}
            File.WriteAllText(d & "/san/BAS/rus/" & stamp & ".dwg", "Drawing" & vbTab & "activelayer=0" & vbLf)
        Next
        Return d
    End Function

    <Fact>
    Public Sub ChoosingTheWorkFolderStartsItsProgramAndGivesTheFolderItsTemplates()
        Dim d = Disk("VyborDir.exe")
        Dim dir = ObjectFolder("zal_folder", d)
        RunCommand(Plugin, "MDIParent1")
        Dim form = OpenForm(Of MDIParent1)()
        Assert.False(form.GroupBox1.Visible Or form.Button1.Visible)

        form.ToolStripMenuItem8.PerformClick()
        Assert.EndsWith("VyborDir.exe", Ran(d))
        Assert.Equal("IDFL", File.ReadAllText(dir & "IDFL.mdb"))
        Assert.Equal(File.ReadAllText(d & "/san/BAS/acad/EngM.dwg"), File.ReadAllText(dir & "zaldatra.dwg"))
        Assert.True({"ShtampLev", "ShtampPrav", "ShtampPravM"}.All(Function(s) File.Exists(dir & s & ".dwg")))
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub TheBaseDrawingOnScreenIsRegisteredInTheObjectFolder()
        Dim dir = ObjectFolder("zal_base")
        RunCommand(Plugin, "MDIParent1")
        Dim form = OpenForm(Of MDIParent1)()
        form.РаботаСВекторнойПодосновойToolStripMenuItem.PerformClick()
        Assert.True(form.GroupBox1.Visible)
        form.RadioButton2.Checked = True
        Assert.Equal("Civil", GetSetting("ZaldaTra", "Startup", "AcadCivil"))
        form.RadioButton1.Checked = True
        Assert.Equal("Acad", GetSetting("ZaldaTra", "Startup", "AcadCivil"))
        Assert.True(form.GroupBox2.Visible)
        form.RadioButton5.Checked = True
        Assert.True(form.Button1.Visible)

        Drawing.Current.ModelSpace.AddLine(New Double() {0, 0, 0}, New Double() {5, 5, 0})
        Assert.Equal({"На экране Вы видите геодезическую подоснову объекта?"}, Answering(Sub() form.Button1.PerformClick(), DialogResult.Yes))
        Assert.Equal(dir & "Подоснова.dwg", Drawing.Current.FullName)
        Assert.Contains(File.ReadAllLines(dir & "Подоснова.dwg"), Function(l) l.StartsWith("AcDbLine"))
    End Sub

    <Fact>
    Public Sub TheStormSewerWindowStartsTheFolderChoice()
        Dim d = Disk("Papka.exe")
        ObjectFolder("zal_form1", d)
        RunCommand(Plugin, "Form1")
        OpenForm(Of Form1)().Button3.PerformClick()
        Assert.EndsWith("Papka.exe", Ran(d))
    End Sub
End Class
