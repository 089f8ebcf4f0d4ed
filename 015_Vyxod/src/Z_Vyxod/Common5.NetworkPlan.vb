' Draws a network plan in ZWCAD model space from point arrays shared across the module. ПЛАН_сетей
' first clears the plan layers. It then places point labels and marker circles, casing outlines
' with length and diameter notes, and pipe polylines split into runs with per-segment labels. It
' reads Nz, KoordX, KoordY, No, NOMKOL, NOMPG, nt, Nse, DLOK, dl and Names, which must be filled
' before the call, and reuses the shared tw1–tw3, Stroka, Ygol, Po_li and Color as scratch. The
' smaller procedures use settings stored under ZaldaTra/Startup to prepare a layer, load a surface
' or open a title-block drawing.
Imports ZWCAD
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Math
Namespace Z_Vyxod
Partial Module Common5
    Sub ПЛАН_сетей()

        Dim Anc As Object
        Dim zaz As Integer
        Dim f, g As Integer
        Common.cloi(Name_Plan_cet)
        ' Blue and magenta are set on the layer object, while the other prefixes set the RGB Color
        ' that each entity below receives as TrueColor.
        If (Mid$(Names, 1, 1) = "B") Then layerObj.color = ZWCAD.ZcColor.zcBlue
        If (Mid$(Names, 1, 1) = "K") Then Color.SetRGB(255, 0, 0)
        ' A name starting with "K2" also passes the "K" test; this later test wins, so the colour
        ' ends up orange rather than red.
        If (Mid$(Names, 1, 2) = "K2") Then Color.SetRGB(255, 127, 0)
        If (Mid$(Names, 1, 1) = "T") Then Color.SetRGB(0, 255, 0)
        If (Mid$(Names, 1, 1) = "G") Then Color.SetRGB(240, 220, 30)
        If (Mid$(Names, 1, 1) = "W") Then layerObj.color = ZWCAD.ZcColor.zcMagenta
        ' From here on a failing call does not stop the procedure; execution continues with the
        ' next statement.
        On Error Resume Next
        Dim j As Object
        Dim vv As ZWCAD.ZcadObject
        ' Removes what a previous run put on the trace layers and on the current network layer, so
        ' rerunning does not stack duplicates.
        For Each vv In ThisDrawing.ModelSpace
            If (CObj(vv).Layer = "RazmetkaTrass") Then
                vv.Delete()
            ElseIf (CObj(vv).Layer = Names) Then
                vv.Delete()
            ElseIf (CObj(vv).Layer = "tr_Trass") Then
                vv.Delete()
            End If
191:
        Next
        For j = 1 To Nz
            ' Points with No above 2999 get no labels; NOMKOL goes 2 units up-right of the point
            ' and NOMPG 2 units down-right, each skipped when "0" or empty.
            If No(j) > 2999 Then GoTo 93011
            Stroka = NOMKOL(j) + NOMPG(j)
            tw1(0) = KoordX(j) + 2
            tw1(1) = KoordY(j) + 2
            If NOMKOL(j) = "0" Then GoTo 12
            If NOMKOL(j) = "" Then GoTo 12
            Dim text As ZWCAD.ZcadText = ThisDrawing.ModelSpace.AddText(NOMKOL(j), tw1, 2)
            text.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            text.TrueColor = Color
12:
            If NOMPG(j) = "0" Then GoTo 93011
            If NOMPG(j) = "" Then GoTo 93011
            tw1(1) = KoordY(j) - 2
            text = ThisDrawing.ModelSpace.AddText(NOMPG(j), tw1, 2)
            text.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            text.TrueColor = Color
93011:
        Next j
        For j = 1 To Nz
            ' Only points with No up to 1999 get a marker circle of radius 0.5.
            If No(j) > 1999 Then GoTo 43011
            tw1(0) = KoordX(j)
            tw1(1) = KoordY(j)
            Ccir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.5)
            Ccir.TrueColor = Color
            Ccir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt200
