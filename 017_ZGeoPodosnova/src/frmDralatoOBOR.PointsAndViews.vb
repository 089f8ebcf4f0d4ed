' Builds cascading pick lists from grid rows, switches the drawing between three views, and copies
' points picked in the drawing into coordinate text boxes. Button5, Button6 and Button7 set
' Met_poz, which decides how a picked point's coordinates are spread over the text boxes. Button1
' and Button4 store their picked point in tw1, and Button2 and Button3 then use tw1 as the base of
' their rubber-band pick. So a view button should run first, then a start or end pick, then a
' direction pick.
Partial Public Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ComboBox11 with "0" followed by the distinct column-1 values of every row whose
    ''' column 0 starts with the same four characters as ComboBox10. For example, matching rows with
    ''' values 20, 25, 20 give the items 0, 20, 25. Uganes holds the values already added at indices
    ''' 1 to lColum1, and a repeated value jumps to PohodDN without being added.
    ''' </summary>
    Private Sub ComboBox10_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox10.SelectedIndexChanged
        Dim Uganes(50)

        Dim lColum1, lColum, ii As Integer
        ' The last grid row is left out of the scan.
        lColum = DataGridView12.Rows.Count - 2
        ComboBox11.Items.Clear()
        ComboBox11.Items.Add("0")
        ComboBox11.Text = 0
        ComboBox12.Text = 0
        lColum1 = 0
        For ii = 0 To lColum
            If (Mid(DataGridView12.Rows(ii).Cells(0).Value, 1, 4) = Mid(ComboBox10.Text, 1, 4)) Then
                For k = 1 To lColum1
                    If (Uganes(k) = DataGridView12.Rows(ii).Cells(1).Value) Then GoTo PohodDN
                Next
                lColum1 = lColum1 + 1
                Uganes(lColum1) = DataGridView12.Rows(ii).Cells(1).Value
                ComboBox11.Items.Add(DataGridView12.Rows(ii).Cells(1).Value)
            End If
PohodDN:
        Next ii

        ' For this literal selection, the grid-derived list is thrown away and fixed lists are
        ' used instead. ComboBox11 gets 50 to 350 in steps of 50, from kk=0 giving 50 to kk=6
        ' giving 350.
        If (ComboBox10.Text = "Отвод") Then
            ComboBox11.Items.Clear()
            For kk = 0 To 6
                ComboBox11.Items.Add(Str$(50 + kk * 50))
            Next kk
            ComboBox11.Text = "100"
            ' ComboBox12 gets angles from 15 to 180 in steps of 15, with 90 preset.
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
    ''' Fills ComboBox12 with "0" and the distinct column-2 values of rows that match the ComboBox10
    ''' prefix and whose column 1 equals ComboBox11. It uses the same Uganes duplicate check as the
    ''' handler above.
    ''' </summary>
    Private Sub ComboBox11_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged
        Dim Uganes(50)
        Dim lColum1, lColum, ii As Integer
        lColum = DataGridView12.Rows.Count - 2
        ' Returns before the clear, so the fixed angle list set by the ComboBox10 handler stays in
        ' place.
        If (ComboBox10.Text = "Отвод") Then Exit Sub
        ComboBox12.Items.Clear()
        ComboBox12.Items.Add("0")
        lColum1 = 0
        For ii = 0 To lColum
            If (Mid(DataGridView12.Rows(ii).Cells(0).Value, 1, 4) = Mid(ComboBox10.Text, 1, 4)) Then
                If (DataGridView12.Rows(ii).Cells(1).Value <> ComboBox11.Text) Then GoTo PohodDN

                For k = 1 To lColum1
                    If (Uganes(k) = DataGridView12.Rows(ii).Cells(2).Value) Then GoTo PohodDN
                Next
                lColum1 = lColum1 + 1
                Uganes(lColum1) = DataGridView12.Rows(ii).Cells(2).Value
                ComboBox12.Items.Add(DataGridView12.Rows(ii).Cells(2).Value)
            End If
