' Handles two jobs for the route points and their labels in the ZWCAD drawing: editing and
' renumbering the points, and reading numbers out of label text. The points live in parallel
' 1-based arrays (KoordX, KoordY, NOMKOL and the rest) holding Nz entries, with nac as the current
' point index. Deleting or numbering a point edits those arrays, redraws the markers, and then
' calls запись(). Rows of DataGridView6 hold label rules: Button14 adds a row, Button17 fills its
' offsets, Button18 applies the rules to a picked label, and Button7 saves them. The group chosen
' in ListBox8 fills ComboBox1 and sets Nom_poz and N_Gryp, which DataGridView6 clicks copy into a
' rule row.
Imports ZWCADCORE
Imports ZWCAD
Partial Public Class frmPoit_x0
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents DataGridView6 As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Count of entries listed in ComboBox1 and Mas_kod_nci by ListBox8; Button18 sets it to 10.
    ''' </summary>
    Dim mNm

    ''' <summary>
    ''' Short group tag set together with N_Gryp: "kol", "xart", "sych" or "per".
    ''' </summary>
    Dim N_dop_ogr As String

    ''' <summary>
    ''' Set to 0 when the ComboBox1 selection changes and to 1 when Button18 starts.
    ''' </summary>
    Dim Ab_t As Integer
    ''' <summary>
    ''' Receives the string from ReadStroKa in Button10, which copies it to TextBox1.
    ''' </summary>
    Dim Rezul As String


    ''' <summary>
    ''' Deletes the point nearest a picked location and redraws the route. If the pick raises an
    ''' error, for example on cancel, control goes to label 2, which only shows the form again.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim patternType As Long
        Dim rasst As Double
        ' Start value for the search, so any point closer than 99999 becomes nac; ties keep the
        ' earlier index because the test is strict.
        Dim nsd As Double = 99999
        Dim iU As Integer
        Me.Hide()
        On Error GoTo 2
        tw1 = ThisDrawing.Utility.GetPoint(, " Укажите точку ")
        On Error GoTo 0
        For i = 1 To Nz
            rasst = Math.Sqrt((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2)

            If rasst < nsd Then
                nsd = rasst
                nac = i
            End If

        Next
        ' удаление прямоугольников
        Opacity = 0.5
        ' Clears every entity on the route layers before the arrays change, so nothing drawn for
        ' the old numbering is left behind.
        For Each acObj As ZcadObject In ThisDrawing.ModelSpace
            If (acObj.Layer = "RazmetkaTrass" Or acObj.Layer = Nastr.Names Or acObj.Layer = "tr_Trass") Then acObj.Delete()
        Next
        'стирание точки из массива
        Удаление_точки()
        'стирание точки
        запись()
        'перерисовка участка
        Dim KOLCoXn As Integer = 0
        ' Rebuilds the route as 3D polylines. A point whose (KoordXc, KoordYc) lies within 0.1 of
        ' its own position ends the run before it, and the last point ends the final run. Example
        ' with Nz = 5 and only point 4 close to its own reference: points 1-3 form one polyline
        ' and points 4-5 form another.
        For i = 2 To Nz

            dl(i) = Math.Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2)

            If i = Nz Then
            Else
                If dl(i) > 0.1 Then GoTo 1
            End If
            iU = i - 1
            If i = Nz Then iU = Nz

            ' Three doubles (x, y, z) per vertex for points KOLCoXn+1 to iU, with indexes shifted
            ' down by KOLCoXn*3 so each run starts at 0.
            Dim a(0 To iU * 3 - 1 - KOLCoXn * 3) As Double

            For m = KOLCoXn + 1 To iU
                a(m * 3 - 3 - KOLCoXn * 3) = KoordX(m)
                a(m * 3 - 2 - KOLCoXn * 3) = KoordY(m)
                a(m * 3 - 1 - KOLCoXn * 3) = 0
            Next
            Dim pl As Zcad3DPolyline = ThisDrawing.ModelSpace.Add3DPoly(a)
            KOLCoXn = iU

1:
        Next
        Opacity = 1
        'начертить точки и подписать
        For i = 1 To Nz
            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)

            Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            Cir.TrueColor = Color
            qText = ThisDrawing.ModelSpace.AddText(Str(i), tw1, 2)
            qText.TrueColor = Color
            'печать точки
            Dim patternName As System.String = "solid"
            Dim associative As System.Boolean = True
            ' patternType is never assigned, so AddHatch receives 0.
            Dim acHatch As ZcadHatch

            acHatch =
                ThisDrawing.ModelSpace.AddHatch(patternType,
                                                patternName,
                                                associative)

            ' The solid fill uses a second circle of the same radius as its outer loop, and
            ' associative is True.
            Dim arr = New ZcadEntity(0) {}
            arr(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            acHatch.AppendOuterLoop(arr)

        Next
2:      Me.Show()
    End Sub
    ''' <summary>
    ''' Removes entry nac by shifting every parallel array down one from nac, after Nz is lowered.
    ''' The vacated last slot's coordinates are cleared. The point that moves into nac is then
    ''' joined to point nac-1 through KoordXc and KoordYc, and its Ykl is zeroed. Example: Nz = 5,
    ''' nac = 3 gives Nz = 4, slots 3-4 take old 4-5, and KoordXc(3) = KoordX(2). For nac = 1 it
    ''' reads slot 0.
    ''' </summary>
    Sub Удаление_точки()
        Nz = Nz - 1
        For i = nac To Nz
            zagl(i) = zagl(i + 1)
            HHT(i) = HHT(i + 1)
            HAT(i) = HAT(i + 1)
            h(i) = h(i + 1)
            ont(i) = ont(i + 1)
            OKT(i) = OKT(i + 1)
            HHT(i) = HHT(i + 1)
            nt(i) = nt(i + 1)
            Ykl(i) = Ykl(i + 1)
            DDA(i) = DDA(i + 1)
            Dog(i) = Dog(i + 1)
            Nse(i) = Nse(i + 1)
            Ho(i) = Ho(i + 1)
            No(i) = No(i + 1)
            IDOR(i) = IDOR(i + 1)
            ICTEC(i) = ICTEC(i + 1)
            NOMKOL(i) = NOMKOL(i + 1)
            NOMPG(i) = NOMPG(i + 1)
            G(i) = G(i + 1)
            Cka_Tryb(i) = Cka_Tryb(i + 1)
            IG(i) = IG(i + 1)
            IZAK(i) = IZAK(i + 1)
            ILOT(i) = ILOT(i + 1)
            NOMCB(i) = NOMCB(i + 1)
            hgmin(i) = hgmin(i + 1)
            KoordX(i) = KoordX(i + 1)
            KoordXc(i) = KoordXc(i + 1)
            KoordY(i) = KoordY(i + 1)
            KoordYc(i) = KoordYc(i + 1)
        Next
        KoordX(Nz + 1) = 0 : KoordXc(Nz + 1) = 0
        KoordY(Nz + 1) = 0 : KoordYc(Nz + 1) = 0

        KoordXc(nac) = KoordX(nac - 1)
        KoordYc(nac) = KoordY(nac - 1)
        Ykl(nac) = 0

    End Sub

    ''' <summary>
    ''' Fills ComboBox1 with the table entries of the chosen group, after Чтение_OGraw. An entry i
    ''' from 1 to 200 is listed when N_Gryp &lt;= Kod_ogr(i) &lt;= N_Gryp+1000. Mas_kod_nci(k) then
    ''' records the table index behind combo position k. Both bounds are inclusive, so a code such
    ''' as 3000 shows in two groups. Unknown text keeps the previous N_Gryp.
    ''' </summary>
    Private Sub ListBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox8.SelectedIndexChanged
        TabControl2.Visible = True
        ComboBox1.Items.Clear()
        'список колодцев
        Чтение_OGraw()

        For z = 1 To 111 : Mas_kod_nci(z) = 0 : Next
        mNm = 0
        If ListBox8.Text = "Колодец" Then
            N_Gryp = 1000
            N_dop_ogr = "kol"
        ElseIf ListBox8.Text = "Хар.точка" Then
            N_Gryp = 2000
            N_dop_ogr = "xart"
        ElseIf ListBox8.Text = "Сущ.Пересечка" Then
            N_dop_ogr = "sych"
            N_Gryp = 3000
        ElseIf ListBox8.Text = "Пр.Пересечка" Then
            N_dop_ogr = "per"
            N_Gryp = 4000
        Else : End If
        For i = 1 To 200
            If Kod_ogr(i) < N_Gryp Then GoTo 1
            If Kod_ogr(i) > N_Gryp + 1000 Then GoTo 1
            mNm = mNm + 1
            ComboBox1.Items.Add(haim(i))
            Mas_kod_nci(mNm) = i

