' Lets the user trace closed outlines in the host drawing and records each outline's area, scaled
' by 0.0001, against a numbered row of DataGridView1. Load builds the rows from the data read11
' reads from the .fl1 file, then overlays values saved in the .RBA file. Button2 picks a point,
' fills TextBox1 and selects the nearest numbered row. Button1 traces, draws and labels an outline
' and writes its area into that row. Button3 saves the grid back to the .RBA file. N_STV holds the
' selected row index, so Button1 writes to whichever row Button2 or a cell click chose last.
Imports OdaX.ColorConstants
Imports OdaX.CoSys
Imports OdaX.ErrorStatus
Imports OdaX.Exceptions
Imports OdaX.LayerConstants
Imports System
Imports Vyxod

Public Class frmS_ct
    ''' <summary>
    ''' The host's current drawing, as the global modules reach it (each module there declares its
    ''' own ThisDrawing, so the form names one). Object, so the calls stay late-bound.
    ''' </summary>
    ReadOnly Property ThisDrawing As Object
        Get
            Return Massivy.ThisDrawing
        End Get
    End Property

    Dim N_STV As Integer
    Dim Sym_STV As Integer = 0
    ' The colour index this form draws with (the global Color is a colour object).
    Dim Color As Integer

    Private Sub frmS_ct_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label2.Text = GetSetting("ZaldaTra", "Startup", "F_ob")
        Button1.Enabled = False

        If Dir(Nastr.DirR & Nastr.Names & ".fl1") = "" Then Exit Sub
        FileOpen(1, Nastr.DirR & Nastr.Names & ".fl1", OpenMode.Input)
        nom = 1 ' read11 reads the file open on nom
        Call read11()
        FileClose(1)
        Dim i, i2 As Integer
        ' During the loop N_STV is the index of the last row added, so the duplicate check scans
        ' rows 0..N_STV.
        N_STV = 0


        DataGridView1.Rows.Clear()


        For i = 1 To Nz
            ' Entries with No above 2000, an empty number, or a number below 1 get no row; each
            ' distinct integer number gets one row with area 0.
            If No(i) > 2000 Then GoTo 81
            If NOMKOL(i) = "" Then GoTo 81
            If Int(Val(NOMKOL(i))) < 1 Then GoTo 81
            For i2 = 0 To N_STV
                If DataGridView1.Rows(i2).Cells(0).Value = Int(Val(NOMKOL(i))) Then GoTo 81
            Next i2
            N_STV = DataGridView1.Rows.Add()
            DataGridView1.Rows(N_STV).Cells(0).Value = Int(Val(NOMKOL(i)))
            DataGridView1.Rows(N_STV).Cells(1).Value = 0
81:
        Next i
        ' Any error while reading the .RBA file jumps to the FileClose, keeping whatever rows were
        ' already filled.
        On Error GoTo 1

        If Dir(Nastr.DirR & Nastr.Names & ".RBA") = "" Then GoTo 1
        FileOpen(1, Nastr.DirR & Nastr.Names & ".RBA", OpenMode.Input)
        ' The file layout is the one Button3 writes: the last row index, then a number and an area
        ' for each row.
        Input(1, N_STV)
        For i = 0 To N_STV
            Input(1, DataGridView1.Rows(i).Cells(0).Value)
            Input(1, DataGridView1.Rows(i).Cells(1).Value)
        Next i

1:
        FileClose(1)
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

        If e.RowIndex < 0 Then Exit Sub
        N_STV = e.RowIndex
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim q As Object
        Dim q1 As Object
        Dim i4 As Integer
        Dim i, i3 As Integer
        Dim T() As Double
        Dim T_Obb() As Double
        Dim rez As String
        Dim varr() As Object
        Dim ht As Long
        Dim bp As Boolean
        Dim pat As String
        Dim nac, nak, nac1, nak1 As Double
        Dim Tq As Object

        Button1.Enabled = False
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")
        Call Sloi_Active("створы")
        Color = 5

        layerObj.Color = Color
        layerObj.Lineweight = 20


        ' T holds the outline as flat x, y, z triples, so it fits at most 333 vertices; i4 is the
        ' index of the last z written.
        ReDim T(0 To 999)
        Prompt = vbCrLf + "Укажите точку   " + CStr(i4 + 1) + ":"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)

        T(0) = T1(0)
        T(1) = T1(1)
        ' A vertex within 5 units (squared distance under 25) of a known P_X/P_Y point reuses that
        ' point's elevation; otherwise the point is added with the elevation typed in TextBox1.
        For i = 1 To N_xyz
            T(2) = P_Z(i)
            If (P_X(i) - T1(0)) ^ 2 + (P_Y(i) - T1(1)) ^ 2 < 25 Then GoTo 112
        Next i

        N_xyz = N_xyz + 1
        P_X(N_xyz) = T1(0)
        P_Y(N_xyz) = T1(1)
        P_Z(N_xyz) = Val(TextBox1.Text)
        T(2) = Val(TextBox1.Text)
