' Two button handlers drive this part of the form. The first copies every data row of
' DataGridView1 into DataGridView5 as an "Эстакада" section, and finds the widest row along the
' way. It then adds one summary row to DataGridView4 and swaps which panels are visible. The
' second shrinks the form and hides GroupBox4.
Option Compare Text

Partial Public Class frmKanal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset to 0 by the first button once its summary row is written.
    ''' </summary>
    Private i_fyt As Integer
    Friend WithEvents ComboBox37 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox36 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox34 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox24 As System.Windows.Forms.ComboBox

#Region "первая кнопка"
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        ' Running maximum of the row width sum. It starts at 0, so an empty source grid gives a
        ' width of 0.
        Dim mb As Double = 0
        DataGridView5.Visible = True
        DataGridView4.Visible = False
        ' The last data row is the one before the new-row placeholder, or the last row when there
        ' is no placeholder. With an empty grid the value is -1 and the loop does not run.
        n_te = If(DataGridView1.NewRowIndex >= 0, DataGridView1.NewRowIndex, DataGridView1.Rows.Count) - 1 ' Задаем количество строк в таблице - 1
        ' Each source row becomes one new row in DataGridView5. The source columns are copied in a
        ' different order: column 5 goes to cell 4 and column 2 goes to cell 5.
        For i As Integer = 0 To n_te
            n_tryb = DataGridView5.Rows.Add()
            ' Val returns 0 for text that is not a number, so a blank section code is stored as 0.
            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox12.Text) ' код участка
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView1.Rows(i).Cells(0).Value 'km
            DataGridView5.Rows(n_tryb).Cells(2).Value = "Эстакада" 'тип участка
            ' Тип покрытия
            DataGridView5.Rows(n_tryb).Cells(3).Value = DataGridView1.Rows(i).Cells(1).Value
            'ltr
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView1.Rows(i).Cells(5).Value
            ' bpl
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView1.Rows(i).Cells(2).Value
            'hppt
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView1.Rows(i).Cells(3).Value
            'Kset
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(i).Cells(4).Value
            'Kypr
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(i).Cells(6).Value
            'kztpl
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(i).Cells(7).Value
            ' Width is column 2 plus twice column 4 plus column 5. For example, 10 + 2×1.5 + 3
            ' gives 16. The cell values are Objects, so the arithmetic relies on late binding.
            If mb < (DataGridView1.Rows(i).Cells(2).Value + 2 * DataGridView1.Rows(i).Cells(4).Value + DataGridView1.Rows(i).Cells(5).Value) Then
                mb = DataGridView1.Rows(i).Cells(2).Value + 2 * DataGridView1.Rows(i).Cells(4).Value + DataGridView1.Rows(i).Cells(5).Value
            End If

        Next
        GroupBox4.Visible = False
        DataGridView4.Visible = True
        DataGridView5.Visible = False
        n_Str = DataGridView4.Rows.Add() ' Добавляем новую строку
        DataGridView4.Rows(n_Str).Cells(0).Value = Val(TextBox12.Text) ' код участка
        ' Negative half of the ComboBox24 value. For example, 12 gives -6.
        DataGridView4.Rows(n_Str).Cells(1).Value = -Val(ComboBox24.Text) * 0.5  ' Расстояние от оси, м
        DataGridView4.Rows(n_Str).Cells(2).Value = "Эстакада" ' тип участка
        ' The largest width found in the loop above.
        DataGridView4.Rows(n_Str).Cells(3).Value = mb
        DataGridView4.Rows(n_Str).Cells(4).Value = Val(ComboBox24.Text) 'Отметка, м
        DataGridView4.Rows(n_Str).Cells(5).Value = 0 'Уклон,%
        DataGridView4.Rows(n_Str).Cells(6).Value = Val(ComboBox34.Text) 'Уклон,%
        DataGridView4.Rows(n_Str).Cells(7).Value = 0  'Уклон,%
        DataGridView4.Rows(n_Str).Cells(8).Value = Val(ComboBox37.Text)
        DataGridView4.Rows(n_Str).Cells(9).Value = Val(ComboBox36.Text)
        DataGridView4.Location = New Point(25, 82)
        i_fyt = 0
        GroupBox1.Visible = False
    End Sub
#End Region
#Region "Вторая кнопка"
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        ' The fixed size leaves only the top strip of the form visible. GroupBox4 is also moved
        ' far outside that area.
        Me.Size = New Size(1050, 150)
        GroupBox4.Location = New Point(25, 999)
        GroupBox4.Visible = False
    End Sub
#End Region

End Class
