' Records one pipe per Button6 click as a new DataGridView3 row and in the Rez_ arrays at the same
' index, works out its centre from its tier and the row before it, then redraws every row onto
' GroupBox1 at scale mas. Grid rows and array slots must stay aligned, and rows must be added in
' order, because placement and the running distance in cell 8 read the previous row. gab_L and
' gab_H are measured during a redraw and consumed by the next click when its comment is "Футляр".
' Button9 and Button10 only switch the comment text and the visible columns for those modes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Tier, insulation, extra clearance and distance to SK must all be numeric, otherwise
        ' nothing is added or drawn.
        If Not (IsNumeric(ComboBox10.Text) And IsNumeric(ComboBox4.Text) And IsNumeric(ComboBox8.Text) And IsNumeric(ComboBox7.Text)) Then Exit Sub
        Dim PenF As New Pen(Color.Red, 2)
        Dim Penb As New Pen(Color.Blue, 2)
        Dim Brush1 As System.Drawing.SolidBrush, Brush2 As System.Drawing.SolidBrush
        Dim f_jm As Font
        Dim gr As Graphics
        Dim d, X1, X2 As Integer
        Dim l, Y_YPraK As Integer
        Dim Gab_Max, Sdvig_X As Object
        f_jm = New Font("Times New Roman", 12, FontStyle.Regular)
        Brush2 = New SolidBrush(Color.Black)
        ' Every size is multiplied by mas before drawing, so 1000 input units become 100 pixels.
        mas = 0.1
        gr = GroupBox1.CreateGraphics
        gr.Clear(Color.Teal)
        X_MAX = 1
        Y_MAX = 1
        Y = 480
        ' Rows.Add returns the new row index, which is reused as the slot in every Rez_ array.
        Dim Nomer_Po_SpEstak = DataGridView3.Rows.Add
        Dim i As Integer
        ' Cells 0–16 are preset to "0" so cells this handler never fills still show a number.
        For i = 0 To 16
            DataGridView3.Rows(Nomer_Po_SpEstak).Cells(i).Value = "0"
        Next
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(0).Value = ComboBox5.Text   'Номер
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(1).Value = ComboBox9.Text   'Коментарий 
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(2).Value = Str(Rez_KodCoz)       'Код коробки
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(3).Value = Str(dia_tr)        'Диаметр 
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(4).Value = Str(tol_st)         'Толщина стенки
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(5).Value = ComboBox4.Text         'Изоляция
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(6).Value = ComboBox2.Text         'Хомут
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(7).Value = ComboBox10.Text        'Ярус
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(9).Value = ComboBox7.Text      'Расстояние от канала до СК
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(16).Value = Nam_Tryb    'Тип траектории

        Rez_Priv_X(Nomer_Po_SpEstak) = 0
        Rez_Priv_Y(Nomer_Po_SpEstak) = 400
        For i = 0 To Nomer_Po_SpEstak - 1
            If Not DataGridView3.Rows(i).Cells(0).Value = DataGridView3.Rows(Nomer_Po_SpEstak).Cells(0).Value Then
            Else
                If Not DataGridView3.Rows(i).Cells(1).Value = DataGridView3.Rows(Nomer_Po_SpEstak).Cells(1).Value Then
                Else
                    Rez_Priv_X(Nomer_Po_SpEstak) = Rez_Priv_X(i)
                End If
            End If
        Next
        N_Rez = Nomer_Po_SpEstak
        Rez_KodCeti(N_Rez) = Mid(ComboBox9.Text, 1, 2)
        Rez_NomCech(N_Rez) = CInt(Val(ComboBox5.Text))
        Rez_Tol_izo(N_Rez) = CInt(Val(ComboBox4.Text))
        Rez_KodCo(N_Rez) = Rez_kodcoT
        Rez_dia_tr(N_Rez) = dia_tr
        Rez_tol_st(N_Rez) = tol_st
        Rez_yar(N_Rez) = Int(ComboBox10.Text)
        Rez_KodCo(N_Rez) = Rez_KodCoz
        ' A casing row is centred at half of the larger of gab_L and gab_H, both left by the
        ' previous redraw.
        If DataGridView3.Rows(Nomer_Po_SpEstak).Cells(1).Value = "Футляр" Then
            Gab_Max = gab_L
            If Gab_Max < gab_H Then Gab_Max = gab_H
            Rez_Priv_X(N_Rez) = Gab_Max / 2
            Rez_Priv_Y(N_Rez) = Gab_Max / 2
        Else
            ' The first row, or the first pipe on a new tier, starts at the left edge offset by
            ' its own half-width: diameter 100, wall 5, insulation 15, clearance 30 give
            ' (50+5+15+30)*0.1 = 10.
            If Nomer_Po_SpEstak = 0 Then
                Sdvig_X = (dia_tr * 0.5 + tol_st + Int(ComboBox4.Text) + Int(ComboBox8.Text)) * mas
                Rez_Priv_X(N_Rez) = Sdvig_X
            Else
                If Not Rez_yar(N_Rez) = Rez_yar(N_Rez - 1) Then
                    Sdvig_X = (dia_tr * 0.5 + tol_st + Int(ComboBox4.Text) + Int(ComboBox8.Text)) * mas
                    Rez_Priv_X(N_Rez) = Sdvig_X
                Else
                    ' On the same tier the pipe sits right of its neighbour: after the example
                    ' above, diameter 200, wall 5, insulation 15, clearance 30 give 10 +
                    ' (150+5+5+15+15+30)*0.1 = 32.
                    Rez_Priv_X(N_Rez) = Rez_Priv_X(Nomer_Po_SpEstak - 1) + ((Rez_dia_tr(N_Rez - 1) + dia_tr) * 0.5 + Rez_tol_st(N_Rez - 1) + tol_st + Rez_Tol_izo(N_Rez - 1) + Int(ComboBox4.Text) + Int(ComboBox8.Text)) * mas
                End If
            End If
        End If

        ' Cell 8 is a running sum of unscaled half-widths: first row 100, a second row of
        ' 150+5+15+30 = 200 makes it 300.
        DataGridView3.Rows(Nomer_Po_SpEstak).Cells(8).Value = Str((dia_tr * 0.5 + tol_st + Int(ComboBox4.Text) + Int(ComboBox8.Text)))
        'расчет расстояние до центра трубопровода по оси X
        If Nomer_Po_SpEstak > 0 Then
            DataGridView3.Rows(Nomer_Po_SpEstak).Cells(8).Value = Str(Val(DataGridView3.Rows(Nomer_Po_SpEstak).Cells(8).Value) + Val(DataGridView3.Rows(Nomer_Po_SpEstak - 1).Cells(8).Value))
        End If
        ' Y is still 480 here, so tier 500, distance 200 and diameter 100 put the centre at 480 -
        ' (500+200+50)*0.1 = 405.
        Rez_Priv_Y(N_Rez) = Y - (Int(ComboBox10.Text) + Int(ComboBox7.Text) + dia_tr * 0.5) * mas

        ' The extents grow to cover this pipe plus a margin of 100 before scaling.
        If X_MAX < Rez_Priv_X(N_Rez) + (Rez_dia_tr(N_Rez) * 0.5 + 100) * mas Then X_MAX = Rez_Priv_X(N_Rez) + (Rez_dia_tr(N_Rez) * 0.5 + 100) * mas
        If Y_MAX < (Y - Rez_Priv_Y(N_Rez)) + (Rez_dia_tr(N_Rez) * 0.5 + 100) * mas Then Y_MAX = (Y - Rez_Priv_Y(N_Rez)) + (Rez_dia_tr(N_Rez) * 0.5 + 100) * mas
        Rez_TolIzol(N_Rez) = Val(ComboBox4.Text)
        Rez_PrCO(N_Rez) = Val(ComboBox6.Text)
        ' These widths undo the 5 px columns set by Button10 for columns 0–8 only.
        DataGridView3.Columns(0).Width = 54
        DataGridView3.Columns(1).Width = 54
        DataGridView3.Columns(2).Width = 63
        DataGridView3.Columns(3).Width = 63
        DataGridView3.Columns(4).Width = 63
        DataGridView3.Columns(5).Width = 63
        DataGridView3.Columns(6).Width = 63
        DataGridView3.Columns(7).Width = 63
        DataGridView3.Columns(8).Width = 63
        DataGridView3.Columns(7).Width = 63

        ' The canvas is cleared whenever Номер differs from the row above, so only the last run of
        ' equal numbers stays on screen. The size of the last click is reset only here, after a
        ' casing row has taken half of it as its centre.
        gab_L = 0
        gab_H = 0
        ' Every row is redrawn on each click.
        For i = 0 To Nomer_Po_SpEstak
            If i > 0 Then
                If Not DataGridView3.Rows(i - 1).Cells(0).Value = DataGridView3.Rows(i).Cells(0).Value Then
                    X_MAX = 1
                    Y_MAX = 1
                    gab_L = 0
                    gab_H = 0
                    gr.Clear(Color.Teal)
                End If
            End If
            ' Each row's baseline is raised by its own tier.
            Y = 480 - Rez_yar(i) * mas

            d = (Rez_dia_tr(i) * mas) * 0.5

            ' l is the outer radius and X1 the outer diameter including wall and both insulation
            ' layers; subtracting l from the centre gives the bounding box corner. Both are
            ' Integers, so scaled values are rounded.
            l = (Rez_dia_tr(i) * 0.5 + Rez_tol_st(i) + Rez_TolIzol(i)) * mas
            X1 = (Rez_dia_tr(i) + 2 * Rez_tol_st(i) + (Rez_TolIzol(i) + Rez_TolIzol(i))) * mas
            X_0 = Rez_Priv_X(i) - l
            Y_0 = Rez_Priv_Y(i) - l
            Brush1 = New SolidBrush(Color.Aqua)
            gr.FillEllipse(Brush1, X_0, Y_0, X1, X1)
            Brush1.Dispose()
            gr.DrawEllipse(PenF, X_0, Y_0, X1, X1)
            ' The inner circle uses only the pipe diameter, centred on the same point.
            X_0 = Rez_Priv_X(i) - d
            Y_0 = Rez_Priv_Y(i) - d
            ' gab_L keeps the rightmost outer edge seen so far, in scaled units.
            If gab_L < Rez_Priv_X(i) + d Then gab_L = Rez_Priv_X(i) + d + (Rez_tol_st(i) + Rez_TolIzol(i)) * mas * 2
            ' gab_H is unscaled and uses the current tier and distance inputs for every row, not
            ' the row's stored values.
            If gab_H < (Rez_dia_tr(i) + 2 * Rez_tol_st(i) + Rez_TolIzol(i) + Val(ComboBox7.Text) + Val(ComboBox10.Text)) Then gab_H = (Rez_dia_tr(i) + 2 * Rez_tol_st(i) + Rez_TolIzol(i) + Val(ComboBox7.Text) + Val(ComboBox10.Text))
            X2 = d * 2
            Brush1 = New SolidBrush(Color.Red)
            gr.FillEllipse(Brush1, X_0, Y_0, X2, X2)
            Brush1.Dispose()
            gr.DrawEllipse(Penb, X_0, Y_0, X2, X2)
            gr.DrawLine(PenF, 0, Y, 400, Y)
            ' The two vertical lines stand at half the bore radius either side of the centre and
            ' are as tall as the scaled distance to SK.
            Y_YPraK = Int(Val(ComboBox7.Text)) * mas
            X_0 = Rez_Priv_X(i) - d * 0.5
            gr.DrawLine(PenF, X_0, Y, X_0, Y - Y_YPraK)
            X_0 = Rez_Priv_X(i) + d * 0.5
            gr.DrawLine(PenF, X_0, Y, X_0, Y - Y_YPraK)
            Stroka = "d=" & Str(Rez_dia_tr(i))
            X_0 = Rez_Priv_X(i) - d
            Y_0 = Rez_Priv_Y(i) - X2
            gr.DrawString(Stroka, f_jm, Brush2, X_0, Y_0)
            Stroka = Mid(ComboBox9.Text, 1, 2)
            ' The label is the first two characters of the comment, or three when the fourth is
            ' "-".
            If Mid(ComboBox9.Text, 4, 1) = "-" Then Stroka = Mid(ComboBox9.Text, 1, 3)
            gr.DrawString(Stroka, f_jm, Brush2, x_c - 20, y_c - 20)
            ' dlina grows for every row drawn on every click and is zeroed only by Button5_Click.
            dlina = dlina + dlinaT + Val(ComboBox4.Text) * 2 + Val(ComboBox8.Text)

        Next
        ' Width is converted back to input units by dividing by mas; height was never scaled.
        Label14.Text = "Ширина " + Str(gab_L / mas)
        Label13.Text = "Высота " + Str(gab_H)
        Brush2.Dispose()
        f_jm.Dispose()
        PenF.Dispose()
        Penb.Dispose()
        gr.Dispose()

    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs)
        ' Clears the accumulators so the next Button6 clicks start summing from zero.
        Vucota = 0
        dlina = 0
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Close()
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ComboBox9.Text = "Футляр"
        ' Val turns an empty or non-numeric text into 0, so the field then becomes 200.
        ComboBox3.Text = Val(ComboBox3.Text) + 200
        ВыборБазыТруб()
    End Sub
    ''' <summary>
    ''' Channel mode leaves only columns 0–1 and 10–14 readable by shrinking the others to 5 px
    ''' (the least width Mono takes).
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        DataGridView3.Columns(0).Width = 54
        ' The next row added by Button6 takes this text into cell 1.
        ComboBox9.Text = "Канал"
        DataGridView3.Columns(1).Width = 54
        DataGridView3.Columns(2).Width = 5
        DataGridView3.Columns(3).Width = 5
        DataGridView3.Columns(4).Width = 5
        DataGridView3.Columns(5).Width = 5
        DataGridView3.Columns(6).Width = 5
        DataGridView3.Columns(7).Width = 5
        DataGridView3.Columns(8).Width = 5
        DataGridView3.Columns(9).Width = 5
        DataGridView3.Columns(10).Width = 54
        DataGridView3.Columns(11).Width = 54
        DataGridView3.Columns(12).Width = 54
        DataGridView3.Columns(13).Width = 54
        DataGridView3.Columns(14).Width = 54
    End Sub
End Class
