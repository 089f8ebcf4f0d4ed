' Turns the pipe inputs on the form into new rows of DataGridView3, mixing text box values with
' form-level values such as dia_trTr, tol_st, Rez_KodCoz and the casing values dia_trFyt and
' tol_stFyt. Button12 adds a row without casing values and Button11 a row that includes them. Each
' first fills a fresh row with zeros and blanks, then branches on Lit_Nam, and "W" runs the Else
' branch before being overwritten with the values "T" gets. Each button then clears Rez_KodCozFyt
' and hides its input group box, and the CheckBox2 and CheckBox4 handlers reveal group boxes at a
' fixed spot.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its text becomes cell 0 of every row either button adds, and text Val cannot parse gives 0.
    ''' </summary>
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        DataGridView1.Visible = False
        CheckBox1.Checked = False
        ' qq holds the new row index returned by Rows.Add and is used late-bound as the row key.
        Dim qq As Object
        Dim ww, wwq As Integer
        qq = DataGridView3.Rows.Add
        ' Cells 0 to 16 start at 0 and cells 17 to 21 at a space, so cells no branch writes are
        ' never left empty; cells 22 to 24 are written by every branch below.
        For ww = 0 To 16
            DataGridView3.Rows(qq).Cells(ww).Value = 0
        Next ww
        For wwq = 17 To 21
            DataGridView3.Rows(qq).Cells(wwq).Value = " "
        Next
        ' Val reads the leading number and Int drops the fraction, so "57.9 mm" gives 57.9 and
        ' then 57.
        DataGridView3.Rows(qq).Cells(0).Value = Int(Val(ComboBox5.Text))
        If Lit_Nam = "T" Then
            ' The total is TextBox9 + TextBox10 + twice TextBox11 + dia_trTr + TextBox8, e.g. 100
            ' + 200 + 2×50 + 159 + 100 = 659.
            DataGridView3.Rows(qq).Cells(1).Value = Val(TextBox9.Text) + Val(TextBox10.Text) + 2 * Val(TextBox11.Text) + dia_trTr + Val(TextBox8.Text)
            DataGridView3.Rows(qq).Cells(2).Value = Val(TextBox7.Text)
            DataGridView3.Rows(qq).Cells(3).Value = Val(TextBox9.Text)
            DataGridView3.Rows(qq).Cells(4).Value = 0
            ' TextBox10 + TextBox11 + half of dia_trTr, e.g. 200 + 50 + 79.5 = 329.5.
            DataGridView3.Rows(qq).Cells(5).Value = Val(TextBox10.Text) + Val(TextBox11.Text) + dia_trTr * 0.5
            DataGridView3.Rows(qq).Cells(6).Value = dia_trTr
            DataGridView3.Rows(qq).Cells(7).Value = tol_st
            DataGridView3.Rows(qq).Cells(8).Value = Val(TextBox11.Text)
            DataGridView3.Rows(qq).Cells(9).Value = Val(TextBox1.Text)
            DataGridView3.Rows(qq).Cells(10).Value = Val(TextBox26.Text)
            DataGridView3.Rows(qq).Cells(11).Value = Val(TextBox10.Text)
            DataGridView3.Rows(qq).Cells(12).Value = Val(TextBox7.Text)
            DataGridView3.Rows(qq).Cells(17).Value = TextBox2.Text
            DataGridView3.Rows(qq).Cells(18).Value = ("Б/К" & TextBox2.Text)
            DataGridView3.Rows(qq).Cells(19).Value = TextBox4.Text
            DataGridView3.Rows(qq).Cells(20).Value = TextBox5.Text
            DataGridView3.Rows(qq).Cells(21).Value = TextBox6.Text
            DataGridView3.Rows(qq).Cells(22).Value = "Бесканальная"
            DataGridView3.Rows(qq).Cells(23).Value = Rez_KodCoz
            DataGridView3.Rows(qq).Cells(24).Value = Rez_KodCozFyt
        Else


            ' Any Lit_Nam other than "T" lands here, including "W", whose cells the next block
            ' then overwrites; every other value keeps only cells 1 to 3 plus the text cells.
            DataGridView3.Rows(qq).Cells(1).Value = dia_trTr
            DataGridView3.Rows(qq).Cells(2).Value = tol_st
            DataGridView3.Rows(qq).Cells(3).Value = Rez_KodCoz

            DataGridView3.Rows(qq).Cells(17).Value = TextBox2.Text
            DataGridView3.Rows(qq).Cells(18).Value = "В транш" + TextBox2.Text
            DataGridView3.Rows(qq).Cells(19).Value = TextBox4.Text
            DataGridView3.Rows(qq).Cells(20).Value = TextBox5.Text
            DataGridView3.Rows(qq).Cells(21).Value = TextBox6.Text
            DataGridView3.Rows(qq).Cells(22).Value = "Бесканальная"
            DataGridView3.Rows(qq).Cells(23).Value = Rez_KodCoz
            DataGridView3.Rows(qq).Cells(24).Value = Rez_KodCozFyt
        End If
        ' This repeats the "T" assignments, so for "W" the Else results in cells 1 to 3 and 18 are
        ' replaced and both letters yield identical rows.
        If Lit_Nam = "W" Then
            DataGridView3.Rows(qq).Cells(1).Value = Val(TextBox9.Text) + Val(TextBox10.Text) + 2 * Val(TextBox11.Text) + dia_trTr + Val(TextBox8.Text)
            DataGridView3.Rows(qq).Cells(2).Value = Val(TextBox7.Text)
            DataGridView3.Rows(qq).Cells(3).Value = Val(TextBox9.Text)
            DataGridView3.Rows(qq).Cells(4).Value = 0
            DataGridView3.Rows(qq).Cells(5).Value = Val(TextBox10.Text) + Val(TextBox11.Text) + dia_trTr * 0.5
            DataGridView3.Rows(qq).Cells(6).Value = dia_trTr
            DataGridView3.Rows(qq).Cells(7).Value = tol_st
            DataGridView3.Rows(qq).Cells(8).Value = Val(TextBox11.Text)
            DataGridView3.Rows(qq).Cells(9).Value = (Val(TextBox1.Text))
            DataGridView3.Rows(qq).Cells(10).Value = Val(TextBox26.Text)
            DataGridView3.Rows(qq).Cells(11).Value = Val(TextBox10.Text)
            DataGridView3.Rows(qq).Cells(12).Value = Val(TextBox7.Text)
            DataGridView3.Rows(qq).Cells(17).Value = TextBox2.Text
            DataGridView3.Rows(qq).Cells(18).Value = ("Б/К" & TextBox2.Text)
            DataGridView3.Rows(qq).Cells(19).Value = TextBox4.Text
            DataGridView3.Rows(qq).Cells(20).Value = TextBox5.Text
            DataGridView3.Rows(qq).Cells(21).Value = TextBox6.Text
            DataGridView3.Rows(qq).Cells(22).Value = "Бесканальная"
            DataGridView3.Rows(qq).Cells(23).Value = Rez_KodCoz
            DataGridView3.Rows(qq).Cells(24).Value = Rez_KodCozFyt
        End If
        ' The reset must come after cell 24 is written, so each value is used by exactly one row
        ' and a later row starts from 0 unless it is set again.
        Rez_KodCozFyt = 0
        GroupBox3.Visible = False
    End Sub


    ''' <summary>
    ''' DataGridView1 is shown only on checking, but GroupBox4 is shown and moved on both checking
    ''' and unchecking.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then DataGridView1.Visible = True
        GroupBox4.Visible = True
        GroupBox4.Location = New Point(450, 2)
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        DataGridView1.Visible = False
        ' Unchecking raises CheckBox2_CheckedChanged, which makes GroupBox4 visible again, so
        ' hiding it must stay at the end of this method.
        CheckBox2.Checked = False
        Dim qq As Object
        Dim ww, wwq As Integer
        qq = DataGridView3.Rows.Add
        For ww = 0 To 16
            DataGridView3.Rows(qq).Cells(ww).Value = 0
        Next ww
        For wwq = 17 To 21
            DataGridView3.Rows(qq).Cells(wwq).Value = " "
        Next
        DataGridView3.Rows(qq).Cells(0).Value = Int(Val(ComboBox5.Text))

        If Lit_Nam = "T" Then
            ' In this branch the casing diameter and wall go into cells 1 to 5 and the pipe values
            ' move to cells 6 and 7.
            DataGridView3.Rows(qq).Cells(1).Value = dia_trFyt
            DataGridView3.Rows(qq).Cells(2).Value = dia_trFyt
            DataGridView3.Rows(qq).Cells(3).Value = tol_stFyt
            DataGridView3.Rows(qq).Cells(4).Value = tol_stFyt
            DataGridView3.Rows(qq).Cells(5).Value = dia_trFyt * 0.5
            DataGridView3.Rows(qq).Cells(6).Value = dia_trTr
            DataGridView3.Rows(qq).Cells(7).Value = tol_st
            DataGridView3.Rows(qq).Cells(8).Value = Val(TextBox11.Text)
            ' TextBox13 + TextBox14 + dia_trFyt + TextBox15, e.g. 100 + 150 + 325 + 100 = 675.
            DataGridView3.Rows(qq).Cells(9).Value = Val(TextBox13.Text) + Val(TextBox14.Text) + dia_trFyt + Val(TextBox15.Text)
            DataGridView3.Rows(qq).Cells(10).Value = Val(TextBox26.Text)
            DataGridView3.Rows(qq).Cells(11).Value = Val(TextBox10.Text)
            DataGridView3.Rows(qq).Cells(12).Value = dia_trFyt

            DataGridView3.Rows(qq).Cells(17).Value = TextBox2.Text
            DataGridView3.Rows(qq).Cells(18).Value = "В фут." + TextBox2.Text
            DataGridView3.Rows(qq).Cells(19).Value = TextBox4.Text
            DataGridView3.Rows(qq).Cells(20).Value = TextBox5.Text
            DataGridView3.Rows(qq).Cells(21).Value = TextBox6.Text
            DataGridView3.Rows(qq).Cells(22).Value = "В футляре" + TextBox2.Text
            DataGridView3.Rows(qq).Cells(23).Value = Rez_KodCoz
            DataGridView3.Rows(qq).Cells(24).Value = Rez_KodCozFyt
        Else


            ' Pipe diameter, wall and Rez_KodCoz fill cells 1 to 3 and the casing's matching three
            ' fill cells 9 to 11; for "W" the next block replaces them.
            DataGridView3.Rows(qq).Cells(1).Value = dia_trTr
            DataGridView3.Rows(qq).Cells(2).Value = tol_st
            DataGridView3.Rows(qq).Cells(3).Value = Rez_KodCoz
            DataGridView3.Rows(qq).Cells(9).Value = dia_trFyt
            DataGridView3.Rows(qq).Cells(10).Value = tol_stFyt
            DataGridView3.Rows(qq).Cells(11).Value = Rez_KodCozFyt

            DataGridView3.Rows(qq).Cells(17).Value = TextBox2.Text
            DataGridView3.Rows(qq).Cells(18).Value = "В фут" + TextBox2.Text
            DataGridView3.Rows(qq).Cells(19).Value = TextBox4.Text
            DataGridView3.Rows(qq).Cells(20).Value = TextBox5.Text
            DataGridView3.Rows(qq).Cells(21).Value = TextBox6.Text
            DataGridView3.Rows(qq).Cells(22).Value = "В фут"
            DataGridView3.Rows(qq).Cells(23).Value = Rez_KodCoz
            DataGridView3.Rows(qq).Cells(24).Value = Rez_KodCozFyt
        End If
        ' Same values as the "T" branch, overwriting what the Else branch wrote for "W", including
        ' cell 22, whose text here also carries TextBox2.
        If Lit_Nam = "W" Then
            DataGridView3.Rows(qq).Cells(1).Value = dia_trFyt
            DataGridView3.Rows(qq).Cells(2).Value = dia_trFyt
            DataGridView3.Rows(qq).Cells(3).Value = tol_stFyt
            DataGridView3.Rows(qq).Cells(4).Value = tol_stFyt
            DataGridView3.Rows(qq).Cells(5).Value = dia_trFyt * 0.5
            DataGridView3.Rows(qq).Cells(6).Value = dia_trTr
            DataGridView3.Rows(qq).Cells(7).Value = tol_st
            DataGridView3.Rows(qq).Cells(8).Value = Val(TextBox11.Text)
            DataGridView3.Rows(qq).Cells(9).Value = Val(TextBox13.Text) + Val(TextBox14.Text) + dia_trFyt + Val(TextBox15.Text)
            DataGridView3.Rows(qq).Cells(10).Value = Val(TextBox26.Text)
            DataGridView3.Rows(qq).Cells(11).Value = Val(TextBox10.Text)
            DataGridView3.Rows(qq).Cells(12).Value = dia_trFyt

            DataGridView3.Rows(qq).Cells(17).Value = TextBox2.Text
            DataGridView3.Rows(qq).Cells(18).Value = "В фут." + TextBox2.Text
            DataGridView3.Rows(qq).Cells(19).Value = TextBox4.Text
            DataGridView3.Rows(qq).Cells(20).Value = TextBox5.Text
            DataGridView3.Rows(qq).Cells(21).Value = TextBox6.Text
            DataGridView3.Rows(qq).Cells(22).Value = "В футляре" + TextBox2.Text
            DataGridView3.Rows(qq).Cells(23).Value = Rez_KodCoz
            DataGridView3.Rows(qq).Cells(24).Value = Rez_KodCozFyt
        End If

        GroupBox4.Visible = False
        ' Both casing values are cleared only after the row has read Rez_KodCozFyt.
        Met_fyt = 0
        Rez_KodCozFyt = 0

    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        ' Same pattern as CheckBox2 with GroupBox5, placed at the same point as GroupBox4, so the
        ' two overlap when both are visible.
        If CheckBox4.Checked Then DataGridView1.Visible = True
        GroupBox5.Visible = True
        GroupBox5.Location = New Point(450, 2)
    End Sub

End Class