1:
        Next
    End Sub

    ''' <summary>
    ''' Nom_poz is the 1-based combo position; with no selection it becomes 0.
    ''' </summary>
    Private Sub ComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Click
        Nom_poz = ComboBox1.SelectedIndex + 1
        Ab_t = 0
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Nom_poz = ComboBox1.SelectedIndex + 1
        Ab_t = 0
    End Sub

    ''' <summary>
    ''' Numbers points in order. A point within 1 unit in both X and Y of an earlier point copies
    ''' that earlier point's NOMKOL and No. Any other point takes the next count, and Str gives it a
    ''' leading space (" 1"). Example: (0,0), (10,0), (0.5,0.8) get 1, 2, 1.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim patternType As Long
        Dim NmN As Integer = 0
        Dim Rad As Double

        For i = 1 To Nz
            If i = 1 Then GoTo 2
            For j = 1 To i - 1
                If Math.Abs(KoordX(i) - KoordX(j)) > 1 Then GoTo 1
                If Math.Abs(KoordY(i) - KoordY(j)) > 1 Then GoTo 1
                NOMKOL(i) = NOMKOL(j)
                No(i) = No(j)
                GoTo 3
1:
            Next
2:
            NmN = NmN + 1
            NOMKOL(i) = Str(NmN)
            No(i) = No(1)
            NOMPG(i) = NOMPG(1)
3:
            ' When Nastr.Names does not start with "K", the TextBox2 value goes into NOMPG(nac);
            ' Val gives 0 for non-numeric text.
            If Mid(Nastr.Names, 1, 1) <> "K" Then NOMPG(nac) = Val(TextBox2.Text)
            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)

            tw2(0) = KoordX(i) + 0.5
            tw2(1) = KoordY(i) + 0.5
            Rad = 0.75
            tw3(0) = tw1(0) + 1
            tw3(1) = tw1(1) + 1

            Cir = ThisDrawing.ModelSpace.AddCircle(tw1, Rad)

            Cir.TrueColor = Color

            Dim patternName As System.String = "solid"
            Dim associative As System.Boolean = True


            Dim acHatch As ZcadHatch

            acHatch =
                ThisDrawing.ModelSpace.AddHatch(patternType,
                                                patternName,
                                                associative)

            Dim arr = New ZcadEntity(0) {}
            arr(0) = ThisDrawing.ModelSpace.AddCircle(tw1, Rad)
            acHatch.AppendOuterLoop(arr)

            ' The number text uses Color_gen while the circle uses Color.
            qText = ThisDrawing.ModelSpace.AddText(NOMKOL(i), tw1, 2)
            qText.TrueColor = Color_gen
        Next
        запись()
    End Sub

    ''' <summary>
    ''' Hides the form so the user can work in the drawing while ReadStroKa runs.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Me.Hide()

        ReadStroKa(Rezul)
        TextBox1.Text = Rezul
        Me.Show()

    End Sub

    ''' <summary>
    ''' Both TextBox2 and Tip_lot receive the 1-based position of the ListBox7 selection.
    ''' </summary>
    Private Sub ListBox7_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox7.SelectedIndexChanged
        TextBox2.Text = ListBox7.SelectedIndex + 1
        Tip_lot = ListBox7.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' Adds a rule row from a picked text. The text fills cells 0-2, the offsets start at 0, the
    ''' group cells at 9999, and cell 7 takes the layer. RowCount - 1 is the index the added row
    ''' gets, because the last row is the grid's new-row line. An entity without TextString, or a
    ''' cancel, jumps to 999.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim EntO, NoeD

        Dim i_k As Integer = DataGridView6.RowCount - 1
        Me.Hide()
        On Error GoTo 999

        ThisDrawing.Utility.GetEntity(EntO, NoeD, "Укажите подпись")
        EntO.Update()
        If EntO Is Nothing Then
            GoTo 999
        Else
            DataGridView6.Rows.Add()
            'таблица
            'текст подписи
            DataGridView6.Rows(i_k).Cells(0).Value = EntO.TextString
            DataGridView6.Rows(i_k).Cells(1).Value = EntO.TextString
            DataGridView6.Rows(i_k).Cells(2).Value = EntO.TextString
            DataGridView6.Rows(i_k).Cells(3).Value = 0
            DataGridView6.Rows(i_k).Cells(4).Value = 0
            DataGridView6.Rows(i_k).Cells(5).Value = 9999
            DataGridView6.Rows(i_k).Cells(6).Value = 9999

            'слой текста подписи
            DataGridView6.Rows(i_k).Cells(7).Value = EntO.Layer
            i_k = i_k + 1
        End If
999:

        Me.Show()
    End Sub

    ''' <summary>
    ''' For each rule, finds the substring in cell 1 inside the sample in cell 0. Cell 3 gets the
    ''' character count before the match and cell 4 the count after it. The last match wins, and
    ''' with no match the cells keep their values. Example: "К-12а" with "12" gives 2 and 1.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim j, i_len, SS_len, Pp, nonn, nom_po

        Button17.Enabled = False

        For i_k = 0 To DataGridView6.RowCount - 2
            i_len = Len(DataGridView6.Rows(i_k).Cells(0).Value)
            SS_len = Len(DataGridView6.Rows(i_k).Cells(1).Value)
            nonn = DataGridView6.Rows(i_k).Cells(1).Value
            Stroka = DataGridView6.Rows(i_k).Cells(0).Value

            For j = 1 To i_len
                If Mid(Stroka, j, SS_len) = nonn Then
                    Pp = j - 1
                    nom_po = i_len - Pp - SS_len
                    DataGridView6.Rows(i_k).Cells(3).Value = Pp
                    DataGridView6.Rows(i_k).Cells(4).Value = nom_po
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reads a number from a picked label. Rows are tried in order, and the first character of cell
    ''' 1 selects the rule. A digit takes the whole text if the label starts with a digit. "П" does
    ''' the same for labels starting with П. "У" cuts the cell 3 and cell 4 counts off the two ends.
    ''' "К" takes the whole text but keeps trying later rows.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Main.hh = 0

        Ab_t = 1
        Me.Hide()


        Чтение_OGraw()
        Dim i_ko As Integer = DataGridView6.RowCount - 1
        Dim EntO, NoeD

        On Error GoTo 999
        ThisDrawing.Utility.GetEntity(EntO, NoeD, "Укажите подпись")
        On Error GoTo 0
        EntO.Update()
        Dim nom_pp, cod, j As Object
        ' The local Tip_lot hides the one set by ListBox7, so this handler leaves that value
        ' unchanged.
        Dim Tip_lot As Object
        If EntO Is Nothing Then
            GoTo 999
        Else
