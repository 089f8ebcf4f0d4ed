' Lets the user choose a network type, lists matching clearance rows from a normative text file,
' and draws a yellow two-point polyline in the active drawing whose width reflects the chosen
' clearance. The grid loader and the grid click pass the clearance to the draw button through the
' shared field zap_ras_to. That field resets to 0 on load and on each type change, so a row must
' be clicked after picking a type before drawing will proceed.
Imports System
Imports System.Windows.Forms

Public Class frmZapzon0

    Dim Nam_zap As Object
    Dim D_pro As Object
    Dim In_dec As Object
    Dim zap_ras_to As Object

    ''' <summary>
    ''' Read anew on each access, so points and the polyline go to whichever document is active at
    ''' that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Private Sub frmZapzon0_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        zap_ras_to = 0
        Call Nastroyka()

        Nam_zap = "B"
        D_pro = 100
        Nam_zap = Val(ListBox1.SelectedIndex) + 1
        Stroka = ListBox1.Text
        On Error Resume Next



    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

       ' Hidden so the user can pick points in the drawing; every exit path that returns to the
       ' user shows it again.
       Me.Hide()

        ' Zero, blank or non-numeric clearances fall below 0.1 and stop here, with the form shown
        ' again.
        If Val(zap_ras_to) < 0.1 Then
            

            MsgBox("Укажите тип проектируемой сети,горизонтальный размер,смежную сеть", vbCritical, "ИНЖКАД")
            Me.Show()
            GoTo L1
        End If

        Dim Pline1 As ZWCAD.ZcadPolyline
        Dim one(5) As Double
        Dim wid As Single

        wid = Val(zap_ras_to)
        ' Example: ListBox2 "500" gives 500 × 0.0005 = 0.25, and a clearance of 3 makes the width
        ' 3.25.
        If ListBox2.Text <> Nothing Then
            wid = ListBox2.Text * 0.0005
            wid = Val(wid) + Val(zap_ras_to)
        End If

        Try
            Prompt = vbCrLf & "Укажите точку  1  "
            ' Cancelling either pick throws, which the Catch turns into redisplaying the form
            ' without drawing anything.
            T1 = ThisDrawing.Utility.GetPoint(, Prompt)
            Prompt = vbCrLf & "Укажите точку  2 "
            T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        Catch
            Me.Show()
            Exit Sub
        End Try

        ' Builds two 3D vertices as a flat array of six numbers, with Z forced to 0.
        one(0) = T1(0)
        one(1) = T1(1)
        one(2) = 0
        one(3) = T2(0)
        one(4) = T2(1)
        one(5) = 0

        Pline1 = ThisDrawing.ModelSpace.AddPolyline(one)

        Pline1.ConstantWidth = wid
        Color_GEN.SetRGB(255, 255, 0)
        Pline1.TrueColor = Color_GEN

        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        Me.Show()
L1:
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        On Error GoTo L0
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        Dim Fil As Object = Disk & "\ВидеоПрезентация\3_Подготовительные операции\Запретные зоны.wmv"

        ' Opens the file with its associated program; any error jumps to L0 and is ignored.
        Dim r22 As Long = ShellExecuteA(0, "open", Fil, 0, 0, 0)
L0:
999:

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim i As Object
        Dim text1 As String
        text1 = ListBox1.Text
        DataGridView1.Rows.Clear()
        zap_ras_to = 0
        On Error Resume Next
        FileOpen(1, Disk & "\san\BAS\" & ru & "\NormativTxt\СНИП.txt", OpenMode.Input)
        If Err.Number <> 0 Then MsgBox(Err.Description, vbCritical, "ИНЖКАД") : Exit Sub
        ' The file's first line is a count N, and N + 2 further lines are skipped as header. For
        ' example, N = 3 skips 5 lines.
        For i = 0 To LineInput(1) + 1
            Stroka = LineInput(1)
        Next

        Dim Gr As String
        Dim zp As String
        Dim nom As String
        Dim pla As String
        Dim dele As Object
        Dim dlina As Integer
        Dim imq As Integer
        imq = -1
        On Error GoTo L0
        ' Each record is a "___" marker followed by five lines. Only records whose group line
        ' equals the selected type become grid rows, and other lines are skipped.
        For i = 0 To 999
            Stroka = LineInput(1)
            If Mid(Stroka, 1, 3) <> "___" Then GoTo 1
            nom = LineInput(1)
            zp = LineInput(1)
            Gr = LineInput(1)
            pla = LineInput(1)
            dele = LineInput(1)
            dlina = Len(pla)
            If Gr <> text1 Then GoTo 1

            imq = imq + 1
            DataGridView1.Rows.Add()
            DataGridView1.Rows(imq).Cells(0).Value = nom
            DataGridView1.Rows(imq).Cells(1).Value = zp
            DataGridView1.Rows(imq).Cells(2).Value = pla
            DataGridView1.Rows(imq).Cells(3).Value = dele
1:
        Next
' Reaching end of file raises an error that lands here, so the file is always closed.
L0:
21:     FileClose(1)
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        D_pro = Int(ListBox2.Text)
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Dim row As Integer = e.RowIndex
        If row < 0 Then Exit Sub
        ' Column 3 holds the clearance. Val yields 0 for text that does not start with a number.
        zap_ras_to = Val(DataGridView1.Rows(row).Cells(3).Value)
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Me.Close()

    End Sub
End Class