112:
        i4 = 2
        ' Any run-time error until the outline closes, including one raised by GetPoint, jumps to 2. That step
        ' closes the outline on the first point with the typed elevation.
        On Error GoTo 2
1:
        Prompt = vbCrLf + "Укажите точку   " + CStr(i4 + 1) + ":"
        ' The rubber band runs from the previous vertex, and the line is drawn before the picked
        ' point is snapped.
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        q1 = ThisDrawing.ModelSpace.AddLine(T2, T1)
        q1.color = Color
        ' A pick within 2 units of a stored PoitX/PoitY point snaps to it; otherwise it is stored,
        ' so later outlines snap to this one.
        For i3 = 0 To N_T_ob
            If (PoitX(i3) - T2(0)) ^ 2 + (PoitY(i3) - T2(1)) ^ 2 > 4 Then GoTo 14
            T2(0) = PoitX(i3)
            T2(1) = PoitY(i3)
            GoTo 34
14:
        Next i3
        N_T_ob = N_T_ob + 1
        PoitX(N_T_ob) = T2(0)
        PoitY(N_T_ob) = T2(1)
34:
        T1(0) = T2(0)
        T1(1) = T2(1)
        T(i4 + 1) = T2(0)
        T(i4 + 2) = T2(1)
        For i = 1 To N_xyz
            T(i4 + 3) = P_Z(i)
            If (P_X(i) - T2(0)) ^ 2 + (P_Y(i) - T2(1)) ^ 2 < 25 Then GoTo 212
        Next i
        N_xyz = N_xyz + 1
        P_X(N_xyz) = T2(0)
        P_Y(N_xyz) = T2(1)
        P_Z(N_xyz) = Val(TextBox1.Text)
        T(i4 + 3) = Val(TextBox1.Text)
212:
        ' For example, after the first pick i4 is 2; the second pick fills T(3..5) and i4 becomes
        ' 5.
        i4 = i4 + 3
        ' A pick within about 3.87 units (squared distance 15) of the first vertex ends the
        ' outline, and that pick stays the last vertex.
        If (T(0) - T2(0)) ^ 2 + (T(1) - T2(1)) ^ 2 <= 15 Then GoTo 3
        GoTo 1
2:
        ' Reached when GetPoint or any later step raises an error, for example when the pick is
        ' cancelled; the first point is repeated with the typed elevation to close the outline.
        T(i4 + 1) = T(0)
        T(i4 + 2) = T(1)
        T(i4 + 3) = Val(TextBox1.Text)
        i4 = i4 + 3