41:
            For i_k = 0 To DataGridView6.RowCount - 2
                Nom_poz = DataGridView6.Rows(i_k).Cells(4).Value
                N_Gryp = DataGridView6.Rows(i_k).Cells(5).Value


                Tip_lot = Mid(DataGridView6.Rows(i_k).Cells(1).Value, 1, 1)
                ' выбор подстановки
                If Tip_lot = "1" Then GoTo 21
                If Tip_lot = "2" Then GoTo 21
                If Tip_lot = "3" Then GoTo 21
                If Tip_lot = "4" Then GoTo 21
                If Tip_lot = "5" Then GoTo 21
                If Tip_lot = "6" Then GoTo 21
                If Tip_lot = "7" Then GoTo 21
                If Tip_lot = "8" Then GoTo 21
                If Tip_lot = "9" Then GoTo 21
                If Tip_lot = "0" Then GoTo 21
                GoTo 31
21:
                ' выбор подстановки

                Stroka = Mid(EntO.TextString, 1, 1)
                If Stroka = "1" Then GoTo 22
                If Stroka = "2" Then GoTo 22
                If Stroka = "3" Then GoTo 22
                If Stroka = "4" Then GoTo 22
                If Stroka = "5" Then GoTo 22
                If Stroka = "6" Then GoTo 22
                If Stroka = "7" Then GoTo 22
                If Stroka = "8" Then GoTo 22
                If Stroka = "9" Then GoTo 22
                If Stroka = "0" Then GoTo 22
                GoTo 34
