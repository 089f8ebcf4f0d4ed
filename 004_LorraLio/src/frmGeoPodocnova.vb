' Collects ground elevation marks from the drawing, writes them to files for an external
' triangulator, and draws the triangulated surface back into the drawing. Load copies
' triangulation2.exe into FolderWork and turns the marks layers on. Button2 reads circle centres
' from the "Извлечённые_отметки" layer into allpoints, drops near-duplicates and writes Final.node
' and Black.pnt, then enables Button31. Button31 runs the triangulator on "final". Button3 reads
' Black.fac through Trio and draws it with Ris_Surface. The buttons rely on this order, and on
' shared module state such as allpoints, FolderWork, DirR and Disk.
Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Public WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents ListBox8 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Column96 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column97 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column99 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column103 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column98 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column100 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column101 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column102 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column104 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column105 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column106 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column107 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Number of points that Button2 stored in allpoints, four slots per point.
    ''' </summary>
    Private KolT As Long
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
        ' Sets module-level state for frmSurf_ACAD, together with the elevation limits read from
        ' TextBox9 and TextBox10.
        met_surf = "Bl"
        avtomat = 1
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim Slay As ZWCAD.ZcadLayer
        Slay = ThisDrawing.Layers.Add("trian")

        Frm = New frmSurf_ACAD
        Frm.Show()
    End Sub
    Private Sub frmGeoPodocnova_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub
    Private Sub frmGeoPodocnova_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TabControl1.Enabled = False
        Nastroyka()
        ' Puts a copy of the triangulator into FolderWork, because Button31 runs it from there.
        FileCopy(Disk + "\San\prof\triangulation2.exe", FolderWork + "\triangulation2.exe")
        Load_Surface()
        SaveSetting("ZaldaTra", "Startup", "eng", "2")
        ' The limits are shown only if their magnitude is above 0.1. Values at or near zero leave
        ' the text boxes unchanged.
        If Math.Abs(Otm_min) > 0.1 Then TextBox9.Text = Otm_min
        If Math.Abs(Otm_max) > 0.1 Then TextBox10.Text = Otm_max

        Dim ii As Object
        Dim su As Object
        Dim i As Object
        ' Layers is indexed from 0, so the loop counter from 1 is shifted by one. The search stops
        ' at the first layer with a matching name.
        For i = 1 To ThisDrawing.Layers.Count Step 1
            If ThisDrawing.Layers.Item(i - 1).Name = "Извлечённые_отметки" Then ThisDrawing.Layers.Item(i - 1).LayerOn = True : Exit For
        Next

        For ii = 1 To ThisDrawing.Layers.Count Step 1
            If ThisDrawing.Layers.Item(ii - 1).Name = "KrasnyeOtmetki" Then ThisDrawing.Layers.Item(ii - 1).LayerOn = True : Exit For
        Next
        If DKLK5.Result <> 0 Then
        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim Nump As Object
        Dim Ent As Object
        Dim i As Long
        Dim j As Long
        Dim KolP As Long

        Me.Opacity = 0.5
        Button2.Text = "Идет обработка!"
        Button2.Enabled = False
        KolP = 0
        ' From here on, an error on any entity sends control to Ofib. The error is cleared there,
        ' and the loop moves on to the next entity.
        On Error Resume Next
        With ThisDrawing.ModelSpace
            KolT = 0
            For Each Ent In ThisDrawing.ModelSpace
                If Ent.Layer <> "Извлечённые_отметки" Then GoTo Ofib
                If Not IsNothing(Ent.Layer) Then
                    If Ent.ObjectName = "AcDbCircle" Then
                        Nump = Ent.center
                        If Err.Number <> 0 Then GoTo Ofib
                        ' Each point takes four slots: X, Y, Z, and Z again. For example, point 3
                        ' uses slots 12 to 15.
                        allpoints(KolT * 4) = Nump(0)
                        allpoints(KolT * 4 + 1) = Nump(1)
                        allpoints(KolT * 4 + 2) = Nump(2)
                        allpoints(KolT * 4 + 3) = Nump(2)
                        KolT = KolT + 1
                    End If
                End If
                GoTo 1
Ofib:
                Err.Clear()
1:
            Next
        End With

        If KolT = 0 Then GoTo Err_
        ' Near-duplicate removal. A later point whose |dX|+|dY| to an earlier one is at most 0.01
        ' gets X and Y set to 0, which marks it as removed. For example, (1, 1) and (1.004, 1.003)
        ' give 0.007, so the second point is dropped.
        For i = 0 To KolT - 1 Step 1
            For j = i + 1 To KolT Step 1
                If Math.Abs(allpoints(i * 4) - allpoints(j * 4)) + Math.Abs(allpoints(i * 4 + 1) - allpoints(j * 4 + 1)) > 0.01 Then GoTo 909
                allpoints(j * 4) = 0
                allpoints(j * 4 + 1) = 0
909:
            Next
        Next

        KolP = 0

        For i = 0 To KolT - 1

            ' An entry at X = Y = 0 counts as removed. The count pass and both write passes
            ' use this same test, so each file's header count matches the lines written after it.
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then GoTo 9999
            KolP = KolP + 1
9999:
        Next

        On Error GoTo 0
        FileOpen(5, FolderWork + "\Final.node", OpenMode.Output)
        ' Header line: the number of kept points, followed by the fixed values 2, 0, 0. KolP is
        ' then reset, so it can number the written points from 0.
        Print(5, KolP, 2, 0, 0, vbCrLf)
        KolP = 0


        For i = 0 To KolT - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then GoTo ogo2
            ' Each line holds the running index, X and Y. No Z is written to this file.
            Print(5, KolP, allpoints(i * 4), allpoints(i * 4 + 1), vbCrLf)

            KolP = KolP + 1

ogo2:
        Next

        FileClose(5)

        FileOpen(4, DirR + "Black.pnt", OpenMode.Output)
        ' After the Final.node loop, KolP again equals the kept count, so it serves as this file's
        ' header.
        Print(4, KolP, vbCrLf)
        KolP = 0

        For i = 0 To KolT - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then GoTo ogo1
            ' Each line holds the same index as in Final.node, then X, Y and Z. This keeps the
            ' point numbers the same in both files.
            Print(4, KolP, allpoints(i * 4), allpoints(i * 4 + 1), allpoints(i * 4 + 2), vbCrLf)

            KolP = KolP + 1

ogo1:
        Next

        FileClose(4)

        'считали точки поверхности в текущий массив
Err_:
        ' Shows KolP. When no circles were found, the jump to Err_ skips the file writing and KolP
        ' is 0.
        MsgBox("Cчитаны и сохранены oтметки поверхности в количестве " & CStr(KolP) & "  штук", 64, "ИНЖКАД")
        Me.Opacity = 1
        Button2.Text = "Запомнить черные.отметки в среде ИНЖКАД "
        Button31.Enabled = True
    End Sub
    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click

        ' The triangulator is started with FolderWork as the current directory, so it finds the
        ' "final" input by its relative name. The directory is then set back to Disk.
        ChDir(FolderWork)
        Stroka = FolderWork + "\triangulation2.exe -PQ final"
        ' Shell returns without waiting for the process to end, so the output may not exist yet
        ' when Button3 is clicked.
        Shell(Stroka, 1)
        ChDir(Disk)
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Opacity = 0.5
        Button3.Text = "Идет обработка !!!"
        Button3.Enabled = False
        Trio("Black.fac")

        ' Ris_Surface receives the square of the TextBox1 value. For example, 5 is passed as 25.
        Ris_Surface(Val(TextBox1.Text) ^ 2)
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        Button3.Text = "Показать триангуляцию поверхности"
        Button3.Enabled = True
        Me.Opacity = 1
    End Sub
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        Dim Ent As ZWCAD.ZcadObject
        For Each Ent In ThisDrawing.ModelSpace
            ' Clears the drawn triangles from both the "trian" and "trian_Red" layers.
            If Ent.Layer = "trian" Or Ent.Layer = "trian_Red" Then Ent.Delete()
        Next
        Dim i As Object
        For i = 1 To ThisDrawing.Layers.Count Step 1
            If ThisDrawing.Layers.Item(i - 1).Name = "Извлечённые_отметки" Then ThisDrawing.Layers.Item(i - 1).LayerOn = False : Exit For
        Next

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Ent As Object
        Dim Otvet As Object
        ' Asks for confirmation only when Black.pnt already exists. Answering No leaves the
        ' drawing untouched.
        If Dir(DirR + "Black.pnt") <> "" Then
            Otvet = MsgBox("Удалить информацию по отметкам черной земли, накопленной при работе данной программы?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "ИНЖКАД")
            If Otvet = MsgBoxResult.No Then Exit Sub
        End If
        Me.Opacity = 0.5
        Button4.Text = "Удаляются отметки!!!"
        Button4.Enabled = False
        For Each Ent In ThisDrawing.ModelSpace
            ' Removes both the extracted marks and the drawn triangles, so the next Button2 run
            ' starts from an empty marks layer.
            If Ent.Layer = "Извлечённые_отметки" Or Ent.Layer = "trian" Then Ent.Delete()
        Next
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        Button4.Text = "Начать сначала"
        Button4.Enabled = True
        Me.Opacity = 1
    End Sub
End Class
