' Collects elevation marks drawn as circles on the layer "Извлечённые_отметки" of the active
' AutoCAD drawing, writes their plan coordinates and heights to text files, runs an external
' triangulation program on them and draws the resulting surface on layer "trian". Loading the form
' copies the program into FolderWork and restores saved grid rows. Button2 must run before
' Button31, which it enables, because Button31 runs the program on the base name "final" in the
' work folder that Button2 has just written. Button3 then calls Trio and Ris_Surface to draw, and
' Button4 and Button24 delete drawn entities so the user can start over. State is shared through
' module-level variables such as allpoints, FolderWork and DirR.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Public WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents DataGridView6 As System.Windows.Forms.DataGridView
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Column96 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column97 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column99 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column103 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column98 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column100 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column101 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column102 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Number of circle centres stored in allpoints by the last Button2 run, with four slots each.
    ''' </summary>
    Private FaceCount As Long

    Public ReadOnly Property ThisDrawing As AcadDocument
        Get
            ' Fetched again on every call, so it always refers to whichever drawing is active at
            ' that moment.
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.Hide()

        ' Sets the module-level values that frmSurf_ACAD reads. Val returns 0 for text that is not
        ' numeric.
        met_surf = "Bl"
        avtomat = 1
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim AddedLayer As AcadLayer = ThisDrawing.Layers.Add("trian")

        Frm = New frmSurf_ACAD
        Frm.Show()


    End Sub

    Private Sub frmGeoPodocnova_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub frmGeoPodocnova_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim j As Object

        ' Bounds start as very large sentinels, with the maximums positive and the minimums
        ' negative.
        X_maxG = 9999999999

        Y_maxG = 9999999999

        X_minG = -9999999999
        Y_minG = -9999999999


        Nastroyka()

        ' The program is copied next to the files that Button2 writes, so Button31 can run it from
        ' FolderWork.
        FileCopy(Disk & "\San\prof\triangulation2.exe", FolderWork & "\triangulation2.exe")
        Call Load_Surface()

        SaveSetting("ZaldaTra", "Startup", "eng", "2")

        ' A stored height within 0.1 of zero counts as unset, and the text box keeps its existing
        ' value.
        If Math.Abs(Otm_min) > 0.1 Then TextBox9.Text = Otm_min
        If Math.Abs(Otm_max) > 0.1 Then TextBox10.Text = Otm_max

        For j = 1 To ThisDrawing.Layers.Count
            ' Layers.Item is zero-based, which is why the one-based counter is reduced by one.
            If ThisDrawing.Layers.Item(j - 1).Name = "Извлечённые_отметки" Then
                ThisDrawing.Layers.Item(j - 1).LayerOn = True
                Exit For
            End If
        Next
        For j = 1 To ThisDrawing.Layers.Count
            If ThisDrawing.Layers.Item(j - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(j - 1).LayerOn = True
                ' When "KrasnyeOtmetki" exists, the jump skips enabling Button1 and Button26 and
                ' the explicit Me.Show.
                GoTo 11
            End If
        Next

        Button1.Enabled = True
        Button26.Enabled = True

        Button1.BackColor = Color.LightGreen
        Button26.BackColor = Color.LightGreen

        Me.Show()
        TabControl1.Enabled = True
11:
        ' With no file, the jump still reaches FileClose(1) at label 12, where closing an unopened
        ' number is harmless.
        If Dir(DirR & "Name_nad.txt") = "" Then GoTo 12

        ' Name_nad.txt holds the last row's index on its first line, then 9 lines per row, one for
        ' each grid column.
        FileOpen(1, DirR & "Name_nad.txt", OpenMode.Input)

        Dim m As Integer
        m = LineInput(1)
        ' Rows run from 0 to m, so m = 1 gives 2 rows and reads 18 further lines.
        For r As Integer = 0 To m
            DataGridView6.Rows.Add()
            For k As Integer = 0 To 8
                DataGridView6.Rows(r).Cells(k).Value = LineInput(1)
            Next k

        Next

        Button38.Visible = False

        Button35.Enabled = True
        Button35.BackColor = Color.Green
12:
        FileClose(1)

        If HardwareKey.Result = Nothing Then Exit Sub

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim s As Object
        Dim i As Object
        Dim t As Long
        Dim T0 As Object

        Opacity = 0.5
        Button2.Text = "Идет обработка!"
        Button2.Enabled = False

        t = 0

        ' Errors from reading any entity are tolerated. A failure on s.center sends control to
        ' hall1, which clears the error.
        On Error Resume Next

        Dim k As Long
        Dim ms As AcadModelSpace
        ms = ThisDrawing.ModelSpace
        FaceCount = 0
        For Each s In ms
            If s.Layer <> "Извлечённые_отметки" Then GoTo hall1
            If Not IsNothing(s.Layer) Then
                If (s.ObjectName = "AcDbCircle") Then
                    T0 = s.center

                    If Err.Number <> 0 Then GoTo hall1
                    ' Errors are enabled again while writing into allpoints, so an index past the
                    ' array's size raises instead of being skipped.
                    On Error GoTo 0

                    allpoints(FaceCount * 4) = T0(0)
                    allpoints(FaceCount * 4 + 1) = T0(1)
                    allpoints(FaceCount * 4 + 2) = T0(2)
                    ' Each point takes four slots: X, Y, Z and Z again.
                    allpoints(FaceCount * 4 + 3) = T0(2)
                    FaceCount = FaceCount + 1
                    On Error Resume Next
                End If
            End If
            GoTo hall2

hall1:
            Err.Clear()
hall2:
1:
        Next
        On Error GoTo 0

        ' With no circles, only the message is shown, reporting 0.
        If FaceCount = 0 Then GoTo 99

        For k = 0 To FaceCount - 1
            For J0 As Long = k + 1 To FaceCount
                ' Two points whose |dX| + |dY| is at most 0.01 count as duplicates. The later one
                ' has its X and Y set to 0, which marks it as removed.
                If Math.Abs(allpoints(k * 4) - allpoints(J0 * 4)) + Math.Abs(allpoints(k * 4 + 1) - allpoints(J0 * 4 + 1)) > 0.01 Then GoTo 909

                allpoints(J0 * 4) = 0
                allpoints(J0 * 4 + 1) = 0
909:
            Next
        Next

        t = 0
        For k = 0 To FaceCount - 1
            ' A point whose X and Y are both 0 counts as removed, here and in both writing loops
            ' below. All three tests must stay identical, or the header count will disagree with
            ' the rows.
            If Math.Abs(allpoints(k * 4)) + Math.Abs(allpoints(k * 4 + 1)) = 0 Then GoTo 9999
            t = t + 1
9999:
        Next

        FileOpen(5, FolderWork & "\Final.node", OpenMode.Output)
        ' The header holds the kept-point count, followed by 2, 0 and 0. Rows hold a zero-based
        ' index, X and Y.
        Print(5, t, 2, 0, 0, vbCrLf)

        t = 0
        For k = 0 To FaceCount - 1
            If Math.Abs(allpoints(k * 4)) + Math.Abs(allpoints(k * 4 + 1)) = 0 Then Continue For

            Print(5, t, allpoints(k * 4), allpoints(k * 4 + 1), vbCrLf)
            t = t + 1

        Next
        FileClose(5)

        FileOpen(4, DirR & "Black.pnt", OpenMode.Output)
        ' Black.pnt repeats the same points with their heights, under a header that holds only the
        ' count.
        Print(4, t, vbCrLf)
        t = 0

        For k = 0 To FaceCount - 1
            If Math.Abs(allpoints(k * 4)) + Math.Abs(allpoints(k * 4 + 1)) = 0 Then Continue For
            Print(4, t, allpoints(k * 4), allpoints(k * 4 + 1), allpoints(k * 4 + 2), vbCrLf)
            t = t + 1
        Next
        FileClose(4)

99:
        ' t is the number of points written after duplicates are removed.
        i = MsgBox("Cчитаны и сохранены oтметки поверхности в количестве " & t & "  штук", MsgBoxStyle.Information, "ИНЖКАД")
        Opacity = 1
        Button2.Text = "Запомнить черные.отметки в среде ИНЖКАД "
        Button2.Enabled = True

        ' Triangulation becomes available only after the node file has been written.
        Button31.Enabled = True
    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        ' The working directory is set to FolderWork so the program finds "final" there. It is
        ' restored to Disk right after Shell starts the program, without waiting for it to finish.
        ChDir(FolderWork)
        Stroka = FolderWork & "\triangulation2.exe -PQ final"
        Shell(Stroka, AppWinStyle.NormalFocus)
        ChDir(Disk)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Opacity = 0.5

        ' "trian" is made the active layer before drawing, so the new surface entities go onto it.
        Call Sloi_Active("trian")


        Button3.Text = "Идет обработка !!!"
        Button3.Enabled = False

        Call Trio("Black.fac")

        ' The entered value is squared before it is passed on. For example, 5 becomes 25.
        Dim Xm As Object = Val(TextBox1.Text) ^ 2

        Call Ris_Surface(Xm)

        ThisDrawing.Regen(AcRegenType.acAllViewports)

        Button3.Text = "Показать триангуляцию поверхности"
        Button3.Enabled = True
        Opacity = 1
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click

        Dim Kol As Object

        Dim oEntity As AcadObject

        For Each oEntity In ThisDrawing.ModelSpace
            ' Removes the drawn triangulation from both layers, then hides the marks layer so the
            ' drawing shows neither.
            If oEntity.Layer = "trian" Or oEntity.Layer = "trian_Red" Then
                oEntity.Delete()
            End If
        Next


        Kol = ThisDrawing.Layers.Count
        Dim i As Object


        For i = 1 To Kol
            If ThisDrawing.Layers.Item(i - 1).Name = "Извлечённые_отметки" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = False
                Exit For
            End If

        Next

    End Sub


    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Dim O As Object
        'Ниже процедура отчистки выданных отметок черной земли при начале работы с программой
        If Dir(DirR & "Black.pnt") <> "" Then
            O = MsgBox("Удалить информацию по отметкам черной земли, накопленной при работе данной программы?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "ИНЖКАД")
            If O = MsgBoxResult.No Then Exit Sub
        End If

        Opacity = 0.5
        Button4.Text = "Удаляются отметки!!!"
        Button4.Enabled = False

        Dim ms As AcadModelSpace
        ms = ThisDrawing.ModelSpace
        Dim s As Object
        For Each s In ms
            ' Deletes both the extracted marks and the triangulation, so the marks must be drawn
            ' again before Button2 has anything to collect.
            If s.Layer = "Извлечённые_отметки" Or s.Layer = "trian" Then
                s.Delete()
            End If
        Next

        ThisDrawing.Regen(AcRegenType.acAllViewports)

        Button4.Text = "Начать сначала"
        Button4.Enabled = True

        Opacity = 1
    End Sub


End Class
