' Builds the main MDI window of a tool that drives the running AutoCAD session through its COM
' interop objects and launches helper programs from an installation folder. Two values, Disk (the
' installation root) and DirR (the working folder), are read from the ZaldaTra/Startup registry
' settings and then joined to fixed file names. Menu choices reveal GroupBox1, GroupBox2 and
' Button1 step by step. Radio buttons record the AutoCAD or Civil choice and send OPEN commands.
' Menu handlers copy template drawings into DirR or draw a fan of lines in model space.
Imports Autodesk.AutoCad.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD
Imports System.Runtime.InteropServices


Public Class MDIParent1
    ''' <summary>
    ''' lineli keeps only the line most recently added by the drawing loops.
    ''' </summary>
    Public lineli As AcadLine
    ''' <summary>
    ''' tw1 and tw2 each have indices 0 to 2, the x, y and z that AddLine expects; z is never
    ''' assigned, so every drawn line lies at z = 0.
    ''' </summary>
    Public tw1(2), tw2(2) As Double
    Private m_ChildFormNumber As Integer

    ''' <summary>
    ''' Every AutoCAD call in this class goes through this property, so it always acts on whichever
    ''' drawing is active when the call runs.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.AcadDocument
        End Get
    End Property

    ''' <summary>
    ''' m_ChildFormNumber only ever increases, so titles keep counting up after children close: open
    ''' three, close one, and the next is titled "Окно 4".
    ''' </summary>
    Private Sub ShowNewForm(ByVal sender As Object, ByVal e As EventArgs) Handles NewWindowToolStripMenuItem.Click, NewToolStripButton.Click


        Dim ChildForm As New System.Windows.Forms.Form
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Text = "Окно " & m_ChildFormNumber
        ChildForm.Show()
    End Sub

    Private Sub OpenFile(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripButton.Click
        Dim OpenFileDialog As New OpenFileDialog
        OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFileDialog.Filter = "Текстовые файлы (*.txt)|*.txt|Все файлы (*.*)|*.*"

        ' The chosen path is only stored in a local; nothing is opened or read.
        If (OpenFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Dim FileName As String = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim SaveFileDialog As New SaveFileDialog
        SaveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        SaveFileDialog.Filter = "Текстовые файлы (*.txt)|*.txt|Все файлы (*.*)|*.*"

        If (SaveFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Dim FileName As String = SaveFileDialog.FileName
        End If
    End Sub


    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Me.Close()
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' The menu item's Checked state is taken as the visibility, so this handler assumes
        ' CheckOnClick toggles the item before Click runs.
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Close all child forms of the parent.
        Dim ChildForm As Form
        For Each ChildForm In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem1.Click

    End Sub

    Private Sub SssssssToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SssssssToolStripMenuItem.Click

    End Sub

    Private Sub TgrazryyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TgrazryyToolStripMenuItem.Click

    End Sub

    Private Sub EditMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditMenu.Click

    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Draws the same ten lines as the ToolStripMenuItem7 handler, but shows no message and
        ' does not zoom.
        tw1(0) = 0
        tw1(1) = 0
        tw2(0) = 10
        tw2(1) = 10

        ' Each pass moves tw1 right by i along y = 0 and moves tw2 diagonally by i. For i = 1 the
        ' line runs from (11,11) to (1,0), and for i = 2 from (13,13) to (3,0). It ends at i = 10
        ' with (65,65) to (55,0).
        For i = 1 To 10
            tw1(0) = tw1(0) + i
            tw1(1) = tw1(1) + 0
            tw2(0) = tw2(0) + i
            tw2(1) = tw2(1) + i
            lineli = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            ' Lineweight 30 is in hundredths of a millimetre, so 0.30 mm.
            lineli.Lineweight = 30

        Next i

    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem5.Click

    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem6.Click

    End Sub

    Private Sub ToolStripMenuItem7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem7.Click
        tw1(0) = 0
        tw1(1) = 0
        tw2(0) = 10
        tw2(1) = 10

        For i = 1 To 10
            tw1(0) = tw1(0) + i
            tw1(1) = tw1(1) + 0
            tw2(0) = tw2(0) + i
            tw2(1) = tw2(1) + i
            lineli = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineli.Lineweight = 30

        Next i
        MsgBox("Слава КПСС!!!!", MsgBoxStyle.Information, "ИНЖКАД")
        ' The trailing space acts as Enter on the AutoCAD command line and closes the zoom window
        ' given by corners 0,0 and 30,30.
        ThisDrawing.SendCommand("_zoom 0,0 30,30 ")

    End Sub

    Private Sub СоздToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        ' Wait is False, so this returns at once while Vubor.exe keeps running.
        Shell(Disk + "\san\prof\Vubor.exe", AppWinStyle.NormalFocus, False)

    End Sub

    Private Sub MDIParent1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' The item starts disabled, and nothing in this class enables it again.
        ToolStripMenuItem7.Enabled = False

        ' ru names the language subfolder under \san\BAS\ used for the stamp drawings.
        ru = "rus"
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' These controls start hidden; the vector-base menu shows GroupBox1, RadioButton1 shows
        ' GroupBox2, and RadioButton5 shows Button1.
        Button1.Visible = False
        GroupBox1.Visible = False
        GroupBox2.Visible = False

    End Sub

    Private Sub ToolStripMenuItem8_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem3.Click

    End Sub

    Private Sub РаботаСРастровойПодосновойToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles РаботаСРастровойПодосновойToolStripMenuItem.Click
        ToolStripMenuItem3.Enabled = False

    End Sub

    Private Sub РаботаСВекторнойПодосновойToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles РаботаСВекторнойПодосновойToolStripMenuItem.Click
        ToolStripMenuItem3.Enabled = True
        GroupBox1.Visible = True
    End Sub

    Private Sub ToolStripMenuItem8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        ' Shell is called with Wait set to True, so the copies below start only after the
        ' launched program closes, and DirR is read again to take the value it may store.
        Shell(Disk + "\san\prof\VyborDir.exe", AppWinStyle.NormalFocus, True)
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' File names are joined straight onto DirR, while Disk paths add their own "\". DirR must
        ' therefore end with a separator. Each copy runs only when Dir returns "", which means the
        ' target is absent, so existing working files are never overwritten.
        If Dir(DirR + "IDFL.mdb") = "" Then
            FileCopy(Disk + "\san\BAS\IDFL.mdb", DirR + "IDFL.mdb")
        End If
        If Dir(DirR + "zaldatra.dwg") = "" Then
            FileCopy(Disk + "\San\bas\acad\EngM.dwg", DirR + "zaldatra.dwg")
        End If
        ''''''' STAMP ********************************************************8
        If Dir(DirR + "ShtampLev.dwg") = "" Then
            Stroka = Disk + "\san\BAS\" + ru + "\ShtampLev.dwg"
            FileCopy(Stroka, DirR + "ShtampLev.dwg")

            Stroka = Disk + "\san\BAS\" + ru + "\ShtampPrav.dwg"
            FileCopy(Stroka, DirR + "ShtampPrav.dwg")

            Stroka = Disk + "\san\BAS\" + ru + "\ShtampPravM.dwg"
            FileCopy(Stroka, DirR + "ShtampPravM.dwg")
        End If
        ' The form is shown only after all copies finish, so it can rely on the working files
        ' being in DirR.
        frm.Show()

    End Sub

    ''' <summary>
    ''' Checked is tested, so nothing is done when the button is cleared by choosing
    ''' RadioButton2.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If Not RadioButton1.Checked Then Exit Sub
        ' The choice is written to the registry as well as to AcCiv, so it outlasts this session.
        SaveSetting("ZaldaTra", "Startup", "AcadCivil", "Acad")
        AcCiv = "Acad"
        GroupBox2.Visible = True
        ' OPEN with a trailing space starts AutoCAD's open command so the user can pick a drawing.
        ThisDrawing.SendCommand("_OPEN ")
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        SaveSetting("ZaldaTra", "Startup", "AcadCivil", "Civil")
        AcCiv = "Civil"

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Registry value names are case-insensitive, so "disk" reads the same value as "Disk".
        ' Both settings are read again here to pick up changes made by the helper programs.
        Disk = GetSetting("ZaldaTra", "Startup", "disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Dim l As Object
        l = MsgBox("На экране Вы видите геодезическую подоснову объекта?", MsgBoxStyle.YesNo, "ИНЖКАД")
        ' On No the user is sent to OPEN another drawing. On Yes the current drawing is saved into
        ' DirR as Подоснова.dwg, so later steps find the base under a fixed name.
        If l = MsgBoxResult.No Then
            ThisDrawing.SendCommand("_OPEN ")
        Else
            ThisDrawing.SaveAs(DirR + "Подоснова.dwg")
        End If

    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        ' Checked is not tested here, so this runs both when RadioButton5 is selected and when it
        ' is cleared.
        Button1.Visible = True
        ThisDrawing.SendCommand("_OPEN ")

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub
End Class