22:             Stroka = EntO.TextString

                Exit For
31:
                ' выбор подстановки
                If Tip_lot <> "П" Then GoTo 33
                If Mid(EntO.TextString, 1, 1) <> "П" Then GoTo 33
                Stroka = EntO.TextString
                Exit For
33:             If Tip_lot <> "У" Then GoTo 34
                ' вырезка подстроки
                cod = DataGridView6.Rows(i_k).Cells(4).Value
                nom_pp = DataGridView6.Rows(i_k).Cells(3).Value
                j = Len(EntO.TextString)
                ' A cut longer than the text makes Mid fail; the error moves on to the next row.
                On Error GoTo 4
                Stroka = EntO.TextString
                ' Example: "К-12а" with counts 2 and 1 gives Mid(text, 3, 5-1-2) = "12".
                Stroka = Mid(Stroka, nom_pp + 1, j - cod - nom_pp)
                Exit For
34:             If Tip_lot <> "К" Then GoTo 4
                Stroka = EntO.TextString

4:
            Next

91:
            For Ng = 1 To mNm
                If Mas_kod_nci(mNm) = Str(Nom_poz) Then Exit For
            Next
            mNm = 10


            ' The result goes to point nac. The group resets to wells and the combo list is
            ' emptied, so ListBox8 has to be chosen again to refill it.
            NOMKOL(nac) = Stroka
            N_Gryp = 1000 : N_dop_ogr = "kol"
            ComboBox1.Items.Clear()
            For i = 1 To 111 : Mas_kod_nci(i) = 0 : Next

            TextBox1.Text = Stroka
        End If
