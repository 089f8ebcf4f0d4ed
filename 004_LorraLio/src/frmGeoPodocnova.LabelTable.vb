' Collects text labels from the open drawing into two grids and writes both grids to text files.
' The user picks sample labels one at a time into DataGridView6, which stores the text, default
' values and the label's layer. A later step finds each row's column 1 text inside its column 0
' text, stores the character counts before and after it, and saves the table to Name_nad.txt. The
' collection step scans model space and copies every text entity on a listed layer, with its
' insertion point, into DataGridView7, then saves that grid to Koord_nad.txt.
Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents DataGridView6 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView7 As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    Dim Nom_poz As Integer
    Dim xx As Object
    Dim X_ming As Object
    Dim Y_ming As Object

    Private Sub Button33_Click(sender As Object, e As EventArgs) Handles Button33.Click
        Me.Hide()
        Try
            ' GetPoint raises when the pick is cancelled, so the handler shows the form again and
            ' leaves X_ming, Y_ming and Button34 unchanged.
            T1 = ThisDrawing.Utility.GetPoint(, "Укажите левый нижний угол")
        Catch ex As Exception
            Me.Show()
            Exit Sub
        End Try

        X_ming = T1(0)
        Y_ming = T1(1)

        ' Button34 becomes usable only after a corner has been picked.
        Button34.Enabled = True
        Button34.BackColor = Color.LightGreen
        Me.Show()

    End Sub
    Private Sub Button35_Click(sender As Object, e As EventArgs) Handles Button35.Click

        Dim NN As Integer

        ' With the grid's new-row placeholder present, RowCount - 1 is the index that Rows.Add
        ' gives the inserted row.
        NN = DataGridView6.RowCount - 1

        Dim ss, p As Object

        Me.Hide()
        ' A cancelled pick or a failed property read jumps to pp, so the form is shown again.
        On Error GoTo pp
        ss = ThisDrawing.ModelSpace
        p = " "
        ThisDrawing.Utility.GetEntity(ss, p, "Укажите подпись")

        If (ss Is Nothing) Then
        Else

            Stroka = ss.ObjectName
            If (Stroka = "AcDbMText") OrElse (Stroka = "AcDbText") Then

100:            DataGridView6.Rows.Add()
                ' Columns 0 to 2 all start as the full text, and column 1 is the part Button36
                ' later looks for. Column 7 keeps the layer, which Button37 uses as its filter.
                DataGridView6.Rows(NN).Cells(0).Value = ss.TextString
                DataGridView6.Rows(NN).Cells(1).Value = ss.TextString
                DataGridView6.Rows(NN).Cells(2).Value = ss.TextString
                DataGridView6.Rows(NN).Cells(3).Value = 0
                DataGridView6.Rows(NN).Cells(4).Value = 0
                DataGridView6.Rows(NN).Cells(5).Value = 1
                DataGridView6.Rows(NN).Cells(6).Value = 1000
                DataGridView6.Rows(NN).Cells(7).Value = ss.Layer

                NN = NN + 1
            End If
        End If
