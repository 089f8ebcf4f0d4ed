' Draws a longitudinal profile into an AutoCAD drawing from the form's grids. Button11 opens a
' template drawing and draws the legend with Bk1. It then walks the route segments in
' DataGridView3, plotting the elevation that Klient_Land_Serv returns in zt at each whole unit of
' length, along with labels and band lines. Finally it overlays crossings (РисПере) and the pipe
' line (РисТруб) from DataGridView6 and saves under a new name. The drawing helpers share the
' fields Massh and zmin, so Button11 must set these before РисПере, РисТруб, Перес or Колод run.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports System.Math
Imports acadApp = Autodesk.AutoCAD.Interop.AcadApplication
Imports Autodesk.AutoCAD.Interop.Common

Partial Public Class frmEng
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Running drawing state shared between the sampling loop and the helpers; z0 holds the
    ''' previous sample's plotted height so each new line joins the last one.
    ''' </summary>
    Dim z1, zt, z0, x0, x0t As Object
    ''' <summary>
    ''' zmin is the vertical datum: an elevation z is plotted at y = (z - zmin) * 10, e.g. zmin 140
    ''' and z 152.35 give y 123.5.
    ''' </summary>
    Dim zmax As Double
    Dim zmin As Double
    ''' <summary>
    ''' Horizontal scale, TextBox6 divided by 1000; a length L on the ground spans L * Massh drawing
    ''' units.
    ''' </summary>
    Dim Massh As Double

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim a, zStart As Double
        Dim b, c, i, j, k, l As Object
        ThisDrawing.Application.Documents.Open(DirR + "Zaldatra.dwg")
        Call Bk1()
        Massh = TextBox6.Text / 1000
        x0 = 0
        x0t = 0
        Call BLINE(0, -80, 0, -90)

        ' Count - 2 is the last data row, skipping the grid's trailing new-row placeholder.
        n_Str = DataGridView3.Rows.Count - 2
        zmax = -99999
        zmin = 99999

        ' Both end elevations of every segment (cells 4 and 10) enter the range, so every profile
        ' point plots above y = 0.
        For i = 0 To n_Str
            z1 = DataGridView3.Rows.Item(i).Cells(4).Value
            If z1 > zmax Then zmax = z1
            If z1 < zmin Then zmin = z1

            z1 = DataGridView3.Rows.Item(i).Cells(10).Value
            If z1 > zmax Then zmax = z1
            If z1 < zmin Then zmin = z1
        Next
        ' Lowering the datum by 10 leaves a margin between the lowest point and the band at y = 0.
        zmin = zmin - 10

        zStart = DataGridView3.Rows.Item(0).Cells(4).Value
        stroka = String.Format("{0:n2}", zStart)
        ' The start elevation is written into both elevation bands of the legend, at heights -28
        ' and -43.
        Call Btext(0, -28, 2, stroka, 90)
        Call Btext(0, -43, 2, stroka, 90)

        Call BLINE(0, 0, 0, (zStart - zmin) * 10)
        z0 = (zStart - zmin) * 10

        x0 = 0
        x0t = 0
        k = 0
        For i = 0 To n_Str
            x1 = DataGridView3.Rows.Item(i).Cells(2).Value
            y1 = DataGridView3.Rows.Item(i).Cells(3).Value
            x2 = DataGridView3.Rows.Item(i).Cells(8).Value
            y2 = DataGridView3.Rows.Item(i).Cells(9).Value
            ' Plan length of the segment from its start point (cells 2, 3) to its end point (cells
            ' 8, 9).
            a = ((x1 - x2) ^ 2 + (y2 - y1) ^ 2) ^ 0.5
            stroka = String.Format("{0:n2}", DataGridView3.Rows.Item(i).Cells(10).Value)
            Call Btext(x0t + a * Massh, -28, 2, stroka, 90)
            Call Btext(x0t + a * Massh, -43, 2, stroka, 90)
            Call BLINE(x0t + a * Massh, 0, x0t + a * Massh, (DataGridView3.Rows.Item(i).Cells(10).Value - zmin) * 10)
            ' Samples are taken only at whole units, so for a = 12.7 there are 12 samples and the
            ' last 0.7 is bridged by the next segment's first line.
            j = Int(a)
            stroka = String.Format("{0:n2}", a)
            ' The distance label sits 30 percent of the way along the segment in the distance
            ' band.
            Call Btext(x0t + a * Massh * 0.3, -87, 2.8, stroka, 0)
            Call BLINE(x0t + a * Massh, -80, x0t + a * Massh, -90)
            k = x0t
            For l = 1 To j
                b = x1 + (x2 - x1) / a * l
                c = y1 + (y2 - y1) / a * l
                ' Each sample point lies l units along the segment direction; the value returned
                ' in zt becomes the next vertex of the ground line.
                Call Klient_Land_Serv(5558, b, c, zt, zt)
                Call BLINE(k, z0, k + Massh, (zt - zmin) * 10)
                k = x0t + Massh * l
                z0 = (zt - zmin) * 10
            Next
            x0t = x0t + a * Massh
        Next
        ' Band lines are drawn only after the loop, because x0t then holds the total scaled length
        ' of the route.
        Call BLINE(0, 0, x0t, 0)
        Call BLINE(0, -15, x0t, -15)
        Call BLINE(0, -30, x0t, -30)
        Call BLINE(0, -45, x0t, -45)
        Call BLINE(0, -60, x0t, -60)
        Call BLINE(0, -70, x0t, -70)
        Call BLINE(0, -80, x0t, -80)
        Call BLINE(0, -90, x0t, -90)
        Call BLINE(0, -100, x0t, -100)
        Call BLINE(x0t, 0, x0t, -100)
        ' These read zmin and Massh, so they must run after the values above are set.
        Call РисПере()
        Call РисТруб()

        ThisDrawing.SaveAs(DirR + TextBox14.Text + "_prof.dwg")
    End Sub

    Private Sub РисПере()
        Dim d As Double = 0
        Dim i As Object
        Dim Dt = DataGridView6.Rows.Item(0).Cells(6).Value
        n_Str = DataGridView6.Rows.Count - 2
        ' Rows whose first cell is not a single space are segments and advance the chainage; rows
        ' holding " " are crossings placed inside the current segment.
        For i = 1 To n_Str
            If DataGridView6.Rows.Item(i).Cells(0).Value <> " " Then
                ' d collects the lengths of completed segments; Dt lags one row behind, so a
                ' segment's length is added only when the next segment row begins.
                d = d + Dt
                Dt = DataGridView6.Rows.Item(i).Cells(6).Value
            Else
                ' The crossing's chainage is the completed length plus its offset within the
                ' segment (cell 7).
                x1 = (d + DataGridView6.Rows.Item(i).Cells(7).Value) * Massh
                y1 = (DataGridView6.Rows.Item(i).Cells(10).Value - zmin) * 10
                ' Cell 8 times 0.01 gives the outline size, e.g. 50 becomes 0.5.
                Call Перес(x1, y1, DataGridView6.Rows.Item(i).Cells(8).Value * 0.01)

                Call BLINE(x1, 0, x1, y1)
                stroka = DataGridView6.Rows.Item(i).Cells(1).Value + " " + Str(DataGridView6.Rows.Item(i).Cells(8).Value) + "  отм." + String.Format("{0:n2}", DataGridView6.Rows.Item(i).Cells(10).Value)
                Call Btext(x1 - 1, 2, 2.8, stroka, 90)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws the pipe of the profile model (DataGridView6): a line from each segment row's pipe
    ''' level (cell 11) to the next segment's or the end row's, at the chainage that the segment
    ''' lengths (cell 6) add up to, and each level in the table's first row.
    ''' </summary>
    Private Sub РисТруб()
        Dim d, x, y, xp, yp As Double
        Dim i As Integer
        d = 0
        For i = 0 To DataGridView6.Rows.Count - 2
            If DataGridView6.Rows.Item(i).Cells(0).Value = " " Then Continue For
            x = d * Massh
            y = (DataGridView6.Rows.Item(i).Cells(11).Value - zmin) * 10
            ' Only rows after row 0 draw a line back to the previous plotted point, so the first
            ' point starts the pipe line.
            If i > 0 Then Call BLINE(xp, yp, x, y)
            Call Btext(x, -13, 2, String.Format("{0:n2}", DataGridView6.Rows.Item(i).Cells(11).Value), 90)
            xp = x
            yp = y
            ' An empty length cell adds nothing, so the last row ends the chainage.
            If DataGridView6.Rows.Item(i).Cells(6).Value IsNot Nothing Then d = d + DataGridView6.Rows.Item(i).Cells(6).Value
        Next
    End Sub

    ''' <summary>
    ''' Leaves output file 1 open so that later writes and Конец can append to it.
    ''' </summary>
    Private Sub начало()
        FileOpen(2, DirR + "Начало.txt", OpenMode.Input)
        FileOpen(1, DirR + "Проф.dxf", OpenMode.Output)
        While Not EOF(2)
            stroka = LineInput(2)
            PrintLine(1, stroka)
        End While
        FileClose(2)
    End Sub

    ''' <summary>
    ''' Appends the closing text to file 1 and closes it, so it must follow a call that opened file
    ''' 1.
    ''' </summary>
    Private Sub Конец()
        FileOpen(2, DirR + "Конец.txt ", OpenMode.Input)
        While Not EOF(2)
            stroka = LineInput(2)
            PrintLine(1, stroka)
        End While
        FileClose(2)
        FileClose(1)
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' These locals shadow the form fields, so this run does not change the zmin and Massh that
        ' РисПере and РисТруб read.
        Dim a, zmax, zmin, zStart As Double
        Dim x0, x0t, k, b, c, z0, z1, zt, i, j, l As Object
        Massh = TextBox6.Text / 1000
        zmax = -99999
        zmin = 99999
        n_Str = DataGridView3.Rows.Count - 2
        x0 = 0
        k = 0

        For i = 0 To n_Str
            z1 = DataGridView3.Rows.Item(i).Cells(4).Value
            If z1 > zmax Then zmax = z1
            If z1 < zmin Then zmin = z1

            z1 = DataGridView3.Rows.Item(i).Cells(10).Value
            If z1 > zmax Then zmax = z1
            If z1 < zmin Then zmin = z1
        Next
        zmin = zmin - 100

        zStart = DataGridView3.Rows.Item(0).Cells(4).Value
        stroka = String.Format("{0:n2}", zStart)
        Call BLINE(0, 0, 0, (zStart - zmin) * 10)
        z0 = (zStart - zmin) * 10
        x0 = 0
        x0t = 0
        k = 0
        For i = 0 To n_Str
            x1 = DataGridView3.Rows.Item(i).Cells(2).Value
            y1 = DataGridView3.Rows.Item(i).Cells(3).Value
            x2 = DataGridView3.Rows.Item(i).Cells(8).Value
            y2 = DataGridView3.Rows.Item(i).Cells(9).Value
            a = ((x1 - x2) ^ 2 + (y2 - y1) ^ 2) ^ 0.5
            stroka = String.Format("{0:n2}", DataGridView3.Rows.Item(i).Cells(10).Value)
            Call Btext(k + a * Massh, -20, 2, stroka, 90)
            Call BLINE(k + a * Massh, 0, k + a * Massh, (DataGridView3.Rows.Item(i).Cells(10).Value - zmin) * 10)
            j = Int(a)
            x0t = k
            For l = 1 To j
                b = x1 + (x2 - x1) / a * l
                c = y1 + (y2 - y1) / a * l
                Call Klient_Land_Serv(5558, b, c, zt, zt)
                Call BLINE(x0t, z0, x0t + Massh, (zt - zmin) * 10)
                ' Unlike Button11, the j sample positions here are spread over the segment's full
                ' scaled length, a * Massh / j per step.
                x0t = k + a * Massh / j * l
                z0 = (zt - zmin) * 10
            Next
            k = k + a * Massh
        Next
        Call Конец()
    End Sub


    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' Rows.Add returns the index of the new row, which is then filled with a fixed label and
        ' the text box value.
        N_Слои = DataGridView8.Rows.Add
        DataGridView8.Rows(N_Слои).Cells(0).Value = "Черная"
        DataGridView8.Rows(N_Слои).Cells(1).Value = TextBox12.Text
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        N_Слои = DataGridView8.Rows.Add
        DataGridView8.Rows(N_Слои).Cells(0).Value = "Красная"
        DataGridView8.Rows(N_Слои).Cells(1).Value = TextBox13.Text
    End Sub

    ''' <summary>
    ''' Draws the legend block between x = -60 and x = -4 to the left of the profile, with band
    ''' boundaries at 0, -15, -30, -45, -60, -70, -80, -90 and -100; Button11 continues these lines
    ''' to the right.
    ''' </summary>
    Private Sub Bk1()
        Call BLINE(-60, 0.0, 0.0, 0.0)
        Call Btext(-57, -7, 2.8, "Отметка низа или", 0)
        Call Btext(-57, -12, 2.8, " лотка трубы", 0)
        Call BLINE(-60, -15.0, 0.0, -15.0)

        Call Btext(-57, -22, 2.8, "Проектнaя отметка ", 0)
        Call Btext(-57, -27, 2.8, "земли", 0)
        Call BLINE(-60, -30.0, 0.0, -30.0)

        Call Btext(-57, -37, 2.8, "Натурная отметка  ", 0)
        Call Btext(-57, -42, 2.8, "земли", 0)
        Call BLINE(-60, -45.0, 0.0, -45.0)

        Call Btext(-57, -52, 2.8, "Обозначение трубы ", 0)
        Call Btext(-57, -57, 2.8, " и тип изоляции", 0)
        Call BLINE(-60, -60.0, 0.0, -60.0)

        Call Btext(-57, -66, 2.8, "Основание ", 0)
        Call BLINE(-60, -70.0, 0.0, -70.0)

        Call Btext(-20, -74, 2.8, "Уклон ‰ ", 0)
        ' The diagonal splits the band between -70 and -80 into two labels.
        Call BLINE(-60, -70, -4.0, -80.0)
        Call Btext(-57, -77, 2.8, "Длина", 0)
        Call BLINE(-60, -80, 0, -80)
        Call Btext(-57, -87, 2.8, "Расстояние", 0)
        Call BLINE(-60, -90, 0, -90)
        Call Btext(-57, -94, 2.8, "Номер кoлодца, точки", 0)
        Call Btext(-57, -98, 2.8, "угла поворота", 0)
        Call BLINE(-60, -100.0, 0.0, -100.0)
        Call BLINE(-60, 0, -60, -100)
        Call BLINE(-4, 0, -4, -100)
    End Sub

    ''' <summary>
    ''' Draws an eight-sided outline with its bottom at y and top at y + d; horizontal offsets are
    ''' scaled by Massh, vertical ones are not, e.g. d 0.5 and Massh 0.5 give width 0.25 and height
    ''' 0.5.
    ''' </summary>
    Private Sub Перес(ByVal x As Double, ByVal y As Double, ByVal d As Double)
        Call BLINE(x - d / 4 * Massh, y, x + d / 4 * Massh, y)
        Call BLINE(x - d / 4 * Massh, y, x - d / 2 * Massh, y + d / 4)
        Call BLINE(x - d / 2 * Massh, y + d / 4, x - d / 2 * Massh, y + d / 4 * 3)
        Call BLINE(x - d / 2 * Massh, y + d / 4 * 3, x - d / 4 * Massh, y + d)
        Call BLINE(x - d / 4 * Massh, y + d, x + d / 4 * Massh, y + d)
        Call BLINE(x + d / 2 * Massh, y + d / 4 * 3, x + d / 4 * Massh, y + d)
        Call BLINE(x + d / 2 * Massh, y + d / 4, x + d / 2 * Massh, y + d / 4 * 3)
        Call BLINE(x + d / 4 * Massh, y, x + d / 2 * Massh, y + d / 4)
    End Sub

    ''' <summary>
    ''' Draws a rectangle 1.5 * Massh wide centred on x, from 0.5 below y up to H_zem, which is used
    ''' directly as a drawing height.
    ''' </summary>
    Private Sub Колод(ByVal x As Double, ByVal y As Double, ByVal H_zem As Double)
        Dim D_kol As Double = 1.5
        Call BLINE(x - D_kol / 2 * Massh, y - 0.5, x + D_kol / 2 * Massh, y - 0.5)
        Call BLINE(x - D_kol / 2 * Massh, y - 0.5, x - D_kol / 2 * Massh, H_zem)
        Call BLINE(x - D_kol / 2 * Massh, H_zem, x + D_kol / 2 * Massh, H_zem)
        Call BLINE(x + D_kol / 2 * Massh, y - 0.5, x + D_kol / 2 * Massh, H_zem)
    End Sub
End Class
