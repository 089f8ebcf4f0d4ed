' Lets the user choose pipe catalogue entries and pick line points in AutoCAD for a form that is
' split across several files. ComboBox10 to ComboBox12 form a cascade that narrows DataGridView12
' rows by type prefix, then by the first value, then by the second. ViewMode is set by the view
' buttons and decides which coordinate box gets which picked coordinate. The start pick fills T1
' and tw1, and the direction pick rubber-bands from tw1. The end pick overwrites both, so
' direction picks refer to whichever point was picked last.
Imports Autodesk.AutoCAD.Interop
Partial Public Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Lists the distinct column 1 values of rows whose column 0 starts with the same four
    ''' characters as ComboBox10. The list always begins with "0". Tschtor is 1-based and remembers
    ''' the values already added, so it holds at most 50 distinct entries.
    ''' </summary>
    Private Sub ComboBox10_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.SelectedIndexChanged
        Dim Tschtor(50) As Object
        Dim n2 As Integer = 0

        ComboBox11.Items.Clear()
        ComboBox11.Items.Add("0")
        ComboBox11.Text = 0
        ComboBox12.Text = 0
        ' Count - 2 leaves out the grid's last row, which is the empty new-row line.
        For i = 0 To DataGridView12.Rows.Count - 2
            If Mid(DataGridView12.Rows(i).Cells(0).Value, 1, 4) <> Mid(ComboBox10.Text, 1, 4) Then
                Continue For

            Else

                For n1 = 1 To n2
                    If Tschtor(n1) = DataGridView12.Rows(i).Cells(1).Value Then
                        GoTo 1010
                    End If
                Next
                n2 = n2 + 1
                Tschtor(n2) = DataGridView12.Rows(i).Cells(1).Value
                ComboBox11.Items.Add(DataGridView12.Rows(i).Cells(1).Value)
            End If
1010:
        Next

        ' "Отвод" replaces the grid-based list with fixed choices. Str(50 + iK*50) gives 50, 100,
        ' … 350, and Str puts a leading space before positive numbers. The second list holds
        ' angles from 15 to 180 in steps of 15.
        If ComboBox10.Text = "Отвод" Then
            ComboBox11.Items.Clear()
            For iK = 0 To 6
                ComboBox11.Items.Add(Str(50 + (iK * 50)))
            Next
            ComboBox11.Text = "100"
            ComboBox12.Items.Clear()
            ComboBox12.Items.Add("15")
            ComboBox12.Items.Add("30")
            ComboBox12.Items.Add("45")
            ComboBox12.Items.Add("60")
            ComboBox12.Items.Add("75")
            ComboBox12.Items.Add("90")
            ComboBox12.Items.Add("105")
            ComboBox12.Items.Add("120")
            ComboBox12.Items.Add("135")
            ComboBox12.Items.Add("150")
            ComboBox12.Items.Add("165")
            ComboBox12.Items.Add("180")
            ComboBox12.Text = "90"

        End If

    End Sub

    ''' <summary>
    ''' Narrows further: it lists distinct column 2 values from rows that match the ComboBox10
    ''' prefix and whose column 1 equals ComboBox11. The fixed "Отвод" lists are left untouched.
    ''' </summary>
    Private Sub ComboBox11_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged
        Dim Tschtor(50) As Object
        Dim n2 As Integer = 0


        If ComboBox10.Text = "Отвод" Then Exit Sub
        ComboBox12.Items.Clear()
        ComboBox12.Items.Add("0")
        For i = 0 To DataGridView12.Rows.Count - 2
            If Mid(DataGridView12.Rows(i).Cells(0).Value, 1, 4) <> Mid(ComboBox10.Text, 1, 4) Then
                Continue For
            Else
                If DataGridView12.Rows(i).Cells(1).Value <> ComboBox11.Text Then Continue For
                For n1 = 1 To n2
                    If Tschtor(n1) = DataGridView12.Rows(i).Cells(2).Value Then
                        GoTo 1010
                    End If
                Next
                n2 = n2 + 1
                Tschtor(n2) = DataGridView12.Rows(i).Cells(2).Value
                ComboBox12.Items.Add(DataGridView12.Rows(i).Cells(2).Value)
            End If
1010:
        Next


    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        n_CtR_Tryb = -1
        Button31.Enabled = True
    End Sub


    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_left ")
    End Sub

    Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_top ")
    End Sub

    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_front ")
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        Me.Size = New System.Drawing.Size(1170, 900)
    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
        Me.Size = New System.Drawing.Size(100, 80)
    End Sub

    ''' <summary>
    ''' Records the chosen catalogue row in n_CtR_Tryb and readies Button31. TextBox15 keeps a
    ''' running sum: each click adds column 10 to the number already in the box, read with Val.
    ''' </summary>
    Private Sub DataGridView13_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView13.CellContentClick

        ' A header click gives RowIndex -1 and is ignored; -1 elsewhere means no catalogue row is
        ' chosen.
        If e.RowIndex < 0 Then Exit Sub
        n_CtR_Tryb = e.RowIndex
        Button31.Enabled = True
        Button31.Text = "Нажмите кнопку и закрепите элемент"
        TextBox14.Text = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value
        TextBox15.Text = DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value + Val(TextBox15.Text)
        DataGridView13.Rows(n_CtR_Tryb).Selected = False
    End Sub

    ''' <summary>
    ''' The form hides while the user picks in the drawing. On Error jumps straight to Me.Show, so a
    ''' cancelled or failed pick still brings the form back. tw1 keeps the start point as the
    ''' rubber-band base for Button2.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
        On Error GoTo 1
        n_CtR_Tryb = -1
        Prompt = Chr(13) + Chr(10) + "Укажите точку начала линии"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        tw1(2) = T1(2)

        ' The boxes show the pipe frame (TextBox10/11/12). In the front view the drawing's Y
        ' becomes the third box and Z the second. In the left view Z goes to the first box and X
        ' to the second.
        If ViewMode = "_top " Then
            TextBox10.Text = T1(0)
            TextBox11.Text = T1(1)
            TextBox12.Text = T1(2)
        End If
        If ViewMode = "_front " Then
            TextBox10.Text = T1(0)
            TextBox12.Text = T1(1)
            TextBox11.Text = T1(2)
        End If
        If ViewMode = "_left " Then
            TextBox11.Text = T1(0)
            TextBox12.Text = T1(1)
            TextBox10.Text = T1(2)
        End If

1:      Me.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Hide()
        On Error GoTo 1
        Prompt = Chr(13) + Chr(10) + "Укажите точку направления  линии"
        ' Rubber-bands from tw1. Whichever point was picked last, start or end, serves as the
        ' base.
        T2 = ThisDrawing.Utility.GetPoint(tw1, Prompt)
        If ViewMode = "_top " Then
            TextBox16.Text = T2(0)
            TextBox17.Text = T2(1)
            ' In the top view the third box keeps the start point's Z.
            TextBox18.Text = T1(2)
            ' A temporary line is added only to read its Angle, the XY-plane angle in radians. The
            ' angle is scaled by 180 / Pi0 for TextBox26 and stored in LineAngle, then the line is
            ' deleted.
            lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
            TextBox26.Text = lineLi.Angle * 180 / Pi0
            LineAngle = lineLi.Angle
            lineLi.Delete()
        End If
        If ViewMode = "_front " Then

            TextBox16.Text = T2(0)
            TextBox18.Text = T2(1)
            TextBox17.Text = T2(2)
        End If
        If ViewMode = "_left " Then

            TextBox17.Text = T2(0)
            TextBox18.Text = T2(1)
            TextBox16.Text = T2(2)
        End If

        ' These lines normalise T2 − T1 into a unit direction, in every view. For example, T1 =
        ' (0,0,0) and T2 = (3,4,0) give a length of 5 and a direction of (0.6, 0.8, 0).
        DirectionX = (T2(0) - T1(0)) / ((((T2(0) - T1(0)) ^ 2 + (T2(1) - T1(1)) ^ 2 + (T2(2) - T1(2)) ^ 2)) ^ 0.5)
        DirectionY = (T2(1) - T1(1)) / ((((T2(0) - T1(0)) ^ 2 + (T2(1) - T1(1)) ^ 2 + (T2(2) - T1(2)) ^ 2)) ^ 0.5)
        DirectionZ = (T2(2) - T1(2)) / ((((T2(0) - T1(0)) ^ 2 + (T2(1) - T1(1)) ^ 2 + (T2(2) - T1(2)) ^ 2)) ^ 0.5)
1:      Me.Show()
    End Sub

    ''' <summary>
    ''' Picks the end point into TextBox20–22 with the same per-view mapping as the start. It also
    ''' overwrites T1 and tw1, so a later direction pick starts from this end point.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Hide()
        On Error GoTo 1
        n_CtR_Tryb = -1
        Prompt = Chr(13) + Chr(10) + "Укажите точку конца линии"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        tw1(2) = T1(2)
        If ViewMode = "_top " Then
            TextBox20.Text = T1(0)
            TextBox21.Text = T1(1)
            TextBox22.Text = T1(2)
        End If
        If ViewMode = "_front " Then
            TextBox20.Text = T1(0)
            TextBox22.Text = T1(1)
            TextBox21.Text = T1(2)
        End If
        If ViewMode = "_left " Then
            TextBox21.Text = T1(0)
            TextBox22.Text = T1(1)
            TextBox20.Text = T1(2)
        End If
