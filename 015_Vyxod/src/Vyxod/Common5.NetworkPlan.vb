' Draws a pipe network plan into the AutoCAD model space from module-level point arrays:
' coordinates, point codes in No, well labels, and diameters looked up through Nse in DLOK.
' Entities left on the trace layers by earlier runs are deleted first. Well captions, well
' circles, casing segments and pipe-run polylines are then drawn in one colour chosen from the
' prefix of Nastr.Names. The run boundaries held in nnt and doa are built before the polyline
' pass, which reads them and also rewrites No and nnt as it goes. trian is a short wrapper that
' prepares settings and calls cloi.
Imports Autodesk.AutoCAD.Interop.Common

Namespace Vyxod
Partial Module Common5
    Public Sub ПЛАН_сетей()
        Call cloi(Name_Plan_cet)
        ' The prefixes are tested in sequence, so later matches win: "K2..." first sets red and
        ' then orange. "B" and "W" colour layerObj instead and leave Color, which every entity
        ' below uses, unchanged.
        If Mid(Nastr.Names, 1, 1) = "B" Then layerObj.color = AcColor.acBlue
        If Mid(Nastr.Names, 1, 1) = "K" Then Color.SetRGB(255, 0, 0)
        If Mid(Nastr.Names, 1, 2) = "K2" Then Color.SetRGB(255, 127, 0)
        If Mid(Nastr.Names, 1, 1) = "T" Then Color.SetRGB(00, 255, 0)
        If Mid(Nastr.Names, 1, 1) = "G" Then Color.SetRGB(240, 220, 30)
        If Mid(Nastr.Names, 1, 1) = "W" Then layerObj.color = AcColor.acMagenta

        ' Errors are suppressed only from here on. A failure in a drawing or deletion call, or in
        ' an array access, continues at the next statement, and no error is raised.
        On Error Resume Next
        Dim i, k, L As Integer, DiN, DiK As Double
        Dim j, m, jj, Par As Object
        Dim Aline As AcadLine
        Dim pline As AcadPolyline
        Dim Aobject As AcadObject
        Dim Amodelspace As AcadModelSpace
        Amodelspace = ThisDrawing.ModelSpace
        ' Old output on the two fixed trace layers and on the network's own layer is removed
        ' before anything is drawn, so repeated calls do not stack copies.
        For Each Aobject In Amodelspace
            If Aobject.Layer = "RazmetkaTrass" Then
                Aobject.Delete()
            ElseIf Aobject.Layer = Nastr.Names Then
                Aobject.Delete()
            ElseIf Aobject.Layer = "tr_Trass" Then
                Aobject.Delete()
            End If
191:
        Next
        Dim Ats As AcadText
        ' Points with No up to 2999 get their NOMKOL caption at (+2, +2) and their NOMPG caption
        ' at (+2, −2). A value of "0" or an empty string suppresses that caption.
        For j = 1 To Nz
            If No(j) <= 2999 Then
                Stroka = NOMKOL(j) + NOMPG(j)
                tw1(0) = KoordX(j) + 2
                tw1(1) = KoordY(j) + 2
                If NOMKOL(j) = "0" Then
                ElseIf NOMKOL(j) = "" Then
                Else
                    Ats = ThisDrawing.ModelSpace.AddText(NOMKOL(j), tw1, 2)
                    Ats.Lineweight = ACAD_LWEIGHT.acLnWt040
                    Ats.TrueColor = Color
                End If
12:
                If NOMPG(j) = "0" Then
                ElseIf NOMPG(j) = "" Then
                Else
                    tw1(1) = KoordY(j) - 2
                    Ats = ThisDrawing.ModelSpace.AddText(NOMPG(j), tw1, 2)
                    Ats.Lineweight = ACAD_LWEIGHT.acLnWt040
                    Ats.TrueColor = Color
                End If
            End If
93011:
        Next
        ' Only points with No up to 1999 get a 0.5-radius heavy circle.
        For j = 1 To Nz
            If No(j) <= 1999 Then
                tw1(0) = KoordX(j)
                tw1(1) = KoordY(j)
                ccir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.5)
                ccir.TrueColor = Color
                ccir.Lineweight = ACAD_LWEIGHT.acLnWt200
            End If