43011:
        Next j
        Dim Dliniy As Double
        Dim Dln As Double
        Dim Aline As ZWCAD.ZcadLine
        Dim pline As ZWCAD.ZcadPolyline
        For j = 1 To Nz - 1
            tw1(0) = KoordX(j) : tw2(0) = KoordX(j + 1)
            tw1(1) = KoordY(j) : tw2(1) = KoordY(j + 1)
            ' The segment to the next point is skipped when nt(j) has "K" at position 2, 3 or 4.
            If Mid(nt(j), 2, 1) = "K" Then GoTo 3911
            If Mid(nt(j), 3, 1) = "K" Then GoTo 3911
            If Mid(nt(j), 4, 1) = "K" Then GoTo 3911
            Aline = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            If Aline.Length < 0.01 Then Aline.Delete() : GoTo 3911
            If Aline.Length > 200 Then Aline.Delete() : GoTo 3911
            ' A casing is drawn only where column 9 of the DLOK row exceeds column 1 by at least
            ' 0.1; e.g. 0.3 against 0.35 is skipped, 0.3 against 0.5 is drawn.
            If DLOK(Nse(j), 1) + 0.1 > DLOK(Nse(j), 9) Then Aline.Delete() : GoTo 3911
            Dliniy = DLOK(Nse(j), 9)     'Диаметр трубы из доски данных заполняется
            If Dliniy < 0.6 Then Dliniy = 0.6
            Aline.TrueColor = Color
            Aline.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt070
            ' The two offset copies at plus and minus Dliniy (at least 0.6) form the casing walls;
            ' the temporary centre line is then removed.
            Aline.Offset(Dliniy)
            Aline.TrueColor = Color
            Aline.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt070
            Aline.Offset(-Dliniy)
            Aline.Delete()
            '_____Надпись длины футляра и надпись диаметра трубы
            If tw1(0) > tw2(0) Then
                Aline = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            Else
                Aline = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            End If
            Ygol = Aline.Angle
            Dln = ((tw1(0) - tw2(0)) ^ 2 + (tw1(1) - tw2(1)) ^ 2) ^ 0.5
            Aline.Delete()
            ' Labels sit on the normal through the midpoint: length 1.75 to the left, diameter 4
            ' to the right; for a horizontal segment at y=10 that is y=11.75 and y=6, leaving room
            ' for the 2-unit text height.
            tw3(0) = (tw1(0) + tw2(0)) / 2 - 1.75 * Sin(Ygol)
            tw3(1) = (tw1(1) + tw2(1)) / 2 + 1.75 * Cos(Ygol)
            Stroka = "Футляр L=" & String.Format("{0:n1}", Dln)
            Dim text As ZWCAD.ZcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
            text.Rotate(tw3, Ygol)
            text.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            text.TrueColor = Color
            tw3(0) = (tw1(0) + tw2(0)) / 2 + 4 * Sin(Ygol)
            tw3(1) = (tw1(1) + tw2(1)) / 2 - 4 * Cos(Ygol)
            ' The diameter is shown as 1000 times the DLOK value with no decimals, e.g. 0.5 gives
            ' 500; "%%c" is the CAD code for the diameter sign.
            Stroka = "%%c" & String.Format("{0:n0}", 1000 * DLOK(Nse(j), 9))     'Диаметр трубы из доски данных заполняется
            text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
            text.Rotate(tw3, Ygol)
            text.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            text.TrueColor = Color
3911:
        Next j
        ' mkp holds the point index where each pipe run ends, with mkp(0)=1 as the first start,
        ' and mks holds the 1000-scaled column-1 value at that end point.
        Dim mkp(111) As Integer
        Dim mks(111) As Integer
        Dim ns As Integer
        ns = 0
        mkp(0) = 1
        mks(0) = 1000 * DLOK(Nse(1), 1)
        ' A run closes at point j-1 when dl(j-1) is under 0.01 or when the next point's column-1
        ' value is larger; mks(ns+1) is rewritten each pass, so it keeps the value of the closing
        ' point.
        For j = 2 To Nz + 1
            mks(ns + 1) = 1000 * DLOK(Nse(j - 1), 1)
            If dl(j - 1) < 0.01 Then
            Else
                If DLOK(Nse(j - 1), 1) >= DLOK(Nse(j), 1) Then GoTo 20118
            End If
20117:
            ns = ns + 1
            mkp(ns) = j - 1
20118:
        Next j
        Dim h As Object
        Dim text2 As ZWCAD.ZcadText
        For h = 1 To ns
            ' zaz ends as the last index of the coordinate array: -1, plus 3 per kept point, plus
            ' 3 for the end point; points 1 to 3 all kept give zaz=11, twelve values, four
            ' vertices. Points with No 2001 or above 2999 are left out, and No below 1002 becomes
            ' 1001.
            zaz = -1
            For j = mkp(h - 1) To mkp(h)
                If No(j) < 1002 Then No(j) = 1001
                If No(j) = 2001 Then GoTo 3011
                If No(j) > 2999 Then GoTo 3011
                zaz = zaz + 3
