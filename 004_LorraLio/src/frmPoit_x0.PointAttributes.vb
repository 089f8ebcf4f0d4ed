' Edits per-point attributes of a traced line whose points live in shared arrays (KoordX, KoordY,
' NOMKOL, NOMPG, No and others) indexed by the current point nac, and draws markers into the ZWCAD
' model space. Button1 picks a point, stamps its label onto it and onto later coincident points,
' and marks it with a filled circle. Button2 then commits the remaining fields, offers to copy
' them to nearby points, labels the point and joins it to the previous one. Button5 finds the
' segment nearest a picked location, calls Вставка_точки there, rebuilds 3D polylines over runs of
' points and redraws numbered markers. The form hides itself while the user picks in the drawing.
Imports System.Math

Imports ZWCAD

Partial Public Class frmPoit_x0
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' K_ych is the exclusive upper bound of the point range that the list-box handlers fill;
    ''' Button1 sets it to 999. Mas_kod_nci has indices 0 to 1000 and is read at Nom_poz.
    ''' </summary>
    Dim N_ych As Object, Mas_kod_nci(1000) As String, K_ych
    Dim Tip_lot As Integer
    Dim Stron As ZcadText, Nom_poz As Integer
    Dim Knop As Integer
    Dim Stroka As String
    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click

        Hide()

        Sloi_Active(Names)

        ' If point picking raises an error, control jumps to label 1, which skips every edit and
        ' only shows frmPoit_x.
        On Error GoTo 1
        УкажитеТочку(nac)
        On Error GoTo 0
        Stroka = " "
        Dim i As Object, sm As Double
        Dim patternType As Long, patternName As String, associative As Boolean, myHatch As ZcadHatch

        ' In a single-line If, both statements after Else belong to it, so TextBox2 is refilled
        ' from NOMPG only when TextBox1 is empty.
        If (TextBox1.Text <> "") Then NOMKOL(nac) = TextBox1.Text Else TextBox1.Text = NOMKOL(nac) : TextBox2.Text = NOMPG(nac)
        If Mid(Names, 1, 1) <> "K" Then NOMPG(nac) = Val(TextBox2.Text)

        ' Val reads the leading number of the first four characters, so "12: x" gives 12.
        No(nac) = Val(Mid(ComboBox1.Text, 1, 4))
        tw1(0) = KoordX(nac) : tw1(1) = KoordY(nac)
        tw2(0) = KoordX(nac) + 0.5 : tw2(1) = KoordY(nac) + 0.5
        ' The squared-distance test gives a radius of about 0.447: a later point 0.4 away (0.16)
        ' gets the same attributes, one 0.5 away (0.25) does not.
        For i = (nac + 1) To Nz
            If (tw1(0) - KoordX(i)) ^ 2 + (tw1(1) - KoordY(i)) ^ 2 > 0.2 Then
            Else
                NOMKOL(i) = TextBox1.Text
                If Mid(Names, 1, 1) <> "K" Then NOMPG(i) = Val(TextBox2.Text)
                No(i) = Val(Mid(ComboBox1.Text, 1, 4))
            End If
        Next

        sm = 3 / 4

        ' A name of a single space draws nothing. Otherwise the first circle is an outline and the
        ' second is only the boundary loop for the solid hatch.
        If NOMKOL(nac) <> " " Then
            tw3(0) = tw1(0) + 1 : tw3(1) = tw1(1) + 1
            Cir = ThisDrawing.ModelSpace.AddCircle(tw1, sm) : Cir.TrueColor = Massivy.Color
            patternName = "solid" : associative = True : myHatch = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, associative)
            Dim DimObj(0) As ZcadEntity
            DimObj(0) = ThisDrawing.ModelSpace.AddCircle(tw1, sm) : myHatch.AppendOuterLoop(DimObj)
            qText = ThisDrawing.ModelSpace.AddText(NOMKOL(nac), tw1, 2)
            qText.TrueColor = Color_gen
        End If

        Label15.Text = Str(nac) : Label31.Text = Str(nac)
        Label12.Text = String.Format("{0:n2}", HAT(nac))
        Label13.Text = String.Format("{0:n2}", h(nac))
        ' Button2 is enabled only once a point has been picked successfully.
        K_ych = 999
        Button2.Enabled = True

