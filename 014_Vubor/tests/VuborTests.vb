Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports TestKit.Kit
Imports Xunit

Public Class VuborTests

    ''' <summary>
    ''' Tests drive Vubor.Form1 in-process by setting its controls and clicking its buttons, then
    ''' check obekt.pro, the registry settings and the files copied into the object folder.
    ''' </summary>
    Dim Disk, DirR As String

    ''' <summary>
    ''' The compiler fills p with this source file's path, so the repository is found relative to
    ''' the test source rather than the working directory.
    ''' </summary>
    Shared Function Here(<CallerFilePath> Optional p As String = "") As String
        Return Path.GetDirectoryName(p)
    End Function

    ''' <summary>
    ''' An install folder (a copy of the repo's, since the program writes into it) and an object
    ''' folder whose obekt.pro holds the names; then the form as Vubor.exe starts it.
    ''' </summary>
    Function Start(ParamArray names() As String) As Vubor.Form1
        Dim t = TempDir("vubor")
        Disk = Path.Combine(t, "disk")
        Dim bas = Path.GetFullPath(Path.Combine(Here(), "..", "..", "disk", "san", "BAS"))
        For Each source In Directory.GetFiles(bas, "*", SearchOption.AllDirectories)
            ' Adding 1 to the length also drops the separator after bas, so the result is the path
            ' relative to BAS and the tree keeps its shape under the new disk folder.
            Dim target = Path.Combine(Disk, "san", "BAS", source.Substring(bas.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(source, target, True)
        Next
        ' The trailing "/" is part of the expected value, since later asserts compare DirR and
        ' folder & "/" with the stored setting.
        DirR = Path.Combine(t, "obj") & "/"
        Directory.CreateDirectory(DirR)
        File.WriteAllLines(DirR & "obekt.pro", names)
        Setting("Disk", Disk) : Setting("DirR", DirR) : Setting("Names", names(0)) : Setting("Rus", "Rus")
        Dim f As New Vubor.Form1()
        f.Show()
        Return f
    End Function

    ''' <summary>Chooses a new network name as a person does: its type from the list, then its number.</summary>
    Shared Sub NewName(f As Vubor.Form1, type As String, number As String)
        f.RadioButton2.Checked = True
        f.ListBox2.SelectedItem = type
        f.TextBox1.Text = number
    End Sub

    <Fact>
    Public Sub ANewNameIsRegisteredAndTheObjectFolderGetsTheTemplates()
        Dim f = Start("B1_1")
        Assert.Equal({"B1_1"}, f.ListBox1.Items.Cast(Of String))
        NewName(f, "K1-Канализация бытовая", "3")
        ' The label shows the prefix of the chosen type, so "K1-…" gives "K1_", and with number 3
        ' the new name is K1_3.
        Assert.Equal("K1_", f.Label4.Text)
        f.Button1.PerformClick()

        Assert.True(f.IsDisposed)
        ' The new name is appended after the names already in obekt.pro and becomes the current
        ' Names setting.
        Assert.Equal({"B1_1", "K1_3"}, File.ReadAllLines(DirR & "obekt.pro"))
        Assert.Equal("K1_3", GetSetting("ZaldaTra", "Startup", "Names"))
        Assert.Equal(DirR, GetSetting("ZaldaTra", "Startup", "DirR"))
        For Each template In {"SechK.txt", "SechT.txt", "Kan_kol.txt", "SetiSu.txt", "Podprf.pro ", "ShtampPrav.dwg", "IDFL.mdb"}
            Assert.True(File.Exists(DirR & template), template)
        Next
        Dim depths = File.ReadAllLines(Path.Combine(Disk, "san", "BAS", "rus", "NormativTxt", "ОбщПроф.txt"))
        Assert.Equal({"B", "1.8", "2", "500"}, depths.Skip(6).Take(4))
    End Sub

    <Fact>
    Public Sub TheTypeListHoldsTheMarkedNetworksOfTheCatalogueAndRoads()
        Dim f = Start("B1_1")
        f.RadioButton2.Checked = True
        Assert.Equal({"B1-Водопровод", "K1-Канализация бытовая", "K2-Канализация ливневая", "G1-Газопровод",
                      "T1-Теплосеть", "W1-Связь", "D- Дорога"}, f.ListBox2.Items.Cast(Of String))
        f.ListBox2.SelectedItem = "D- Дорога"
        Assert.Equal("D_", f.Label4.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ANameThatExistsIsRefused()
        Dim f = Start("B1_1", "K1_3")
        NewName(f, "K1-Канализация бытовая", "3")
        ' The refusal must be the only prompt shown, and nothing may change: obekt.pro keeps its
        ' two names and no template is copied.
        Dim asked = Answering(Sub() f.Button1.PerformClick())
        Assert.Equal({"Заданное имя сети уже существует!"}, asked)
        Assert.Equal({"B1_1", "K1_3"}, File.ReadAllLines(DirR & "obekt.pro"))
        Assert.False(File.Exists(DirR & "SechK.txt"))
    End Sub

    <Fact>
    Public Sub TheDeleteKeyTakesTheChosenNameOutOfObektPro()
        Dim f = Start("B1_1", "K1_3", "G1_2")
        f.ListBox1.SelectedItem = "K1_3"
        ' OnKeyDown is protected, so it is invoked by reflection to deliver the Delete key without
        ' focus or a message loop.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(f.ListBox1, {New KeyEventArgs(Keys.Delete)})
        Assert.Equal({"B1_1", "G1_2"}, File.ReadAllLines(DirR & "obekt.pro"))
        Assert.Equal({"B1_1", "G1_2"}, f.ListBox1.Items.Cast(Of String))
        f.Close()
    End Sub

    <Fact>
    Public Sub ADrawingChosenInTheFileDialogMakesItsFolderTheObjectFolder()
        Dim f = Start("B1_1")
        ' TrimEnd strips the trailing "/" so GetDirectoryName returns the temp folder, making
        ' object2 a sibling of obj.
        Dim folder = Path.Combine(Path.GetDirectoryName(DirR.TrimEnd("/"c)), "object2")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "plan.dwg"), "")
        File.WriteAllLines(Path.Combine(folder, "obekt.pro"), {"W1_1"})
        Choosing(Path.Combine(folder, "plan.dwg"), Sub() f.Button2.PerformClick())

        Assert.Equal(folder & "/", GetSetting("ZaldaTra", "Startup", "DirR"))
        Assert.Equal({"plan", folder & "/"}, {f.ComboBox1.Text, f.Label1.Text})
        Assert.Equal({"W1_1"}, f.ListBox1.Items.Cast(Of String))
        f.Close()
    End Sub

    ''' <summary>Runs the action; the file dialog it opens is answered with the file, as a person types it and presses Open.</summary>
    Shared Sub Choosing(file As String, action As Action)
        ' The dialog is modal, so the timer's Tick runs inside the dialog's own message loop; it
        ' polls every 50 ms until the dialog is visible.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType().Name = "DialogForm" AndAlso x.Visible)
                If form Is Nothing Then Return
                ' Stopping first means the file name is typed and Open pressed only once, even if
                ' the dialog stays up a little longer.
                timer.Stop()
                ' The dialog's form is reached through private fields by reflection, so these
                ' field names must match the Windows Forms implementation in use.
                Dim dialog = form.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
                Dim field = Function(n As String) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                DirectCast(field("fileNameComboBox"), ComboBox).Text = file
                DirectCast(field("openSaveButton"), Button).PerformClick()
            End Sub
        timer.Start()
        Try
            action()
        Finally
            ' Disposing in Finally keeps a leftover timer from firing during later tests.
            timer.Dispose()
        End Try
    End Sub
End Class