pp:
999:    Me.Show()

    End Sub

    Private Sub Button36_Click(sender As Object, e As EventArgs) Handles Button36.Click
        Button17.Enabled = False

        Dim Len_, Len_1, B1, B2, N, K As Object
        Dim I, J, I1, I2 As Integer
        I1 = 0
        ' RowCount - 2 is the last real row, which leaves out the new-row placeholder.
        I2 = DataGridView6.RowCount - 2

        For I = I1 To I2
            Len_ = Len(DataGridView6.Rows(I).Cells(0).Value)
            Len_1 = Len(DataGridView6.Rows(I).Cells(1).Value)
            N = DataGridView6.Rows(I).Cells(1).Value
            Stroka = DataGridView6.Rows(I).Cells(0).Value
            For K = 1 To Len_
                ' For example, if column 0 is "AB-12" and column 1 is "12", the match is at K = 4,
                ' so B2 = 3 characters before and B1 = 5 - 3 - 2 = 0 after. With no match, cells 3
                ' and 4 keep their values. With several matches, the last one wins.
                If Mid(Stroka, K, Len_1) = N Then
                    B2 = K - 1
                    B1 = Len_ - B2 - Len_1
                    DataGridView6.Rows(I).Cells(3).Value = B2
                    DataGridView6.Rows(I).Cells(4).Value = B1
                End If
            Next K
        Next I

        FileOpen(1, DirR & "Name_nad.txt", OpenMode.Output)
        ' The count line includes the placeholder row, so it is one more than the number of
        ' records. Each record is columns 0 to 6 on separate lines, without the layer.
        PrintLine(1, DataGridView6.Rows.Count)

        For I = 0 To DataGridView6.Rows.Count - 2
            For J = 0 To 6
                PrintLine(1, DataGridView6.Rows(I).Cells(J).Value)
            Next J
        Next I

        FileClose(1)

    End Sub

    Private Sub Button37_Click(sender As Object, e As EventArgs) Handles Button37.Click
        Dim I As Integer

        Me.Hide()
        Button16.Enabled = False
        Button17.Enabled = True
        Dim K As Object
        ' K starts at the index that the next added row will take.
        K = DataGridView7.RowCount - 1


        For Each item In ThisDrawing.ModelSpace

            For I = 0 To DataGridView6.RowCount - 2
                ' Exit For leaves after the first row whose layer matches, so an entity is added
                ' once even when its layer is listed in several rows.
                If DataGridView6.Rows(I).Cells(7).Value <> item.Layer Then
                Else
                    Stroka = item.ObjectName
                    If (Stroka = "AcDbMText") OrElse (Stroka = "AcDbText") Then

100:                    On Error Resume Next
                        ' From here on, errors in reading an entity are ignored and do not stop
                        ' the scan.
                        item.Update()
                        DataGridView7.Rows.Add()
                        DataGridView7.Rows(K).Cells(0).Value = item.TextString
                        xx = item.insertionPoint
                        DataGridView7.Rows(K).Cells(1).Value = xx(0)
                        DataGridView7.Rows(K).Cells(2).Value = xx(1)
                        K = K + 1
                        Err.Clear()
                        Exit For

                    End If
                End If
999:
            Next I
2:
        Next


        FileOpen(1, DirR & "Koord_nad.txt", OpenMode.Output)
        ' The count again includes the placeholder row, and each record is three lines: the text,
        ' then X, then Y.
        PrintLine(1, DataGridView7.Rows.Count)

        For K = 0 To DataGridView7.Rows.Count - 2
            For I = 0 To 2
                PrintLine(1, DataGridView7.Rows(K).Cells(I).Value)
            Next I
        Next K
        FileClose(1)

        Me.Show()
    End Sub

    Private Sub dataGridView6_CellBeginEdit( _
        sender As Object, _
        e As DataGridViewCellCancelEventArgs _
    ) Handles DataGridView6.CellBeginEdit
        Me.Text = _
            String.Format( _
                "Editing Cell at ({0}, {1})", _
                e.ColumnIndex, e.RowIndex _
            )
    End Sub

    Private Sub dataGridView6_CellEndEdit( _
        sender As Object, _
        e As DataGridViewCellEventArgs _
    ) Handles DataGridView6.CellEndEdit
        Me.Text = _
            String.Format( _
                "Finished Editing Cell at ({0}, {1})", _
                e.ColumnIndex, e.RowIndex _
            )
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Nom_poz is one-based. The first item gives 1, and no selection (-1) gives 0.
        Nom_poz = ComboBox1.SelectedIndex + 1
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged_1(sender As Object, e As EventArgs)
        Nom_poz = ComboBox1.SelectedIndex + 1
    End Sub

    Private Sub DataGridView6_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView6.CellContentClick
        Dim Nomstroki As Integer

        Nomstroki = e.RowIndex
        ' A click on the header row gives a negative row index.
        If Nomstroki < 0 Then Exit Sub

        ' This overwrites column 4, which Button36 filled with the after-count, with Nom_poz, and
        ' sets column 5 to N_Gryp.
        DataGridView6.Rows(Nomstroki).Cells(4).Value = Nom_poz
        DataGridView6.Rows(Nomstroki).Cells(5).Value = N_Gryp

    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged

    End Sub
End Class
