' Partial form code whose handler moves DataGridView5 to a fixed position and makes two labels and
' two combo boxes visible.
Partial Public Class frmKanal
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Sets only the grid's top-left corner, in pixels within its container; the grid's size
        ' stays the same.
        DataGridView5.Location = New Point(25, 882)

        Label47.Visible = True
        Label48.Visible = True
        ComboBox36.Visible = True
        ComboBox37.Visible = True
    End Sub

End Class
