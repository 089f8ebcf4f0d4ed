' Fills one row of DataGridView3, indexed by m_me, from three combo boxes and a value in
' DataGridView2, then derives counts and weighted totals for that row. ButPacKol_Perm first clears
' the row's flag and count cells, then sets them from the selected values, and finally sums the
' cells against the arrays V_bet, V_Gid and V_Vec. Changing ComboBox2 recomputes ComboBox3 from
' the row's cells 7 and 8. Three buttons close GroupBox2, show TabControl1 and store a method code
' in Met_rac.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors

Namespace Ychastok
Partial Public Class Kan_kol
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox2 As GroupBox

    Private Sub ButPacKol_Perm()
        ' Cells 11 to 40 are zeroed first so that flags from an earlier run do not survive. Only
        ' the branches below that match the new values set cells back to 1.
        For i As Integer = 11 To 40
            DataGridView3.Rows(m_me).Cells(i).Value = 0
        Next
        ' A combo box showing 0 leaves the matching cell as it was instead of overwriting it.
        If ComboBox1.Text = 0 Then GoTo 11
        DataGridView3.Rows(m_me).Cells(4).Value = ComboBox1.Text
11:
        If ComboBox2.Text = 0 Then GoTo 22
        DataGridView3.Rows(m_me).Cells(7).Value = ComboBox2.Text
22:
        If ComboBox3.Text = 0 Then GoTo 33
        DataGridView3.Rows(m_me).Cells(8).Value = ComboBox3.Text