PohodDN:
        Next ii

    End Sub

    Private Sub Button35_Click(sender As System.Object, e As System.EventArgs)
        ' Setting this to -1 clears the grid row chosen in DataGridView13.
        n_CtR_Tryb = -1
        Button31.Enabled = True
    End Sub

    Private Sub Button36_Click(sender As System.Object, e As System.EventArgs)
        ' The trailing space in each string ends that command input, the same as pressing Enter.
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_left ")
    End Sub

    Private Sub Button37_Click(sender As System.Object, e As System.EventArgs)
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_top ")
    End Sub

    Private Sub Button38_Click(sender As System.Object, e As System.EventArgs)
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_front ")
    End Sub

    Private Sub Button33_Click(sender As System.Object, e As System.EventArgs) Handles Button33.Click
        ' Expands the form, while Button34 shrinks it to a small size.
        Me.Size = New Size(1170, 900)
    End Sub

    Private Sub Button34_Click(sender As System.Object, e As System.EventArgs) Handles Button34.Click
        Me.Size = New Size(100, 80)
    End Sub

    Private Sub DataGridView13_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView13.CellContentClick
        ' Clicks on the header row give a RowIndex of -1.
        If e.RowIndex < 0 Then Exit Sub
        n_CtR_Tryb = e.RowIndex
        Button31.Enabled = True
        Button31.Text = "Нажмите кнопку и закрепите элемент"
        TextBox14.Text = DataGridView13.Rows(n_CtR_Tryb).Cells(9).Value
        ' Adds cell 10 to the current value of TextBox15, so clicks add up. For example, "2" plus
        ' a cell value of 3 gives 5.
        TextBox15.Text = (DataGridView13.Rows(n_CtR_Tryb).Cells(10).Value + Val(TextBox15.Text))
        DataGridView13.Rows(n_CtR_Tryb).Selected = 0
    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' The form is hidden so the user can click in the drawing. It is shown again once
        ' GetPoint returns or is cancelled.
        Me.Hide()
        Try
        ' A new start pick clears the grid row chosen in DataGridView13.
        n_CtR_Tryb = -1
        Prompt = vbCrLf + "Укажите точку начала линии"
        ' Cancelling GetPoint throws an error, which the empty Catch swallows. The text boxes then
        ' keep their old values, and Finally shows the form again.
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        tw1(2) = T1(2)

        ' In top view the pick fills TextBox10 and TextBox11, and TextBox1 supplies TextBox12. If
        ' Met_poz matches none of the three strings, the point is copied nowhere.
        If (Met_poz = "_top ") Then
            TextBox10.Text = T1(0)
            TextBox11.Text = T1(1)
            TextBox12.Text = TextBox1.Text
        End If


        ' In front view, with a pick of (10,4,0) and TextBox1 set to "7", TextBox10 gets 10,
        ' TextBox12 gets 4 and TextBox11 gets 7.
        If (Met_poz = "_front ") Then
            TextBox10.Text = T1(0)
            TextBox12.Text = T1(1)
            TextBox11.Text = TextBox1.Text

        End If

        ' In left view the pick fills TextBox11 and TextBox12, and TextBox1 supplies TextBox10.
        If (Met_poz = "_left ") Then
            TextBox11.Text = T1(0)
            TextBox12.Text = T1(1)
            TextBox10.Text = TextBox1.Text
        End If
        Catch
        Finally
        Me.Show()
        End Try
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Hide()
        Try
        Prompt = vbCrLf + "Укажите точку направления  линии"
        ' The rubber band starts at tw1. Button4 also overwrites tw1, so it starts at whichever of
        ' the start or end pick ran last.
        T2 = ThisDrawing.Utility.GetPoint(tw1, Prompt)


        ' This uses the same view mapping as the start pick, but fills TextBox16 to TextBox18.
        If (Met_poz = "_top ") Then
            TextBox16.Text = T2(0)
            TextBox17.Text = T2(1)
            TextBox18.Text = TextBox1.Text
        End If

        If (Met_poz = "_front ") Then
            TextBox16.Text = T2(0)
            TextBox18.Text = T2(1)
            TextBox17.Text = TextBox1.Text
        End If
        If (Met_poz = "_left ") Then
            TextBox17.Text = T2(0)
            TextBox18.Text = T2(1)
            TextBox16.Text = TextBox1.Text
        End If

        Catch
        Finally
        Me.Show()
        End Try
    End Sub
    ''' <summary>
    ''' Works the same as Button1, but writes the end point into TextBox20 to TextBox22.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Me.Hide()
        Try
        n_CtR_Tryb = -1
        Prompt = vbCrLf + "Укажите точку конца линии"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        tw1(2) = T1(2)

        If (Met_poz = "_top ") Then
            TextBox20.Text = T1(0)
            TextBox21.Text = T1(1)
            TextBox22.Text = TextBox1.Text
        End If


        If (Met_poz = "_front ") Then
            TextBox20.Text = T1(0)
            TextBox22.Text = T1(1)
            TextBox21.Text = TextBox1.Text

        End If

        If (Met_poz = "_left ") Then
            TextBox21.Text = T1(0)
            TextBox22.Text = T1(1)
            TextBox20.Text = TextBox1.Text
        End If
        Catch
        Finally
        Me.Show()
        End Try
    End Sub

    ''' <summary>
    ''' Works the same as Button2, but writes into TextBox23 to TextBox25.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Me.Hide()
        Try
        Prompt = vbCrLf + "Укажите точку направления  линии"
        T2 = ThisDrawing.Utility.GetPoint(tw1, Prompt)


        If (Met_poz = "_top ") Then
            TextBox23.Text = T2(0)
            TextBox24.Text = T2(1)
            TextBox25.Text = TextBox1.Text
        End If

        If (Met_poz = "_front ") Then
            TextBox23.Text = T2(0)
            TextBox25.Text = T2(1)
            TextBox24.Text = TextBox1.Text
        End If

        If (Met_poz = "_left ") Then
            TextBox24.Text = T2(0)
            TextBox25.Text = T2(1)
            TextBox23.Text = TextBox1.Text
        End If

        Catch
        Finally
        Me.Show()
        End Try
    End Sub
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_top ")
        Met_poz = "_top "
        ' Only the top view button moves GroupBox9.
        GroupBox9.Location = New Point(6, 32)
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_front ")
        Met_poz = "_front "
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        ThisDrawing.SendCommand("_-view ")
        ThisDrawing.SendCommand("_left ")
        Met_poz = "_left "
    End Sub
End Class