1:      Call frmPoit_x.Show()

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim PZ1 As Integer, Otvet As Object
        Dim i As Integer, sm As Double

        Hide() : GroupBox9.Visible = True : Button9.Visible = True : TabControl2.Visible = False
        sm = 12 : Priv_dob = 0.1

        ' An empty or single-space TextBox1 leaves NOMKOL(nac) unchanged; the reset below sets it
        ' to " " so that the next commit keeps the stored name unless one is typed.
        If TextBox1.Text = "" Then
        Else
            If TextBox1.Text <> " " Then
                If Knop = 0 Then NOMKOL(nac) = TextBox1.Text
                If Knop = 1 Then NOMKOL(nac) = TextBox1.Text
                Knop = 0
            End If
        End If
        NOMPG(nac) = Val(TextBox2.Text)
        ' Names starting with "K" store Tip_lot in place of the typed value.
        If Mid(Names, 1, 1) = "K" Then NOMPG(nac) = Tip_lot

        G(nac) = Val(TextBox4.Text)
        ' The combo value is scaled by 0.001, for example 159 becomes 0.159.
        Dog(nac) = Val(ComboBox2.Text) * 0.001
        Ho(nac) = Val(TextBox3.Text)

        PZ1 = InStr(ComboBox1.Text, ":")

        ' CInt throws if the entry at Nom_poz is empty or not numeric.
        No(nac) = Kod_ogr(CInt(Mas_kod_nci(Nom_poz)))

        For i = 1 To Nz
            If i = nac Then Continue For
            ' Within 1 unit of nac. A No answer skips the copy; Cancel stops the check.
            If (KoordX(i) - KoordX(nac)) ^ 2 + (KoordY(i) - KoordY(nac)) ^ 2 <= 1 Then
                Otvet = MsgBox(" Точка " + Str(i) + " и точка " + Str(nac) + " имеют близкие координаты. Записать одинаковые реквезиты?", vbInformation + vbYesNoCancel, "ИНЖКАД")
                If Otvet = vbCancel Then Exit For
                If Otvet = vbNo Then Continue For
                ' Only No, NOMKOL and NOMPG are copied; G, Dog and Ho stay as they were on point
                ' i.
                No(i) = No(nac) : NOMKOL(i) = NOMKOL(nac) : NOMPG(i) = NOMPG(nac)
            End If
        Next


        ' Str gives " 5", and adding 1 converts it numerically, so nac = 5 shows "6", the next
        ' point.
        Label15.Text = Str(nac) + 1 : Label31.Text = Str(nac) + 1
        TextBox1.Text = 0 : TextBox2.Text = 0 : TextBox4.Text = 0 : ComboBox2.Text = 0
        ComboBox1.Text = " " : TextBox3.Text = 0
        TextBox1.Text = " " : Stroka = " "
        sm = 6 / 5

        tw2(0) = KoordX(nac) + 1 : tw2(1) = KoordY(nac) + 1
        Stron = ThisDrawing.ModelSpace.AddText(NOMKOL(nac), tw2, sm)
        ' A line to the previous point is drawn only when dl(nac - 1) is at least 0.01, which
        ' needs nac to be 1 or more.
        If dl(nac - 1) < 0.01 Then
        Else
            tw1(0) = KoordX(nac) : tw1(1) = KoordY(nac)
            tw2(0) = KoordX(nac - 1) : tw2(1) = KoordY(nac - 1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        End If

        запись()

        Me.Show()
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Hide()
        Dim objs As ZcadObject
        ' Removes the entities on the RazmetkaTrass layer and on the layer named Names + "_Trass"
        ' before opening a new frmVidISH0.
        For Each objs In ThisDrawing.ModelSpace
            If objs.Layer = "RazmetkaTrass" Then
                objs.Delete()
            ElseIf objs.Layer = Names + "_Trass" Then
                objs.Delete()
            End If
        Next

        frmVidISH = New frmVidISH0
        Call frmVidISH.Show()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim i As Integer
        ' Each handler writes the 1-based selection into points N_ych to K_ych - 1; with no
        ' selection the index is -1, so 0 is stored. Both ListBox3 and ListBox6 write Abris_to, so
        ' the last one changed wins.
        For i = N_ych To K_ych - 1
            Nse(i) = ListBox1.SelectedIndex + 1
        Next i
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        Dim i As Integer
        For i = N_ych To K_ych - 1
            IDOR(i) = ListBox2.SelectedIndex + 1
        Next i
    End Sub

    Private Sub ListBox3_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        Dim i As Integer
        For i = N_ych To K_ych - 1
            Abris_to(i) = ListBox3.Text
        Next i
    End Sub

    Private Sub ListBox4_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox4.SelectedIndexChanged
        Dim i As Integer
        For i = N_ych To K_ych - 1
            ICTEC(i) = ListBox4.SelectedIndex + 1
        Next i
    End Sub

    Private Sub ListBox5_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox5.SelectedIndexChanged
        Dim i As Integer
        For i = N_ych To K_ych - 1
            IG(i) = ListBox5.SelectedIndex + 1
        Next i
    End Sub

    Private Sub ListBox6_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox6.SelectedIndexChanged
        Dim i As Integer
        For i = N_ych To K_ych - 1
            Abris_to(i) = ListBox6.Text
        Next i
    End Sub


    Private Sub ComboBox5_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        TextBox2.Text = Mid(ComboBox5.Text, 1, 1)
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Скелет(1)
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Dim j As Integer, i
        Dim Detour, MinDxy As Double
        Dim NpPrOb As Integer, Mas() As Double
        Dim n As Integer, objs As ZcadObject, Pline As Zcad3DPolyline
        Dim patternType As Long, patternName As String, associative As Boolean, myHatch As ZcadHatch
        ' Any error jumps to 999: the insertion and polylines are skipped, but the markers are
        ' still redrawn and the message is shown.
        On Error GoTo 999
        Hide()
        Button2.Enabled = True

        MinDxy = 99999999

        tw1 = ThisDrawing.Utility.GetPoint(, " Укажите точку на линии ")
        For i = 1 To Nz
            ' Detour is the segment length minus the distances from the pick to both ends, which
            ' is zero on the segment. For (0,0)-(10,0): a pick at (4,0) gives 0, and a pick at
            ' (4,3) gives |10-5-6.708| = 1.708. The smallest value sets nac to i - 1.
            Detour = Abs(Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2) - Sqrt((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2) - Sqrt((KoordXc(i) - tw1(0)) ^ 2 + (KoordYc(i) - tw1(1)) ^ 2))
            If Detour < MinDxy Then
                MinDxy = Detour
                nac = i - 1
            End If
        Next i

        ' The form is half transparent while working and is restored at label 999.
        Opacity = 0.5
        For Each objs In ThisDrawing.ModelSpace
            If objs.Layer = "RazmetkaTrass" Or objs.Layer = Names Or objs.Layer = "tr_Trass" Then objs.Delete()
        Next

        Priv_dob = Sqrt((KoordX(nac) - tw1(0)) ^ 2 + (KoordY(nac) - tw1(1)) ^ 2)
        ' Вставка_точки places the point Priv_dob along a base of baza: the length of segment nac.
        baza = Sqrt((KoordX(nac + 1) - KoordX(nac)) ^ 2 + (KoordY(nac + 1) - KoordY(nac)) ^ 2)
        nac1 = nac : Call Вставка_точки(15)

        Klient_Land_Serv(5558, KoordX(nac), KoordY(nac), HAT(nac), h(nac))

        запись()
34:
        ' Points are split into runs ending at NpPrOb = i - 1, wherever dl(i) is 0.1 or less, or
        ' at Nz. Runs adding fewer than two points are skipped. For example, with j = 0 and a
        ' break at i = 5, Mas gets 12 slots for points 1 to 4, each with z set to 0.
        j = 0
        For i = 2 To Nz
            dl(i) = Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2)
            If i <> Nz Then If dl(i) > 0.1 Then Continue For
