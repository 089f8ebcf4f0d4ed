' Lets the user pick a point in the drawing and builds a legend around it, then fills
' DataGridView6 with a matching table. Code labels are drawn as text of height 2 on the
' ЛинХарУчастков layer, which is coloured red. They sit in four columns 15 units apart, and each
' label is 3 units below the one before it. Headings go on layer "0" above the columns. Each
' column gets one grid row, keyed by its first label. The method works through the shared point
' fields T1 and tw2 and finally enables Button35.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click
        ' The form is hidden so the user can pick in the drawing. GetPoint blocks until a point is
        ' given, and Me.Show brings the form back, also when the prompt is cancelled.
        Me.Hide()
        Try
            T1 = ThisDrawing.Utility.GetPoint(, "Укажите точку")
        Catch ex As System.Exception
            Me.Show()
            Exit Sub
        End Try
        ' The layer is activated before the colour is set, so the labels added below go onto it in
        ' red.
        Sloi_Active("ЛинХарУчастков")
        ' устанавливаем новый цвет
        Massivy.Color.SetRGB(255, 0, 0)
        ' присваиваем цвет слою
        layerObj.TrueColor = Massivy.Color

        tw1(0) = T1(0)
        tw1(1) = T1(1)

        Dim vText As AcadText
        Dim irow As Integer = 0


        ' The first column starts at the picked X, with its first label 3 units below the pick. A
        ' pick at (100, 50) puts S1 at Y 47 and S9 at Y 23.
        tw2(0) = T1(0)
        tw2(1) = T1(1)
        tw2(1) = tw2(1) - 3

        vText = ThisDrawing.ModelSpace.AddText("S1", tw2, 2)
        tw2(1) = tw2(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("S2", tw2, 2)
        tw2(1) = tw2(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("S3", tw2, 2)
        tw2(1) = tw2(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("S4", tw2, 2)
        tw2(1) = tw2(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("S5", tw2, 2)
        tw2(1) = tw2(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("S6", tw2, 2)
        tw2(1) = tw2(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("S7", tw2, 2)
        tw2(1) = tw2(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("S8", tw2, 2)
        tw2(1) = tw2(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("S9", tw2, 2)

        ' irow starts at 0, so the values go into the grid's first rows. They line up with the
        ' rows added here only when DataGridView6 starts empty.
        DataGridView6.Rows.Add()
        ' Only the first label of the column, S1, gets a grid row. The row holds the label twice,
        ' the single-letter group code, the numeric values, the layer name and the column's
        ' heading.
        DataGridView6.Rows(irow).Cells(0).Value = "S1"
        DataGridView6.Rows(irow).Cells(1).Value = "S1"
        DataGridView6.Rows(irow).Cells(2).Value = "S"
        DataGridView6.Rows(irow).Cells(3).Value = "0"
        DataGridView6.Rows(irow).Cells(4).Value = "0"
        DataGridView6.Rows(irow).Cells(5).Value = "1"
        DataGridView6.Rows(irow).Cells(6).Value = "6000"
        DataGridView6.Rows(irow).Cells(7).Value = "ЛинХарУчастков"
        DataGridView6.Rows(irow).Cells(8).Value = "Сечения"
        irow = irow + 1

        ' Each next column is X + 15, with its labels restarting at Y − 3 and stepping down 3 per
        ' label.
        tw2(0) = T1(0) + 15
        tw2(1) = T1(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("Г_Сух", tw2, 2)
        tw2(1) = T1(1) - 6
        DataGridView6.Rows.Add()
        vText = ThisDrawing.ModelSpace.AddText("Г_Мок", tw2, 2)
        DataGridView6.Rows(irow).Cells(0).Value = "Г_Сух"
        DataGridView6.Rows(irow).Cells(1).Value = "Г_Сух"
        DataGridView6.Rows(irow).Cells(2).Value = "Г"
        DataGridView6.Rows(irow).Cells(3).Value = "0"
        DataGridView6.Rows(irow).Cells(4).Value = "0"
        DataGridView6.Rows(irow).Cells(5).Value = "1"
        DataGridView6.Rows(irow).Cells(6).Value = "7000"
        DataGridView6.Rows(irow).Cells(7).Value = "ЛинХарУчастков"
        DataGridView6.Rows(irow).Cells(8).Value = "Грунт"
        irow = irow + 1

        tw2(0) = T1(0) + 30
        tw2(1) = T1(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("Д_Газ", tw2, 2)
        tw2(1) = T1(1) - 6
        vText = ThisDrawing.ModelSpace.AddText("Д_Лег", tw2, 2)
        tw2(1) = T1(1) - 9
        DataGridView6.Rows.Add()
        vText = ThisDrawing.ModelSpace.AddText("Д_Тяжг", tw2, 2)
        DataGridView6.Rows(irow).Cells(0).Value = "Д_Газ"
        DataGridView6.Rows(irow).Cells(1).Value = "Д_Газ"
        DataGridView6.Rows(irow).Cells(2).Value = "Д"
        DataGridView6.Rows(irow).Cells(3).Value = "0"
        DataGridView6.Rows(irow).Cells(4).Value = "0"
        DataGridView6.Rows(irow).Cells(5).Value = "1"
        DataGridView6.Rows(irow).Cells(6).Value = "9000"
        DataGridView6.Rows(irow).Cells(7).Value = "ЛинХарУчастков"
        DataGridView6.Rows(irow).Cells(8).Value = "Дорога"
        irow = irow + 1

        tw2(0) = T1(0) + 45
        tw2(1) = T1(1) - 3
        vText = ThisDrawing.ModelSpace.AddText("У_Норм", tw2, 2)
        tw2(1) = T1(1) - 6
        DataGridView6.Rows.Add()
        vText = ThisDrawing.ModelSpace.AddText("У_Стес", tw2, 2)
        DataGridView6.Rows(irow).Cells(0).Value = "У_Норм"
        DataGridView6.Rows(irow).Cells(1).Value = "У_Норм"
        DataGridView6.Rows(irow).Cells(2).Value = "У"
        DataGridView6.Rows(irow).Cells(3).Value = "0"
        DataGridView6.Rows(irow).Cells(4).Value = "0"
        DataGridView6.Rows(irow).Cells(5).Value = "1"
        DataGridView6.Rows(irow).Cells(6).Value = "8000"
        DataGridView6.Rows(irow).Cells(7).Value = "ЛинХарУчастков"
        DataGridView6.Rows(irow).Cells(8).Value = "Условия"

        irow = irow + 1


        ' Headings go on layer "0" at Y + 5, at the same X offsets as their columns (0, 15, 30,
        ' 45).
        Sloi_Active("0")
        tw2(0) = T1(0)
        tw2(1) = T1(1) + 5
        vText = ThisDrawing.ModelSpace.AddText("Cечения", tw2, 2)

        tw2(0) = T1(0) + 15
        vText = ThisDrawing.ModelSpace.AddText("Грунт", tw2, 2)

        tw2(0) = T1(0) + 30
        vText = ThisDrawing.ModelSpace.AddText("Дор.Нагрузка", tw2, 2)

        tw2(0) = T1(0) + 45
        tw2(0) = T1(0) + 45
        vText = ThisDrawing.ModelSpace.AddText("Условия", tw2, 2)

        ' The viewport is regenerated so the new text shows before the form returns.
        ThisDrawing.Regen(AcRegenType.acActiveViewport)
        Me.Show()
        ' The green, enabled Button35 shows that the legend and table exist.
        Button35.BackColor = System.Drawing.Color.Green
        Button35.Enabled = True
    End Sub

End Class
