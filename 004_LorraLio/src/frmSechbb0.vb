''' <summary>
''' Loads three tables into the form's grids and saves them back, sharing one text format for
''' reading and writing. Two tables are keyed by the first letter of NAMES, and the structures table
''' by the full NAMES. Each file holds a column count, then that many plus one header lines, a
''' separator line, and one block per row: one value per line followed by a separator. Loading and
''' saving both copy selected columns into shared arrays, so other code sees the grid data without
''' reading the grids. If no structures file exists, that grid is built from the node arrays with
''' default values.
''' </summary>
Public Class frmSechbb0
  Private Sub frmSechbb0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim j As Integer = 0
    ReadShechBKTG()
    Dim i As Integer
    Dim n As Integer
    ' A missing file leaves DataGridView4 empty and the arrays untouched; the Else branch does all
    ' the reading.
    If Dir$(DirR & "Kanal" & Mid(Names, 1, 1) & ".sec") = "" Then
    Else

      FileOpen(1, DirR & "Kanal" & Mid(Names, 1, 1) & ".sec", OpenMode.Input)

      ' The stored count is the last column index, so 9 means ten header lines are skipped and ten
      ' values are read per row.
      n_Ctol = LineInput(1)
      For i = 0 To n_Ctol
        Stroka = LineInput(1)
      Next i
      Stroka = LineInput(1)
      Do While Not EOF(1)
        DataGridView4.Rows.Add()
        For n = 0 To n_Ctol
          DataGridView4.Item(n, j).Value = LineInput(1)

        Next n

        ' Only columns 0, 1 and 4 are copied into arrays, indexed by grid row from 0.
        Stroi_nse(j) = Val(DataGridView4.Rows(j).Cells(0).Value)
        Stroi_Priv(j) = Val(DataGridView4.Rows(j).Cells(1).Value)
        Stroi_Shir(j) = Val(DataGridView4.Rows(j).Cells(4).Value)
        j = j + 1


        Stroka = LineInput(1)
      Loop
    End If

    '--------- трубы
    FileClose(1)
    ' This has the same layout and loop as the .sec file, but it fills DataGridView5 and copies
    ' columns 0, 3 and 5.
    If Dir$(DirR & "Kanal" & Mid(Names, 1, 1) & ".tryb") = "" Then
    Else
      FileOpen(1, DirR & "Kanal" & Mid(Names, 1, 1) & ".tryb", OpenMode.Input)

      n_Ctol = LineInput(1)
      For i = 0 To n_Ctol
        Stroka = LineInput(1)
      Next i
      Stroka = LineInput(1)
      j = 0
      Do While Not EOF(1)
        DataGridView5.Rows.Add()
        For n = 0 To n_Ctol
          DataGridView5.Item(n, j).Value = LineInput(1)
        Next n
        tryb_nse(j) = Val(DataGridView5.Rows(j).Cells(0).Value)
        tryb_Priv(j) = Val(DataGridView5.Rows(j).Cells(3).Value)
        tryb_Dia(j) = Val(DataGridView5.Rows(j).Cells(5).Value)
        j = j + 1


        Stroka = LineInput(1)
      Loop
    End If

    '-----------Колодцы
    FileClose(1)
    ' Without a saved file, one row is made per node from 1 to Nz. The defaults depend on the
    ' first letter of NAMES.
    If Dir$(DirR & NAMES & "_сооруж.txt") = "" Then
      j = 0
      For i = 1 To Nz
        ' Nodes whose No value is above 2000 get no row. Because j counts only the rows added,
        ' grid rows can fall out of step with i.
        If No(i) > 2000 Then Continue For

        DataGridView3.Rows.Add()
        ' No_k runs before Haim(No_i) is read, so column 1 takes No_i as it stands after that
        ' call.
        No_k(No(i))
        DataGridView3.Item(0, j).Value = NOMKOL(i)
        DataGridView3.Item(1, j).Value = Haim(No_i)
        DataGridView3.Item(2, j).Value = 1
        DataGridView3.Item(3, j).Value = "Колодец"
        If Mid(NAMES, 1, 1) = "T" Then DataGridView3.Item(3, j).Value = "Камера"
        DataGridView3.Item(4, j).Value = 1
        DataGridView3.Item(5, j).Value = 2000
        If Mid(NAMES, 1, 1) = "K" Then DataGridView3.Item(5, j).Value = 1000
        DataGridView3.Item(6, j).Value = 2000
        If Mid(NAMES, 1, 1) = "K" Then DataGridView3.Item(6, j).Value = 0

        ' Columns 7 and 8 are half of columns 5 and 6. For "K" that gives 500 and 0, and for any
        ' other letter 1000 and 1000.
        DataGridView3.Item(7, j).Value = Val(DataGridView3.Rows(j).Cells(5).Value) * 0.5
        DataGridView3.Item(8, j).Value = Val(DataGridView3.Rows(j).Cells(6).Value) * 0.5
        DataGridView3.Item(9, j).Value = 2000
        j = j + 1
      Next i
    Else
      FileOpen(1, DirR & NAMES & "_сооруж.txt", OpenMode.Input)

      n_Ctol = LineInput(1)
      For i = 0 To n_Ctol
        Stroka = LineInput(1)
      Next i
      Stroka = LineInput(1)
      j = 0
      Do While Not EOF(1)

        DataGridView3.Rows.Add()
        DataGridView3.Item(0, j).Value = LineInput(1)
        DataGridView3.Item(1, j).Value = LineInput(1)
        DataGridView3.Item(2, j).Value = LineInput(1)
        DataGridView3.Item(3, j).Value = LineInput(1)
        DataGridView3.Item(4, j).Value = LineInput(1)
        DataGridView3.Item(5, j).Value = LineInput(1)
        DataGridView3.Item(6, j).Value = LineInput(1)
        DataGridView3.Item(7, j).Value = LineInput(1)
        DataGridView3.Item(8, j).Value = LineInput(1)
        DataGridView3.Item(9, j).Value = LineInput(1)

        j = j + 1
        LineInput(1)
      Loop
      FileClose(1)
    End If

  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    FileOpen(1, DirR & "Kanal" & Mid(Names, 1, 1) & ".tryb", OpenMode.Output)

    ' The count is always written as 9, so the file promises ten columns however many the grid
    ' has.
    n_Ctol = 9
    PrintLine(1, n_Ctol)
    Dim i As Integer
    For i = 0 To n_Ctol
      PrintLine(1, DataGridView5.Columns(i).HeaderText)
    Next i
    Stroka = "______________________________________________________"
    PrintLine(1, Stroka)
    Dim n As Object
    Dim k As Object
    Dim j As Integer
    n = DataGridView5.Rows.Count
    ' Stopping at Rows.Count - 2 leaves out the grid's last row. For example, 4 grid rows writes
    ' rows 0 to 2.
    For k = 0 To n - 2
      For j = 0 To n_Ctol
        PrintLine(1, DataGridView5.Rows(k).Cells(j).Value)
        ' Besides writing the file, each cell is copied into TRyb and the three tryb arrays are
        ' refreshed, so saving also updates the in-memory data.
        TRyb(k, j) = DataGridView5.Rows(k).Cells(j).Value
        tryb_nse(k) = Val(DataGridView5.Rows(k).Cells(0).Value)
        tryb_Priv(k) = Val(DataGridView5.Rows(k).Cells(3).Value)
        tryb_Dia(k) = Val(DataGridView5.Rows(k).Cells(5).Value)
      Next j
      PrintLine(1, Stroka)
    Next k


    FileClose(1)
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    ' This writes the .sec file in the layout that the Load handler expects, and fills Cto_iz and
    ' the Stroi arrays as it goes.
    FileOpen(1, DirR & "Kanal" & Mid(Names, 1, 1) & ".sec", OpenMode.Output)

    n_Ctol = 9
    PrintLine(1, n_Ctol)
    Dim i As Integer
    For i = 0 To n_Ctol
      PrintLine(1, DataGridView4.Columns(i).HeaderText)
    Next i
    Stroka = "______________________________________________________"
    PrintLine(1, Stroka)
    Dim k As Integer
    Dim j As Integer
    k = DataGridView4.Rows.Count
    For j = 0 To k - 2
      For i = 0 To n_Ctol
        PrintLine(1, DataGridView4.Rows(j).Cells(i).Value)
        Cto_iz(j, i) = DataGridView4.Rows(j).Cells(i).Value
      Next i
      Stroi_nse(j) = Val(DataGridView4.Rows(j).Cells(0).Value)
      Stroi_Priv(j) = Val(DataGridView4.Rows(j).Cells(1).Value)
      Stroi_Shir(j) = Val(DataGridView4.Rows(j).Cells(4).Value)
      PrintLine(1, Stroka)
    Next j

    FileClose(1)

  End Sub

 
  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

    ' This writes the file whose absence makes the Load handler build default rows, so later loads
    ' read these saved rows instead.
    FileOpen(1, DirR & NAMES & "_сооруж.txt", OpenMode.Output)
    
    n_Ctol = 9
    PrintLine(1, n_Ctol)
    Dim i As Integer
    For i = 0 To n_Ctol
      PrintLine(1, DataGridView3.Columns(i).HeaderText)
    Next i
    Stroka = "______________________________________________________"
    PrintLine(1, Stroka)
    Dim n As Object
    Dim k As Object
    Dim j As Integer
    n = DataGridView3.Rows.Count
    For k = 0 To n - 2
      For j = 0 To n_Ctol
        PrintLine(1, DataGridView3.Rows(k).Cells(j).Value)

      Next j
      ' After each row's ten values are printed, they are parsed into the *_co arrays. Val gives 0
      ' for empty or non-numeric cells.
      nt_co(k) = Val(DataGridView3.Rows(k).Cells(0).Value)
      Haim_co(k) = DataGridView3.Rows(k).Cells(1).Value
      Kol_co(k) = Val(DataGridView3.Rows(k).Cells(2).Value)
      Forma_co(k) = DataGridView3.Rows(k).Cells(3).Value
      Luk_co(k) = Val(DataGridView3.Rows(k).Cells(4).Value)
      Dl_co(k) = Val(DataGridView3.Rows(k).Cells(5).Value)
      Sir_co(k) = Val(DataGridView3.Rows(k).Cells(6).Value)
      Lev_dl_co(k) = Val(DataGridView3.Rows(k).Cells(7).Value)
      Lev_sir_co(k) = Val(DataGridView3.Rows(k).Cells(8).Value)
      Glyb_co(k) = Val(DataGridView3.Rows(k).Cells(9).Value)

      PrintLine(1, Stroka)
    Next k


    FileClose(1)
  End Sub

  Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
    ' The form is hidden while ПЛАН_сетей runs and is closed only after that call returns.
    Me.Hide()

    ПЛАН_сетей()
    Me.Close()

    ' The setting is written after the form has closed, under the Startup section in the per-user
    ' store used by SaveSetting.
    SaveSetting("ZaldaTra", "Startup", "ReZ_pri", "1")


  End Sub
End Class
