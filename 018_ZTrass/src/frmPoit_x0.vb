' Lets the user edit and save attributes of points along a route in the active drawing, and marks
' those points in model space with circles, solid hatches, text and connecting lines or 3D
' polylines. The points live in shared 1-based arrays indexed up to Nz (KoordX/KoordY, NOMKOL,
' NOMPG, No and others), and nac holds the current point. Load fills the lists first. Button1 or
' Button5 picks a point and enables Button2, which stores the form fields into that point. Most
' handlers hide the form while the user picks in the drawing, then show it again. Option Compare
' Text makes every string comparison below case-insensitive, including the layer names and the
' ListBox8 texts.
Option Compare Text
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Windows
Imports ZWCAD

Public Class frmPoit_x0
    Dim N_ych
    Dim Name_yzl(0 To 1000) As String
    Dim Name_Detali(0 To 1000) As String
    Dim Name_Gost_Detali(0 To 1000) As String
    Dim Ed_izm_Detali(0 To 1000) As String
    Dim xx
    ''' <summary>
    ''' Maps a ComboBox1 position (1-based) to the index in Kod_ogr/haim that the item came from.
    ''' ListBox8 fills it and Button2 reads it through Nom_poz.
    ''' </summary>
    Dim Mas_kod_nci(0 To 1000) As String
    Dim N_dop_ogr As String
    ''' <summary>
    ''' Upper bound, exclusive, of the point range that the ListBox handlers write to. Button1 sets
    ''' it to 999.
    ''' </summary>
    Dim K_ych
    Dim imogr1
    ''' <summary>
    ''' Position plus one of the ListBox7 selection. Button2 stores it as NOMPG when Names starts
    ''' with "K".
    ''' </summary>
    Dim Tip_lot As Integer = 1
    Dim Первая As Long
    Dim Последняя As Long
    Dim Stron As ZcadText
    Dim Nom_poz As Integer
    Dim Knop As Integer = 0
    Dim Nom_Yzl As String
    Dim Stroka As String
    Dim Vol_bas As Integer
    Dim Vol_CO As Integer
    Dim Ab_t As Integer
    Dim Diam As String
    Dim Creda As String
    Dim Mater As String
    Dim NamOgrawBegin As String
    Dim NamOgrawEnd As String
    Dim Nam_Tab_xml As String
    Dim n_Ctol, n_Ob As Integer
    Dim Name_Row(0 To 30) As String
    Dim N_Si_Row(0 To 30) As Integer
    Dim Nom_sech_In As String
    Dim Nom_sech_Out As String
    Dim Rezul As String
    ''' <summary>
    ''' Re-reads the active MDI document on each access, so later calls act on whichever drawing is
    ''' active at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Private Sub frmPoit_x0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, j, k
        Чтение_OGraw()
        ' Reads the working settings from the VB registry area for "ZaldaTra", section "Startup".
        ' Names drives the layer names and the letter-based branching used throughout the form.
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        ru = GetSetting("ZaldaTra", "Startup", "Rus")
        ComboBox3.Text = " "

        ' The first letter of Names picks the label text. "K" also shows Label11 and ListBox7 and
        ' moves ComboBox5 beside them.
        If Mid(Names, 1, 1) = "B" Then Label6.Text = "Ном ПГ"
        If Mid(Names, 1, 1) = "T" Then Label6.Text = "Доп"
        If Mid(Names, 1, 1) = "G" Then Label6.Text = "Доп"
        If Mid(Names, 1, 1) = "K" Then Label11.Visible = True
        If Mid(Names, 1, 1) = "K" Then ListBox7.Visible = True
        If Mid(Names, 1, 1) = "K" Then ComboBox5.Left = 162
        If Mid(Names, 1, 1) = "K" Then ComboBox5.Top = 47

        For i = 0 To 999
            haim(i) = " "
        Next

        ' Clears DLOK for rows 1..10 and columns 1..16 before ReadShechBKTG runs, so only the
        ' entries it sets are nonzero.
        For j = 1 To 16
            For k = 1 To 10
                DLOK(k, j) = 0
            Next
        Next
        ReadShechBKTG()

        ' Lists only the indices whose DLOK(i, 1) exceeds 0.001. Str adds a leading space to
        ' positive numbers, so index 3 shows as " 3" followed by Pod_pic_tryb(3, 2).
        For i = 0 To 100
            If DLOK(i, 1) > 0.001 Then
                ListBox1.Items.Add(Str(i) & Pod_pic_tryb(i, 2))
            End If
        Next

        ' Closes file number 1, which is then reused for the input file below.
        FileClose(1)
        nom = 1


        FileOpen(nom, Disk & "\san\BAS\" & ru & "\NormativTXT\Diametry.txt", OpenMode.Input)

        ' Skips six header lines.
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        ' Each record is five lines, and only the second line goes into ComboBox2. EOF is checked
        ' only at the start of a record, so the file must end on a complete record. Button2 later
        ' scales the chosen value by 0.001, so 150 becomes 0.15.
        Do While EOF(nom) = False
            Stroka = LineInput(nom)
            Stroka = LineInput(nom)
            ComboBox2.Items.Add(Stroka)
            Stroka = LineInput(nom)
            Stroka = LineInput(nom)
            Stroka = LineInput(nom)
        Loop
        FileClose(nom)

        nom = 1
    End Sub
    Private Sub frmPoit_x0_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Removes the temporary markings from the layers "RazmetkaTrass" and Names & "_Trass" when
        ' the form goes away.
        For Each Zobj As ZWCAD.ZcadObject In ThisDrawing.ModelSpace
            If Zobj.Layer = "RazmetkaTrass" Then Zobj.Delete()
            If Zobj.Layer = Names & "_Trass" Then Zobj.Delete()
        Next
        Me.Hide()
    End Sub
    Private Sub frmPoit_x0_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        For Each Zobj As ZWCAD.ZcadObject In ThisDrawing.ModelSpace
            If Zobj.Layer = "RazmetkaTrass" Then Zobj.Delete()
            If Zobj.Layer = Names & "_Trass" Then Zobj.Delete()
        Next
        Me.Hide()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()

        ' Sloi_Active is called with Names, and layerObj is then colored by prefix. "K2" is tested
        ' after "K", so a name starting "K2" ends up magenta rather than red.
        Call Sloi_Active(Names)

        If Mid(Names, 1, 1) = "B" Then layerObj.Color = ZcColor.zcBlue
        If Mid(Names, 1, 1) = "K" Then layerObj.Color = ZcColor.zcRed
        If Mid(Names, 1, 2) = "K2" Then layerObj.Color = ZcColor.zcMagenta
        If Mid(Names, 1, 1) = "T" Then layerObj.Color = ZcColor.zcGreen
        If Mid(Names, 1, 1) = "G" Then layerObj.Color = ZcColor.zcYellow


        ' If picking the point fails, control jumps to label 1, which only shows the form again
        ' and changes nothing.
        On Error GoTo 1
        УкажитеТочку(nac)
        On Error GoTo 0
        Stroka = " "
        ' A non-empty TextBox1 writes into NOMKOL(nac). An empty one instead loads the stored
        ' values of nac back into the text boxes.
        If TextBox1.Text <> "" Then
            NOMKOL(nac) = TextBox1.Text
        Else
            TextBox1.Text = NOMKOL(nac)
            TextBox2.Text = NOMPG(nac)
        End If

        If Mid(Names, 1, 1) <> "K" Then NOMPG(nac) = Val(TextBox2.Text)
        ' No is taken from the first four characters of the ComboBox1 text, so an item "12 x"
        ' gives 12.
        No(nac) = Val(Mid(ComboBox1.Text, 1, 4))

        tw1(0) = KoordX(nac)
        tw1(1) = KoordY(nac)
        tw2(0) = KoordX(nac) + 0.5
        tw2(1) = KoordY(nac) + 0.5
        ' Later points lying at the same place get the same values. The squared distance must be
        ' at most 0.2, so an offset of (0.3, 0.3) gives 0.18 and is copied.
        For i = nac + 1 To Nz
            If (tw1(0) - KoordX(i)) ^ 2 + (tw1(1) - KoordY(i)) ^ 2 > 0.2 Then
            Else
                NOMKOL(i) = TextBox1.Text
                If Mid(Names, 1, 1) <> "K" Then NOMPG(i) = Val(TextBox2.Text)
                No(i) = Val(Mid(ComboBox1.Text, 1, 4))
            End If
        Next

        Dim Rad_Cir As Double = 0.75
        ' A point whose NOMKOL is the blank " " gets no marker.
        If NOMKOL(nac) <> " " Then
            tw3(0) = tw1(0) + 1
            tw3(1) = tw1(1) + 1
            Cir = ThisDrawing.ModelSpace.AddCircle(tw1, Rad_Cir)
            Cir.TrueColor = Color


            Dim patternName As String = "solid"
            Dim XObjects(0) As ZcadEntity
            Dim patternType As Long

            Dim associative As Boolean = True
            ' The solid hatch needs its own boundary, so a second circle equal to Cir is created
            ' and appended as the outer loop.
            Dim x As ZWCAD.ZcadHatch = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, associative)
            XObjects(0) = ThisDrawing.ModelSpace.AddCircle(tw1, Rad_Cir)
            x.AppendOuterLoop(XObjects)
            Color_GEN.SetRGB(255, 0, 0)
            x.TrueColor = Color_GEN
            qText = ThisDrawing.ModelSpace.AddText(NOMKOL(nac), tw1, 2 * 1.0)
            qText.TrueColor = Color_GEN
        End If

        Label15.Text = Str(nac)
        Label31.Text = Str(nac)
        ' "n2" formats with two decimals and group separators, so 1234.5 shows as 1,234.50 under
        ' an English culture.
        Label12.Text = String.Format("{0:n2}", HAT(nac))
        Label13.Text = String.Format("{0:n2}", h(nac))
        K_ych = 999


        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
        ' Button2 becomes usable only once a point has been picked.
        Button2.Enabled = True
1:      Me.Show()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Hide()

        GroupBox9.Visible = True
        Button9.Visible = True
        TabControl2.Visible = False
        Dim RadText As Double = 12
        Priv_dob = 0.1




        If TextBox1.Text = "" Then

        Else
            ' " " is the value left by the reset below, so a field just cleared by an earlier
            ' press leaves NOMKOL unchanged. An empty field leaves it unchanged as well.
            If TextBox1.Text = " " Then GoTo 26
            If Knop = 0 Then NOMKOL(nac) = TextBox1.Text
            If Knop = 1 Then NOMKOL(nac) = TextBox1.Text
            Knop = 0
        End If
26:
        NOMPG(nac) = Val(TextBox2.Text)


        ' For names starting with "K", the ListBox7 choice replaces TextBox2.
        If Mid(Names, 1, 1) = "K" Then NOMPG(nac) = Tip_lot

        G(nac) = Val(TextBox4.Text)
        Dog(nac) = Val(ComboBox2.Text) * 0.001
        Ho(nac) = Val(TextBox3.Text)
        ' Nom_poz is the 1-based ComboBox1 position, which Mas_kod_nci turns into the Kod_ogr
        ' index.
        No(nac) = Kod_ogr(Mas_kod_nci(Nom_poz))
        Dim answer
        ' Asks about every other point closer than 1 unit, squared distance > 1 being skipped.
        ' Only No, NOMKOL and NOMPG are copied; G, Dog and Ho are not.
        For i = 1 To Nz
            If i = nac Then GoTo 22
            If (KoordX(i) - KoordX(nac)) ^ 2 + (KoordY(i) - KoordY(nac)) ^ 2 > 1 Then GoTo 22
            Dim msgParts() As String = {" Точка ", Str(i), " и точка ", Str(nac), " имеют близкие координаты. Записать одинаковые реквезиты?"}
            ' Information + OkCancel + AbortRetryIgnore adds up to a Yes/No/Cancel box. No
            ' (7) and Cancel (2) skip the copy; only Yes copies.
            answer = MsgBox(String.Concat(msgParts), MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, "ИНЖКАД")
            If answer = 7 Or answer = 2 Then GoTo 22
            No(i) = No(nac)
            NOMKOL(i) = NOMKOL(nac)
            NOMPG(i) = NOMPG(nac)
22:
        Next

        ' The string from Str and the number 1 are added numerically, so Str(5) + 1 shows 6.
        Label15.Text = Str(nac) + 1
        Label31.Text = Str(nac) + 1
        TextBox1.Text = 0
        TextBox2.Text = 0
        TextBox4.Text = 0
        ComboBox2.Text = 0
        ComboBox1.Text = " "
        TextBox3.Text = 0
        TextBox1.Text = " "

        Stroka = " "

        RadText = 1.2

        tw2(0) = KoordX(nac) + 1
        tw2(1) = KoordY(nac) + 1

        Stron = ThisDrawing.ModelSpace.AddText(NOMKOL(nac), tw2, RadText)
        Stron.TrueColor = Color

        ' A segment is drawn from the previous point to nac only when dl(nac - 1) is at least
        ' 0.01.
        If dl(nac - 1) < 0.01 Then GoTo 23
        tw1(0) = KoordX(nac)
        tw1(1) = KoordY(nac)
        tw2(0) = KoordX(nac - 1)
        tw2(1) = KoordY(nac - 1)

        'Создание объекта АсадЛайн
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
23:

        Call запись()
        Me.Show()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Hide()
        For Each Zobj As ZWCAD.ZcadObject In ThisDrawing.ModelSpace
            If Zobj.Layer = "RazmetkaTrass" Then Zobj.Delete()
            If Zobj.Layer = Names & "_Trass" Then Zobj.Delete()
        Next
        ' Opens a fresh frmVidISH0 and stores it in the shared frmVidISH, after the temporary
        ' layers have been cleared.
        frmVidISH = New frmVidISH0
        frmVidISH.Show()
    End Sub
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Applies the choice to points N_ych through K_ych - 1. The value is the list position
        ' plus one, not the number shown in the item.
        For i = N_ych To K_ych - 1
            Nse(i) = ListBox1.SelectedIndex + 1
        Next
    End Sub
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        For i = N_ych To K_ych - 1
            IDOR(i) = ListBox2.SelectedIndex + 1
        Next
    End Sub
    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        For i = N_ych To K_ych - 1
            ' Stores the item text itself. ListBox6 writes the same array, so whichever list was
            ' used last wins.
            Abris_to(i) = ListBox3.Text
        Next
    End Sub
    Private Sub ListBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox4.SelectedIndexChanged
        For i = N_ych To K_ych - 1
            ICTEC(i) = ListBox4.SelectedIndex + 1
        Next
    End Sub
    Private Sub ListBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox5.SelectedIndexChanged
        For i = N_ych To K_ych - 1
            IG(i) = ListBox5.SelectedIndex + 1
        Next
    End Sub
    Private Sub ListBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox6.SelectedIndexChanged
        For i = N_ych To K_ych - 1
            Abris_to(i) = ListBox6.Text
        Next
    End Sub
    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        ' Keeps only the first character of the chosen item.
        TextBox2.Text = Mid(ComboBox5.Text, 1, 1)
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Скелет(1)
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Any error, including a cancelled pick, jumps to 999 and goes straight to redrawing the
        ' markers.
        On Error GoTo 999
        Me.Hide()

        Button2.Enabled = True
        Dim minDist As Double = 99999999

        tw1 = ThisDrawing.Utility.GetPoint(, " Укажите точку на линии ")
        For i = 1 To Nz
            Dim Dist As Double
            ' For the segment from point i-1 (KoordXc/KoordYc) to point i, this is the segment
            ' length minus the two distances to the picked point. It is near 0 for a point on the
            ' segment. Example: length 10 with distances 3 and 7 gives 0; distances 6 and 6 give
            ' 2.
            Dist = Math.Abs(Math.Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2) - Math.Sqrt((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2) - Math.Sqrt((KoordXc(i) - tw1(0)) ^ 2 + (KoordYc(i) - tw1(1)) ^ 2))
            If Dist < minDist Then
                minDist = Dist
                ' nac becomes the start point of the closest segment, which is the point the new
                ' one is inserted after.
                nac = i - 1
            End If
        Next

        Opacity = 0.5
        For Each Zobj As ZWCAD.ZcadObject In ThisDrawing.ModelSpace
            If Zobj.Layer = "RazmetkaTrass" Or Zobj.Layer = Names Or Zobj.Layer = "tr_Trass" Then Zobj.Delete()
        Next

        ' Priv_dob carries the distance from the start point to the picked point into
        ' Вставка_точки.
        Priv_dob = Math.Sqrt((KoordX(nac) - tw1(0)) ^ 2 + (KoordY(nac) - tw1(1)) ^ 2)
        nac1 = nac

        Call Вставка_точки(15)
        Klient_Land_Serv(5558, KoordX(nac), KoordY(nac), HAT(nac), h(nac))
        Call запись()

34:
        Dim Nz1 As Integer
        Nz1 = 0
        ' Rebuilds the route as 3D polylines. A segment of length 0.1 or less, such as two
        ' coincident consecutive points, ends the current polyline. Example: with Nz = 6 and dl(4)
        ' = 0, one polyline runs through points 1..3 and another through 4..6.
        For i = 2 To Nz

            dl(i) = Math.Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2)
            If i = Nz Then GoTo 2
            If dl(i) > 0.1 Then GoTo 234
2:
            Dim c2 As Integer = i - 1
            If i = Nz Then c2 = Nz
            ' Three coordinates for each point from Nz1 + 1 to c2, with z = 0.
            Dim LLine(0 To (c2 * 3 - 1) - (Nz1 * 3 + 0)) As Double

            For j = Nz1 + 1 To c2
                LLine(j * 3 - 3 - Nz1 * 3) = KoordX(j)
                LLine(j * 3 - 2 - Nz1 * 3) = KoordY(j)
                LLine(j * 3 - 1 - Nz1 * 3) = 0
            Next

            Dim Pol3dObj As Zcad3DPolyline = ThisDrawing.ModelSpace.Add3DPoly(LLine)
            Pol3dObj.Lineweight = ZCAD_LWEIGHT.zcLnWt060
            Pol3dObj.TrueColor = Color
            ' The next polyline starts after c2.
            Nz1 = c2
234:
        Next

999:
        Opacity = 1
        For i = 1 To Nz
            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)
            Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            Cir.TrueColor = Color

            qText = ThisDrawing.ModelSpace.AddText(Str(i), tw1, 2 * 1.0)
            qText.TrueColor = Color


            Dim patternName As String = "solid"
            Dim XObjects(0) As ZcadEntity
            Dim patternType As Long

            Dim associative As Boolean = True
            Dim x As ZWCAD.ZcadHatch = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, associative)
            XObjects(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            x.AppendOuterLoop(XObjects)
            ' The point at nac is hatched blue so that it stands out; all the others are red.
            If i = nac Then
                Color_GEN.SetRGB(0, 0, 255)
                x.TrueColor = Color_GEN
            Else
                Color_GEN.SetRGB(255, 0, 0)
                x.TrueColor = Color_GEN
            End If
        Next
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)

        Me.Show()

    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Hide()
        On Error GoTo 1
        tw1 = ThisDrawing.Utility.GetPoint(, " Укажите точку ")
        On Error GoTo 0
        ' The nearest point is chosen. If every point is 99999 or more away, nac keeps its earlier
        ' value.
        Dim minDist As Double = 99999
        For i = 1 To Nz
            Dim Dist As Double
            Dist = Math.Sqrt((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2)
            If Dist < minDist Then
                minDist = Dist
                nac = i
            End If
        Next

        Opacity = 0.5
        For Each Zobj As ZWCAD.ZcadObject In ThisDrawing.ModelSpace
            If Zobj.Layer = "RazmetkaTrass" Or Zobj.Layer = Names Or Zobj.Layer = "tr_Trass" Then Zobj.Delete()
        Next

        Call Удаление_точки()
        Call запись()

        Dim Nz1 As Integer
        Nz1 = 0
        For i = 2 To Nz

            dl(i) = Math.Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2)
            If i = Nz Then GoTo 23
            If dl(i) > 0.1 Then GoTo 25
23:
            Dim c2 As Integer = i - 1
            If i = Nz Then c2 = Nz
            Dim LLine(0 To (c2 * 3 - 1) - (Nz1 * 3 + 0)) As Double

            For j = Nz1 + 1 To c2
                LLine(j * 3 - 3 - Nz1 * 3) = KoordX(j)
                LLine(j * 3 - 2 - Nz1 * 3) = KoordY(j)
                LLine(j * 3 - 1 - Nz1 * 3) = 0
            Next

            Dim Pol3dObj As Zcad3DPolyline = ThisDrawing.ModelSpace.Add3DPoly(LLine)
            Pol3dObj.Lineweight = ZCAD_LWEIGHT.zcLnWt060
            Pol3dObj.TrueColor = Color
            Nz1 = c2
25:
        Next

        Opacity = 1
        For i = 1 To Nz
            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)
            Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            Cir.TrueColor = Color

            qText = ThisDrawing.ModelSpace.AddText(Str(i), tw1, 2 * 1.0)
            qText.TrueColor = Color


            Dim patternName As String = "solid"
            Dim XObjects(0) As ZcadEntity
            Dim patternType As Long

            Dim associative As Boolean = True
            Dim x As ZWCAD.ZcadHatch = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, associative)
            XObjects(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            x.AppendOuterLoop(XObjects)
            Color_GEN.SetRGB(255, 0, 0)
            x.TrueColor = Color_GEN
        Next
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)

1:      Me.Show()
    End Sub
    ''' <summary>
    ''' Deletes point nac by shifting every listed array down one slot from nac + 1 to the old last
    ''' point. Example: with Nz = 5 and nac = 3, Nz becomes 4, slots 4 and 5 move to 3 and 4, and
    ''' slot 5's coordinates are zeroed.
    ''' </summary>
    Sub Удаление_точки()
        Nz = Nz - 1
        Dim k, lk As Integer

        lk = Nz
        For k = nac To lk
            zagl(k) = zagl(k + 1)
            HHT(k) = HHT(k + 1)
            HAT(k) = HAT(k + 1)
            h(k) = h(k + 1)
            ont(k) = ont(k + 1)
            OKT(k) = OKT(k + 1)
            HHT(k) = HHT(k + 1)
            nt(k) = nt(k + 1)
            Ykl(k) = Ykl(k + 1)
            DDA(k) = DDA(k + 1)
            dl(k) = dl(k + 1)
            ADL(k) = ADL(k + 1)
            DLYS(k) = DLYS(k + 1)
            Dog(k) = Dog(k + 1)
            Nse(k) = Nse(k + 1)
            Ho(k) = Ho(k + 1)
            No(k) = No(k + 1)
            IDOR(k) = IDOR(k + 1)
            ICTEC(k) = ICTEC(k + 1)
            NOMKOL(k) = NOMKOL(k + 1)
            NOMPG(k) = NOMPG(k + 1)
            G(k) = G(k + 1)
            Cka_Tryb(k) = Cka_Tryb(k + 1)
            IG(k) = IG(k + 1)
            IZAK(k) = IZAK(k + 1)
            ILOT(k) = ILOT(k + 1)
            NOMCB(k) = NOMCB(k + 1)
            hgmin(k) = hgmin(k + 1)
            KoordX(k) = KoordX(k + 1)
            KoordXc(k) = KoordXc(k + 1)
            KoordY(k) = KoordY(k + 1)
            KoordYc(k) = KoordYc(k + 1)
        Next
        KoordX(Nz + 1) = 0
        KoordXc(Nz + 1) = 0
        KoordY(Nz + 1) = 0
        KoordYc(Nz + 1) = 0
        ' The segment ending at the new point nac must now start at the point before the removed
        ' one.
        KoordXc(nac) = KoordX(nac - 1)
        KoordYc(nac) = KoordY(nac - 1)
        Ykl(nac) = 0
    End Sub
    Private Sub ListBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox8.SelectedIndexChanged
        TabControl2.Visible = True
        Dim i As Integer

        ComboBox1.Items.Clear()
        Чтение_OGraw()
        ' Clears the old mapping, then refills it for the chosen group.
        For i = 1 To 111
            Mas_kod_nci(i) = 0
        Next
        mNm = 0
        ' Each text selects a code band starting at a multiple of 1000. Any other text leaves
        ' N_Gryp unchanged.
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
        Else

        End If
        ' Both ends of the band are included, so code 2000 is listed under both 1000 and 2000. mNm
        ' counts the matches, so combo position k maps to Mas_kod_nci(k).
        For i = 1 To 200
            If Kod_ogr(i) < N_Gryp Then GoTo 22
            If Kod_ogr(i) > (N_Gryp + 1000) Then GoTo 22

            mNm = mNm + 1
            ComboBox1.Items.Add(haim(i))
            Mas_kod_nci(mNm) = i
