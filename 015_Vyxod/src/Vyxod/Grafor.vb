' Opens the Zaldatra.dwg template in AutoCAD through COM interop, clears its model space, reads
' station data for the current object and draws its longitudinal profile: the ground, a pipe or
' channel, a table, a framed sheet and title stamps. The drawing is then saved under the object's
' name. ChertProf drives the whole sequence, and the routines below it are helpers for points,
' text, angles and sheet frames. All of them share module-level variables: the point arrays tw1 to
' tw4, the last created line lineLi, the text object qText and the string buffer Stroka. mova2
' must set tw1 before lina2 or linr2 draw from it.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.ApplicationServices

Namespace Vyxod
Module grafor
    ''' <summary>
    ''' Each access asks the document manager again for the active document, so every call acts on
    ''' whichever drawing is active at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument
        End Get
    End Property
    ''' <summary>
    ''' CalcLineAngle and CalcAngle leave the x run of the last segment they examined in deltaX,
    ''' with a zero run replaced by 0.00001.
    ''' </summary>
    Public deltaX, Baseline
    Sub ChertProf()
        Dim gg, Xpr, DlTr
        Dim minProf, baseHeight As Double
        Dim Prizn As Integer
        Call Nastroyka()
        tw1(0) = 0 : tw1(1) = 0
        ThisDrawing.Application.Documents.Open(DirR & "Zaldatra.dwg")
        Call cloi(Names & "_prof")
        Call Sloi_Active(Names & "_prof")
        layerObj.color = AcColor.acWhite
        ' From here on, any failing step is skipped and the profile is still drawn and saved; the
        ' error state is cleared at the end.
        On Error Resume Next
        nom = FreeFile()
        B_minProf = 0
        ' This empties the model space of the template before drawing. The selection set is named
        ' after the current time and is deleted after the erase.
        SelObj = ThisDrawing.ModelSpace.Count - 1
        If SelObj >= 0 Then
            Dim Objs(SelObj) As AcadEntity
            Stroka = TimeOfDay
            ssetObj = ThisDrawing.SelectionSets.Add(Stroka)
990:        For i = 0 To SelObj
                Objs(i) = ThisDrawing.ModelSpace.Item(i)
            Next i
            ssetObj.AddItems(Objs)
            ssetObj.Erase()
            ssetObj.Delete()
        End If
991:
34442:
        jkonc = 100
        Call cloi("0")
        Call Sloi_Active("0")
        layerObj.color = AcColor.acWhite
        nom = FreeFile()
        ' When there is no .fl1 data file, the routine returns before drawing anything, and the
        ' opened template is not saved.
        If Dir(DirR & Names & ".fl1") = "" Then Exit Sub
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        Call read11()
        PAB(1) = 0 : AX = 0.2
        For j = 2 To Nz
            ' A zero in Nse is replaced by 1 for every station after the first.
            If Nse(j) = 0 Then Nse(j) = 1
            gg = 0 : If dl(j - 1) < 0.01 Then gg = 5
            ' Each station advances by its segment length times the horizontal scale factor. A
            ' segment shorter than 0.01 still gets a fixed gap of 5, so coinciding points are not
            ' drawn on top of each other. With AX = 0.2, a 50 m segment adds 10 and a 0.005 m
            ' segment adds 5.
            PAB(j) = PAB(j - 1) + dl(j - 1) * AX + gg
        Next j
        ' The first width estimate is the last station position scaled by 10, plus a 300 margin.
        ' For example, PAB(Nz) = 50 gives 800, which is later rounded up to 840.
        X_cher = Int(PAB(Nz) * 10 + 300)
        For j = 1 To 211
            Pik_et(j) = " "
        Next j
        Bv = "1" : Kv = "1" : Gpv = "1P" : Gnv = "1" : Tpv = "1" : Tnv = "1"
        Y_cher = 420 : Komp_St = "1" : Koef_mas = 1
        Call ReadPodPrf()
        Xpr = 300 : If Komp_St <> "1" Then Xpr = 50
        NaCris = 1 : Konris = Nz
        Prizn = 0
        ' Prizn becomes 1 when the chosen variant code ends in "P". For G and T objects, comparing
        ' h(2) with OKT(2) decides which variant code applies. When Prizn stays 0, any existing
        ' .pik file is deleted.
        Select Case Mid(Names, 1, 1)
            Case "B"
                If Right(Bv, 1) = "P" Then Prizn = 1
            Case "K"
                If Right(Kv, 1) = "P" Then Prizn = 1
            Case "G"
                If h(2) > OKT(2) Then
                    If Right(Gpv, 1) = "P" Then Prizn = 1
                Else
                    If Right(Gnv, 1) = "P" Then Prizn = 1
                End If
            Case "T"
                If h(2) > OKT(2) Then
                    If Right(Tpv, 1) = "P" Then Prizn = 1
                Else
                    If Right(Tnv, 1) = "P" Then Prizn = 1
                End If
        End Select
        If Prizn = 0 Then
            If Dir(DirR & Names & ".pik") <> Nothing Then Kill(DirR & Names & ".pik")
        End If
856:    If Deistvo = "Prof" Then
        End If
1856:   Call Чтение_OGraw()
        PAB(1) = 0
        ' The station positions are rebuilt by the same rule from the dl and Nz values in effect
        ' after the reads above.
        For j = 2 To Nz
            gg = 0 : If dl(j - 1) < 0.01 Then gg = 5
            PAB(j) = PAB(j - 1) + dl(j - 1) * AX + gg
        Next j
        Верх_Табл = 0 : minProf = 0 : baseHeight = 0
        Cm_y = 0 : NaCris = 1 : Konris = 2
        gg = 300
        NaCris = 1
        Konris = Nz
3339:
3335:   B_minProf = 111111
        ' The datum is the lowest of h, HAT and Ho, less a 5 margin. Stations with h = 0 are
        ' skipped, and an Ho below 0.1 is ignored. The starting value 111111 only acts as an upper
        ' bound.
        For j = NaCris To Konris
            If h(j) = 0 Then GoTo 11
            If h(j) < B_minProf Then B_minProf = h(j) - 5
            If HAT(j) < B_minProf Then B_minProf = HAT(j) - 5
            If Ho(j) < 0.1 Then GoTo 11
            If Ho(j) < B_minProf Then B_minProf = Ho(j) - 5
11:     Next j
        ' Another 3 is subtracted and the result truncated. For example, a lowest h of 120.4 gives
        ' 115.4, then Int(112.4) = 112, which is printed as "112.00" below.
        B_minProf = Int(B_minProf - 3)
        tw3(0) = -38 - 16 : tw3(1) = Верх_Табл + 20
        ' This is the horizontal scale denominator. With AX = 0.2 it prints 500.
        qText = ThisDrawing.ModelSpace.AddText(Str(100 / AX) & " ", tw3, 2.8)
        tw3(0) = -25 : tw3(1) = Верх_Табл + 4.28
        qText = ThisDrawing.ModelSpace.AddText(Str(B_minProf) & ".00", tw3, 2.8)
        Call Sloi_Active("0")
        layerObj.color = AcColor.acWhite
        Call ШкалаОтметок(75, 0)
        Call ReadShechBKTG()
        Call readFl1()
        NaCris = 1 : Konris = Nz
        Call Рисование_земли(-5, 0)
        Call Подпись_Футляра(-5, 0)
        ' The first letter of Names chooses the drawing. B, K and G draw a pipe, and T draws a
        ' channel. The table routine is then picked by the variant code, and a code that matches
        ' no listed case adds no table.
        Select Case Mid(Names, 1, 1)
            Case "B"
                Call Рисование_трубы()
                If Bv = "1" Then Call ZapTabBK_1(Razph)
                If Bv = "2" Then Call ZapTabBK_2(Razph)
                If Bv = "3P" Then Call ZapTabBK_3P(Razph)
                If Bv = "4" Then Call ZapTabBK_4(Razph)
                If Bv = "5" Then Call ZapTabBK_5(Razph)
            Case "K"
                Call Рисование_трубы()
                If Kv = "1" Then Call ZapTabBK_1(Razph)
                If Kv = "2" Then Call ZapTabBK_2(Razph)
                If Kv = "3P" Then Call ZapTabBK_3P(Razph)
                If Kv = "4" Then Call ZapTabBK_4(Razph)
                If Kv = "5" Then Call ZapTabBK_5(Razph)
                If Kv = "6" Then Call ZapTabBK_6(Razph)
            Case "G"
                Call Рисование_трубы()
                If h(2) < OKT(2) Then
                    If Gnv = "1" Then Call ZapTabGn_1(Razph)
                    If Gnv = "2" Then Call ZapTabGn_2P(Razph)
                Else
                    If Gpv = "1P" Then Call ZapTabGp_1P(Razph)
                    If Gpv = "2P" Then Call ZapTabGp_2P(Razph)
                    If Gpv = "3P" Then Call ZapTabGp_3P(Razph)
                End If
            Case "T"
                If h(2) > OKT(2) Then
                    Call Рисование_канала()
                    If Tpv = "1" Then Call ZapTabT_1(Razph)
                    If Tpv = "2" Then Call ZapTabT_2(Razph)
                    If Tpv = "3" Then Call ZapTabT_3(Razph)
                    If Tpv = "4" Then Call ZapTabT_4(Razph)
                    If Tpv = "5" Then Call ZapTabT_5(Razph)
                Else
                    Call Рисование_канала()
                    If Tnv = "1" Then Call ZapTabTn_1(Razph)
                    If Tnv = "2" Then Call ZapTabTn_2(Razph)
                    If Tnv = "3" Then Call ZapTabTn_3(Razph)
                    If Tnv = "4" Then Call ZapTabTn_4(Razph)
                End If
        End Select
1010:   DlTr = 0
        For j = NaCris To Konris
            DlTr = DlTr + Math.Sqrt((KoordX(j) - KoordXc(j)) ^ 2 + (KoordY(j) - KoordYc(j)) ^ 2)
            If dl(j) < 0.001 And j > 1 And j < Nz Then DlTr = DlTr + 50
        Next j
        DlTr = PAB(Konris)
        AX_Z = AX
        ' Widths are rounded up to 420, 630 or 840, and heights to 297, 594 or 891. Values of
        ' exactly 421 or 631, and values above 840, are left as they are, as are the matching
        ' height values.
        If X_cher < 420 Then X_cher = 420
        If X_cher > 421 And X_cher < 630 Then X_cher = 630
        If X_cher > 631 And X_cher < 840 Then X_cher = 840
        If Y_cher < 297 Then Y_cher = 297
        If Y_cher > 298 And Y_cher < 594 Then Y_cher = 594
        If Y_cher > 595 And Y_cher < 891 Then Y_cher = 891
        If Kv = "2" Then Razph = -150
        Razph = 150
        If Tpv = "4" Then Razph = 250
        Komp_St = "1"
        ' The sheet frame is anchored at x = -95 and placed below the table top by Razph plus a 10
        ' gap.
        If Komp_St = "1" Then Call Htamp(-95, Верх_Табл - Razph - 10, X_cher, Y_cher, 0)
        If Komp_St = "2" Then Call Htamp(-95, Верх_Табл - Razph - 65, X_cher, Y_cher, 0)
        If Komp_St = "3" Then Call Htamp(-95, Верх_Табл - Razph - 35, X_cher, Y_cher, 1)
        ' The stations after Konris are shifted so that station Konris sits at PAB(1). With Konris
        ' = Nz the loop does not run, and only PAB(Nz) is reset, to 0.
        NaCris = Konris
        For j = NaCris + 1 To Nz
            PAB(j) = PAB(j) - PAB(NaCris) + PAB(1)
        Next j
        PAB(NaCris) = PAB(1)
        Верх_Табл = Верх_Табл - 500
333:
        Color_GEN.SetRGB(0, 0, 0)
        lineLi.TrueColor = Color_GEN
        ThisDrawing.SaveAs(DirR & Names)
        Err.Number = 0
    End Sub
    ''' <summary>
    ''' This sets the pen position in unscaled units. lina2 and linr2 draw from it but do not move
    ''' it.
    ''' </summary>
    Sub mova2(ByVal X, ByVal Y)
        tw1(0) = X : tw1(1) = Y
    End Sub
    ''' <summary>
    ''' This draws from the pen position to the absolute point (X, Y), with both points multiplied
    ''' by 10 into drawing units.
    ''' </summary>
    Sub lina2(ByVal X, ByVal Y)
        tw3(0) = tw1(0) * 10 : tw3(1) = tw1(1) * 10
        tw2(0) = X * 10 : tw2(1) = Y * 10
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
    End Sub
    ''' <summary>
    ''' This draws from the pen position to the pen position offset by (X, Y), also scaled by 10.
    ''' For example, pen (1, 2) with offset (3, 0) gives a line from (10, 20) to (40, 20).
    ''' </summary>
    Sub linr2(ByVal X, ByVal Y)
        tw3(0) = tw1(0) * 10 : tw3(1) = tw1(1) * 10
        tw2(0) = (tw1(0) + X) * 10 : tw2(1) = (tw1(1) + Y) * 10
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
    End Sub
    Sub Number(ByVal X, ByVal Y, ByVal h, ByVal R, ByVal It, ByVal yg)
        If It = 0 Then Stroka = String.Format("{0:n0}", R)
        If It = 1 Then Stroka = String.Format("{0:n1}", R)
        If It = 2 Then Stroka = String.Format("{0:n2}", R)
        If It = 3 Then Stroka = String.Format("{0:n3}", R)
        If It = 4 Then Stroka = String.Format("{0:n4}", R)
        Stroka = Formaty(It)
        Call symbol(X, Y, h, Stroka, Len(Stroka), yg)
    End Sub
    ''' <summary>
    ''' Blank strings and a count below 1 add no text. The text is 2.8 high, placed at the point
    ''' scaled by 10 and then rotated about that point by yg degrees. The factor 0.01745 is pi/180,
    ''' so yg = 90 turns the text by 1.5708 radians.
    ''' </summary>
    Sub symbol(ByVal X, ByVal Y, ByVal h, ByVal Stroka, ByVal It, Optional ByVal yg = 0)
        If Len(Trim(Stroka)) = 0 Then Exit Sub
        If It < 1 Then Exit Sub
        If It > 180 Then It = 180
        tw2(0) = X * 10 : tw2(1) = Y * 10
        Stroka = Stroka + " "
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.8)
        qText.Rotate(tw2, 0.017453292519943278 * yg)
    End Sub
    ''' <summary>
    ''' Each loop repeatedly removes the first remaining space, tab, line feed or carriage return
    ''' until none is left. For example, "1 2" followed by a tab and "3" becomes "123", and an empty
    ''' string comes back empty.
    ''' </summary>
    Public Function CleaTab(ByVal s As String) As String
        Dim spos As Integer
        CleaTab = s
        Do Until (InStr(CleaTab, " ") = 0)
            spos = InStr(CleaTab, " ") : CleaTab = Left(CleaTab, spos - 1) & Mid(CleaTab, spos + 1)
        Loop
        Do Until (InStr(CleaTab, vbTab) = 0)
            spos = InStr(CleaTab, vbTab) : CleaTab = Left(CleaTab, spos - 1) & Mid(CleaTab, spos + 1)
        Loop
        Do Until (InStr(CleaTab, vbLf) = 0)
            spos = InStr(CleaTab, vbLf) : CleaTab = Left(CleaTab, spos - 1) & Mid(CleaTab, spos + 1)
        Loop
        Do Until (InStr(CleaTab, vbCr) = 0)
            spos = InStr(CleaTab, vbCr) : CleaTab = Left(CleaTab, spos - 1) & Mid(CleaTab, spos + 1)
        Loop
    End Function
    ''' <summary>
    ''' This builds a line of length 2D across segment nn, centred on its first point and
    ''' perpendicular to the segment. The slope b gives the offset (b, -1) times D/sqrt(b²+1). For
    ''' example, b = 1 and D = 10 moves about 7.07 in each axis.
    ''' </summary>
    Sub LinPer(ByVal nn, ByVal D, ByVal priznak)
        Dim i
        Dim Xc, Xr, Yr, k, b, Hb As Double
        Xr = KoordX(nn)
        Yr = KoordY(nn)
        Xc = KoordXc(nn)
        k = KoordYc(nn)
        ' When the segment's two points coincide within 0.001, the next segment's points are used,
        ' in reverse order.
        If Math.Abs(Yr - k) < 0.001 And Math.Abs(Xr - Xc) < 0.001 Then
            Xr = KoordXc(nn + 1)
            Yr = KoordYc(nn + 1)
            Xc = KoordX(nn + 1)
            k = KoordY(nn + 1)
        End If
        If Yr - k <> 0 And Xr - Xc <> 0 Then
            b = (Yr - k) / (Xr - Xc)
            Hb = -1 / b
            tw3(1) = -D * (b * b + 1) ^ (-0.5) + Yr
            tw3(0) = KoordX(nn) - b * (tw3(1) - Yr)
            tw4(1) = D * (b * b + 1) ^ (-0.5) + Yr
            tw4(0) = KoordX(nn) - b * (tw4(1) - Yr)
        End If
        ' For a horizontal segment, the ends are placed at x = Xr with y set to -D and D. For a
        ' vertical segment, they are placed at y = Yr with x set to -D and D.
        If Yr - k = 0 Then
            tw3(1) = -D : tw4(1) = D
            tw3(0) = Xr : tw4(0) = Xr
        End If
        If Xr - Xc = 0 Then
            tw3(0) = -D : tw4(0) = D
            tw3(1) = Yr : tw4(1) = Yr
        End If
        ' When priznak is not 1, nothing is drawn, and the points are only left in tw3 and
        ' tw4.
        If priznak = 1 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            i = 1
            Color_GEN.SetRGB(Color_Co(i), Color_Co(i + 1), Color_Co(i + 2))
            lineLi.TrueColor = Color_GEN
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
            lineLi.color = ACAD_COLOR.acRed
        End If
    End Sub
    ''' <summary>
    ''' This finds the angle from line i to line J with atan((k1-bb)/(1+bb*k1)) and stores it in
    ''' Ygol in radians. A zero x run becomes 0.00001, so vertical lines get a very steep slope. For
    ''' example, bb = 0 and k1 = 1 give pi/4.
    ''' </summary>
    Sub CalcLineAngle(ByVal i, ByVal J)
        Dim gg
        Dim bb, b1, k1, b2 As Double
        Ygol = 0
        On Error GoTo 999
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        bb = (KoordY(i) - KoordYc(i)) / deltaX
        b1 = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX
        deltaX = KoordX(J) - KoordXc(J)
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        k1 = (KoordY(J) - KoordYc(J)) / deltaX
        b2 = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / deltaX
        ' When the product of the two slopes is near -1, the lines are perpendicular, and the
        ' formula's denominator would be close to zero, so pi/2 is used instead.
        If Math.Abs(bb * k1 + 1) < 0.001 Then
            Ygol = Pi0 / 2
        Else
            Ygol = Math.Atan((k1 - bb) / (1 + bb * k1))
        End If
        gg = Ygol * 180 / Pi0
        GoTo 99
999:    If Ygol < 0 Then gg = -gg
        Ygol = gg / 180 * Pi0
99:     Exit Sub
    End Sub
    ''' <summary>
    ''' This uses the same slope formula for segment i and the segment after it. The angle is
    ''' returned in degrees and also left in Ygol in radians. For example, slopes 1 and -1 give 90.
    ''' Any error returns the initial 0.
    ''' </summary>
    Function CalcAngle(ByVal i)
        Dim bb, b1, k1, b2 As Double, ii As Integer
        ii = i + 1 : CalcAngle = 0
        Ygol = 0
        On Error GoTo 999
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        bb = (KoordY(i) - KoordYc(i)) / deltaX
        b1 = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX
        deltaX = KoordX(ii) - KoordXc(ii)
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        k1 = (KoordY(ii) - KoordYc(ii)) / deltaX
        b2 = (KoordYc(ii) * KoordX(ii) - KoordXc(ii) * KoordY(ii)) / deltaX
        If Math.Abs(bb * k1 + 1) < 0.001 Then
            Ygol = Pi0 / 2
        Else
            Ygol = Math.Atan((k1 - bb) / (1 + bb * k1))
        End If
        CalcAngle = Ygol * 180 / Pi0