3011:
            Next j
            zaz = zaz + 3
            ReDim Po_li(zaz)
            Po_li(0) = KoordX(mkp(h - 1))
            Po_li(1) = KoordY(mkp(h - 1))
            Po_li(2) = 0
            Anc = 1
            If f + 1 = g Then GoTo 2004
            ' Kept points fill vertices from the second onward; the end point then overwrites the
            ' last slot, so the polyline ends at mkp(h).
            For j = mkp(h - 1) To mkp(h)
                If No(j) > 2999 Then GoTo 2022
                If No(j) = 2001 Then GoTo 2022
2003:           Po_li(3 * Anc) = KoordX(j)
                Po_li(3 * Anc + 1) = KoordY(j)
                Po_li(3 * Anc + 2) = 0
                Anc = Anc + 1
2022:
            Next j
2004:        Po_li(zaz - 2) = KoordX(mkp(h))
            Po_li(zaz - 1) = KoordY(mkp(h))
            Po_li(zaz) = 0
            ' A thin centre polyline stays, and two heavier copies offset either side form the
            ' pipe walls.
            pline = ThisDrawing.ModelSpace.AddPolyline(Po_li)      'а это уже работает вместо линии
            pline.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
            pline.TrueColor = Color
            ' Half the column-1 value sets the wall offset; below 0.2 it becomes 0.1, e.g. 0.3
            ' gives 0.15 then 0.1, while 0.5 gives 0.25.
            Dliniy = DLOK(Nse(mkp(h)), 1) * 0.5     'Диаметр трубы из доски данных заполняется
            If Dliniy < 0.2 Then Dliniy = 0.1
            pline = ThisDrawing.ModelSpace.AddPolyline(Po_li)
            pline.TrueColor = Color
            pline.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt090
            pline.Offset(Dliniy)
            pline = ThisDrawing.ModelSpace.AddPolyline(Po_li)
            pline.TrueColor = Color
            pline.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt090
            pline.Offset(-Dliniy)
4099:
2011:
            ' Shifting the stored end by one makes the next run start at the point after this
            ' run's end.
            mkp(h) = mkp(h) + 1
            tw1(0) = Po_li(0)
            tw1(1) = Po_li(1)
            tw1(2) = 0
            ' Each polyline segment gets length and diameter labels placed as for casings;
            ' segments shorter than 1.5 stay unlabelled but still advance the start point.
            For j = 3 To zaz Step 3
                tw2(0) = Po_li(j)
                tw2(1) = Po_li(j + 1)
                tw2(2) = 0
                Aline = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                Ygol = Aline.Angle
                Aline.Delete()
                Dln = ((tw1(0) - tw2(0)) ^ 2 + (tw1(1) - tw2(1)) ^ 2) ^ 0.5
                If tw1(0) > tw2(0) Then
                    Aline = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    Ygol = Aline.Angle
                    Aline.Delete()
                End If
                If Dln < 1.5 Then GoTo 14
                tw3(0) = (tw1(0) + tw2(0)) / 2 - 1.75 * Sin(Ygol)
                tw3(1) = (tw1(1) + tw2(1)) / 2 + 1.75 * Cos(Ygol)
                Stroka = "L=" & String.Format("{0:n1}", Dln)
                text2 = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
                text2.Rotate(tw3, Ygol)
                text2.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                text2.TrueColor = Color
                tw3(0) = (tw1(0) + tw2(0)) / 2 + 4 * Sin(Ygol)
                tw3(1) = (tw1(1) + tw2(1)) / 2 - 4 * Cos(Ygol)
                Stroka = "%%c" & String.Format("{0:n0}", mks(h))     'Диаметр трубы из доски данных заполняется
                text2 = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
                text2.Rotate(tw3, Ygol)
                text2.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                text2.TrueColor = Color
14:
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                tw1(2) = 0
13011:
            Next j
        Next h
19199: Call SaveSetting("ZaldaTra", "Startup", "ReZ_pri", "1")
    End Sub

    ''' <summary>
    ''' Runs Nastroyka, then sets the network name to "C" and passes 1 to cloi.
    ''' </summary>
    Sub trian()
        Nastroyka()
        Names = "C" : Call cloi(1)
    End Sub
    ''' <summary>
    ''' Reads the drive and directory settings, empty when not yet saved, makes the visualisation
    ''' layer active in blue, then loads the surface.
    ''' </summary>
    Sub Dom()
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Call Sloi_Active("Визуализация объектов") : layerObj.color = ZWCAD.ZcColor.zcBlue
        Call Load_Surface()
    End Sub
    ''' <summary>
    ''' DirR is joined directly to the file name, so the stored folder must end with a path
    ''' separator.
    ''' </summary>
    Sub Htamp11()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ThisDrawing.Application.Documents.Open(DirR & "ShtampPrav.dwg")
    End Sub
End Module
End Namespace
