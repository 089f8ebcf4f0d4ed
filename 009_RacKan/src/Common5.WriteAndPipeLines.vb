' Exports the network's per-node arrays to an open text file and draws plan annotations into the
' current AutoCAD drawing. write1 writes each array of 211 entries, plus a few scalars, one value
' per line into file number nom; the layout is purely positional, so the write order is the
' format. RisPlan_Fyt labels and draws a casing between the shared points T1 and T2. Ric_line_Bkg
' draws, for nodes 1 to Nz, connecting polylines, valve symbols chosen by the first letters of
' Nastr.Names, and node number labels.
Partial Module Common5

    Sub write1()
        Dim i, j As Integer
        For i = 1 To 211
            PrintLine(nom, haim(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, Xb(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, Xhh(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, zagl(i))
        Next i
        PrintLine(nom, Nz)
        PrintLine(nom, AX)
        PrintLine(nom, Kpr)
        PrintLine(nom, Koltp)
        PrintLine(nom, A)
        PrintLine(nom, B_minProf)
        PrintLine(nom, aa)
        PrintLine(nom, BB)

        For i = 1 To 211
            PrintLine(nom, HHT(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, HAT(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, h(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, OHT(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, OKT(i))
        Next i
        ' Only the last node's length is recomputed here, as the plan distance from (KoordXc,
        ' KoordYc) to (KoordX, KoordY). Every other dl entry is written as it already stands.
        dl(Nz) = Math.Sqrt((KoordXc(Nz) - KoordX(Nz)) ^ 2 + (KoordY(Nz) - KoordYc(Nz)) ^ 2)
        For i = 1 To 211
            PrintLine(nom, dl(i))
        Next i
        For i = 1 To 211
            ' Entries up to Nz are overwritten with their own index before writing. Entries above
            ' Nz keep whatever they held.
            If i <= Nz Then nt(i) = i
            PrintLine(nom, nt(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, Ykl(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, DLYS(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, Dog(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, DDA(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, ADL(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, PAB(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, Nse(i))
        Next i

        For i = 1 To 211
            PrintLine(nom, Ho(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, No(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, IDOR(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, ICTEC(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, NOMKOL(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, NOMPG(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, G(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, IG(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, IZAK(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, ILOT(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, NOMCB(i))
        Next i

        For i = 1 To 211
            PrintLine(nom, hgmin(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, NCEC(i))
        Next i

        ' DLOK is written row by row: 10 rows of 16 values, 160 lines in all.
        For i = 1 To 10
            For j = 1 To 16
                PrintLine(nom, DLOK(i, j))
            Next j
        Next i

        PrintLine(nom, hgm)
        PrintLine(nom, hbm)

        ' OKT is written a second time here. Both copies belong to the positional layout.
        For i = 1 To 211
            PrintLine(nom, OKT(i))
        Next i

        For i = 1 To 211
            PrintLine(nom, KoordXc(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, KoordYc(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, KoordX(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, KoordY(i))
        Next i

        For i = 1 To 211
            PrintLine(nom, Cka_Tryb(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, Cka_H(i))
        Next i
        For i = 1 To 211
            PrintLine(nom, Cka_Hat(i))
        Next i

        For i = 1 To 211
            PrintLine(nom, Pere_Ot(i))
        Next i
    End Sub

    Sub RisPlan_Fyt(ByVal li1)
        Dim Ll As Object
        Dim objzf As Autodesk.AutoCAD.Interop.Common.AcadLine
        'Массив: точки начала и конца
        objzf = ThisDrawing.ModelSpace.AddLine(T1, T2)
        Ygol = objzf.Angle
        Dim Ygolq As Double = Ygol
        ' When the angle exceeds Pi0, Pi0 is subtracted and T2 becomes the anchor, so the labels
        ' are placed from the other endpoint.
        If Ygol > Pi0 Then
            Ygolq = Ygol - Pi0
            dt3(0) = T2(0) : dt3(1) = T2(1)
        Else
            dt3(0) = T1(0) : dt3(1) = T1(1)
        End If
        Ll = objzf.Length
        objzf.Delete()
        Dim dljt As Double
        Dim text1f As String
        dljt = 1
        ' The offset runs along (-sin, cos), perpendicular to the segment. With Ygolq = 0 and
        ' Koef_mas = 1, dt4 lies 5 units above dt3.
        dt4(0) = dt3(0) - 5 * dljt * Koef_mas * Math.Sin(Ygolq)
        dt4(1) = dt3(1) + 5 * dljt * Koef_mas * Math.Cos(Ygolq)
        ' This check comes after the temporary line is deleted, so a near-zero casing leaves
        ' nothing in the drawing.
        If Ll < 0.01 Then Exit Sub
        text1f = "Футляр L=" + String.Format("{0:n1}", Ll)
        ' The width of the optional background "text" block scales with the character count, at
        ' one unit per 8 characters.
        dlsi = Len(text1f) / 8
        If (Ris_Te = 1) Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt4, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygolq, 1, 1, 1, 1)
        ' Names starting with "T" suppress the length label but keep the diameter label below.
        If Not (Mid(Nastr.Names, 1, 1) = "T") Then
            TextObj = ThisDrawing.ModelSpace.AddText(text1f, dt4, dljt * Koef_mas)
            TextObj.Rotate(dt4, Ygolq)
            TextObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt060
        End If
        dt4(0) = dt3(0) - 3.5 * dljt * Koef_mas * Math.Sin(Ygolq)
        dt4(1) = dt3(1) + 3.5 * dljt * Koef_mas * Math.Cos(Ygolq)
        ' %%C is the AutoCAD diameter symbol. The stored value is multiplied by 1000 and rounded,
        ' so 0.159 becomes "%%C159".
        text1f = "%%C" + String.Format("{0:n0}", DLOK(Nse(li1), 9) * 1000)
        dlsi = Len(text1f) / 8
        If (Ris_Te = 1) Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt4, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygolq, 1, 1, 1, 1)
        TextObj = ThisDrawing.ModelSpace.AddText(text1f, dt4, dljt * Koef_mas)
        TextObj.Rotate(dt4, Ygolq)
        TextObj.Update()
        ' A Koef_mas of exactly 3, or below 1, leaves the default lineweight.
        If (Koef_mas = 1) Then TextObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt080
        If (Koef_mas = 2) Then TextObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt158
        If (Koef_mas > 3) Then TextObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt200
        ' The casing block is stretched to the segment length along X, with a fixed Y scale of 2.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt3, "fyt", Ll, 2, 1, Ygolq, 1, 1, 1, 1)
        Exit Sub
    End Sub

    Sub Ric_line_Bkg()
        cloi(Name_Plan_cet)
        Ric_line_Bkg_Fyt()
        Dim dop As Autodesk.AutoCAD.Interop.Common.AcadPolyline
        Dim dop2 As Autodesk.AutoCAD.Interop.Common.AcadCircle
        Dim biu As Autodesk.AutoCAD.Interop.Common.AcadHatch
        Dim n1 As Long
        Dim k As Integer
        Dim n As Integer
        '------------
        'Линия от ГК к центрам колодцев
        For k = 1 To Nz
            ' Segment k is skipped when dl at index k-1 is below 0.01.
            If dl(k - 1) < 0.01 Then GoTo n3
            Dim coordinates(5) As Double
            ' AddPolyline takes three values per vertex. HHT(k-1) and HHT(k) become the Z values
            ' of the start and end points.
            coordinates(0) = KoordXc(k) : coordinates(1) = KoordYc(k) : coordinates(2) = HHT(k - 1)
            coordinates(3) = KoordX(k) : coordinates(4) = KoordY(k) : coordinates(5) = HHT(k)
            dop = ThisDrawing.ModelSpace.AddPolyline(coordinates)
            dop.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt040
            dop.TrueColor = Color
n3:
        Next k
        'Добавление клапанов
        Dim varea As Double = 1
        For n = 1 To Nz
            varea = 1
            ' The first letter of Nastr.Names chooses the valve codes to draw. "K" draws codes
            ' 2–20 and "B" draws codes 11–23. "G" draws codes 12 and 24 at radius 1 and code 23 at
            ' radius 0.25. Any other prefix draws no valves.
            If (Mid(Nastr.Names, 1, 1) = "K") Then
                If No(n) < 2 Then GoTo np
                If No(n) > 20 Then GoTo np
            Else
                If (Mid(Nastr.Names, 1, 1) = "B") Then
                    If No(n) < 11 Then GoTo np
                    If No(n) > 23 Then GoTo np
                Else
                    If (Mid(Nastr.Names, 1, 1) = "G") Then
                        If (No(n) <> 12 And No(n) <> 24) Then
                            If No(n) <> 23 Then
                                GoTo np
                            Else
                                varea = 0.25
                            End If
                        End If
                    Else
                        GoTo np
                    End If
                End If
            End If
            tw1(0) = KoordX(n) : tw1(1) = KoordY(n)
            dop2 = ThisDrawing.ModelSpace.AddCircle(tw1, varea)
            dop2.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt040
            dop2.TrueColor = Color
            'Заштриховка
            Dim ob As Autodesk.AutoCAD.Interop.Common.AcadEntity()
            Dim hatchtype As String = "solid"
            Dim associativity As Boolean = True
            Dim biu2 As Autodesk.AutoCAD.Interop.Common.AcadCircle
            ' n1 is never assigned, so 0 is passed as the hatch pattern type.
            biu = ThisDrawing.ModelSpace.AddHatch(n1, hatchtype, associativity)
            ReDim ob(0)
            ' The fill boundary is a separate circle at 98% of the radius, so the white fill sits
            ' inside the outlined circle.
            biu2 = ThisDrawing.ModelSpace.AddCircle(tw1, varea * 0.98)
            ob(0) = CType(biu2, Autodesk.AutoCAD.Interop.Common.AcadEntity)
            biu.AppendOuterLoop(ob)
            Color_GEN.SetRGB(255, 255, 255)
            biu.TrueColor = Color_GEN
np:
        Next n

        'Номерки колодцев
        For n = 1 To Nz
            tw2(0) = KoordX(n) + 1.5 : tw2(1) = KoordY(n) + 1.5
            ' Empty or "0" numbers get no label.
            If NOMKOL(n) = "" Then GoTo nmk1
            If NOMKOL(n) = "0" Then GoTo nmk1
            If Mid(Nastr.Names, 1, 1) = "K" Then Stroka = "K-" + NOMKOL(n)
            ' The "K2" test runs after the "K" test, so "Д-" replaces "K-".
            If Mid(Nastr.Names, 1, 2) = "K2" Then Stroka = "Д-" + NOMKOL(n)
            If (Mid(Nastr.Names, 1, 1) = "B") Then
                Stroka = "В-" + NOMKOL(n)
                If (Massivy.No(n) = 10) Then Stroka = "УГ-" + NOMKOL(n)
                ' Str gives a leading space for positive values, so the text reads like "ПГ- 3".
                If (Massivy.NOMPG(n) <> 0) Then Stroka += "ПГ-" + Str(Massivy.NOMPG(n))
            ElseIf Mid(Nastr.Names, 1, 1) <> "K" Then
                Stroka = NOMKOL(n)
                If (Massivy.No(n) = 12) Then Stroka = NOMKOL(n)
            End If

            TextObj = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 1.25)
            TextObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt040
            TextObj.TrueColor = Color
nmk1:
        Next n
    End Sub

End Module