999:
    End Function
    ''' <summary>
    ''' The point buffers are reset on every call. Only when nct counts down to zero does it draw a
    ''' new 420 by 297 sheet at y = -350*nomct, with the alternative right stamp, and advance the
    ''' row values by 35.
    ''' </summary>
    Sub shag1(ByVal nct, ByVal Yn, ByVal ynact, ByVal ynol, ByVal nomct)
        tw1(0) = -60 : tw1(1) = 0 : tw1(2) = 0
        tw3(0) = 0 : tw3(1) = 0 : tw3(2) = 0
        nct = nct - 1
        If nct <> 0 Then Exit Sub
        ynol = ynol - 35 : ynact = ynact - 35
        nct = 30 : Yn = ynact
        tw3(1) = ynol : tw1(1) = tw3(1)
        tw1(0) = -60
        Call Htamp(-600, -350 * nomct, 420, 297, 1)
        nomct = nomct + 1
        tw1(0) = 230 : tw1(1) = tw1(1) + 10
        tw2(0) = 405 : tw2(1) = tw1(1) - 6
    End Sub
    ''' <summary>
    ''' This draws the outer border from (Xpr, Ypr) to (Xpr+Xf, Ypr+Yf) with 0.80 mm lines. It then
    ''' inserts the left and right stamp blocks and draws an inner frame with a 25 left margin and a
    ''' 5 margin elsewhere. For example, Xpr = -95 and Xf = 420 give an outer border from -95 to 325
    ''' and an inner one from -70 to 320.
    ''' </summary>
    Sub Htamp(ByVal Xpr, ByVal Ypr, ByVal Xf, ByVal Yf, ByVal Priz)
        tw1(0) = Xpr : tw1(1) = Ypr
        tw2(0) = Xpr + Xf : tw2(1) = Ypr
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
        tw1(0) = tw2(0) : tw1(1) = tw2(1) + Yf
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
        tw2(0) = Xpr : tw2(1) = tw1(1) : lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
        tw1(0) = Xpr : tw1(1) = Ypr
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
        tw1(0) = Xpr + 25 : tw1(1) = Ypr + 5
        Stroka = DirR & "ShtampLev.dwg"
        ' When the working folder has no left stamp file, the copy under the fixed san folder on
        ' Disk is used.
        If Dir(Stroka) = "" Then Stroka = Disk & "\san\BAS\RUS\ShtampLev.dwg"
        ' The block is inserted at scale 1, rotation 0, as a single row and column.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        tw2(0) = Xpr + Xf - 5 : tw2(1) = tw1(1)
        Stroka = DirR & "ShtampPrav.dwg"
        If Priz = 1 Then Stroka = DirR & "ShtampPravM.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw2, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        ' The inner frame rises to Ypr+Yf-5, because the right stamp point already sits at Ypr+5.
        tw1(0) = tw2(0) : tw1(1) = tw2(1) + Yf - 10
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        tw2(0) = Xpr + 25 : tw2(1) = tw1(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        tw1(0) = Xpr + 25 : tw1(1) = Ypr + 5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
    End Sub
End Module
End Namespace