43011:
        Next
        For j = 1 To Nz - 1
            tw1(0) = KoordX(j)
            tw2(0) = KoordX(j + 1)
            tw1(1) = KoordY(j)
            tw2(1) = KoordY(j + 1)
            ' A segment is skipped when nt(j) has "K" at character 2, 3 or 4.
            If Mid(nt(j), 2, 1) = "K" Then GoTo 3911
            If Mid(nt(j), 3, 1) = "K" Then GoTo 3911
            If Mid(nt(j), 4, 1) = "K" Then GoTo 3911
            Aline = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            If Aline.Length < 0.01 Then Aline.Delete() : GoTo 3911
            If Aline.Length > 200 Then Aline.Delete() : GoTo 3911
            ' A casing is drawn only if its diameter (column 9) exceeds the pipe diameter (column
            ' 1) by at least 0.1, and only for lengths from 0.01 to 200.
            If DLOK(Nse(j), 1) + 0.1 > DLOK(Nse(j), 9) Then Aline.Delete() : GoTo 3911
            DiN = DLOK(Nse(j), 9)
            If DiN < 0.6 Then DiN = 0.6
            Aline.TrueColor = Color
            Aline.Lineweight = ACAD_LWEIGHT.acLnWt070
            ' Offset adds new lines on each side at distance DiN, which has a minimum of 0.6. The
            ' centre line is then deleted, so only the two casing edges remain.
            Aline.Offset(DiN)
            Aline.TrueColor = Color
            Aline.Lineweight = ACAD_LWEIGHT.acLnWt070
            Aline.Offset(-DiN)
            Aline.Delete()
            ' The line is rebuilt left to right so that Ygol keeps captions readable. For a
            ' segment from (10,0) to (0,0), the angle is taken from (0,0) to (10,0), which gives
            ' 0.
            If tw1(0) > tw2(0) Then
                Aline = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            Else
                Aline = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            End If
            Ygol = Aline.Angle
            DiK = ((tw1(0) - tw2(0)) ^ 2 + (tw1(1) - tw2(1)) ^ 2) ^ 0.5
            Aline.Delete()
            ' With Ygol = 0 and a midpoint of (5,0), the length text sits at (5, 1.75) and the
            ' diameter text at (5, −4), on opposite sides of the casing.
            tw3(0) = (tw1(0) + tw2(0)) * 0.5 - (1.75 * Math.Sin(Ygol))
            tw3(1) = (tw1(1) + tw2(1)) * 0.5 + (1.75 * Math.Cos(Ygol))
            Stroka = "Футляр L=" + String.Format("{0:n1}", DiK)
            Ats = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
            Ats.Rotate(tw3, Ygol)
            Ats.Lineweight = ACAD_LWEIGHT.acLnWt040
            Ats.TrueColor = Color
            tw3(0) = (tw1(0) + tw2(0)) * 0.5 + (4 * Math.Sin(Ygol))
            tw3(1) = (tw1(1) + tw2(1)) * 0.5 - (4 * Math.Cos(Ygol))
            ' "%%c" is AutoCAD's diameter symbol code. Multiplying by 1000 turns 0.325 into
            ' "%%c325".
            Stroka = "%%c" + String.Format("{0:n0}", DLOK(Nse(j), 9) * 1000)
            Ats = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
            Ats.Rotate(tw3, Ygol)
            Ats.Lineweight = ACAD_LWEIGHT.acLnWt040
            Ats.TrueColor = Color
3911:
        Next
        Dim nnt(111), doa(111) As Integer
        Dim ick As Integer
        ick = 0
        nnt(0) = 1
        doa(0) = DLOK(Nse(1), 1) * 1000
        ' Each run ends at point m−1 when dl(m−1) is below 0.01 or the diameter grows at the next
        ' point. doa is rewritten every pass until ick advances, so doa(k) ends up as the
        ' diameter, in thousandths, at nnt(k), the end point of run k.
        For m = 2 To Nz + 1
            doa(ick + 1) = DLOK(Nse(m - 1), 1) * 1000
            If dl(m - 1) < 0.01 Then GoTo 20117
            If DLOK(Nse(m - 1), 1) < DLOK(Nse(m), 1) Then GoTo 20117
            GoTo 20118
20117:
            ick = ick + 1
            nnt(ick) = m - 1
20118:
        Next
        Dim ikp As Integer
        For jj = 1 To ick
            i = -1
            For j = nnt(jj - 1) To nnt(jj)
                ' No is changed in place here. Every code below 1002 becomes 1001, and later code
                ' that reads No sees the new value.
                If No(j) < 1002 Then No(j) = 1001
                If No(j) = 2001 Then Else If No(j) <= 2999 Then i = i + 3
