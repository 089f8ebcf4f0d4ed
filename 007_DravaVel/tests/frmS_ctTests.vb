Imports System.IO
Imports System.Windows.Forms
Imports CadHost
Imports TestKit.Kit
Imports Vyxod
Imports Xunit

''' <summary>
''' frmS_ct, the catchment sections of a basin, as RaZ_Bas (013, 018) opens it: the command sets
''' Nastr.DirR and Nastr.Names from the settings and shows the form; the person then picks points.
''' </summary>
Public Class frmS_ctTests

    ''' <summary>
    ''' Route K1 in a new object folder, written by the program's own .fl1 writer: nodes 1-2 on
    ''' collector 1, node 3 on collector 2, node 4 a crossing (No over 2000) on collector 3.
    ''' </summary>
    Private Shared Function Route() As String
        Dim dir = TempDir("DravaVel") & "/"
        Setting("DirR", dir) : Setting("Names", "K1") : Setting("F_ob", "12.5")
        Nastr.DirR = dir : Nastr.Names = "K1"
        Nz = 4
        Dim kol() = {"", "1", "1", "2", "3"}, x() = {0.0, 0, 100, 200, 300}
        For i = 1 To 4
            No(i) = If(i = 4, 2001, i) : NOMKOL(i) = kol(i) : KoordX(i) = x(i) : KoordY(i) = 0
        Next
        запись()
        Nz = 0 : Array.Clear(NOMKOL, 0, NOMKOL.Length)
        N_T_ob = 0 : N_xyz = 0
        nom = 0 ' as at the start of a session: no file number chosen yet
        Drawing.Activate(New Drawing())
        Return dir
    End Function

    ''' <summary>What RaZ_Bas does before the person takes over.</summary>
    Private Shared Function RaZ_Bas() As frmS_ct
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")
        Dim form As New frmS_ct()
        form.Show()
        Return form
    End Function

    ''' <summary>Runs the action with the host's point prompts answered in turn.</summary>
    Private Shared Sub Picking(action As Action, ParamArray points() As String)
        Dim oldIn = Console.In, oldOut = Console.Out
        Console.SetIn(New StringReader(String.Join(vbLf, points) & vbLf))
        Console.SetOut(New StringWriter())
        Try
            action()
        Finally
            Console.SetIn(oldIn) : Console.SetOut(oldOut)
        End Try
    End Sub

    Private Shared Function Cells(form As frmS_ct, column As Integer) As String()
        Return form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).
            Select(Function(r) CStr(r.Cells(column).Value)).ToArray()
    End Function

    Private Shared Function Drawn(kind As String) As List(Of Entity)
        Return Drawing.Current.ModelSpace.Cast(Of Entity)().Where(Function(e) e.ObjectName = kind).ToList()
    End Function

    <Fact>
    Public Sub AnOutlineBecomesTheSectionOfTheCollectorWithItsAreaHatchAndLabelAndIsSaved()
        Dim dir = Route()
        Dim form As frmS_ct = Nothing
        Assert.Empty(Answering(Sub() form = RaZ_Bas()))
        Assert.Equal({"1", "2"}, Cells(form, 0))
        Assert.Equal("12.5", form.Label2.Text)

        form.TextBox1.Text = "101"
        Assert.Empty(Answering(Sub() Picking(Sub() form.Button1.PerformClick(), "0,0", "100,0", "100,100", "0,100", "0,0")))

        Dim outline = Drawn("AcDb2dPolyline").Single()
        Assert.Equal("створы", outline.Layer)
        Assert.Equal(10000, outline.Area, 6)
        Assert.Equal(101.0, CType(outline.Coordinates, Double())(2))
        Dim hatch = Drawn("AcDbHatch").Single()
        Assert.Equal("ANSI31", hatch.PatternName)
        Assert.Contains(Drawn("AcDbText"), Function(t) t.TextString = "1.00" AndAlso t.Height = 3)
        Assert.Equal({"0", "1.00"}, Cells(form, 1))
        Assert.Equal("1.00", form.Label4.Text)

        form.Button3.PerformClick()
        Assert.True(form.IsDisposed)
        Assert.Equal({"1", "1", "0", "2", "1.00"}, File.ReadAllLines(dir & "K1.RBA").Select(Function(l) l.Trim()))
    End Sub

    <Fact>
    Public Sub TheSavedAreasComeBackAndAPickedPointNamesItsCollectorAndGroundLevel()
        Dim dir = Route()
        File.WriteAllLines(dir & "K1.RBA", {" 1 ", " 1 ", "0.50", " 2 ", "1.00"})
        ' The ground surface, as the profile commands have loaded it earlier in the session.
        File.WriteAllLines(dir & "Black.pnt", {"4", "1 0 0 100", "2 200 0 102", "3 200 200 102", "4 0 200 100"})
        File.WriteAllLines(dir & "Black.fac", {"2", "0 1 2 3", "1 1 3 4"})
        Load_Surface()
        Dim form = RaZ_Bas()
        Assert.Equal({"0.5", "1"}, Cells(form, 1))

        Picking(Sub() form.Button2.PerformClick(), "180,50")
        Assert.Equal("Добавить створ  2", form.Button1.Text)
        Assert.Equal(101.8, Val(form.TextBox1.Text), 6)
        form.Close()
    End Sub

    <Fact>
    Public Sub TheTotalCountsTheLaterRowsWhenAnEarlierSectionIsOutlined()
        Dim dir = Route()
        File.WriteAllLines(dir & "K1.RBA", {" 1 ", " 1 ", "0.50", " 2 ", "1.00"})
        Dim form = RaZ_Bas()
        form.TextBox1.Text = "101"
        Picking(Sub() form.Button2.PerformClick(), "10,50")
        Picking(Sub() form.Button1.PerformClick(), "0,0", "100,0", "100,100", "0,100", "0,0")

        Assert.Equal({"1.00", "1"}, Cells(form, 1))
        Assert.Equal("2.00", form.Label4.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub ASectionTakesTheCornersAndLevelsThatTheBasinOutlineLeft()
        Route()
        ' What Rain_Ris_Bas (Bassen) leaves in the global modules: the outline's corners and levels.
        PoitX(0) = 500 : PoitY(0) = 500 : PoitX(1) = 600 : PoitY(1) = 500 : N_T_ob = 2
        P_X(1) = 500 : P_Y(1) = 500 : P_Z(1) = 120 : P_X(2) = 600 : P_Y(2) = 500 : P_Z(2) = 121 : N_xyz = 2
        Dim form = RaZ_Bas()
        form.TextBox1.Text = "110"
        Picking(Sub() form.Button1.PerformClick(), "500.5,500.5", "601,499", "600,600", "501,501")

        Assert.Equal({500.5, 500.5, 120, 600, 500, 121, 600, 600, 110, 500, 500, 120},
                     CType(Drawn("AcDb2dPolyline").Single().Coordinates, Double()))
        Assert.Equal(3, N_T_ob)
        form.Close()
    End Sub
End Class