1:      Me.Show()


    End Sub

    ''' <summary>
    ''' Direction pick at the end point, shown in TextBox23–25. Unlike Button2, it computes no angle
    ''' and no direction vector.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Hide()
        On Error GoTo 1
        Prompt = Chr(13) + Chr(10) + "Укажите точку направления  линии"
        T2 = ThisDrawing.Utility.GetPoint(tw1, Prompt)
        If ViewMode = "_top " Then
            TextBox23.Text = T2(0)
            TextBox24.Text = T2(1)
            TextBox25.Text = T1(2)
        End If
        If ViewMode = "_front " Then
            TextBox23.Text = T2(0)
            TextBox25.Text = T2(1)
            TextBox24.Text = T2(2)
        End If
        If ViewMode = "_left " Then
            TextBox24.Text = T2(0)
            TextBox25.Text = T2(1)
            TextBox23.Text = T2(2)
        End If
1:      Me.Show()
    End Sub

    ''' <summary>
    ''' The trailing space in each ViewMode value is part of the string that the pick handlers
    ''' compare against, so it must stay. This view also moves GroupBox9 into place.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_top ")
        ViewMode = "_top "
        GroupBox9.Location = New Point(6, 32)
    End Sub

    ''' <summary>
    ''' Switches AutoCAD to the front view and sets the matching ViewMode; GroupBox9 is not moved
    ''' here.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_front ")
        ViewMode = "_front "

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_left ")
        ViewMode = "_left "

    End Sub

    Private Sub TextBox26_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox26.TextChanged

    End Sub


End Class