999:
        Me.Show()
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' Reads the labels of Koord_nad.txt into DataGridView7 again, as the form's Load does.
        Dim K, I, N
        ' A missing file leaves the grid untouched. After the count line, N+1 rows of three lines
        ' follow, and a short file ends the read at label 3, which still closes file 1.
        If Dir(DirR & "Koord_nad.txt") = "" Then Exit Sub
        DataGridView7.Rows.Clear()
        FileOpen(1, DirR & "Koord_nad.txt", OpenMode.Input)
        On Error GoTo 3
        N = Int(Val(LineInput(1)))
        For K = 0 To N
            DataGridView7.Rows.Add()
            For I = 0 To 2
                DataGridView7.Rows(K).Cells(I).Value = LineInput(1)
            Next I
        Next K
3:
        FileClose(1)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Writes the label rules to Name_nad.txt in the layout the form's Load reads: the row count
        ' (with the new-row line), then cells 0 to 6 of each row.
        FileOpen(1, DirR & "Name_nad.txt", OpenMode.Output)
        ' Output mode replaces the file. Cell 7, the layer, is not written.
        PrintLine(1, DataGridView6.Rows.Count)
        For i = 0 To DataGridView6.Rows.Count - 2
            For j = 0 To 6
                PrintLine(1, DataGridView6.Rows(i).Cells(j).Value)
            Next
        Next
        FileClose(1)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clicking a rule row stamps the current combo position and group into cells 5 and 6, tying
    ''' that rule to the item chosen through ListBox8 and ComboBox1.
    ''' </summary>
    Private Sub DataGridView6_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView6.CellContentClick
        Dim RW As Integer
        RW = e.RowIndex

        DataGridView6.Rows(RW).Cells(5).Value = Nom_poz
        DataGridView6.Rows(RW).Cells(6).Value = N_Gryp

    End Sub

End Class