22:
        Next

    End Sub
    Private Sub ComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Click
        ' Plus one keeps Nom_poz aligned with the 1-based Mas_kod_nci.
        Nom_poz = ComboBox1.SelectedIndex + 1
        Ab_t = 0
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Nom_poz = ComboBox1.SelectedIndex + 1
        Ab_t = 0
    End Sub
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim nomer As Integer = 0
        ' Numbers the points in order. A point within 1 unit in both x and y of an earlier point
        ' copies that point's NOMKOL and No; otherwise it takes the next number, with No and NOMPG
        ' copied from point 1. Example: if point 3 coincides with point 1, the labels are 1, 2, 1.
        For i = 1 To Nz
            If i = 1 Then GoTo 12
            For j = 1 To i - 1
                If Math.Abs(KoordX(i) - KoordX(j)) > 1 Then GoTo 9
                If Math.Abs(KoordY(i) - KoordY(j)) > 1 Then GoTo 9
                NOMKOL(i) = NOMKOL(j)
                No(i) = No(j)
                GoTo 13
9:
            Next
12:
            nomer = nomer + 1
            NOMKOL(i) = Str(nomer)
            No(i) = No(1)
            NOMPG(i) = NOMPG(1)
13:
            If Mid(Names, 1, 1) <> "K" Then NOMPG(nac) = Val(TextBox2.Text)
            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)
            tw2(0) = KoordX(i) + 0.5
            tw2(1) = KoordY(i) + 0.5

            Dim Rad_Cir As Double = 0.75
            tw3(0) = tw1(0) + 1
            tw3(1) = tw1(1) + 1
            Cir = ThisDrawing.ModelSpace.AddCircle(tw1, Rad_Cir)
            Cir.TrueColor = Color


            Dim patternName As String = "solid"
            Dim XObjects(0) As ZcadEntity
            Dim patternType As Long

            Dim associative As Boolean = True
            Dim x As ZWCAD.ZcadHatch = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, associative)
            XObjects(0) = ThisDrawing.ModelSpace.AddCircle(tw1, Rad_Cir)
            x.AppendOuterLoop(XObjects)
            Color_GEN.SetRGB(255, 0, 0)
            x.TrueColor = Color_GEN
            qText = ThisDrawing.ModelSpace.AddText(NOMKOL(i), tw1, 2 * 1.0)
            qText.TrueColor = Color_GEN


            ' The regeneration runs once for each point inside the loop.
            ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
        Next
        Call запись()
    End Sub
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Me.Hide()
        ' ReadStroKa is given Rezul, and TextBox1 then shows whatever Rezul holds.
        Call ReadStroKa(Rezul)
        TextBox1.Text = Rezul
        Me.Show()
    End Sub

    Private Sub ListBox7_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox7.SelectedIndexChanged
        ' Both fields get the 1-based position, so the first item gives 1.
        TextBox2.Text = ListBox7.SelectedIndex + 1
        Tip_lot = ListBox7.SelectedIndex + 1
    End Sub
End Class
    