3:
        On Error GoTo 0
        ' T_Obb holds exactly the i4 + 1 filled coordinates, because AddPolyline takes the whole
        ' array as vertices.
        ReDim T_Obb(0 To i4)

        For i = 0 To i4
            T_Obb(i) = T(i)
        Next i
        q = ThisDrawing.ModelSpace.AddPolyline(T_Obb)

        q.Lineweight = 60
        ' For example, an area of 25000 gives "2.50".
        rez = String.Format("{0:n2}", q.Area * 0.0001)
        ReDim varr(0 To 0)
        ht = 0
        bp = True
        pat = "ANSI31"
        Dim oHatch As Object = ThisDrawing.ModelSpace.AddHatch(ht, pat, bp)

        Dim s As Double = 1
        ' The angle in radians grows with the row index, for example 0.105 for row 0 and 0.209 for
        ' row 1, so hatches of different rows differ.
        oHatch.PatternAngle = (N_STV + 1) * 3.14 / 30
        oHatch.PatternScale = s

        varr(0) = q

        oHatch.AppendOuterLoop(varr)

        DataGridView1.Rows(N_STV).Cells(1).Value = String.Format("{0:n2}", q.Area * 0.0001)
        Button1.Text = "Добавить створ "
        'Выписывает полную сумму всех площадей
        Dim AdB As Double = 0
        For i = 0 To DataGridView1.RowCount - 1
            AdB = AdB + Val(DataGridView1.Rows(i).Cells(1).Value)
        Next i
        Label4.Text = String.Format("{0:n2}", AdB)

        ' The x and y ranges of the vertices give the centre of their bounding box, where the area
        ' text is placed.
        nac = 99999999
        nak = -99999999
        nac1 = 99999999
        nak1 = -99999999



        For i = 0 To i4 Step 3
            If T(i) < nac Then nac = T(i)
            If T(i) > nak Then nak = T(i)
            If T(i + 1) < nac1 Then nac1 = T(i + 1)
            If T(i + 1) > nak1 Then nak1 = T(i + 1)
        Next i
        rez = String.Format("{0:n2}", q.Area * 0.0001)

        tw1(0) = (nac + nak) * 0.5
        tw1(1) = (nac1 + nak1) * 0.5
        qText = ThisDrawing.ModelSpace.AddText(rez, tw1, 3)

        qText.Color = Color
        qText.Lineweight = 30
        ' Each vertex gets a small circle and a label with its elevation.
        For i = 0 To i4 Step 3
            tw1(0) = T(i)
            tw1(1) = T(i + 1)
            tw1(2) = T(i + 2)
            q1 = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            q1.color = 7
            q1.Lineweight = 20
            q1.Update()

            Tq = ThisDrawing.ModelSpace.AddText(Str(T(i + 2)), tw1, 0.5)
            Tq.color = 7
        Next i

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim i As Integer
        FileOpen(1, Nastr.DirR & Nastr.Names & ".RBA", OpenMode.Output)
        ' RowCount - 1 is the last index; when the grid shows a new-row placeholder it is
        ' excluded, so only real rows are saved.
        N_STV = DataGridView1.RowCount - 1
        If DataGridView1.NewRowIndex >= 0 Then N_STV = N_STV - 1
        PrintLine(1, N_STV)
        For i = 0 To N_STV
            PrintLine(1, DataGridView1.Rows(i).Cells(0).Value)
            PrintLine(1, DataGridView1.Rows(i).Cells(1).Value)
        Next i
        FileClose(1)
        Me.Close()
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Button1.Enabled = True
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)
        N_STV = DataGridView1.Rows.Add()
        DataGridView1.Rows(N_STV).Cells(0).Value = N_STV + 1
        DataGridView1.Rows(N_STV).Cells(1).Value = 0
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim X_T1 As Double
        Dim Y_T1 As Double
        Dim rmin As Double
        Dim ist As Integer
        Dim r As Double
        Dim i As Integer
        Dim iRow As Object


        Prompt = vbCrLf + "Укажите точку створа  " + CStr(nac1) + ":"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)

        ' The X_T1 that Klient_Land_Serv returns becomes TextBox1's text, which Button1 uses as
        ' the elevation of new points and which also enables Button1.
        Klient_Land_Serv(5558, T1(0), T1(1), X_T1, Y_T1)
        TextBox1.Text = Str(X_T1)


        rmin = 99999
        ' Searches for the entry nearest the picked point among those with No up to 2000 and a
        ' non-zero number; ist is that entry's number.
        For i = 1 To Nz
            If No(i) > 2000 Then GoTo M1
            If Int(Val(NOMKOL(i))) = 0 Then GoTo M1
            r = ((T1(0) - KoordX(i)) ^ 2 + (T1(1) - KoordY(i)) ^ 2) ^ 0.5
            If r < rmin Then
                ist = Int(Val(NOMKOL(i)))
                rmin = r
            End If
M1:
        Next i
        Button1.Text = "Добавить створ " + Str(ist)

        Button1.Enabled = True
        ' If no row carries ist, N_STV keeps its earlier value, and Button1 writes to that row.
        For iRow = 0 To DataGridView1.Rows.Count - 1
            If DataGridView1.Rows(iRow).Cells(0).Value = ist Then
                N_STV = iRow
                Exit For
            End If
        Next iRow

    End Sub

End Class
