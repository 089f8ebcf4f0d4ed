' Appends the clicked pipe from the catalogue grid as a new row of DataGridView3, keeps its sizes
' in the Rez_ arrays under that row's index, and redraws the cross-section on GroupBox1. The new
' pipe's horizontal centre depends on the row before it. A new level in ComboBox10 starts again at
' the left edge, the same level places the pipe beside its neighbour, and a "Футляр" row is
' centred on the last section size. The redraw loop reads the arrays for every row from 0 to the
' new one, so grid rows and array slots must stay index-aligned. Drawing goes through
' CreateGraphics, so it is not kept when the group box repaints.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' ------  создаём пустую строку в таблице по трубопроводу с шифром N_bas_s
    ' ------ переменные по трубопроводам


    ' ------  начальная рисования трубопроводов

    ' ------ переменные по трубопроводам
    ' ------ взяти из таблицы

    ' ------ переменные результаты
    ' ------ расчет в этом файле

    ' ------ взяти из таблицы


    ' ------ масштаб


    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick


        Dim N_trub As Integer
        Dim N_Posl_Punkt As Integer

        Dim ii As Integer
        Dim Y_nach As Integer

        Dim R_vn As Integer
        Dim R_nar As Integer
        Dim D_vn As Integer
        Dim D_nar As Integer
        Dim H_ver As Integer
        Dim oBrush As SolidBrush

        N_trub = e.RowIndex
        ' A click on the header row gives index -1, and nothing is added.
        If N_trub < 0 Then Exit Sub
        ' All four dimension combos must be numeric before any row is added, because the Int calls
        ' below would otherwise throw halfway through.
        If Not (IsNumeric(Me.ComboBox10.Text) And IsNumeric(Me.ComboBox4.Text) And IsNumeric(Me.ComboBox8.Text) And IsNumeric(Me.ComboBox7.Text)) Then Exit Sub

        Rez_KodCoz = DataGridView1.Rows(N_trub).Cells(0).Value

        dia_tr = DataGridView1.Rows(N_trub).Cells(2).Value
        Stroka = DataGridView1.Rows(N_trub).Cells(3).Value
        ' A blank or single-space wall thickness is written back as 0, so tol_st reads a number.
        If Stroka = "" Then
            DataGridView1.Rows(N_trub).Cells(3).Value = 0
        End If
        If Stroka = " " Then
            DataGridView1.Rows(N_trub).Cells(3).Value = 0
        End If

        tol_st = DataGridView1.Rows(N_trub).Cells(3).Value
        Nam_Tryb = DataGridView1.Rows(N_trub).Cells(1).Value
        ' ------  новый трубопровод ( строка, начальная точка ...)

        Dim ooPen1 As New Pen(Color.Red, 2)
        Dim ooPen2 As New Pen(Color.Blue, 2)

        Y_nach = 480

        Dim sFont As New System.Drawing.Font("Times New Roman", 12, FontStyle.Regular)

        Dim sBrush As New SolidBrush(Color.Black)
        mas = 0.1
        Dim oGraphics As Graphics
        oGraphics = Me.GroupBox1.CreateGraphics
        oGraphics.Clear(Color.Teal)

        X_MAX = 1
        Y_MAX = 1
        ' The section size of the last click is kept: a casing row takes half of it as its centre.
        Static Val_Shir
        Static Val_vys

        Y = 480

        ' Rows.Add returns the new row's index, which is also the slot used in every Rez_ array
        ' below.
        N_Posl_Punkt = Me.DataGridView3.Rows.Add
        N_bas_s = N_Posl_Punkt


        ' Filling all 17 cells with "0" leaves no empty cell for the later Val reads of this row.
        For ii = 0 To 16
            Me.DataGridView3.Rows(N_Posl_Punkt).Cells(ii).Value = "0"
        Next
        Dim N_Posl_Punkt_1 As String
        N_Posl_Punkt_1 = "B"
        ' The row code starts with a letter chosen from ComboBox1 and falls back to "B" when no
        ' entry matches.
        If Me.ComboBox1.Text = "Bодоснабжение" Then N_Posl_Punkt_1 = "B"
        If Me.ComboBox1.Text = "Kанализация" Then N_Posl_Punkt_1 = "K"
        If Me.ComboBox1.Text = "Gазоснабжение" Then N_Posl_Punkt_1 = "G"
        If Me.ComboBox1.Text = "Tеплоснабжение" Then N_Posl_Punkt_1 = "T"
        If Me.ComboBox1.Text = "Tехнологические сети" Then N_Posl_Punkt_1 = "C"

        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(0).Value = N_Posl_Punkt_1 & Me.ComboBox5.Text
        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(1).Value = Me.ComboBox9.Text

        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(2).Value = Str(Rez_KodCoz)
        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(3).Value = Str(dia_tr)
        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(4).Value = Str(tol_st)
        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(5).Value = Me.ComboBox4.Text
        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(6).Value = Me.ComboBox2.Text
        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(7).Value = Me.ComboBox10.Text
        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(9).Value = Me.ComboBox7.Text
        Me.DataGridView3.Rows(N_Posl_Punkt).Cells(16).Value = Nam_Tryb

        Rez_Priv_X(N_Posl_Punkt) = 0
        Rez_Priv_Y(N_Posl_Punkt) = 400

        For ii = 0 To N_Posl_Punkt - 1

            If DataGridView3.Rows(ii).Cells(0).Value <> DataGridView3.Rows(N_Posl_Punkt).Cells(0).Value Then Continue For
            If DataGridView3.Rows(ii).Cells(1).Value <> DataGridView3.Rows(N_Posl_Punkt).Cells(1).Value Then Continue For
            Rez_Priv_X(N_Posl_Punkt) = Rez_Priv_X(ii)

        Next

        N_Rez = N_Posl_Punkt
        Rez_KodCeti(N_Rez) = Mid(ComboBox9.Text, 1, 2)
        Rez_NomCech(N_Rez) = Val(Me.ComboBox5.Text)
        Rez_Tol_izo(N_Rez) = Val(Me.ComboBox4.Text)
        Rez_KodCo(N_Rez) = Rez_kodcoT
        Rez_dia_tr(N_Rez) = dia_tr
        Rez_tol_st(N_Rez) = tol_st
        ' ComboBox10 was checked to be numeric at the start of the handler, so Int does not throw
        ' here after the row was added.
        Rez_yar(N_Rez) = Int(Me.ComboBox10.Text)

        Rez_KodCo(N_Rez) = Rez_KodCoz

        ' A "Футляр" row is centred at half the larger of the width and height kept from the
        ' previous click, on both axes.
        If (DataGridView3.Rows(N_Posl_Punkt).Cells(1).Value = "Футляр") Then
            Dim Max_xy

            Max_xy = Val_Shir
            If Max_xy < Val_vys Then Max_xy = Val_vys


            Rez_Priv_X(N_Rez) = Max_xy / 2
            Rez_Priv_Y(N_Rez) = Max_xy / 2
        ElseIf (N_Posl_Punkt = 0) Then
            Rez_Priv_X(N_Rez) = ((dia_tr * 0.5) + tol_st + Int(ComboBox4.Text) + Int(ComboBox8.Text)) * mas
        ElseIf Rez_yar(N_Rez) <> Rez_yar(N_Rez - 1) Then
            Rez_Priv_X(N_Rez) = ((dia_tr * 0.5) + tol_st + Int(ComboBox4.Text) + Int(ComboBox8.Text)) * mas
        Else
            Rez_Priv_X(N_Rez) = Rez_Priv_X(N_Posl_Punkt - 1) + (((Rez_dia_tr(N_Rez - 1) + dia_tr) * 0.5) + Rez_tol_st(N_Rez - 1) + tol_st + Rez_Tol_izo(N_Rez - 1) + Int(ComboBox4.Text) + Int(ComboBox8.Text)) * mas
        End If

        ' Cell 8 holds a running sum of unscaled half-widths. In the example the first row gets
        ' 105, and the second gets 156+105 = 261.
        DataGridView3.Rows(N_Posl_Punkt).Cells(8).Value = Str((dia_tr * 0.5) + tol_st + Int(ComboBox4.Text) + Int(ComboBox8.Text))
        If N_Posl_Punkt > 0 Then DataGridView3.Rows(N_Posl_Punkt).Cells(8).Value = Str(Val(DataGridView3.Rows(N_Posl_Punkt).Cells(8).Value) + Val(DataGridView3.Rows(N_Posl_Punkt - 1).Cells(8).Value))

        ' The centre sits above the 480 baseline by ComboBox10 + ComboBox7 + d/2. With 1000, 200
        ' and d 100 this gives 480 − 125 = 355.
        Rez_Priv_Y(N_Rez) = Y_nach - (Int(ComboBox10.Text) + Int(ComboBox7.Text) + (dia_tr * 0.5)) * mas

        ' The extents keep the farthest centre plus radius plus a 100-unit margin, all scaled by
        ' mas.
        If X_MAX < Rez_Priv_X(N_Rez) + (Rez_dia_tr(N_Rez) * 0.5 + 100) * mas Then X_MAX = Rez_Priv_X(N_Rez) + (Rez_dia_tr(N_Rez) * 0.5 + 100) * mas
        If Y_MAX < (Y_nach - Rez_Priv_Y(N_Rez)) + (Rez_dia_tr(N_Rez) * 0.5 + 100) * mas Then Y_MAX = (Y_nach - Rez_Priv_Y(N_Rez)) + (Rez_dia_tr(N_Rez) * 0.5 + 100) * mas

        Rez_TolIzol(N_Rez) = Val(ComboBox4.Text)
        Rez_PrCO(N_Rez) = Val(ComboBox6.Text)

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

        ' Width and height are rebuilt from zero on every redraw. They hold their final values
        ' until the next click reads them in the casing branch.
        Val_Shir = 0
        Val_vys = 0
        For ii = 0 To N_Posl_Punkt
            If ii > 0 Then
                ' When the row code changes between consecutive rows, the canvas and extents
                ' restart. Only the last run of rows with the same code stays visible.
                If Not (DataGridView3.Rows(ii - 1).Cells(0).Value = DataGridView3.Rows(ii).Cells(0).Value) Then
                    X_MAX = 1
                    Y_MAX = 1
                    Val_Shir = 0
                    Val_vys = 0
                    oGraphics.Clear(Color.Teal)
                End If
            End If

            ' R_vn, R_nar and D_nar are Integers, so the scaled sizes are rounded to whole pixels.
            Y = 480 - Rez_yar(ii) * mas
            R_vn = Rez_dia_tr(ii) * mas * 0.5
            R_nar = (Rez_dia_tr(ii) * 0.5 + Rez_tol_st(ii) + Rez_TolIzol(ii)) * mas
            D_nar = (Rez_dia_tr(ii) + 2 * Rez_tol_st(ii) + 2 * Rez_TolIzol(ii)) * mas

            X_0 = Rez_Priv_X(ii) - R_nar
            Y_0 = Rez_Priv_Y(ii) - R_nar
            oBrush = New SolidBrush(Color.Aqua)
            oGraphics.FillEllipse(oBrush, X_0, Y_0, D_nar, D_nar)
            oGraphics.DrawEllipse(ooPen1, X_0, Y_0, D_nar, D_nar)
            oBrush.Dispose()

            X_0 = Rez_Priv_X(ii) - R_vn
            Y_0 = Rez_Priv_Y(ii) - R_vn
            ' Val_Shir is in scaled pixels. Val_vys is in unscaled units, so only the width is
            ' divided by mas in Label14.
            If Val_Shir < Rez_Priv_X(ii) + R_vn Then Val_Shir = Rez_Priv_X(ii) + R_vn + (Rez_tol_st(ii) + Rez_TolIzol(ii)) * mas * 2
            If Val_vys < Rez_dia_tr(ii) + 2 * Rez_tol_st(ii) + Rez_TolIzol(ii) + Val(ComboBox7.Text) + Val(ComboBox10.Text) Then Val_vys = Rez_dia_tr(ii) + 2 * Rez_tol_st(ii) + Rez_TolIzol(ii) + Val(ComboBox7.Text) + Val(ComboBox10.Text)

            D_vn = 2 * R_vn
            oBrush = New SolidBrush(Color.Red)
            oGraphics.FillEllipse(oBrush, X_0, Y_0, D_vn, D_vn)
            oGraphics.DrawEllipse(ooPen2, X_0, Y_0, D_vn, D_vn)
            oBrush.Dispose()

            ' The baseline is drawn at the level height, and the two vertical strokes rise from it
            ' by ComboBox7·mas on either side of the centre.
            oGraphics.DrawLine(ooPen1, 0, Y, 400, Y)
            H_ver = Int(Val(ComboBox7.Text)) * mas
            X_0 = Rez_Priv_X(ii) - R_vn * 0.5
            oGraphics.DrawLine(ooPen1, X_0, Y, X_0, Y - H_ver)
            X_0 = Rez_Priv_X(ii) + R_vn * 0.5
            oGraphics.DrawLine(ooPen1, X_0, Y, X_0, Y - H_ver)

            Stroka = "d=" & Str(Rez_dia_tr(ii))
            X_0 = Rez_Priv_X(ii) - R_vn
            Y_0 = Rez_Priv_Y(ii) - D_vn
            oGraphics.DrawString(Stroka, sFont, sBrush, X_0, Y_0)

            ' The label is the first two characters of ComboBox9, or three when the fourth
            ' character is "-".
            Stroka = Mid(ComboBox9.Text, 1, 2)
            If Mid(ComboBox9.Text, 4, 1) = "-" Then Stroka = Mid(ComboBox9.Text, 1, 3)
            oGraphics.DrawString(Stroka, sFont, sBrush, x_c - 20, y_c - 20)

            ' dlina is not reset in this handler. It grows on each pass of the loop and across
            ' clicks.
            dlina = dlina + dlinaT + Val(ComboBox4.Text) * 2 + Val(ComboBox8.Text)
        Next

        Label14.Text = "Ширина " & Str(Val_Shir / mas)
        Label13.Text = "Высота " & Str(Val_vys)

        oGraphics.Dispose()
        ooPen1.Dispose()
        ooPen2.Dispose()
        sFont.Dispose()
        sBrush.Dispose()
    End Sub

End Class