2:          NpPrOb = i - 1 : If i = Nz Then NpPrOb = Nz
            If NpPrOb - j < 2 Then j = NpPrOb : Continue For
            ReDim Mas(NpPrOb * 3 - 1 - j * 3)
            For n = j + 1 To NpPrOb
                Mas(n * 3 - 3 - j * 3) = KoordX(n)
                Mas(n * 3 - 2 - j * 3) = KoordY(n)
                Mas(n * 3 - 1 - j * 3) = 0
            Next
            Pline = ThisDrawing.ModelSpace.Add3DPoly(Mas)
            j = NpPrOb
234:
        Next
999:    Opacity = 1
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, "ИНЖКАД")

        ' Each point is redrawn as a radius 0.4 circle with its number and a solid-hatched copy of
        ' the circle.
        For i = 1 To Nz
            tw1(0) = KoordX(i) : tw1(1) = KoordY(i) : Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            Cir.TrueColor = Massivy.Color
            qText = ThisDrawing.ModelSpace.AddText(Str(i), tw1, 2) : qText.TrueColor = Massivy.Color
            patternName = "solid" : associative = True : myHatch = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, associative)
            Dim DimObj(0) As ZcadEntity
            DimObj(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4) : myHatch.AppendOuterLoop(DimObj)
        Next
        Show()
    End Sub

End Class
