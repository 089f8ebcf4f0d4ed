' Lists matching records from a normative text file, then draws a yellow two-point polyline whose
' width comes from the chosen record. Choosing an item in ListBox1 fills DataGridView1 and resets
' zap_ras_to. Clicking a grid row stores that row's fourth cell in zap_ras_to. Button1 then checks
' that value, optionally adds a ListBox2-based amount, and asks for two points in the active
' drawing.
Imports System.Runtime

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Public Class NetworkDesignForm
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property
    ''' <summary>
    ''' zap_ras_to stays 0 until a grid row is clicked, and while it is 0, Button1 refuses to draw.
    ''' </summary>
    Dim Nam_zap, D_pro, In_dec, zap_ras_to

    Private Sub frmZapzon0_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        zap_ras_to = 0
        Nastr.Nastroyka()
        Nam_zap = "B"
        D_pro = 100
        Nam_zap = Val(ListBox1.SelectedIndex) + 1
        Stroka = ListBox1.Text
        On Error Resume Next

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Hide()
        Dim Srzd_lin As Single
        ' A value under 0.1, such as the 0 set on load or on a ListBox1 change, means no row was
        ' chosen, so the warning is shown and the form returns.
        If Val(zap_ras_to) < 0.1 Then
            MsgBox("Укажите тип проектируемой сети,горизонтальный размер,смежную сеть", MsgBoxStyle.Critical, "ИНЖКАД")
            Show()
        Else
            Srzd_lin = Val(zap_ras_to)
            If ListBox2.Text <> Nothing Then
                ' For a ListBox2 value of 200 and a row value of 1.5, the width becomes 200 *
                ' 0.0005 + 1.5 = 1.6.
                Srzd_lin = ListBox2.Text * 0.0005
                Srzd_lin = Val(Srzd_lin) + Val(zap_ras_to)
            End If
            ' Cancelling either pick throws, and the catch brings the form back without drawing.
            Try
                Prompt = vbCrLf & "Укажите точку  1  "
                T1 = ThisDrawing.Utility.GetPoint(, Prompt)

                Prompt = vbCrLf & "Укажите точку  2 "

                T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
            Catch
                Show()
                Exit Sub
            End Try
            ' Both vertices are set to Z = 0, giving one flat segment.
            Dim Points(0 To 5) As Double
            Points(0) = T1(0)
            Points(1) = T1(1)
            Points(2) = 0

            Points(3) = T2(0)
            Points(4) = T2(1)
            Points(5) = 0

            Dim LineObj As AcadPolyline


            LineObj = ThisDrawing.ModelSpace.AddPolyline(Points)
            LineObj.ConstantWidth = Srzd_lin
            Color_GEN.SetRGB(255, 255, 0)
            LineObj.TrueColor = Color_GEN
            ThisDrawing.Regen(AcRegenType.acActiveViewport)
            Show()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        On Error GoTo L0
        ' Any failure jumps to L0, so the video simply does not open.
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Dim fff = Disk + "\ВидеоПрезентация\3_Подготовительные операции\Запретные зоны.wmv"
        Dim Res As Long
        Res = HardwareKey.ShellExecuteA(0, "open", fff, 0, 0, 0)
L0:
999:


    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        DataGridView1.Rows.Clear()
        zap_ras_to = 0
        Dim C, D, E_name, I As String
        Dim J As Integer
        Dim L
        Dim Key0
        Dim n As Integer
        Dim R_c
        n = -1

        Dim S1 As String = ListBox1.Text

        On Error Resume Next
        FileOpen(1, Disk + "\san\BAS\" + ru + "\NormativTxt\СНИП.txt", OpenMode.Input)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, "ИНЖКАД") : Exit Sub
        ' The first line holds a count, and the loop skips count + 2 further lines; a first line
        ' of 3 skips 5.
        L = LineInput(1) + 1

        For Key0 = 0 To L
            Stroka = LineInput(1)
        Next
        On Error GoTo L0
        ' A record is a line starting with "___" followed by five lines, and only records whose
        ' third field equals the ListBox1 text become rows. Reading past the end of the file
        ' raises an error that jumps to L0, so the file is closed.
        For Key0 = 0 To 999
            Stroka = LineInput(1)
            If Mid(Stroka, 1, 3) <> "___" Then
                Continue For
            End If

            I = LineInput(1)
            C = LineInput(1)
            D = LineInput(1)
            E_name = LineInput(1)
            R_c = LineInput(1)
            J = Len(E_name)


            If D <> S1 Then Continue For
            n = n + 1
            DataGridView1.Rows.Add()
            DataGridView1.Rows(n).Cells(0).Value = I
            DataGridView1.Rows(n).Cells(1).Value = C
            DataGridView1.Rows(n).Cells(2).Value = E_name
            DataGridView1.Rows(n).Cells(3).Value = R_c
1:
        Next
L0:
21:
        FileClose(1)
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        D_pro = Int(ListBox2.Text)

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Dim N_pr = e.RowIndex
        If N_pr < 0 Then Exit Sub

        ' Cell 3 holds the record's fifth field, which Button1 uses as the line width.
        zap_ras_to = Val(DataGridView1.Rows(N_pr).Cells(3).Value)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub
End Class
