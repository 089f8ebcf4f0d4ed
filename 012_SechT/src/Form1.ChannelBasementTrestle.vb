' Adds rows to DataGridView3 from three entry panels: a channel panel (Button13), a
' technical-basement panel (Button2) and a trestle panel GroupBox6 (Button3). Each button adds one
' row with the same cell layout. Cell 0 takes its number from ComboBox5, cells 1–12 hold geometry,
' cells 17 and 19–21 copy TextBox2, 4, 5 and 6, cell 22 holds a type label, 23 holds Rez_KodCoz
' and 24 ends at 0. Lit_Nam picks where the geometry comes from: the panel's own text boxes for T
' and W, or the form-level pipe fields dia_trTr/dia_trFyt, tol_st/tol_stFyt and Rez_KodCozFyt for
' other letters. The CheckBox5 and CheckBox6 handlers open their panels at (450, 2) and show
' DataGridView1, and the write buttons hide the grid again and clear the check box.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one channel row to DataGridView3, then hides GroupBox5 and clears Rez_KodCozFyt.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Me.DataGridView1.Visible = False
        Me.CheckBox4.Checked = False
        Dim S1 As Object
        ' Rows.Add returns the index of the new row, and S1 holds that index for every Cells write
        ' below.
        S1 = DataGridView3.Rows.Add
        ' Cells 0–16 are set to 0 and cells 17–21 to a space, so any cell a branch skips still has
        ' a value. Cells 22–24 are not covered here and are written explicitly further down.
        For i = 0 To 16
            DataGridView3.Rows(S1).Cells(i).Value = 0
        Next
        For i = 17 To 21
            DataGridView3.Rows(S1).Cells(i).Value = " "
        Next

        ' Int(Val(...)) keeps the whole part, so "3.7" gives 3. Empty or non-numeric text gives 0.
        DataGridView3.Rows(S1).Cells(0).Value = Int(Val(ComboBox5.Text))


        If Lit_Nam = "T" Then
            ' Val reads digits up to the first character it cannot use and always takes "." as the
            ' decimal point, so "12,5" gives 12 and an empty box gives 0.
            DataGridView3.Rows(S1).Cells(1).Value = Val(TextBox18.Text)

            DataGridView3.Rows(S1).Cells(2).Value = Val(TextBox23.Text)

            DataGridView3.Rows(S1).Cells(3).Value = Val(TextBox21.Text)

            DataGridView3.Rows(S1).Cells(4).Value = Val(TextBox25.Text)

            DataGridView3.Rows(S1).Cells(5).Value = Val(TextBox24.Text)

            DataGridView3.Rows(S1).Cells(6).Value = dia_trTr

            DataGridView3.Rows(S1).Cells(7).Value = tol_st

            DataGridView3.Rows(S1).Cells(8).Value = Val(TextBox25.Text)

            ' Cell 9 is the sum of three boxes. For example, TextBox18 = 500, TextBox20 = 100 and
            ' TextBox22 = 150 give 750.
            DataGridView3.Rows(S1).Cells(9).Value = Val(TextBox18.Text) + Val(TextBox20.Text) + Val(TextBox22.Text)

            DataGridView3.Rows(S1).Cells(10).Value = Val(TextBox28.Text)

            DataGridView3.Rows(S1).Cells(11).Value = Val(TextBox20.Text)

            DataGridView3.Rows(S1).Cells(12).Value = Val(TextBox7.Text)

            DataGridView3.Rows(S1).Cells(17).Value = TextBox2.Text

            ' The label uses the raw text of the two boxes, so TextBox18 "500" and TextBox23 "300"
            ' give "Канал h500х300".
            DataGridView3.Rows(S1).Cells(18).Value = "Канал " + "h" + TextBox18.Text + "х" + TextBox23.Text

            DataGridView3.Rows(S1).Cells(19).Value = TextBox4.Text

            DataGridView3.Rows(S1).Cells(20).Value = TextBox5.Text

            DataGridView3.Rows(S1).Cells(21).Value = TextBox6.Text

            DataGridView3.Rows(S1).Cells(22).Value = "Kанал"
            DataGridView3.Rows(S1).Cells(23).Value = Rez_KodCoz

        Else
            ' Runs for every letter other than T, W included. Cells 1–3 are written twice, and the
            ' Fyt values written second are the ones that remain.
            DataGridView3.Rows(S1).Cells(1).Value = dia_trTr


            DataGridView3.Rows(S1).Cells(2).Value = tol_st


            DataGridView3.Rows(S1).Cells(3).Value = Rez_KodCoz
            DataGridView3.Rows(S1).Cells(1).Value = dia_trFyt

            DataGridView3.Rows(S1).Cells(2).Value = tol_stFyt


            DataGridView3.Rows(S1).Cells(3).Value = Rez_KodCozFyt

            DataGridView3.Rows(S1).Cells(17).Value = TextBox2.Text

            DataGridView3.Rows(S1).Cells(18).Value = "Kанал" + TextBox2.Text

            DataGridView3.Rows(S1).Cells(19).Value = TextBox4.Text

            DataGridView3.Rows(S1).Cells(20).Value = TextBox5.Text

            DataGridView3.Rows(S1).Cells(21).Value = TextBox6.Text

            DataGridView3.Rows(S1).Cells(22).Value = "Kанал"
            DataGridView3.Rows(S1).Cells(23).Value = Rez_KodCoz
            DataGridView3.Rows(S1).Cells(24).Value = Rez_KodCozFyt

        End If
        ' Runs after the Else branch has already filled the row for W. It rewrites the same cells
        ' the T branch writes, so a W row ends up equal to a T row.
        If Lit_Nam = "W" Then
            DataGridView3.Rows(S1).Cells(1).Value = Val(TextBox18.Text)

            DataGridView3.Rows(S1).Cells(2).Value = Val(TextBox23.Text)

            DataGridView3.Rows(S1).Cells(3).Value = Val(TextBox21.Text)

            DataGridView3.Rows(S1).Cells(4).Value = Val(TextBox25.Text)
            DataGridView3.Rows(S1).Cells(5).Value = Val(TextBox24.Text)
            DataGridView3.Rows(S1).Cells(6).Value = dia_trTr

            DataGridView3.Rows(S1).Cells(7).Value = tol_st

            DataGridView3.Rows(S1).Cells(8).Value = Val(TextBox25.Text)


            DataGridView3.Rows(S1).Cells(9).Value = Val(TextBox18.Text) + Val(TextBox20.Text) + Val(TextBox22.Text)

            DataGridView3.Rows(S1).Cells(10).Value = Val(TextBox28.Text)

            DataGridView3.Rows(S1).Cells(11).Value = Val(TextBox20.Text)

            DataGridView3.Rows(S1).Cells(12).Value = Val(TextBox7.Text)

            DataGridView3.Rows(S1).Cells(17).Value = TextBox2.Text

            DataGridView3.Rows(S1).Cells(18).Value = "Канал " + "h" + TextBox18.Text + "х" + TextBox23.Text

            DataGridView3.Rows(S1).Cells(19).Value = TextBox4.Text

            DataGridView3.Rows(S1).Cells(20).Value = TextBox5.Text

            DataGridView3.Rows(S1).Cells(21).Value = TextBox6.Text

            DataGridView3.Rows(S1).Cells(22).Value = "Kанал"

            DataGridView3.Rows(S1).Cells(23).Value = Rez_KodCoz
        End If
        ' Applied for every letter, so the Rez_KodCozFyt stored in cell 24 by the Else branch is
        ' replaced with 0. The field itself is then zeroed, so a later row does not pick up the
        ' old value.
        DataGridView3.Rows(S1).Cells(24).Value = 0
        Rez_KodCozFyt = 0
        GroupBox5.Visible = False
    End Sub

    ''' <summary>
    ''' Adds one technical-basement row to DataGridView3 with the same cell layout as the channel
    ''' row, taking geometry from dia_trTr and TextBox33.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DataGridView1.Visible = False
        ' If CheckBox5 was checked, clearing it raises CheckBox5_CheckedChanged. That handler
        ' shows GroupBox1 again but leaves DataGridView1 hidden because the box is now unchecked.
        Me.CheckBox5.Checked = False
        Dim S1 As Object

        S1 = DataGridView3.Rows.Add

        For i = 0 To 16
            DataGridView3.Rows(S1).Cells(i).Value = 0
        Next
        For i = 17 To 21
            DataGridView3.Rows(S1).Cells(i).Value = " "
        Next

        DataGridView3.Rows(S1).Cells(0).Value = Int(Val(ComboBox5.Text))

        If Lit_Nam = "T" Then
            DataGridView3.Rows(S1).Cells(1).Value = dia_trTr

            ' Cell 2 is two diameters plus 300 plus twice TextBox33. For example, dia_trTr = 200
            ' and TextBox33 = 50 give 200 + 300 + 200 + 100 = 800.
            DataGridView3.Rows(S1).Cells(2).Value = dia_trTr + 300 + dia_trTr + 2 * Val(TextBox33.Text)

            DataGridView3.Rows(S1).Cells(3).Value = 0

            DataGridView3.Rows(S1).Cells(4).Value = 0

            ' With dia_trTr = 200, cell 5 gets 100.
            DataGridView3.Rows(S1).Cells(5).Value = dia_trTr * 0.5

            DataGridView3.Rows(S1).Cells(6).Value = dia_trTr

            DataGridView3.Rows(S1).Cells(7).Value = tol_st

            DataGridView3.Rows(S1).Cells(8).Value = Val(TextBox33.Text)

            ' Cell 9 is the diameter plus the TextBox33 value on both sides, so 200 + 2 × 50 =
            ' 300.
            DataGridView3.Rows(S1).Cells(9).Value = dia_trTr + 2 * Val(TextBox33.Text)

            DataGridView3.Rows(S1).Cells(10).Value = 0

            DataGridView3.Rows(S1).Cells(11).Value = 0

            DataGridView3.Rows(S1).Cells(12).Value = 0

            DataGridView3.Rows(S1).Cells(17).Value = TextBox2.Text

            DataGridView3.Rows(S1).Cells(18).Value = "Тех.Под " + TextBox3.Text

            DataGridView3.Rows(S1).Cells(19).Value = TextBox4.Text

            DataGridView3.Rows(S1).Cells(20).Value = TextBox5.Text

            DataGridView3.Rows(S1).Cells(21).Value = TextBox6.Text

            DataGridView3.Rows(S1).Cells(22).Value = "Техподполье" + TextBox2.Text

            DataGridView3.Rows(S1).Cells(23).Value = Rez_KodCoz

        Else
            ' As in the channel button, cells 1–3 are first set from the dia_trTr group and then
            ' replaced by the Fyt values.
            DataGridView3.Rows(S1).Cells(1).Value = dia_trTr

            DataGridView3.Rows(S1).Cells(2).Value = tol_st

            DataGridView3.Rows(S1).Cells(3).Value = Rez_KodCoz
            DataGridView3.Rows(S1).Cells(1).Value = dia_trFyt
            DataGridView3.Rows(S1).Cells(2).Value = tol_stFyt

            DataGridView3.Rows(S1).Cells(3).Value = Rez_KodCozFyt

            DataGridView3.Rows(S1).Cells(17).Value = TextBox2.Text

            DataGridView3.Rows(S1).Cells(18).Value = "Тех.Под" + TextBox2.Text
            DataGridView3.Rows(S1).Cells(19).Value = TextBox4.Text

            DataGridView3.Rows(S1).Cells(20).Value = TextBox5.Text

            DataGridView3.Rows(S1).Cells(21).Value = TextBox6.Text

            DataGridView3.Rows(S1).Cells(22).Value = "Тех.Под"
            DataGridView3.Rows(S1).Cells(23).Value = Rez_KodCoz
            DataGridView3.Rows(S1).Cells(24).Value = Rez_KodCozFyt

        End If
        ' W goes through the Else branch first and then this block, which restores the T layout in
        ' cells 1–12 and 17–23.
        If Lit_Nam = "W" Then
            DataGridView3.Rows(S1).Cells(1).Value = dia_trTr

            DataGridView3.Rows(S1).Cells(2).Value = dia_trTr + 300 + dia_trTr + 2 * Val(TextBox33.Text)

            DataGridView3.Rows(S1).Cells(3).Value = 0

            DataGridView3.Rows(S1).Cells(4).Value = 0

            DataGridView3.Rows(S1).Cells(5).Value = dia_trTr * 0.5

            DataGridView3.Rows(S1).Cells(6).Value = dia_trTr

            DataGridView3.Rows(S1).Cells(7).Value = tol_st

            DataGridView3.Rows(S1).Cells(8).Value = Val(TextBox33.Text)

            DataGridView3.Rows(S1).Cells(9).Value = dia_trTr + 2 * Val(TextBox33.Text)

            DataGridView3.Rows(S1).Cells(10).Value = 0

            DataGridView3.Rows(S1).Cells(11).Value = 0

            DataGridView3.Rows(S1).Cells(12).Value = 0

            DataGridView3.Rows(S1).Cells(17).Value = TextBox2.Text

            DataGridView3.Rows(S1).Cells(18).Value = "Тех.Под " + TextBox3.Text

            DataGridView3.Rows(S1).Cells(19).Value = TextBox4.Text

            DataGridView3.Rows(S1).Cells(20).Value = TextBox5.Text

            DataGridView3.Rows(S1).Cells(21).Value = TextBox6.Text

            DataGridView3.Rows(S1).Cells(22).Value = "Техподполье" + TextBox2.Text

            DataGridView3.Rows(S1).Cells(23).Value = Rez_KodCoz

        End If
        ' Cell 24 ends at 0 for every letter, and Rez_KodCozFyt is cleared the same way as in
        ' Button13_Click.
        DataGridView3.Rows(S1).Cells(24).Value = 0
        Rez_KodCozFyt = 0
        GroupBox5.Visible = False
    End Sub

    ''' <summary>
    ''' GroupBox1 is shown and placed on every change, both check and uncheck. DataGridView1 is only
    ''' made visible on check.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked Then
            Me.DataGridView1.Visible = True

        End If
        Me.GroupBox1.Visible = True
        Me.GroupBox1.Location = New Point(450, 2)
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        ' GroupBox6 is shown even on uncheck, so code that clears CheckBox6 has to hide the panel
        ' after doing so.
        Me.GroupBox6.Visible = True
        If CheckBox6.Checked Then
            Me.DataGridView1.Visible = True

        End If
        Me.GroupBox6.Location = New Point(450, 2)


    End Sub

    ''' <summary>
    ''' Adds one trestle row (GroupBox6 "Эстакада") by the rules of the other "Записать" buttons:
    ''' for T and W the trestle's boxes (section height TextBox34 and width TextBox40, axis offset
    ''' TextBox31, insulation TextBox35, minimum height TextBox29), for other letters the pipe.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.DataGridView1.Visible = False
        Me.CheckBox6.Checked = False
        ' Rows.Add returns the new row's index, which is kept in S1.
        Dim S1 As Object = DataGridView3.Rows.Add
        For i = 0 To 16
            DataGridView3.Rows(S1).Cells(i).Value = 0
        Next
        For i = 17 To 21
            DataGridView3.Rows(S1).Cells(i).Value = " "
        Next
        DataGridView3.Rows(S1).Cells(0).Value = Int(Val(ComboBox5.Text))
        ' T and W share one branch here, so nothing is overwritten afterwards. Cells 3, 4, 11 and
        ' 12 keep the 0 from the loop.
        If Lit_Nam = "T" Or Lit_Nam = "W" Then
            DataGridView3.Rows(S1).Cells(1).Value = Val(TextBox34.Text)
            DataGridView3.Rows(S1).Cells(2).Value = Val(TextBox40.Text)
            DataGridView3.Rows(S1).Cells(5).Value = Val(TextBox31.Text)
            DataGridView3.Rows(S1).Cells(6).Value = dia_trTr
            DataGridView3.Rows(S1).Cells(7).Value = tol_st
            DataGridView3.Rows(S1).Cells(8).Value = Val(TextBox35.Text)
            ' For example, dia_trTr = 100 and TextBox35 = 40 give 180.
            DataGridView3.Rows(S1).Cells(9).Value = dia_trTr + 2 * Val(TextBox35.Text)
            DataGridView3.Rows(S1).Cells(10).Value = Val(TextBox29.Text)
        Else
            ' Only cells 1–3 come from the pipe fields here, unlike the other two buttons, which
            ' switch to the Fyt values.
            DataGridView3.Rows(S1).Cells(1).Value = dia_trTr
            DataGridView3.Rows(S1).Cells(2).Value = tol_st
            DataGridView3.Rows(S1).Cells(3).Value = Rez_KodCoz
        End If
        DataGridView3.Rows(S1).Cells(17).Value = TextBox2.Text
        DataGridView3.Rows(S1).Cells(18).Value = "Эстакада " + TextBox2.Text
        DataGridView3.Rows(S1).Cells(19).Value = TextBox4.Text
        DataGridView3.Rows(S1).Cells(20).Value = TextBox5.Text
        DataGridView3.Rows(S1).Cells(21).Value = TextBox6.Text
        DataGridView3.Rows(S1).Cells(22).Value = "Эстакада"
        DataGridView3.Rows(S1).Cells(23).Value = Rez_KodCoz
        ' Unlike the other two buttons, Rez_KodCozFyt is not reset here.
        DataGridView3.Rows(S1).Cells(24).Value = 0
        ' This must come after CheckBox6 is cleared, because that change runs
        ' CheckBox6_CheckedChanged, which makes GroupBox6 visible again.
        GroupBox6.Visible = False
    End Sub

End Class