3011:
            Next
            ' With n included points, i = −1 + 3n + 3 = 3n + 2, so Po_li holds n + 1 vertices. The
            ' start point is stored at index 0 and filled again from index 3 when it is included.
            i = i + 3
            ReDim Po_li(i)
            ikp = 0
            ikp = 0
            Po_li(0) = KoordX(nnt(jj - 1))
            Po_li(1) = KoordY(nnt(jj - 1))
            Po_li(2) = 0
            par = 1
            If l + 1 = k Then GoTo 2004
            For j = nnt(jj - 1) To nnt(jj)
                If No(j) <= 2999 Then
                    If No(j) <> 2001 Then
2003:
                        Po_li((par * 3)) = KoordX(j)
                        Po_li((par * 3) + 1) = KoordY(j)
                        Po_li((par * 3) + 2) = 0
                        par = par + 1
                    End If
                End If
2022:
            Next
2004:
            ' The last vertex is overwritten with the run's end point, whatever point filled it.
            Po_li(i - 2) = KoordX(nnt(jj))
            Po_li(i - 1) = KoordY(nnt(jj))
            Po_li(i) = 0
            pline = ThisDrawing.ModelSpace.AddPolyline(Po_li)
            pline.Lineweight = ACAD_LWEIGHT.acLnWt020
            pline.TrueColor = Color
            ' The half-width is taken from this run's end well, as its diameter caption is.
            DiN = DLOK(Nse(nnt(jj)), 1) * 0.5
            ' For a diameter of 0.3, the half-width 0.15 is below 0.2 and becomes 0.1. A diameter
            ' of 0.5 gives 0.25.
            If DiN < 0.2 Then DiN = 0.1
            pline = ThisDrawing.ModelSpace.AddPolyline(Po_li)
            pline.TrueColor = Color
            pline.Lineweight = ACAD_LWEIGHT.acLnWt090
            pline.Offset(DiN)
            pline = ThisDrawing.ModelSpace.AddPolyline(Po_li)
            pline.TrueColor = Color
            pline.Lineweight = ACAD_LWEIGHT.acLnWt090
            pline.Offset(-DiN)
4099:
2011:
            ' Moving the end index forward makes the next run start one point past this run's end.
            ' The caption loop below reads only Po_li.
            nnt(jj) = nnt(jj) + 1
            tw1(0) = Po_li(0)
            tw1(1) = Po_li(1)
            tw1(2) = 0
            For j = 3 To i Step 3
                tw2(0) = Po_li(j)
                tw2(1) = Po_li(j + 1)
                tw2(2) = 0
                Aline = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                Ygol = Aline.Angle
                Aline.Delete()
                DiK = ((tw1(0) - tw2(0)) ^ 2 + (tw1(1) - tw2(1)) ^ 2) ^ 0.5
                If tw1(0) > tw2(0) Then
                    Aline = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    Ygol = Aline.Angle
                    Aline.Delete()
                End If
                ' Captions are skipped on segments shorter than 1.5. This includes the zero-length
                ' segment that exists when the start point occupies both the first and second
                ' vertex.
                If DiK < 1.5 Then GoTo 14
                tw3(0) = (tw1(0) + tw2(0)) * 0.5 - (1.75 * Math.Sin(Ygol))
                tw3(1) = (tw1(1) + tw2(1)) * 0.5 + (1.75 * Math.Cos(Ygol))
                Stroka = "L=" + String.Format("{0:n1}", DiK)
                Ats = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
                Ats.Rotate(tw3, Ygol)
                Ats.Lineweight = ACAD_LWEIGHT.acLnWt040
                Ats.TrueColor = Color
                tw3(0) = (tw1(0) + tw2(0)) * 0.5 + (4 * Math.Sin(Ygol))
                tw3(1) = (tw1(1) + tw2(1)) * 0.5 - (4 * Math.Cos(Ygol))
                Stroka = "%%c" + String.Format("{0:n0}", doa(jj))
                Ats = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
                Ats.Rotate(tw3, Ygol)
                Ats.Lineweight = ACAD_LWEIGHT.acLnWt040
                Ats.TrueColor = Color
14:
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                tw1(2) = 0
13011:
            Next
        Next
19199:
        ' This writes "1" to the ZaldaTra/Startup/ReZ_pri registry setting.
        SaveSetting("ZaldaTra", "Startup", "ReZ_pri", "1")
    End Sub
    Sub trian()
        Call Nastroyka()
        ' Names is set after Nastroyka runs, so "C" replaces any value Nastroyka left there before
        ' cloi(1) is called.
        Names = "C"
        Call cloi(1)
    End Sub

End Module
End Namespace
