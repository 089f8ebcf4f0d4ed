' Builds a drawing in the active document's model space from point arrays shared with other
' modules. Horizontal positions come from PAB times 10, and heights are offset by dkah and then
' times 10. It draws ground lines, pipe or channel outlines, casing rings, depth texts, tie
' dimensions and block inserts. Нарисовать and Вычислить are the entry routines: they load
' registry settings and data files, derive AX from ОбщПроф.txt, prepare the arrays and then call
' ChertProf before zooming. The bottom- and top-edge functions choose a formula from the first
' character of Names, and the drawing routines call them many times. The tw1–tw5 point arrays,
' Color and Color_GEN are shared scratch state, so each routine sets every coordinate and colour
' it relies on before adding an entity.
Imports System.Math
Imports Z_Vyxod.Nastr
Imports Z_Vyxod.Massivy
Imports Z_Vyxod.delegat
Imports Z_Vyxod.Profi_v
Imports Z_Vyxod.ris
Imports Z_Vyxod.pov2000
Imports Z_Vyxod.озу_читать


Namespace Z_Vyxod
Module Profil
    ''' <summary>
    ''' Added to every height before it is multiplied by 10 to give a drawing Y; this module only
    ''' reads it.
    ''' </summary>
    Public dkah As Double
    ''' <summary>
    ''' Scratch value shared by the edge functions; each call overwrites it, so its value only means
    ''' something inside the function that last set it.
    ''' </summary>
    Private Diam As Object
    ''' <summary>
    ''' Set just before each Вставка_точки(0) call to the plan distance from the segment start to
    ''' the sample that triggered the insertion.
    ''' </summary>
    Public prib As Double
    ''' <summary>
    ''' Set alongside prib to the full plan length of the segment being split.
    ''' </summary>
    Public baza As Double
    ''' <summary>
    ''' Index of the last structure record read by сооружения_ввод (−1 when none), used as the upper
    ''' bound of the drawing loop in сооружения.
    ''' </summary>
    Public Nto_c As Object
    ''' <summary>
    ''' Read_cka and Write_Cka move this array and the next three as four consecutive blocks of
    ''' Razmer values, always in this order; they never touch index 0.
    ''' </summary>
    Public Otm_O(Razmer) As Double 'отм земли
    Public Ot_Zemli(Razmer) As Double
    Public Opora_O(Razmer) As Double, Ykl_Cka(Razmer) As Double ' уклон пф
    ''' <summary>
    ''' Ten parallel arrays of 100 slots, one slot per structure record from the _сооруж.txt file;
    ''' nt_co holds the point index used to look up PAB, OKT, h and Nse.
    ''' </summary>
    Public nt_co(99) As Object
    Public Haim_co(99) As Object
    Public Kol_co(99) As Object
    Public Forma_co(99) As Object
    Public Luk_co(99) As Object
    Public Dl_co(99) As Object
    Public Sir_co(99) As Object
    Public Lev_dl_co(99) As Object
    Public Lev_sir_co(99) As Object
    Public Glyb_co(99) As Object

    ''' <summary>
    ''' Resolved on every access, so entities go into whichever document is active at the moment of
    ''' each call.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    ''' <summary>
    ''' Reads the four arrays in the same order that Write_Cka writes them; a file written with a
    ''' different Razmer would shift every later block.
    ''' </summary>
    Sub Read_cka()
        nom = FreeFile()
        ' A missing file leaves all four arrays as they were and opens nothing.
        If Dir(Nastr.DirR + Names + ".cKa") = "" Then Exit Sub
        FileOpen(nom, Nastr.DirR + Names + ".cKa", OpenMode.Input)
        For i = 1 To Razmer
            Input(nom, Otm_O(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Ot_Zemli(i))
        Next
        For i = 1 To Razmer
            Input(nom, Opora_O(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Ykl_Cka(i))
        Next
        FileClose(nom)
    End Sub
    ''' <summary>
    ''' Writes the four arrays through запR on the file number in nom, in the order Read_cka
    ''' expects.
    ''' </summary>
    Sub Write_Cka()
        nom = FreeFile()
        ' Output mode truncates any existing .cKa file before writing.
        FileOpen(nom, Nastr.DirR + Names + ".cKa", OpenMode.Output)
        запR(Otm_O, 999)
        запR(Ot_Zemli, 999)
        запR(Opora_O, 999)
        запR(Ykl_Cka, 999)
        FileClose(nom)
    End Sub
    ''' <summary>
    ''' Walks the route from NaCris and samples terrain along each segment. Wherever the second
    ''' sampled value stops rising or stops falling, it inserts a point through Вставка_точки, tags
    ''' it with No 2001, grows Konris and refreshes ties. It then rebuilds PAB from dl and AX.
    ''' </summary>
    Public Sub Вставка_перелома_земли()
        Dim ii As Integer, i As Integer, n2 As Integer
        Dim dlSeg As Double, X_oz As Double, Y_oz As Double
        Dim bl_z As Double, red_z As Double, t1 As Double, t2 As Double, t3 As Double
        Dim dobax As Double
        ' Konris is read on every pass, so points added by raising it inside the loop are visited
        ' too. After each insertion the loop moves on to the next ii.
        ii = NaCris
        Do While ii < Konris
            ii = ii + 1
            nac = ii
            ' Plan length from the KoordXc/KoordYc end to the KoordX/KoordY end of the segment
            ' belonging to point nac.
            dlSeg = ((KoordX(nac) - KoordXc(nac)) ^ 2 + (KoordY(nac) - KoordYc(nac)) ^ 2) ^ 0.5
            n2 = Int(dlSeg)
            ' Segments shorter than 0.1 are skipped. A segment under 3 long gets n2 = 2, so i
            ' never reaches 2 and no insertion can happen on it.
            If dlSeg < 0.1 Then Continue Do
            If n2 < 2 Then n2 = 2
            For i = 0 To n2 - 1
                ' Samples are spaced evenly with both ends included: for length 10.4, n2 = 10 and
                ' the step is 1/9 of the segment, about 1.156.
                X_oz = KoordXc(nac) + i * (KoordX(nac) - KoordXc(nac)) / (n2 - 1)
                Y_oz = KoordYc(nac) + i * (KoordY(nac) - KoordYc(nac)) / (n2 - 1)
                ' Only red_z is used for the trend test; bl_z is filled but not compared.
                Klient_Land_Serv(5558, X_oz, Y_oz, bl_z, red_z)
                ' t1, t2 and t3 form a sliding window of three consecutive samples; the decision
                ' is made only once the third one exists.
                If i = 0 Then
                    t1 = red_z
                ElseIf i = 1 Then
                    t2 = red_z
                Else
                    t3 = red_z
                    ' Strictly rising (t1<t2<t3) or falling (t1>=t2>t3) windows continue. Any
                    ' other shape, a peak or a trough or a flat step, leads to an insertion at
                    ' sample i.
                    If t1 < t2 Then
                        If t2 < t3 Then GoTo m3
                        'перелом не было 
                        baza = dlSeg
                        ' For the 10.4 example, a turn detected at i = 2 gives prib = 2 × 1.156 =
                        ' 2.31, which passes the minimum of 2.
                        prib = ((i * (KoordX(nac) - KoordXc(nac)) / (n2 - 1)) ^ 2 + (i * (KoordY(nac) - KoordYc(nac)) / (n2 - 1)) ^ 2) ^ 0.5
                        ' Turns closer than 2 to the segment start are ignored and only shift the
                        ' window.
                        If prib < 2 Then GoTo m3
                        nac1 = ii
                        Вставка_точки(0)
                        ' The 2001 tag is the value that other routines test, for example
                        ' Рисование_otm_pri and the ring pairing, to skip or treat these points
                        ' differently.
                        No(nac) = 2001
                        Konris = Konris + 1
                        GoTo m2
                    ElseIf Not (t2 > t3) Then
                        baza = dlSeg
                        prib = ((i * (KoordX(nac) - KoordXc(nac)) / (n2 - 1)) ^ 2 + (i * (KoordY(nac) - KoordYc(nac)) / (n2 - 1)) ^ 2) ^ 0.5
                        If prib < 2 Then GoTo m3
                        nac1 = ii
                        Вставка_точки(0)
                        No(nac) = 2001
                        Konris = Konris + 1
                        GoTo m2
                    End If
' Shifts the window one sample forward before the next i.
m3:                 t1 = t2
                    t2 = t3
                End If
            Next i
            Continue Do
' Reached only after an insertion; ties are recomputed before the loop re-reads Konris.
m2:         Profi_v.ОпредПривязок()
        Loop
        ' Chainage is rebuilt cumulatively. With AX = 0.2, dl(1) = 20 gives PAB(2) = 4, and then
        ' dl(2) = 0 gives PAB(3) = 4 + 0 + 5 = 9.
        PAB(1) = 0
        For ii = 2 To Nz
            dobax = 0.0
            ' The extra 5 keeps coincident points apart on the drawing so their labels do not
            ' overlap.
            If dl(ii - 1) < 0.01 Then dobax = 5.0
            PAB(ii) = PAB(ii - 1) + dl(ii - 1) * AX + dobax
        Next ii
    End Sub
    ''' <summary>
    ''' Draws the ground profile and everything tied to points: rings where the same well number
    ''' repeats, two sampled ground lines, depth texts and verticals to the table top, level marks,
    ''' ties, point labels, optional dimensions and casing rings. It overwrites h, HAT, Dog, Ho,
    ''' BL_zem and Red_zem along the way.
    ''' </summary>
    Sub Рисование_земли(Cm_x As Double, Cm_y As Double)
        Dim i As Integer, j As Integer, II As Integer, nk As Integer, T5 As Integer, jA1 As Integer, iy As Integer
        Dim dlOtr As Double, X_oz As Double, Y_oz As Double, DL1 As Double, DL2 As Double
        Dim T2 As Double, T4 As Double
        Dim os_el(2) As Double, centr_el(2) As Double
        Dim ent1 As ZWCAD.ZcadEllipse, ent24 As ZWCAD.ZcadDimRotated
        Чтение_OGraw()
        avtomat = 0
        Color.SetRGB(0, 250, 0)
        Color_GEN.SetRGB(255, 0, 0)
        ' Running index into BL_zem and Red_zem, advanced once per sample across all segments, so
        ' both arrays end up holding the whole route's samples in order.
        T5 = 1
        tw1(0) = PAB(1) * 10
        ' Pairs each point i that has a real NOMKOL with every other point j carrying the same
        ' NOMKOL and the same No. Each matching j adds one more ring at i, so three matches draw
        ' three rings in rotating colours.
        For i = 1 To Nz
            If NOMKOL(i) = "0" Then Continue For
            If NOMKOL(i) = " " Then Continue For
            If NOMKOL(i) = "" Then Continue For
            iy = 1
            For j = 1 To Nz
                If i = j Then Continue For
                If NOMKOL(j) = "0" Then Continue For
                If NOMKOL(i) = " " Then Continue For
                If NOMKOL(i) = "" Then Continue For
                If NOMKOL(i) = "0" Then Continue For
                If NOMKOL(i) = " " Then Continue For
                If NOMKOL(i) = "" Then Continue For
                ' Points tagged 2001 or 1001 never get rings here, even when their numbers match.
                If No(i) <> No(j) Then Continue For
                If No(i) = 2001 Then Continue For
                If No(i) = 1001 Then Continue For
                If NOMKOL(i) <> NOMKOL(j) Then Continue For
                ' Dog(i) and Ho(i) are overwritten from j's data on every match, so the last
                ' matching j decides the values used later in this routine.
                Dog(i) = DLOK(Nse(j - 1), 1)
                Ho(i) = НизТрубы(j)
                If Dog(i) < 0.05 Then Continue For
                ' The ellipse's vertical semi-axis is T2/2 and the ratio 0.5 halves the horizontal
                ' one. The centre is raised by T2/2, so the bottom touches the Ho level. For Dog =
                ' 0.5, T2 = 4.775.
                T2 = Dog(i) * 10 * 0.955
                os_el(0) = 0 : os_el(1) = T2 * 0.5 : os_el(2) = 0
                T4 = 0.5
                centr_el(0) = PAB(i) * 10 : centr_el(1) = (Ho(i) + dkah) * 10 + T2 * 0.5 : centr_el(2) = 0
                ent1 = ThisDrawing.ModelSpace.AddEllipse(centr_el, os_el, T4)
                ' No values above 4000 get a thicker outline.
                If No(i) > 4000 Then ent1.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                ' Successive rings take the three colours in turn.
                If iy = 1 Then
                    Color_GEN.SetRGB(255, 0, 0) : iy = iy + 1
                ElseIf iy = 2 Then
                    Color_GEN.SetRGB(245, 40, 255) : iy = iy + 1
                ElseIf iy = 3 Then
                    Color_GEN.SetRGB(245, 40, 90) : iy = 1
                End If
                ent1.TrueColor = Color_GEN
            Next j
        Next i
        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) + dkah) * 10
        For i = NaCris + 1 To Konris
            tw2(0) = PAB(i) * 10
            tw2(1) = (h(i) + dkah) * 10
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
        Next i
        If Mid(Names, 1, 1) <> "G" Then GoTo m3
        For i = NaCris + 1 To Konris
            If No(i) <> 23 AndAlso No(i) <> 24 Then Continue For
            tw2(0) = PAB(i) * 10
            tw2(1) = (h(i) + dkah) * 10
            tw1(0) = tw2(0)
            tw1(1) = (OKT(i) - 0.1 + dkah) * 10
            tw2(0) = tw2(0) - 1
            tw2(1) = tw1(1)
            tw1(0) = tw2(0) + 2
        Next
m3:
        tw3(0) = 0 : tw3(1) = 0 : tw3(2) = 0
        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) + dkah) * 10
        ' DirR is re-read from the ZaldaTra/Startup registry key, replacing any value set earlier
        ' in the session.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        tw1(0) = 0
        ' For each point, re-samples the ground at its own coordinates into HAT and h, then draws
        ' its segment as nk short pieces. Thin lines use the BL samples in Color, and thicker
        ' lines use the Red samples in Color_GEN.
        For i = 1 To Nz
            ' h(i) and HAT(i) are replaced here, so every later use of h in this routine sees the
            ' freshly sampled values.
            Klient_Land_Serv(5558, KoordX(i), KoordY(i), HAT(i), h(i))
            tw2(0) = PAB(i) * 10
            dlOtr = Math.Sqrt((KoordXc(i) - KoordX(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2)
            If dlOtr < 0.01 Then GoTo 3189
            ' Ten pieces per whole unit of length: a 7.6 segment gives nk = 70, with X steps of
            ' (tw2 − tw1)/69 in drawing units.
            nk = CInt(Int(dlOtr) * 10)
            tw3(0) = tw1(0)
            If nk < 2 Then nk = 2
            ' DL1 and DL2 start at the segment's first end, so the first piece of each line starts
            ' there; both are then set to the previous sample so the pieces join.
            Klient_Land_Serv(5558, KoordXc(i), KoordYc(i), DL1, DL2)
            For II = 0 To nk - 1
                X_oz = KoordXc(i) + II * (KoordX(i) - KoordXc(i)) / (nk - 1)
                Y_oz = KoordYc(i) + II * (KoordY(i) - KoordYc(i)) / (nk - 1)
                Klient_Land_Serv(5558, X_oz, Y_oz, BL_zem(T5), Red_zem(T5))
                T5 = T5 + 1
                ' tw1(0) carries the previous point's drawing X, so the pieces fill exactly the
                ' span between consecutive stations.
                tw4(0) = tw1(0) + II * (tw2(0) - tw1(0)) / (nk - 1)
                tw3(1) = (DL1 + dkah) * 10
                tw4(1) = (BL_zem(T5 - 1) + dkah) * 10
                DL1 = BL_zem(T5 - 1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt015
                lineLi.TrueColor = Color
                tw3(1) = (DL2 + dkah) * 10
                tw4(1) = (Red_zem(T5 - 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
                lineLi.TrueColor = Color_GEN
                tw3(0) = tw4(0)
                DL2 = Red_zem(T5 - 1)
            Next II
3189:       tw1(0) = tw2(0)
            tw1(1) = tw2(1)
        Next i
        ' For every point, draws a vertical line from the ground down to Верх_Табл. A depth text
        ' is added unless the point's No is above 2000 and its slope is 0.5 or less.
        tw1(1) = Верх_Табл
        jA1 = 0
        For i = 1 To Nz
            tw1(0) = PAB(i) * 10
            tw2(0) = PAB(i) * 10
            tw2(1) = (h(i) + dkah) * 10
            jA1 = 0
            ' Steep points (|Ykl| > 0.5) get their text shifted 3 units right; otherwise a No
            ' above 2000 skips the text and goes straight to the vertical line.
            If Math.Abs(Ykl(i)) > 0.5 Then
                jA1 = 3
            ElseIf No(i) > 2000 Then
                GoTo 292981
            End If
            tw1(1) = (h(i) + dkah) * 10 + 3
            tw1(0) = tw1(0) + jA1
            ' The depth is |h − НизТрубы| with two decimals in the current culture's format, e.g.
            ' h = 150.20 and НизТрубы = 147.85 give "2.35", placed 3 units above the ground and
            ' rotated 90°.
            Stroka = String.Format("{0:n2}", Math.Abs(h(i) - НизТрубы(i)))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
            qText.Rotate(tw1, 1.570796326794895)
292981:     tw1(0) = PAB(i) * 10
            tw1(1) = Верх_Табл
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt015
        Next i
        ' Level marks are drawn for every Tpv except "8", which draws dimensions further down
        ' instead.
        If Tpv <> "8" Then Рисование_otm_pri()
        Привязка(Cm_x, Cm_y)
        ' With Bv = "7", mos_ord labels all points at i = 1 and the text branch is skipped; the
        ' casing rings below are still drawn for every point.
        For i = 1 To Nz
            If Bv = "7" Then
                If i = 1 Then mos_ord()
            Else
                tw1(0) = PAB(i) * 10 - 1
                tw1(1) = 5
                No_k(No(i))
                Stroka = "  "
                ' From here to the end of the procedure, run-time errors are skipped and execution
                ' carries on with the next statement.
                On Error Resume Next
                Stroka = haim(No_i) & " " & NOMKOL(i)
                If NOMKOL(i) = "0" Then Stroka = haim(No_i)
                ' Str puts a leading space before positive numbers, so Dog = 0.159 appends " %%C
                ' 159" (Int of 159.1). %%C is the CAD text code for the diameter sign.
                If Dog(i) > 0.0001 Then Stroka = Stroka & " %%C" & Str(Int((Dog(i) + 0.0001) * 1000))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                qText.Rotate(tw1, 1.570796326794895)
                If Dog(i) > 0.0001 Then
                    Stroka = Stroka & " %%C" & Str(Int((Dog(i) + 0.0001) * 1000))
                    ' With Tpv = "8", each point with a casing gets a vertical dimension placed 6
                    ' units to the right of its label column.
                    If Tpv = "8" Then
                        Stroka = haim(No_i) & "  %%C" & Str(Int((Dog(i) + 0.0001) * 1000)) & " отм.низа. " & String.Format("{0:n2}", Ho(i))
                        tw2(0) = tw1(0)
                        tw3(0) = tw1(0)
                        tw4(0) = tw1(0) + 6
                        ' When Ho is above the pipe top, the dimension spans from Ho down to
                        ' ВерхТрубы + DLOK column 4. For example, 148.0 and 147.2 + 0.1 give a
                        ' 7-unit span shown as 0.70.
                        If Ho(i) > ВерхТрубы(i) Then
                            tw2(1) = (Ho(i) + dkah) * 10
                            tw3(1) = (ВерхТрубы(i) + DLOK(Nse(i), 4) + dkah) * 10
                            tw4(1) = (tw2(1) + tw3(1)) / 2
                            ent24 = ThisDrawing.ModelSpace.AddDimRotated(tw2, tw3, tw4, 1.570796326794895)
                            ent24.Arrowhead1Type = ZWCAD.ZcDimArrowheadType.zcArrowOblique
                            ent24.Arrowhead2Type = ZWCAD.ZcDimArrowheadType.zcArrowOblique
                            ent24.HorizontalTextPosition = ZWCAD.ZcDimHorizontalJustification.zcFirstExtensionLine
                            ' The dimension turns red when that clearance is below Xb for the
                            ' point's type, and green otherwise.
                            If (Ho(i) - ВерхТрубы(i) - DLOK(Nse(i), 4) < Xb(No_i)) Then
                                ent24.DimensionLineColor = ZWCAD.ZCAD_COLOR.zcRed
                                ent24.TextColor = ZWCAD.ZCAD_COLOR.zcRed
                            Else
                                ent24.DimensionLineColor = ZWCAD.ZCAD_COLOR.zcGreen
                                ent24.TextColor = ZWCAD.ZCAD_COLOR.zcGreen
                            End If
                            ' Drawing distances are 10 times the height units, so a factor of 0.1
                            ' makes the dimension text read in height units.
                            ent24.LinearScaleFactor = 0.1
                        Else
                            'ВЫСОТА ФУТЛЯРА 
                            tw3(1) = (Ho(i) + Dog(i) + dkah) * 10
                            ' Otherwise the dimension spans from НизТрубы − DLOK column 3 up to
                            ' the casing top Ho + Dog, and turns red when that height exceeds Xhh.
                            tw2(1) = (НизТрубы(i) - DLOK(Nse(i), 3) + dkah) * 10
                            tw4(1) = (tw2(1) + tw3(1)) / 2
                            ent24 = ThisDrawing.ModelSpace.AddDimRotated(tw2, tw3, tw4, 1.570796326794895)
                            ent24.Arrowhead1Type = ZWCAD.ZcDimArrowheadType.zcArrowOblique
                            ent24.Arrowhead2Type = ZWCAD.ZcDimArrowheadType.zcArrowOblique
                            If (Ho(i) + Dog(i) - НизТрубы(i) + DLOK(Nse(i), 3) > Xhh(No_i)) Then
                                ent24.DimensionLineColor = ZWCAD.ZCAD_COLOR.zcRed
                                ent24.TextColor = ZWCAD.ZCAD_COLOR.zcRed
                            Else
                                ent24.DimensionLineColor = ZWCAD.ZCAD_COLOR.zcGreen
                                ent24.TextColor = ZWCAD.ZCAD_COLOR.zcGreen
                                ent24.HorizontalTextPosition = ZWCAD.ZcDimHorizontalJustification.zcFirstExtensionLine
                            End If
                            ent24.LinearScaleFactor = 0.1
                        End If
                    End If
                Else
                    GoTo 29294
                End If
            End If
            If Dog(i) < 0.05 Then GoTo 29294 'если нет футляра не рисуется кольцо
            ' Unlike the pairing rings, this ring uses the full Dog × 10 with no 0.955 factor,
            ' again sitting on the Ho level, in blue.
            T2 = Dog(i) * 10
            os_el(0) = 0 : os_el(1) = T2 * 0.5 : os_el(2) = 0
            T4 = 0.5
            centr_el(0) = PAB(i) * 10 : centr_el(1) = (Ho(i) + dkah) * 10 + T2 * 0.5 : centr_el(2) = 0
            ent1 = ThisDrawing.ModelSpace.AddEllipse(centr_el, os_el, T4)
            ent1.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            Color_GEN.SetRGB(0, 0, 255)
            ent1.TrueColor = Color_GEN
            ' Only points with No of 3000 or more get the second, outer ring.
            If No(i) < 3000 Then GoTo 29294
            cloi("ЗонаПересечек")
            Sloi_Active("ЗонаПересечек")
            ' The outer ring is 2 units taller and its centre is lowered by 1, so it keeps the
            ' same centre. For Dog = 0.3 the semi-axes are 2.5 against 1.5, leaving a 1-unit
            ' margin top and bottom.
            T2 = Dog(i) * 10 + 2
            os_el(0) = 0 : os_el(1) = T2 * 0.5 : os_el(2) = 0
            T4 = 0.5
            centr_el(0) = PAB(i) * 10 : centr_el(1) = (Ho(i) + dkah) * 10 + T2 * 0.5 - 1 : centr_el(2) = 0
            ent1 = ThisDrawing.ModelSpace.AddEllipse(centr_el, os_el, T4)
            ent1.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            Color_GEN.SetRGB(250, 0, 0)
            ent1.TrueColor = Color_GEN
            ' After the outer ring, the network layer is set again and Color_GEN goes back to
            ' blue.
            cloi(Names & "_prof")
            Color_GEN.SetRGB(0, 0, 255)
29294:  Next i
    End Sub
    ''' <summary>
    ''' Reads structure records from DirR + Names + "_сооруж.txt" on the file number currently in
    ''' nom. Twelve header lines are skipped, then records are read until end of file.
    ''' </summary>
    Sub сооружения_ввод()
        FileOpen(nom, Nastr.DirR + Names + "_сооруж.txt", OpenMode.Input)
        ' The 12 header lines are read and discarded without any check of their content.
        For i As Integer = 0 To 11 : LineInput(nom) : Next
        Dim n_c As Integer
        n_c = 0
        Do While Not EOF(nom)
            ' Each record is ten lines in a fixed order; all of them are stored as read, as text.
            nt_co(n_c) = LineInput(nom)
            Haim_co(n_c) = LineInput(nom)
            Kol_co(n_c) = LineInput(nom)
            Forma_co(n_c) = LineInput(nom)
            Luk_co(n_c) = LineInput(nom)
            Dl_co(n_c) = LineInput(nom)
            Sir_co(n_c) = LineInput(nom)
            Lev_dl_co(n_c) = LineInput(nom)
            Lev_sir_co(n_c) = LineInput(nom)
            Glyb_co(n_c) = LineInput(nom)
            n_c = n_c + 1
            ' One separator line follows each record. A file that ends partway through a record
            ' raises an end-of-file error.
            LineInput(nom)
        Loop
        FileClose(nom)
        ' Nto_c ends up as the last filled index; an empty body gives −1, so the drawing loop in
        ' сооружения does not run.
        n_c = n_c - 1
        Nto_c = n_c
    End Sub

    ''' <summary>
    ''' For each structure read by сооружения_ввод, draws a solid-filled rectangle hanging from 0.8
    ''' below the ground at its point down to just under the pipe. It also draws a box AX wide
    ''' around the point between the ground and 0.8 below it.
    ''' </summary>
    Sub сооружения()
        сооружения_ввод()
        Dim oLine(3) As ZWCAD.ZcadEntity
        'отрисовка
        Color.SetRGB(255, 255, 255)
        Dim oNomSh As Object, patternName As String, patternType As Long, isAssociative As Boolean
        patternType = 0
        isAssociative = True
        ' The loop variable is Object and the record fields are text, so the arithmetic below
        ' relies on implicit late-bound conversion.
        For oNomSh = 0 To Nto_c
            Dim nt_co_i = nt_co(oNomSh)
            ' Widths are scaled by 0.001 and then by AX. With PAB = 40, Lev_dl = 500, Dl = 2000
            ' and AX = 0.2, the left edge is (40 − 0.1) × 10 = 399 and the right edge (40 + 0.3) ×
            ' 10 = 403.
            tw1(0) = (PAB(nt_co_i) - (Lev_dl_co(oNomSh) * 0.001 * AX)) * 10
            ' The bottom is 1 height unit below the pipe centre minus half of DLOK column 1.
            tw1(1) = (OKT(nt_co_i) - DLOK(Nse(nt_co_i), 1) * 0.5 + dkah - 1) * 10
            tw2(0) = tw1(0)
            ' The top edge is fixed at 0.8 below the ground at the structure's point.
            tw2(1) = (h(nt_co_i) - 0.8 + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) + 0.1 : tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) + 0.1 : tw4(1) = tw2(1) - 0.1
            oLine(0) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            ' The right edge uses the full width minus the left offset, so the rectangle spans Dl
            ' around the point as split by Lev_dl.
            tw1(0) = (PAB(nt_co_i) + ((Dl_co(oNomSh) - Lev_dl_co(oNomSh)) * 0.001 * AX)) * 10
            tw1(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) - 0.1 : tw3(1) = tw1(1) - 0.1
            tw4(0) = tw2(0) + 0.1 : tw4(1) = tw2(1) - 0.1
            oLine(1) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw2(0) = tw1(0) : tw2(1) = tw1(1)
            tw1(0) = (PAB(nt_co_i) + ((Dl_co(oNomSh) - Lev_dl_co(oNomSh)) * 0.001 * AX)) * 10
            tw1(1) = (OKT(nt_co_i) - DLOK(Nse(nt_co_i), 1) * 0.5 + dkah - 1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) - 0.1 : tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) - 0.1 : tw4(1) = tw2(1) - 0.1
            oLine(2) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw2(0) = (PAB(nt_co_i) - (Lev_dl_co(oNomSh) * 0.001 * AX)) * 10
            tw2(1) = (OKT(nt_co_i) - DLOK(Nse(nt_co_i), 1) * 0.5 + dkah - 1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) - 0.1 : tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) + 0.1 : tw4(1) = tw2(1) + 0.1
            oLine(3) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            patternName = "Solid"
            Dim oHatch As ZWCAD.ZcadHatch
            ' A solid, associative hatch filled in Color, which was set to white at the start of
            ' this routine.
            oHatch = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, isAssociative)
            ' The four inner lines meet end to end at their corners, which is what lets them form
            ' a closed outer loop.
            oHatch.AppendOuterLoop(oLine)
            oHatch.TrueColor = Color
            ' The small box is 0.5 × AX wide on each side of the point; the four lines give its
            ' top, left, right and bottom edges.
            tw1(0) = (PAB(nt_co_i) - 0.5 * AX) * 10
            tw1(1) = (h(nt_co_i) + dkah) * 10
            tw2(0) = (PAB(nt_co_i) + 0.5 * AX) * 10
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw1(0) = (PAB(nt_co_i) - 0.5 * AX) * 10
            tw2(0) = tw1(0)
            tw2(1) = (h(nt_co_i) - 0.8 + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw1(0) = (PAB(nt_co_i) + 0.5 * AX) * 10
            tw1(1) = (h(nt_co_i) + dkah) * 10
            tw2(0) = (PAB(nt_co_i) + 0.5 * AX) * 10
            tw2(1) = (h(nt_co_i) - 0.8 + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw1(0) = (PAB(nt_co_i) - 0.5 * AX) * 10
            tw1(1) = (h(nt_co_i) + dkah - 0.8) * 10
            tw2(1) = (h(nt_co_i) - 0.8 + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
        Next
    End Sub

    Sub Привязка(Cm_x As Double, Cm_y As Double)
        Dim nac As Integer
        Dim dl14 As Double, dl25 As Double, dl26 As Double, dl27 As Double, dl28 As Double
        tw1(0) = PAB(nac) * 10
        tw1(1) = (h(nac) + dkah) * 10 + 1
        ' dl25 is the chain line's Y and dl26, 1 unit higher, is the baseline for the length
        ' texts.
        dl25 = Верх_Табл + 55
        dl26 = dl25 + 1
        For nac = NaCris + 1 To Konris
            dl14 = PAB(nac) * 10
            ' An ADL near zero is filled with the drawn segment width, (PAB(nac) − PAB(nac − 1)) ×
            ' 10.
            If Math.Abs(ADL(nac)) < 0.1 Then ADL(nac) = (PAB(nac) - PAB(nac - 1)) * 10
            ' Coincident points get no tick and no text.
            If dL(nac - 1) < 0.01 Then Continue For
            dl27 = PAB(nac - 1) * 10
            ' dl28 is the segment's drawn midpoint minus 0.3: stations 4 and 8 give 40 + 20 − 0.3
            ' = 59.7.
            dl28 = dl27 + (PAB(nac) - (PAB(nac - 1))) * 5 - 0.3
            ' Each tick is a 45° stroke of ±1.2 units centred on the station, on the chain line.
            tw1(0) = dl27 - 1.2 : tw1(1) = dl25 - 1.2
            tw2(0) = dl27 + 1.2 : tw2(1) = dl25 + 1.2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            tw1(0) = dl27 : tw1(1) = dl25 : tw2(0) = dl14 : tw2(1) = dl25
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            tw1(0) = dl14 - 1.2 : tw1(1) = dl25 - 1.2
            tw2(0) = dl14 + 1.2 : tw2(1) = dl25 + 1.2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            ADL(nac) = Math.Abs(ADL(nac))
            Stroka = String.Format("{0:n2}", dL(nac - 1))
            ' When ADL × AX is at most 1, the text is rotated 90° at dl28 + 1. Otherwise it stays
            ' horizontal and starts 3 units left of dl28; for example ADL = 40 at AX = 0.2 gives
            ' 8, so it stays horizontal.
            If Not (ADL(nac) * AX > 1) Then
                tw1(0) = dl28 + 1 : tw1(1) = dl26
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                qText.Rotate(tw1, 1.570796326794895)
            Else
                tw1(0) = dl28 - 3 : tw1(1) = dl26
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            End If
        Next nac
    End Sub
    ''' <summary>
    ''' Draws each segment's pipe from OKT along the slope Ykl, as a thin centre line and two thick
    ''' edges, plus casing lines and texts where DLOK column 9 is set. It then inserts well blocks
    ''' at points whose No is 2000 or less.
    ''' </summary>
    Sub Рисование_трубы()
        If Mid(Names, 1, 1) = "B" Then Color_GEN.SetRGB(0, 0, 255)
        If Mid(Names, 1, 1) = "K" Then Color_GEN.SetRGB(165, 41, 0)
        ' Checked after the single "K" test, so names starting with "K2" end up with this colour.
        If Mid(Names, 1, 2) = "K2" Then Color_GEN.SetRGB(0, 191, 255)
        If Mid(Names, 1, 1) = "T" Then Color_GEN.SetRGB(0, 255, 255)
        If Mid(Names, 1, 1) = "W" Then Color_GEN.SetRGB(255, 0, 0)
        If Mid(Names, 1, 1) = "G" Then Color_GEN.SetRGB(255, 255, 0)
        '***********черчение труб*************
        Color.SetRGB(255, 0, 0)
        Dim nac As Integer, t1 As Double, dl29 As Double
        ' Each segment runs from station nac−1 to nac and uses the previous point's OKT, slope and
        ' section.
        For nac = NaCris + 1 To Konris
            If dL(nac - 1) < 0.001 Then Continue For
            tw1(0) = PAB(nac - 1) * 10
            tw2(0) = PAB(nac) * 10
            tw1(1) = (OKT(nac - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 1) * 0.5 + dkah) * 10
            ' The end height is OKT + Ykl × dL: OKT = 145, Ykl = −0.005 and dL = 40 give 144.8.
            tw2(1) = (OKT(nac - 1) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 1) * 0.5 + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If dL(nac - 1) < 0.001 Then Continue For
            ' For "K" networks OKT is the pipe top, so no centre line is drawn and the edges are
            ' OKT and OKT minus the full diameter; other networks get edges at ±D/2 around OKT.
            If Mid(Names, 1, 1) <> "K" Then
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                lineLi.TrueColor = Color
            End If
            tw2(0) = PAB(nac) * 10
            ' Upper edge of the pipe.
            tw1(1) = (OKT(nac - 1) + DLOK(Nse(nac - 1), 1) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(nac - 1) + dkah) * 10
            tw2(1) = (OKT(nac - 1) + DLOK(Nse(nac - 1), 1) * 0.5 + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(nac - 1) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            ' Lower edge of the pipe.
            tw1(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 1) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 1) + dkah) * 10
            tw2(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 1) * 0.5 + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 1) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            ' Segments without a column-9 value get no casing.
            If DLOK(Nse(nac - 1), 9) < 0.001 Then Continue For
            tw1(0) = PAB(nac - 1) * 10
            tw2(0) = PAB(nac) * 10
            ' Casing lines sit ±column9/2 around the pipe centre, which for "K" is half a diameter
            ' below OKT.
            tw1(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 9) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 9) * 0.5 - DLOK(Nse(nac - 1), 1) * 0.5 + dkah) * 10
            tw2(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 9) * 0.5 + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(nac - 1) - DLOK(Nse(nac - 1), 9) * 0.5 - DLOK(Nse(nac - 1), 1) * 0.5 + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw1(1) = (OKT(nac - 1) + DLOK(Nse(nac - 1), 9) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(nac - 1) + DLOK(Nse(nac - 1), 9) * 0.5 - DLOK(Nse(nac - 1), 1) * 0.5 + dkah) * 10
            tw2(1) = (OKT(nac - 1) + DLOK(Nse(nac - 1), 9) * 0.5 + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(nac - 1) + DLOK(Nse(nac - 1), 9) * 0.5 - DLOK(Nse(nac - 1), 1) * 0.5 + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            ' dl29 is the sloped length dL × √(1 + Ykl²): dL = 40 and Ykl = 0.01 give 40.002,
            ' shown as "40.0".
            dl29 = dL(nac - 1) * (1 + Ykl(nac - 1) ^ 2) ^ 0.5
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw3(1) = (h(nac - 1) + dkah) * 10 + 20
            tw3(0) = PAB(nac - 1) * 10
            Stroka = "Футляр L=" & String.Format("{0:n1}", dl29)
            ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
            tw3(1) = tw3(1) - 4
            Stroka = " %%C" & Str(Int((DLOK(Nse(nac - 1), 9) + 0.0001) * 1000))
            ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
        Next nac
        ' Only points with No up to 2000 and a non-empty EckProf entry for their type get a block.
        For i = 1 To Nz
            tw1(0) = PAB(i) * 10
            tw1(1) = (h(i) + dkah) * 10
            If No(i) <= 2000 Then
                No_k(No(i))
                If EckProf(No_i) <> "" Then  '"Колодец"
                    If Mid(Names, 1, 1) <> "W" Then
                        Stroka = Disk & "\san\BAS\блоки\KolodS1.dwg"
                        ' The block's height scale is the depth |h − НизТрубы|, or |h − Ho| + 0.15
                        ' when Ho is set and lies below НизТрубы, and never less than 1.
                        t1 = Math.Abs(h(i) - НизТрубы(i))
                        If Math.Abs(Ho(i)) > 0.1 Then
                            If НизТрубы(i) > Ho(i) Then
                                t1 = Math.Abs(h(i) - Ho(i)) + 0.15
                            End If
                        End If
                        If t1 < 1 Then t1 = 1
                        ' Width scale 0.3 × AX × 5, which is 0.3 at the default AX of 0.2.
                        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.3 * AX * 5, t1, 1, 0, 1, 1, 1, 1)
                        NewMBlock.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                    Else
                        ' For "W" networks, a plan block goes at the fixed Y −125 at scale 41 and
                        ' a profile block at the ground; the well number is written at Y −110.
                        tw5(0) = tw1(0)
                        tw5(1) = -125  'условн. отм
                        Stroka = Disk & "\san\BAS\блоки\Kolod_CV_prof_plan.dwg "
                        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw5, Stroka, 41, 41, 1, 0, 1, 1, 1, 1)
                        NewMBlock.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                        Stroka = Disk & "\san\BAS\блоки\Kolod_CV_prof.dwg "
                        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.3 * AX * 5, 1, 1, 0, 1, 1, 1, 1)
                        NewMBlock.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                        Stroka = NOMKOL(i)
                        ' Points without a number get both blocks but no label.
                        If Stroka = "0" Or Stroka = "" Then Continue For
                        If Mid(Names, 1, 1) = "W" Then tw5(1) = -110
                        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws a channel cross-section along each segment: a centre line, inner faces, walls and
    ''' outer layers, plus extra lines when the ground is not below OKT. It then inserts KolodZ
    ''' blocks with level marks at points of the matching types.
    ''' </summary>
    Sub Рисование_канала()
        Dim nac As Integer, otm_t As Double, nse_t As Integer, zazor As Double
        Dim t2 As Double, T4 As Double
        otm_t = 0
        For nac = NaCris + 1 To Konris
            tw1(0) = PAB(nac - 1) * 10
            tw2(0) = PAB(nac) * 10
            ' OKT is the channel centre here; every line offsets from it and slopes by Ykl × dL.
            otm_t = OKT(nac - 1)
            tw1(1) = (otm_t + dkah) * 10
            tw2(1) = (otm_t + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If dL(nac - 1) < 0.001 Then Continue For
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            ' The centre line uses a linetype scale of 0.3.
            lineLi.LinetypeScale = 0.3
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            nse_t = Nse(nac - 1)
            ' Offsets grow outward: with column 6 = 1.2, column 7 = 0.1 and column 8 = 0.05, lines
            ' fall at ±0.6, ±0.7 and ±0.75 around OKT.
            tw1(1) = (otm_t - DLOK(nse_t, 6) * 0.5 + dkah) * 10
            tw2(1) = (otm_t - DLOK(nse_t, 6) * 0.5 + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If dL(nac - 1) < 0.001 Then Continue For
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
            tw1(1) = (otm_t + DLOK(nse_t, 6) * 0.5 + dkah) * 10
            tw2(1) = (otm_t + DLOK(nse_t, 6) * 0.5 + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If dL(nac - 1) < 0.001 Then Continue For
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
            tw1(1) = (otm_t - DLOK(nse_t, 6) * 0.5 - DLOK(nse_t, 7) + dkah) * 10
            tw2(1) = (otm_t - DLOK(nse_t, 6) * 0.5 - DLOK(nse_t, 7) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If dL(nac - 1) < 0.001 Then Continue For
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            tw1(1) = (otm_t + DLOK(nse_t, 6) * 0.5 + DLOK(nse_t, 7) + dkah) * 10
            tw2(1) = (otm_t + DLOK(nse_t, 6) * 0.5 + DLOK(nse_t, 7) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If dL(nac - 1) < 0.001 Then Continue For
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            tw1(1) = (otm_t - DLOK(nse_t, 6) * 0.5 - DLOK(nse_t, 7) - DLOK(nse_t, 8) + dkah) * 10
            tw2(1) = (otm_t - DLOK(nse_t, 6) * 0.5 - DLOK(nse_t, 7) - DLOK(nse_t, 8) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If dL(nac - 1) < 0.001 Then Continue For
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            tw1(1) = (otm_t + DLOK(nse_t, 6) * 0.5 + DLOK(nse_t, 7) + DLOK(nse_t, 8) + dkah) * 10
            tw2(1) = (otm_t + DLOK(nse_t, 6) * 0.5 + DLOK(nse_t, 7) + DLOK(nse_t, 8) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            If dL(nac - 1) < 0.001 Then Continue For
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            zazor = 0.8
            If OKT(nac) < h(nac) Then zazor = 2
            If DLOK(Nse(nac), 1) < 0.25 Then zazor = 0.8
            tw1(1) = 79 - zazor - Cm_y
            tw2(1) = tw1(1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            tw1(1) = 79 + zazor - Cm_y
            tw2(1) = tw1(1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            tw1(1) = 79 - Cm_y
            tw2(1) = tw1(1)
            ' A line at OKT − column 5 is drawn for every segment.
            tw1(1) = (otm_t - DLOK(Nse(nac - 1), 5) + dkah) * 10
            tw2(1) = (otm_t - DLOK(Nse(nac - 1), 5) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            ' When the ground at the end point is below OKT, this line gets a larger linetype
            ' scale and none of the extra lines below are drawn.
            If h(nac) < OKT(nac) Then lineLi.LinetypeScale = 1.2
            ' Otherwise four more lines are added: at OKT + column1 − column5, that value +
            ' column4, OKT − column5 − column3, and column 11 below the outer layer.
            If Not (h(nac) < OKT(nac)) Then
                tw2(0) = PAB(nac) * 10
                tw1(1) = (otm_t + DLOK(nse_t, 1) - DLOK(nse_t, 5) + dkah) * 10
                tw2(1) = (otm_t + DLOK(nse_t, 1) - DLOK(nse_t, 5) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                lineLi.LinetypeScale = 0.3
                tw2(0) = PAB(nac) * 10
                tw1(1) = (otm_t + DLOK(Nse(nac - 1), 1) - DLOK(Nse(nac - 1), 5) + DLOK(Nse(nac - 1), 4) + dkah) * 10
                tw2(1) = (otm_t + DLOK(Nse(nac - 1), 1) - DLOK(Nse(nac - 1), 5) + DLOK(Nse(nac - 1), 4) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.LinetypeScale = 0.3
                tw1(1) = (otm_t - DLOK(Nse(nac - 1), 5) - DLOK(Nse(nac - 1), 3) + dkah) * 10
                tw2(1) = (otm_t - DLOK(Nse(nac - 1), 5) - DLOK(Nse(nac - 1), 3) + Ykl(nac - 1) * dL(nac - 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                lineLi.LinetypeScale = 0.3
                tw1(1) = (otm_t - DLOK(nse_t, 6) * 0.5 - DLOK(Nse(nac - 1), 7) - DLOK(Nse(nac - 1), 8) - DLOK(Nse(nac - 1), 11) + dkah) * 10
                tw2(1) = (otm_t - DLOK(nse_t, 6) * 0.5 - DLOK(Nse(nac - 1), 7) - DLOK(Nse(nac - 1), 8) + Ykl(nac - 1) * dL(nac - 1) - DLOK(Nse(nac - 1), 11) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                lineLi.LinetypeScale = 0.3
            End If
        Next nac
        ' Points whose EckProf starts with "Opor" get a KolodZ block hanging from 0.1 below
        ' НизТрубыT.
        For nac = NaCris To Konris
            No_k(No(nac))
            Stroka = EckProf(No_i)
            t2 = НизТрубыT(nac)
            tw1(0) = PAB(nac) * 10
            tw1(1) = (h(nac) + dkah) * 10
            If Mid(Stroka, 1, 4) = "Opor" Then
                t2 = НизТрубыT(nac) - 0.1
                tw1(1) = (t2 + dkah) * 10
                ' Only when the ground is below that level, so the block height |h − t2| runs up
                ' to the ground.
                If (h(nac) - t2) < 0 Then
                    NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.12 * AX * 5, Math.Abs(h(nac) - t2), 1, 0, 1, 1, 1, 1)
                End If
            End If
        Next
        ' Points whose EckProf is exactly "KolodZ" get a block and a level mark at its bottom.
        For nac = NaCris To Konris
            No_k(No(nac))
            Stroka = EckProf(No_i)
            t2 = НизТрубыT(nac)
            tw1(0) = PAB(nac) * 10
            tw1(1) = (h(nac) + dkah) * 10
            If Stroka <> "KolodZ" Then Continue For
            ' The block height is at least 2.6: h = 150 with t2 = 148.5 gives 1.5 + 0.5 = 2.0, so
            ' 2.6 is kept.
            T4 = 2.6
            If Not h(nac) < t2 Then
                If (Math.Abs(h(nac) - t2) + 0.5) > T4 Then
                    T4 = Math.Abs(h(nac) - t2) + 0.5
                End If
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.6 * AX * 5, T4, 1, 0, 1, 1, 1, 1)
            Else
                ' When the ground is below t2, the block is rotated by Pi0 with height t2 − h, and
                ' T4 becomes negative, so the mark below lands at t2.
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.3 * AX * 5, ((t2) - (h(nac))), 1, Pi0, 1, 1, 1, 1)
                T4 = (-t2) + (h(nac))
            End If
            tw1(0) = PAB(nac) * 10
            ' The mark sits T4 below the ground: an 11-unit shelf, a V of two strokes meeting 6
            ' units in, a 4-unit riser and a second 11-unit shelf on top.
            tw1(1) = (h(nac) + dkah) * 10 - T4 * 10
            tw2(0) = tw1(0) + 11
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
            tw2(0) = tw2(0) - 6
            tw1(0) = tw2(0) - 3
            tw1(1) = tw2(1) + 2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
            tw1(0) = tw2(0) + 3
            tw1(1) = tw2(1) + 2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
            tw1(0) = tw2(0) : tw1(1) = tw2(1) + 4
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
            tw2(0) = tw1(0) + 11
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
            tw1(1) = tw1(1) + 1
            tw1(0) = tw1(0) + 3
            ' The text shows h − T4: with h = 150 and T4 = 2.6 it reads "147.40".
            Stroka = String.Format("{0:n2}", h(nac) - T4)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
        Next
    End Sub

    ''' <summary>
    ''' Returns the pipe bottom as OKT − Diam/2, using DLOK column 1. An interior point takes the
    ''' larger diameter of its own and the previous segment, unless the previous segment is shorter
    ''' than 0.1.
    ''' </summary>
    Function НизТрубыG(ii) As Double
        ' The parameter is passed by value, so mapping 0 to 1 does not change the caller's index.
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            ' After a near-zero previous segment, only the point's own section counts: for 0.3
            ' against 0.5 it stays 0.3, whereas normally 0.5 would win.
            If dL(ii - 1) < 0.1 Then
                GoTo 109
            End If
            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then
                Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
109:
        ' When OKT is −100 or lower, nothing is assigned and the function returns 0.
        If OKT(ii) > -100 Then НизТрубыG = OKT(ii) - Diam * 0.5
    End Function
    ''' <summary>
    ''' Same diameter choice as НизТрубыG, but subtracts the full diameter because OKT is the pipe
    ''' top for this network.
    ''' </summary>
    Function НизТрубыK(Itr As Integer) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nz Then
            Diam = DLOK(Nse(Itr), 1)
            If dL(Itr - 1) < 0.1 Then
                GoTo 103
            End If
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then
                Diam = DLOK(Nse(Itr - 1), 1)
            End If
        End If
103:
        If OKT(Itr) > -100 Then НизТрубыK = OKT(Itr) - Diam
    End Function
    ''' <summary>
    ''' Same rule and result as НизТрубыG: OKT − Diam/2 from column 1.
    ''' </summary>
    Function НизТрубыB(ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dL(ii - 1) < 0.1 Then
                GoTo 107
            End If
            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then
                Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
107:    If OKT(ii) > -100 Then НизТрубыB = OKT(ii) - Diam * 0.5
    End Function
    ''' <summary>
    ''' Uses DLOK column 5 instead of column 1 and subtracts it in full from OKT.
    ''' </summary>
    Function НизТрубыT(ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 5)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 5)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 5)
            If dL(ii - 1) < 0.1 Then
                GoTo 105
            End If
            If DLOK(Nse(ii), 5) < DLOK(Nse(ii - 1), 5) Then
                Diam = DLOK(Nse(ii - 1), 5)
            End If
        End If
105:    If OKT(ii) > -100 Then НизТрубыT = OKT(ii) - Diam
    End Function

    ''' <summary>
    ''' Chooses the formula by the first character of Names; "W" and "B" share one, and any other
    ''' letter returns 0.
    ''' </summary>
    Function НизТрубы(i) As Double
        If Mid(Names, 1, 1) = "W" Then НизТрубы = НизТрубыB(i)
        If Mid(Names, 1, 1) = "K" Then НизТрубы = НизТрубыK(i)
        If Mid(Names, 1, 1) = "B" Then НизТрубы = НизТрубыB(i)
        If Mid(Names, 1, 1) = "T" Then НизТрубы = НизТрубыT(i)
        If Mid(Names, 1, 1) = "G" Then НизТрубы = НизТрубыG(i)
    End Function

    ''' <summary>
    ''' Same dispatch as НизТрубы, for the pipe top.
    ''' </summary>
    Function ВерхТрубы(i) As Double
        If Mid(Names, 1, 1) = "W" Then ВерхТрубы = ВерхТрубыB(i)
        If Mid(Names, 1, 1) = "K" Then ВерхТрубы = ВерхТрубыK(i)
        If Mid(Names, 1, 1) = "B" Then ВерхТрубы = ВерхТрубыB(i)
        If Mid(Names, 1, 1) = "T" Then ВерхТрубы = ВерхТрубыT(i)
        If Mid(Names, 1, 1) = "G" Then ВерхТрубы = ВерхТрубыG(i)
    End Function

    ''' <summary>
    ''' OKT + Diam/2, with the same diameter choice and the same −100 guard as the bottom functions.
    ''' </summary>
    Function ВерхТрубыG(ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dL(ii - 1) < 0.1 Then
                GoTo 106
            End If
            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then
                Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
106:
        If OKT(ii) > -100 Then ВерхТрубыG = OKT(ii) + Diam * 0.5
    End Function
    ''' <summary>
    ''' Returns OKT as is, with no index remapping and no −100 guard.
    ''' </summary>
    Function ВерхТрубыK(Itr) As Double
        ВерхТрубыK = OKT(Itr)
    End Function
    ''' <summary>
    ''' Same as ВерхТрубыG.
    ''' </summary>
    Function ВерхТрубыB(ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dL(ii - 1) < 0.1 Then GoTo 108
            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then
                Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
108:
        If OKT(ii) > -100 Then ВерхТрубыB = OKT(ii) + Diam * 0.5
    End Function
    ''' <summary>
    ''' At the end points the height above OKT is column 1 minus columns 5 and 4. An interior point
    ''' starts from its own 1-5-4 value and switches to the previous segment's 1-5-4 value only when
    ''' that value is larger.
    ''' </summary>
    Function ВерхТрубыT(ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)
            If dL(ii - 1) < 0.1 Then
                GoTo 104
            End If
            If DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4) < DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4) Then
                Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)
            End If
        End If
104:
        ' For example, column 1 = 1.0, column 5 = 0.2 and column 4 = 0.1 put the top 0.7 above
        ' OKT.
        If OKT(ii) > -100 Then ВерхТрубыT = OKT(ii) + Diam
    End Function

    ''' <summary>
    ''' Draws a level mark with a shelf, an elevation and a diameter text at every point except
    ''' those tagged 2001 and those with No above 2000 that have no casing or no Ho. The mark points
    ''' down at the casing top when the casing lies at or below the pipe bottom, and up at Ho
    ''' otherwise.
    ''' </summary>
    Sub Рисование_otm_pri()
        Dim hh As Double
        For i = 1 To Nz
            ' Points with No below 2001 skip every check and always fall through to the upward
            ' mark at Ho.
            If No(i) >= 2001 Then
                If No(i) = 2001 Then Continue For
                If Dog(i) < 0.001 Then Continue For
                If Math.Abs(Ho(i)) < 0.1 Then Continue For
                ' Example: Ho = 147.3, Dog = 0.2 and НизТрубы = 147.5 give a mark at 147.50
                ' labelled "147.50" and " %%C 200".
                If Ho(i) <= НизТрубы(i) Then
                    hh = Ho(i) + Dog(i)
                    Stroka = Disk & "\san\BAS\блоки\Otm_Niz.dwg "
                    tw1(0) = PAB(i) * 10
                    tw1(1) = (dkah + hh) * 10
                    tw2(1) = tw1(1)
                    tw2(0) = tw1(0) + 7
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                    tw1(0) = tw1(0) + 6
                    tw2(0) = tw1(0) - 1
                    tw2(1) = tw1(1) - 3
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                    tw2(0) = tw1(0) + 1
                    tw2(1) = tw1(1) - 3
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                    tw2(0) = tw1(0)
                    tw2(1) = tw1(1) - 6
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                    tw1(1) = tw2(1)
                    tw2(0) = tw1(0) + 10
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                    tw1(1) = tw1(1) + 0.5
                    tw1(0) = tw1(0) + 0.5
                    Stroka = String.Format("{0:n2}", Ho(i) + Dog(i))
                    qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                    tw1(1) = tw1(1) - 2.6
                    Stroka = " %%C" & Str(Int((Dog(i) + 0.0001) * 1000))
                    qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                    Continue For
                End If
            End If
            ' The upward mark is placed at Ho itself.
            hh = Ho(i)
            tw1(0) = PAB(i) * 10
            tw1(1) = (dkah + hh) * 10
            tw1(0) = PAB(i) * 10
            tw1(1) = (dkah + hh) * 10
            tw2(1) = tw1(1)
            tw2(0) = tw1(0) + 7
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            ' The geometry is a 7-unit base line, two strokes from x + 6 to x ± 1 at 3 units, a
            ' 5-unit riser, a 10-unit shelf, the elevation 0.5 above the shelf and the diameter
            ' 2.6 lower.
            tw1(0) = tw1(0) + 6
            tw2(0) = tw1(0) - 1
            tw2(1) = tw1(1) + 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            tw2(0) = tw1(0) + 1
            tw2(1) = tw1(1) + 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            tw2(0) = tw1(0)
            tw2(1) = tw1(1) + 5
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            tw1(1) = tw2(1)
            tw2(0) = tw1(0) + 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            tw1(1) = tw1(1) + 0.5
            tw1(0) = tw1(0) + 0.5
            ' Ho is shown with two decimals, then the diameter as Int((Dog + 0.0001) × 1000).
            Stroka = String.Format("{0:n2}", Ho(i))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
            tw1(1) = tw1(1) - 2.6
            Stroka = " %%C" & Str(Int((Dog(i) + 0.0001) * 1000))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
        Next i
    End Sub

    ''' <summary>
    ''' Reads depths and the scale for the network type, clears model space, loads the .fl1 data
    ''' and, if the user agrees, recomputes OKT and slopes from fixed cover depths, saves and
    ''' redraws. It finishes by zooming to the profile.
    ''' </summary>
    Sub Вычислить()
        Nastroyka()
        nom = FreeFile()
        FileOpen(nom, Disk & "\san\BAS\rus\Normativtxt\ОбщПроф.txt", OpenMode.Input)
        Dim Npp As Integer
        ' Npp is the number of lines to skip before this network's three values; a letter not
        ' listed leaves it 0, so the first three lines are read.
        If Mid(Names, 1, 1) = "W" Then Npp = 7
        If Mid(Names, 1, 1) = "B" Then Npp = 7
        If Mid(Names, 1, 1) = "K" Then Npp = 12
        If Mid(Names, 1, 1) = "T" Then Npp = 17
        If Mid(Names, 1, 1) = "G" Then Npp = 22
        For i = 1 To Npp
            Stroka = LineInput(nom)
        Next i
        Gl_tr = LineInput(nom)
        Gl_kol = LineInput(nom)
        ' The value read becomes AX = 100 / value, with 0 treated as 500: 500 gives 0.2 and 1000
        ' gives 0.1.
        AX = LineInput(nom)
        If AX = 0 Then AX = 500
        AX = 100 / AX
        FileClose(nom)
        tw1(0) = 0
        tw1(1) = 0
        ' The network's _prof layer is made active and set to white before the clear.
        cloi(Names & "_prof")
        Sloi_Active(Names & "_prof")
        layerObj.color = ZWCAD.ZcColor.zcWhite
        ' From here on, errors are skipped, so a failed step lets the following ones run.
        On Error Resume Next
        NaCris = 1
        Konris = Nz
        nom = FreeFile()
        B_minProf = Nothing
        Dim kke As Long
        Dim ARR_SS() As ZWCAD.ZcadEntity
        SelObj = ThisDrawing.ModelSpace.Count - 1
        ' Model space is cleared whenever it holds an entity. The selection set is named after
        ' the time of day and is deleted after the erase.
        If SelObj < 0 Then GoTo 9990
        ReDim ARR_SS(SelObj)
        Stroka = CStr(TimeOfDay)
        ssetObj = ThisDrawing.SelectionSets.Add(Stroka)
990:    For kke = 0 To SelObj
            ' Every model-space entity is copied into an array because AddItems takes an entity
            ' array.
            ARR_SS(kke) = ThisDrawing.ModelSpace.Item(kke)
        Next kke
        ssetObj.AddItems(ARR_SS)
        ssetObj.Erase()
        ssetObj.Delete()
9990:
        jkonc = 100
        cloi("0")
        Sloi_Active("0")
        layerObj.color = ZWCAD.ZcColor.zcWhite
        nom = FreeFile()
        ' Without a .fl1 file the routine stops here, before the prompt and the zoom.
        If Dir(Nastr.DirR + Names + ".fl1") = "" Then Exit Sub
        FileOpen(nom, Nastr.DirR + Names + ".fl1", OpenMode.Input)
        read11()
        FileClose(nom)
        Dim AS1 As Object
        AS1 = MsgBox("Если Вы ответите <ДА>- Произойдет запись промежуточного варианта и программа произведет автоматическое вычисление трассы", MsgBoxStyle.Information + MsgBoxStyle.YesNo)
        ' On Yes, each point's depth limit is set, points with No below 1000 are retagged 2001,
        ' and OKT becomes h − depth − DLOK column 1. For "K" it is also lowered to keep a minimum
        ' fall, slopes are recomputed, and the result is saved and drawn.
        If AS1 = MsgBoxResult.Yes Then
            For i = 1 To Razmer
                ' All Razmer entries get Gl_tr; those with No below 2000 get Gl_kol instead.
                hgmin(i) = Gl_tr
                If No(i) < 2000 Then hgmin(i) = Gl_kol
            Next i
            IshFl()
            IshFlS()
            For i = 1 To Nz
                If No(i) < 1000 Then No(i) = 2001
                ' oci and OKT get the same value, so the slope step below can work from oci.
                oci(i) = h(i) - hgmin(i) - DLOK(Nse(i), 1)
                OKT(i) = h(i) - hgmin(i) - DLOK(Nse(i), 1)
                If Mid(Names, 1, 1) <> "K" Then GoTo 801
                If i = 1 Then GoTo 801
                If dL(i - 1) < 0.01 Then GoTo 801
                ' For "K" the fall is at least 0.005 per unit: oci(1) = 147.0 and dL = 40 cap
                ' oci(2) at 146.8, so 146.9 is lowered to 146.8.
                If oci(i) < oci(i - 1) - dL(i - 1) * 0.005 Then GoTo 801
                oci(i) = oci(i - 1) - dL(i - 1) * 0.005
                OKT(i) = oci(i)
801:        Next i
            For i = 2 To Nz
                If dL(i - 1) > 0.01 Then
                    ' Segments of length 0.01 or less keep their previous slope.
                    Ykl(i - 1) = (oci(i) - oci(i - 1)) / (dL(i - 1))
                End If
            Next i
            запись()
            ChertProf()
        End If
        ' The zoom window runs from (−100, −200) to (PAB(Nz) + 100, 500).
        tw1(0) = -100
        tw1(1) = -200
        tw2(0) = (PAB(Nz) + 100)
        tw2(1) = 500
        ThisDrawing.Application.ZoomWindow(tw1, tw2)
    End Sub
    ''' <summary>
    ''' Loads the settings, optionally copies a heat-network route for drainage, inserts the base
    ''' block, and reads route and surface data. It fills gaps in h and HAT, finds the lowest level,
    ''' handles points with No of 3000 or more, recomputes and saves, reads the scale, draws and
    ''' zooms.
    ''' </summary>
    Sub Нарисовать()
        Dim T_str, Dren_k
        ' Disk, DirR and Names come from the ZaldaTra/Startup registry key; an empty value gives
        ' an empty string.
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Чтение_OGraw()
        ' A fixed file number 1 is used for every file opened in this routine.
        nom = 1
        ' Defaults are assigned before ReadPodPrf, so any value ReadPodPrf assigns replaces them.
        Bv = "1"
        Kv = "1"
        Gpv = "1P"
        Gnv = "1"
        Tpv = "1"
        Tnv = "1"
        Y_cher = 420
        Komp_St = "1"
        Koef_mas = 1
        ReadPodPrf()
        Dim answer As String
        ' Only for "K" networks with Kv = "TD", the lines of obekt.pro are scanned and the user is
        ' asked about each one starting with "T".
        If Mid(Names, 1, 1) = "K" Then
            If Kv = "TD" Then
                answer = MsgBox("Надо читать сеть теплотрассы ", MsgBoxStyle.YesNo + MsgBoxStyle.Information)
                ' 7 is the numeric result of a No answer, so any other answer goes ahead.
                If answer <> 7 Then
                    FileOpen(nom, (DirR & "obekt.pro"), OpenMode.Input)
                    Do While Not EOF(nom)
                        T_str = LineInput(nom)
                        If Mid(T_str, 1, 1) = "T" Then
                            answer = MsgBox("Вы проектируете дренаж к сети " & T_str, MsgBoxStyle.YesNo + MsgBoxStyle.Information)
                            If answer <> 7 Then
                                ' The accepted network's .fl1 overwrites this network's .fl1
                                ' before it is read below, and the scan stops.
                                FileCopy(DirR & T_str & ".fl1", DirR & Names & ".fl1")
                                Dren_k = 1
                                Exit Do
                            End If
                        End If
                    Loop
                End If
            End If
        End If
        FileClose(nom)
        Stroka = Disk & "\San\bas\acad\EngM.dwg"
        tw1(0) = 0 : tw1(1) = 0
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, rotationAngle)
        ' readFl1, Nastroyka and Load_Surface run in this order, after the base drawing block is
        ' inserted.
        FileOpen(nom, Nastr.DirR + Names + ".fl1", OpenMode.Input)
        readFl1()
        FileClose(nom)
        Nastroyka()
        Load_Surface()
        FileOpen(nom, Disk & "\san\BAS\rus\NormativTxt\ОбщПроф.txt", OpenMode.Input)
        LineInput(nom)
        LineInput(nom)
        FileClose(nom)
        Dim DL1 As Double, DL2 As Double
        For I = 1 To Nz
            ' A point with |HAT| below 0.1 gets h and HAT interpolated by plan distance from its
            ' neighbours. DL1 = 30, DL2 = 10, h = 150 before and 146 after give 147. This reads
            ' indices I − 1 and I + 1.
            If Math.Abs(HAT(I)) < 0.1 Then
                DL1 = ((KoordX(I) - KoordX(I - 1)) ^ 2 + (KoordY(I) - KoordY(I - 1)) ^ 2) ^ 0.5
                DL2 = ((KoordX(I + 1) - KoordX(I)) ^ 2 + (KoordY(I + 1) - KoordY(I)) ^ 2) ^ 0.5
                h(I) = (h(I - 1) + (h(I + 1) - h(I - 1)) / (DL1 + DL2) * DL1)
                HAT(I) = (HAT(I - 1) + (HAT(I + 1) - HAT(I - 1)) / (DL1 + DL2) * DL1)
            End If
        Next I
        ' Starts high and lowers only when a value falls below the running result, then subtracts
        ' 5. Values 150 then 148 give 145, because 148 is not below 145.
        B_minProf = 111111
        For i = NaCris To Konris
            If Math.Abs(h(i)) < 0.1 Then Continue For
            If h(i) < B_minProf Then B_minProf = h(i) - 5
            If HAT(i) < B_minProf Then B_minProf = HAT(i) - 5
            If Math.Abs(Ho(i)) < 0.1 Then GoTo 8831
            If Ho(i) < B_minProf Then B_minProf = Ho(i) - 5
8831:
        Next i
        ' 3 more is taken off and the result truncated: 145 becomes 142.
        B_minProf = Int(B_minProf - 3)
        ' The search for the first point with No of 3000 or more is repeated up to Nz times, so it
        ' relies on each Удаление_точки call leaving that point no longer matching.
        For j = 1 To Nz
            For i = 1 To Nz
                If No(i) >= 3000 Then
                    nac = i
                    Удаление_точки()
                    Exit For
                End If
            Next i
        Next j
        IshFlS()
        IshFl()
        запись()
        ReadShechBKTG()
        FileOpen(nom, (Disk & "\san\BAS\rus\Normativtxt\ОбщПроф.txt"), OpenMode.Input)
        Dim Npp As Integer
        If Mid(Names, 1, 1) = "W" Then Npp = 7
        If Mid(Names, 1, 1) = "B" Then Npp = 7
        If Mid(Names, 1, 1) = "K" Then Npp = 12
        If Mid(Names, 1, 1) = "T" Then Npp = 17
        If Mid(Names, 1, 1) = "G" Then Npp = 22
        For i = 1 To Npp
            Stroka = LineInput(nom)
        Next i
        Gl_tr = LineInput(nom)
        Gl_kol = LineInput(nom)
        ' AX is read again with the same rule as in Вычислить: 0 becomes 500, then AX = 100 /
        ' value.
        AX = LineInput(nom)
        If AX = 0 Then AX = 500
        AX = 100 / AX
        FileClose(nom)
        ' Str gives the count with a leading space, and it is stored that way under Nom_Rac.
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))
        ChertProf()
        tw1(0) = -100
        tw1(1) = -200
        tw2(0) = (PAB(Nz) + 100)
        tw2(1) = 500
        ThisDrawing.Application.ZoomWindow(tw1, tw2)
    End Sub
    ''' <summary>
    ''' Writes DirR + Kan_kol.txt, replacing any existing file. Each point with a real number and No
    ''' up to 1999 gets an 11-line record and a separator line.
    ''' </summary>
    Sub Form_kan_kol()
        FileOpen(nom, Nastr.DirR + "Kan_kol.txt", OpenMode.Output)
        For i = 1 To Nz
            If NOMKOL(i) = "" Then Continue For
            If NOMKOL(i) = " " Then Continue For
            If NOMKOL(i) = "0" Then Continue For
            If No(i) > 1999 Then Continue For
            PrintLine(nom, NOMKOL(i))
            ' Zero IG and IDOR values are replaced by 1, and a zero NOMPG by 2, in the shared
            ' arrays as well as in the file.
            If IG(i) = 0 Then IG(i) = 1
            If IDOR(i) = 0 Then IDOR(i) = 1
            PrintLine(nom, Str(IG(i)))
            PrintLine(nom, Str(IDOR(i)))
            ' The depth is h minus the "K"-style bottom, whatever the network letter.
            PrintLine(nom, Str(h(i) - НизТрубыK(i)))
            PrintLine(nom, Str(DLOK(Nse(i), 1)))
            PrintLine(nom, Str(DLOK(Nse(i), 1)))
            PrintLine(nom, "0")
            If NOMPG(i) = 0 Then NOMPG(i) = 2
            PrintLine(nom, NOMPG(i))
            PrintLine(nom, "0")
            PrintLine(nom, "0")
            PrintLine(nom, "_______________")
        Next i
        FileClose(nom)
    End Sub
    ''' <summary>
    ''' Copies the template Kan_kol.txt from Disk into DirR and appends a record for every point
    ''' with No up to 2000, with no check on NOMKOL.
    ''' </summary>
    Sub Form_kan_kol123()
        FileCopy(Nastr.Disk & "\san\bas\Kan_kol.txt", Nastr.DirR + "Kan_kol.txt")
        FileOpen(nom, Nastr.DirR + "Kan_kol.txt", OpenMode.Append)
        For i = 1 To Nz
            If No(i) > 2000 Then Continue For
            PrintLine(nom, NOMKOL(i))
            PrintLine(nom, Str(IG(i)))
            PrintLine(nom, Str(IDOR(i)))
            PrintLine(nom, Str(h(i) - НизТрубыK(i)))
            Dim Ds1 As Double, Ds2 As Double, Ds3 As Double
            ' Ds1 and Ds2 take the previous segment's column 1 and Ds3 the own segment's. If only
            ' Ds1 is under 0.1, it takes Ds3, while Ds2 keeps the raw previous value, e.g. 0.3, 0,
            ' 0.3.
            Ds1 = DLOK(Nse(i - 1), 1)
            Ds2 = DLOK(Nse(i - 1), 1)
            Ds3 = DLOK(Nse(i), 1)
            If Ds1 < 0.1 Then Ds1 = Ds3
            If Ds3 < 0.1 Then Ds3 = Ds1
            PrintLine(nom, Str(Ds1))
            PrintLine(nom, Str(Ds2))
            PrintLine(nom, Str(Ds3))
            PrintLine(nom, Str(NOMPG(i)))
            ' The ground level is written with three decimals in the current culture's format.
            Stroka = String.Format("{0:n3}", h(i))
            PrintLine(nom, Stroka)
            PrintLine(nom, "____________")
        Next i
        FileClose(nom)
    End Sub
    ''' <summary>
    ''' Labels each point along the bottom band. Points with No below 3000 get a name/number/angle
    ''' text and an "H=" depth text. Other points get two stacks of thick lines and texts, at Y 1
    ''' and Y −160, coloured by their EckPlan letter.
    ''' </summary>
    Sub mos_ord()
        For i = 1 To Nz
            tw1(0) = PAB(i) * 10
            tw3(0) = tw1(0)
            tw4(0) = tw1(0)
            No_k(No(i))
            If No(i) < 3000 Then
                Stroka = ""
                ' The type name is used only when longer than 2 characters; the diameter is
                ' appended only in that case.
                If Len(haim(No_i)) > 2 Then
                    Stroka = haim(No_i)
                    If Dog(i) > 0.0001 Then Stroka = Stroka & " %%C" & Str(Int((Dog(i) + 0.0001) * 1000))
                End If
                If NOMKOL(i) <> " " Then Stroka = Stroka & "  " & NOMKOL(i)
                ' The angle is rounded half up with Str, so 44.6 appends " 45%%d", %%d being the
                ' degree sign code.
                If Ygl_to(i) <> 0 Then Stroka = Stroka & Str(Int(Ygl_to(i) + 0.5)) & "%%d"
                tw1(0) = tw1(0) - 0.5
                tw1(1) = 1.5
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                qText.Height = 2
                qText.Rotate(tw1, 1.570796326794895)
                tw1(1) = (h(i) + dkah) * 10 + 3
                ' The depth is |h − НизТрубы| with two decimals, placed 3 units above the ground
                ' and rotated 90°.
                Stroka = "H=" & String.Format("{0:n2}", Math.Abs(h(i) - НизТрубы(i)))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                qText.Height = 2
                qText.Rotate(tw1, 1.570796326794895)
                Continue For
            End If
            ' This sets the shared Color, which keeps the last colour chosen here for any later
            ' routine.
            If Mid(EckPlan(No_i), 1, 1) = "B" Then Color.SetRGB(0, 0, 255)
            If Mid(EckPlan(No_i), 1, 1) = "K" Then Color.SetRGB(165, 41, 0)
            If Mid(EckPlan(No_i), 1, 2) = "K2" Then Color.SetRGB(0, 191, 255)
            If Mid(EckPlan(No_i), 1, 1) = "T" Then Color.SetRGB(0, 255, 255)
            If Mid(EckPlan(No_i), 1, 1) = "W" Then Color.SetRGB(255, 0, 0)
            If Mid(EckPlan(No_i), 1, 1) = "G" Then Color.SetRGB(255, 255, 0)
            Dim zenH As Integer
            ' From base Y 1, the stack is a line from 1 to 7.5, a text at 8.5, a line from 15 to
            ' 25, the diameter at 27 and a line from 25 to 33; the second pass repeats this from
            ' −160.
            For zenH = 1 To 2
                If zenH = 1 Then tw1(1) = 1
                If zenH = 2 Then tw1(1) = -160
                tw2(0) = tw1(0) : tw2(1) = tw1(1) + 6.5
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt100
                tw2(1) = tw2(1) + 1
                Stroka = EckPlan(No_i)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
                qText.Height = 2
                qText.Rotate(tw2, 1.570796326794895)
                tw1(1) = tw2(1) + 6.5
                tw2(1) = tw1(1) + 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt100
                tw2(1) = tw2(1) + 2
                If Dog(i) > 0.001 Then
                    Stroka = " %%C" & Str(Int((Dog(i) + 0.0001) * 1000))
                    qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
                    qText.Height = 2
                    qText.Rotate(tw2, 1.570796326794895)
                End If
                tw1(1) = tw1(1) + 10
                tw2(1) = tw1(1) + 8
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt100
            Next zenH
        Next i
    End Sub
End Module
End Namespace