33:

        ' A cell 4 value of 1000, 1500 or 2000 raises one flag cell. DataGridView2 cell 2 then
        ' picks one more flag; for 1000 there are only two choices.
        If DataGridView3.Rows(m_me).Cells(4).Value = 1000 Then
            DataGridView3.Rows(m_me).Cells(11).Value = 1
            If DataGridView2.Rows(m_me).Cells(2).Value = 1 Then
                DataGridView3.Rows(m_me).Cells(21).Value = 1
            Else
                DataGridView3.Rows(m_me).Cells(22).Value = 1
            End If
        End If
        If DataGridView3.Rows(m_me).Cells(4).Value = 1500 Then
            DataGridView3.Rows(m_me).Cells(12).Value = 1
            If DataGridView2.Rows(m_me).Cells(2).Value = 1 Then
                DataGridView3.Rows(m_me).Cells(23).Value = 1
            ElseIf DataGridView2.Rows(m_me).Cells(2).Value = 2 Then
                DataGridView3.Rows(m_me).Cells(24).Value = 1
            Else
                DataGridView3.Rows(m_me).Cells(26).Value = 1
            End If
        End If
        If DataGridView3.Rows(m_me).Cells(4).Value = 2000 Then
            DataGridView3.Rows(m_me).Cells(13).Value = 1
            If DataGridView2.Rows(m_me).Cells(2).Value = 1 Then
                DataGridView3.Rows(m_me).Cells(27).Value = 1
            ElseIf DataGridView2.Rows(m_me).Cells(2).Value = 2 Then
                DataGridView3.Rows(m_me).Cells(28).Value = 1
            Else
                DataGridView3.Rows(m_me).Cells(30).Value = 1
            End If
        End If
        ' Cell 7 is split greedily into 900, 600 and 300 parts and rewritten as their sum, so it
        ' rounds down to a multiple of 300. For example, 2000 gives a1=2, b1=0 and c1=0, and cell
        ' 7 becomes 1800.
        Dim a1 As Object = Int(DataGridView3.Rows(m_me).Cells(7).Value / 900)
        Dim b1 As Object = Int((DataGridView3.Rows(m_me).Cells(7).Value - (a1 * 900)) / 600)
        Dim c1 As Object = Int((DataGridView3.Rows(m_me).Cells(7).Value - (a1 * 900) - (b1 * 600)) / 300)
        DataGridView3.Rows(m_me).Cells(7).Value = (a1 * 900) + (b1 * 600) + (c1 * 300)

        If DataGridView3.Rows(m_me).Cells(4).Value = 1000 Then
            DataGridView3.Rows(m_me).Cells(16).Value = a1
            DataGridView3.Rows(m_me).Cells(15).Value = b1
            DataGridView3.Rows(m_me).Cells(14).Value = c1
        End If
        ' For 1500 and 2000 the 300 count c1 is not stored.
        If DataGridView3.Rows(m_me).Cells(4).Value = 1500 Then
            DataGridView3.Rows(m_me).Cells(18).Value = a1
            DataGridView3.Rows(m_me).Cells(17).Value = b1
        End If
        If DataGridView3.Rows(m_me).Cells(4).Value = 2000 Then
            DataGridView3.Rows(m_me).Cells(20).Value = a1
            DataGridView3.Rows(m_me).Cells(19).Value = b1
        End If

        If DataGridView2.Rows(m_me).Cells(2).Value = 0 Then
            DataGridView3.Rows(m_me).Cells(36).Value = 1
        Else
            DataGridView3.Rows(m_me).Cells(37).Value = 1
        End If
        DataGridView3.Rows(m_me).Cells(34).Value = 1
        Dim d1 As Integer = 325
        ' d1 is 325 only when DataGridView2 cell 2 is 1; otherwise it is 365.
        If DataGridView2.Rows(m_me).Cells(2).Value <> 1 Then d1 = 365
        ' Example: ComboBox3 1625 and d1 325 give a=1300, b=4 and c=1. Cell 33 becomes 1, cell 32
        ' becomes 1 and cell 35 becomes 100/70 ≈ 1.43, which is left unrounded.
        Dim a As Object = ComboBox3.Text - d1
        Dim b As Object = Int(a / 300)
        Dim c As Object = Int(b / 3)
        DataGridView3.Rows(m_me).Cells(33).Value = c
        DataGridView3.Rows(m_me).Cells(32).Value = b - (c * 3)
        DataGridView3.Rows(m_me).Cells(35).Value = (a - (b * 300)) / 70
        DataGridView3.Rows(m_me).Cells(9).Value = 0
        DataGridView3.Rows(m_me).Cells(38).Value = 0
        DataGridView3.Rows(m_me).Cells(39).Value = 0
        ' Cells 11 to 34 are weighted by array entries 1 to 24. The three total cells are reset
        ' beforehand because += accumulates into them.
        For k As Integer = 1 To 24
            DataGridView3.Rows(m_me).Cells(9).Value += DataGridView3.Rows(m_me).Cells(10 + k).Value * V_bet(k)
            DataGridView3.Rows(m_me).Cells(38).Value += DataGridView3.Rows(m_me).Cells(10 + k).Value * V_Gid(k)
            DataGridView3.Rows(m_me).Cells(39).Value += DataGridView3.Rows(m_me).Cells(10 + k).Value * V_Vec(k)
        Next
    End Sub


    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Val yields 0 for text with no leading number.
        Dim a As Object = (DataGridView3.Rows(m_me).Cells(7).Value + DataGridView3.Rows(m_me).Cells(8).Value) - Val(ComboBox2.Text)
        ' Example: cells 7 and 8 equal to 900 and 1000 with ComboBox2 at 1700 give a=200. The
        ' message reports 50 and ComboBox3 becomes 250.
        If a < 250 Then
            MsgBox(" Внимание! горловина выступает над землей на " + String.Format("{0:n0}", 250 - a) + " mm")
            a = 250
        End If
        ComboBox3.Text = a
    End Sub

    ''' <summary>
    ''' All three buttons do the same thing and differ only in the code stored in Met_rac.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Me.GroupBox2.Visible = False
        Me.TabControl1.Visible = True
        Met_rac = "B"
    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Me.GroupBox2.Visible = False
        Me.TabControl1.Visible = True
        Met_rac = "K"
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Me.GroupBox2.Visible = False
        Me.TabControl1.Visible = True
        Met_rac = "K2"
    End Sub
End Class
End Namespace
