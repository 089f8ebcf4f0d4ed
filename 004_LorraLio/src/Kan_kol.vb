' Form1_Load fills four grids in a fixed order: two normative tables from text files under the
' Disk setting and the Rus subfolder, the column headers for DataGridView4 from Kan_kol.txt in
' DirR, and then one DataGridView4 row per qualifying point of each network listed in obekt.pro.
' Nastr.Names is switched to each listed network while it is read and restored at the end. Error
' handling changes along the way: errors are ignored for the first table, end the reading of the
' second, and are ignored again from then on. The row counters keep the index of the last row
' added to each grid.
Partial Public Class Kan_kol
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents DataGridView6 As System.Windows.Forms.DataGridView
    Friend WithEvents Column141 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column142 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column143 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column144 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column145 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button8 As System.Windows.Forms.Button

    ''' <summary>
    ''' Network prefix filter, "K1" or "K2". It is set only when the starting network name begins
    ''' with K.
    ''' </summary>
    Private pk As String
    Private n1 As Integer
    ''' <summary>
    ''' These counters receive n, the index of the last row added, which is one less than the row
    ''' count.
    ''' </summary>
    Private n_Kan_ctorok As Integer
    Private n_D1_ctorok As Integer
    Private n_D2_ctorok As Integer
    Private n_d1_ctolb As Integer
    Private ru As String

    Private stroka As Object
    Private Name_Row() As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim n As Integer
        Dim a, b As Double

        Dim n_col, k, kkk As Integer
        Dim i4, i3, i As Integer

        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        DataGridView3.Visible = False
        DataGridView6.Visible = False
        Button2.Enabled = False


        ' File layout: a column count, one header per column, then records that each begin with a
        ' line starting "___" followed by one line per cell. Lines that do not start with "___"
        ' are skipped.
        FileOpen(1, Nastr.Disk & "\san\BAS\" & ru & "\NormativTxt\КанКол.txt", OpenMode.Input)
        ' The count becomes the last zero-based index, so 5 gives columns 0 to 4.
        n_d1_ctolb = LineInput(1) - 1
        For i4 = 0 To n_d1_ctolb
            DataGridView1.Columns(i4).HeaderText = LineInput(1)
            Name_Row(i4) = DataGridView1.Columns(i4).HeaderText
        Next
        ' Errors are ignored from here, so a record cut short by end of file leaves its remaining
        ' cells unset.
        On Error Resume Next
        n1 = 1
        Do While Not EOF(1)
            stroka = LineInput(1)
            If Mid(stroka, 1, 3) <> "___" Then GoTo 764
            n = DataGridView1.Rows.Add()
            For i4 = 0 To n_d1_ctolb
                DataGridView1.Rows(n).Cells(i4).Value = LineInput(1)
            Next

764:
        Loop

765:
        n_D1_ctorok = n

        FileClose(1)
        FileOpen(1, Nastr.Disk & "\san\BAS\" & ru & "\NormativTxt\Gorlovina.txt", OpenMode.Input)
        n_col = LineInput(1) - 1
        For i4 = 0 To n_col
            DataGridView2.Columns(i4).HeaderText = LineInput(1)
        Next
        ' Here an error ends the reading of this table at 1765 and keeps the rows already read.
        On Error GoTo 1765
        n1 = 1
        Do While Not EOF(1)
            stroka = LineInput(1)
            If Mid(stroka, 1, 3) <> "___" Then GoTo 1764
            n = DataGridView2.Rows.Add()
            For i4 = 0 To n_col
                DataGridView2.Rows(n).Cells(i4).Value = LineInput(1)
            Next
1764:

        Loop
1765:
        ' Clearing the pending error is needed before Resume Next can be switched on again after
        ' the handler jump.
        On Error GoTo -1
        On Error Resume Next
        n_D2_ctorok = n
        FileClose(1)
        FileOpen(1, Nastr.DirR & "Kan_kol.txt", OpenMode.Input)

        k = LineInput(1) - 1
        For i3 = 0 To k
            DataGridView4.Columns(i3).HeaderText = LineInput(1)
        Next
        ' For B networks, column 6 holds the fixed 1500 written below.
        If Mid(Nastr.Names, 1, 1) = "B" Then
            DataGridView4.Columns(6).HeaderText = "Диаметр колодца"
        End If
        FileClose(1)
        ' Answering Yes selects K2 networks instead of K1.
        If Mid(Nastr.Names, 1, 1) = "K" Then
            pk = "K1"
            Dim i0 As Object = MsgBox("Таблицы колодцев ливневой канализации ", MsgBoxStyle.YesNo)

            If i0 = MsgBoxResult.Yes Then
                pk = "K2"
            End If
        End If
        Dim Mivk As Object = 0

        nom = FreeFile()
        Dim Name_Old As Object = Nastr.Names
        If Dir(Nastr.DirR & "obekt.pro") <> "" Then
        FileOpen(4, Nastr.DirR & "obekt.pro", OpenMode.Input)
        Do While Not EOF(4)
            Dim str As String = LineInput(4)
            Nastr.Names = str
            ' B networks skip the prefix test. Other networks must start with pk.
            If Mid(Nastr.Names, 1, 1) = "B" Then GoTo 2
            If Mid(str, 1, 2) <> pk Then GoTo 3
2:
            ' A listed network with no .fl1 file is skipped; later networks are still listed.
            If Dir(Nastr.DirR & Nastr.Names & ".fl1") = "" Then GoTo 3
            FileOpen(1, Nastr.DirR & Nastr.Names & ".fl1", OpenMode.Input)
            read11()
            FileClose(1)

            For i = 1 To Nz
                ' Points numbered above 2001 are not listed, and neither are points whose NOMKOL
                ' is "0" or empty.
                If No(i) > 2001 Then GoTo 2011
                If NOMKOL(i) = "0" Then GoTo 2011
                If NOMKOL(i) = "" Then GoTo 2011

                n = DataGridView4.Rows.Add()
                DataGridView4.Rows(n).Cells(0).Value = NOMKOL(i)
                DataGridView4.Rows(n).Cells(1).Value = IG(i)
                DataGridView4.Rows(n).Cells(2).Value = IDOR(i)
                DataGridView4.Rows(n).Cells(3).Value = h(i) - OKT(i)
                a = 0.1
                b = 0.1
                ' a is taken from section Nse(i-1), using 1 when that is 0, and b from Nse(i).
                k = Nse(i - 1)
                If k = 0 Then k = 1
                ' a grows from 0.1 in steps of 0.05 until it reaches DLOK. With DLOK 0.32 it stops
                ' at 0.35. After 25 steps it stays at 1.35.
                For kkk = 1 To 25
                    If Not a < DLOK(k, 1) Then Exit For
201:
                    a = a + 0.05
                Next
202:
                For kkk = 1 To 25
                    If Not b < DLOK(Nse(i), 1) Then Exit For
203:
                    b = b + 0.05
                Next
204:
                ' The smaller size goes to column 4 and the larger to column 6, whatever the order
                ' of the sections.
                If a < b Then
                    DataGridView4.Rows(n).Cells(4).Value = a
                    DataGridView4.Rows(n).Cells(6).Value = b
                Else
                    DataGridView4.Rows(n).Cells(4).Value = b
                    DataGridView4.Rows(n).Cells(6).Value = a
                End If
                DataGridView4.Rows(n).Cells(5).Value = 0
                DataGridView4.Rows(n).Cells(7).Value = NOMPG(i)
                ' A zero is taken from the row above, so points without their own value inherit
                ' the previous one.
                If DataGridView4.Rows(n).Cells(1).Value = 0 Then DataGridView4.Rows(n).Cells(1).Value = DataGridView4.Rows(n - 1).Cells(1).Value
                If DataGridView4.Rows(n).Cells(2).Value = 0 Then DataGridView4.Rows(n).Cells(2).Value = DataGridView4.Rows(n - 1).Cells(2).Value
                If Mid(Nastr.Names, 1, 1) = "K" Then
                    If DataGridView4.Rows(n).Cells(7).Value = 0 Then DataGridView4.Rows(n).Cells(7).Value = DataGridView4.Rows(n - 1).Cells(7).Value
                End If

                DataGridView4.Rows(n).Cells(8).Value = 0
                ' Values are scaled by 1000 to whole numbers. The added 0.1 stops a product such
                ' as 349.9999 from truncating to 349.
                DataGridView4.Rows(n).Cells(3).Value = Int(DataGridView4.Rows(n).Cells(3).Value * 1000 + 0.1)
                DataGridView4.Rows(n).Cells(4).Value = Int(DataGridView4.Rows(n).Cells(4).Value * 1000 + 0.1)
                DataGridView4.Rows(n).Cells(5).Value = Int(DataGridView4.Rows(n).Cells(5).Value * 1000 + 0.1)
                DataGridView4.Rows(n).Cells(6).Value = Int(DataGridView4.Rows(n).Cells(6).Value * 1000 + 0.1)

                If Mid(Nastr.Names, 1, 1) = "B" Then
                    DataGridView4.Rows(n).Cells(6).Value = 1500
                End If
2011:
            Next
            FileClose(1)
3:
        Loop
        End If
4765:
        ' If no row was added, n still holds the last index from the earlier grids.
        n_Kan_ctorok = n
        FileClose(4)

        ' The caller's network name is restored after the obekt.pro loop changed it.
        Nastr.Names = Name_Old

    End Sub

End Class
