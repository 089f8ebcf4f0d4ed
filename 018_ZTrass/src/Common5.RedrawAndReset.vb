' Redraws the plan and resets the shared per-point arrays in the module. Pererisovka erases the
' entities added after a saved ModelSpace index. It then walks the point coordinates and calls
' RisPlan for each point, passing the current segment ends through T1 and T2. RisPlan draws the
' lines and picks a label by the first letters of Names. CleanFl1 sets heights, zeroes the arrays
' and then calls ReadShechBKTG, so DLOK rows the file does not supply stay zero. Because of Option
' Compare Text, every Mid(Names, ...) test ignores case.
Option Compare Text
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports ZOSLib
Imports ZOSLib.AplicK
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.GraphicsInterface
Imports System.Math
Imports System.Threading
Imports EvnoTec.ZaldeLix.Windows
Imports System.Drawing

Imports ZWCAD
Imports Z_Trass.Common

Imports Microsoft.VisualBasic
Partial Module Common5
    Public Sub Pererisovka(ByVal nac1)
        Dim i, j, j0 As Integer
        Dim pKL(), pSam(), pSamEnd() As Double

        ' SelObj is the first ModelSpace index to erase. Entities before it survive the redraw.
        ' For example, with Count = 10 and SelObj = 7, the array gets three slots and items 7, 8
        ' and 9 are erased.
        SelObj = GetSetting("ZaldaTra", "Startup", "SelObj", "")
        ' Erasing is skipped unless ModelSpace.Count is greater than SelObj.
        If ThisDrawing.ModelSpace.Count - 1 - SelObj < 0 Then
            GoTo 100
        End If

        Dim pent(ThisDrawing.ModelSpace.Count - 1 - SelObj) As ZcadEntity

        Stroka = TimeOfDay
        ' The selection set gets a time-of-day name and is deleted right after the erase, so the
        ' name does not stay registered in the drawing.
        ssetObj = ThisDrawing.SelectionSets.Add(Stroka)

        For i = 0 To ThisDrawing.ModelSpace.Count - 1 - SelObj
            pent(i) = ThisDrawing.ModelSpace.Item(i + SelObj)
        Next i
        ssetObj.AddItems(pent)
        ssetObj.Erase()
        ssetObj.Delete()

100:
        ' Points run from index 1 and stop at the first point whose X or Y is zero. A zero
        ' coordinate therefore marks the end of the list, even when the index is below Nz.
        For j0 = 1 To Nz
            If KoordX(j0) = 0 Or KoordY(j0) = 0 Then
                Exit For
            End If
            ReDim pKL(2)   'Координаты начальной точки КЛ
            pKL(0) = KoordX(j0)
            pKL(1) = KoordY(j0)
            pKL(2) = 0
            T2(0) = pKL(0)
            T2(1) = pKL(1)
            T2(2) = pKL(2)
            ' If a point has no self-flow point, T1 becomes a copy of T2, so RisPlan draws a
            ' zero-length segment at the point.
            If KoordXc(j0) = 0 Or KoordYc(j0) = 0 Then
                T1 = T2.Clone()
            Else
                ReDim pSam(2) 'Координаты начальной точки самотека
                pSam(0) = KoordXc(j0)
                pSam(1) = KoordYc(j0)
                pSam(2) = 0
                T1(0) = pSam(0)
                T1(1) = pSam(1)
                T1(2) = pSam(2)
            End If
            j = j0
            Call RisPlan(j0)
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 0.2)
            Ccir.Lineweight = ZCAD_LWEIGHT.zcLnWt030
            Ccir.color = ZCAD_COLOR.zcRed
            Call LinPer(j0, 0.6, 1)
            ' The number label goes at tw4. When j0 < Nz, RisPlan has just set tw4 to the
            ' self-flow point of j0+1. For the last point, tw4 keeps whatever value it had before.
            qText = ThisDrawing.ModelSpace.AddText(j0, tw4, 0.5)
            qText.color = ZCAD_COLOR.zcRed
            qText.Lineweight = ZCAD_LWEIGHT.zcLnWt030
        Next j0

        ' After the loop, j0 - 1 is the last point drawn. If the loop stopped at a zero
        ' coordinate, j0 is that point's index. If it ran to the end, j0 is Nz+1. When nothing
        ' ran, j0 is 1 and T1 is left alone.
        If j0 > 1 Then
            ReDim pSamEnd(2) 'Координаты начальной точки самотека
            pSamEnd(0) = KoordXc(j0 - 1)
            pSamEnd(1) = KoordYc(j0 - 1)
            pSamEnd(2) = 0
            T1 = pSamEnd
        End If

    End Sub

    Public Sub RisPlan(ByVal nac1)
        Dim mtext As String

        ' Layers are indexed from 0, hence il - 1. Every layer is unlocked before anything is
        ' added.
        For il = 1 To ThisDrawing.Layers.Count
            layerObj = ThisDrawing.Layers.Item(il - 1)
            layerObj.Lock = False
        Next il

        ' Draws the following point's link to its self-flow point, so one call covers both this
        ' segment and the next point's branch.
        If nac1 < Nz Then
            tw3(0) = KoordX(nac1 + 1)
            tw3(1) = KoordY(nac1 + 1)
            tw4(0) = KoordXc(nac1 + 1)
            tw4(1) = KoordYc(nac1 + 1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
            lineLi.TrueColor = Color_GEN  'вер самотека
        End If

        points(0) = T1(0)
        points(1) = T1(1)
        points(2) = T1(2)
        points(3) = T2(0)
        points(4) = T2(1)
        points(5) = T2(2)

        lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
        lineLi.TrueColor = Color_GEN

        Prompt = vbCrLf & "  "
        ' Labels are anchored one unit up and right of the segment end T2.
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        ' Each label block runs only when the first letters of Names match. A failed test jumps to
        ' the next block, so at most one prefix applies.
        If Mid(Names, 1, 1) <> "B" Then GoTo ll1

        If No(nac1) = 10 Then

            ' A type-10 point with no number jumps to label 100. No = 10 then fails the range test
            ' there, so nothing is drawn.
            If NOMKOL(nac1) = 0 Then GoTo 100
            mtext = "УГ-" + Str(NOMKOL(nac1))
            ' The block width grows with the text length. For "УГ-" + Str(5) = "УГ- 5", the length
            ' is 5 and dlsi = 0.625, because Str puts a space before positive numbers.
            dlsi = Len(mtext) / 8

            If Ris_Te = 1 Then _
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)

            qText = ThisDrawing.ModelSpace.AddText(mtext, tw3, 1)
            GoTo ll1
        End If
100:
        If No(nac1) < 11 Then GoTo ll1
        If No(nac1) > 20 Then GoTo ll1

        If NOMKOL(nac1) = 0 Then GoTo ll1
        If Ris_Te = 1 Then _
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
        ' The implicit conversion adds no leading space, unlike Str. NOMKOL = 3 and NOMPG = 2 give
        ' the label "B-3 ПГ- 2".
        mtext = NOMKOL(nac1)
        If NOMPG(nac1) > 0 Then
            mtext = mtext + " " + "ПГ-" + Str(NOMPG(nac1))
        End If
        qText = ThisDrawing.ModelSpace.AddText("B-" + mtext, tw3, 1)
        Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)

' K1 and K2 label the same No range, 1 to 20, and differ only in the prefix. Both draw a radius-1
' circle at T2.
ll1:    If Mid(Names, 1, 2) <> "K1" Then GoTo ll11

        If No(nac1) < 1 Then GoTo ll11
        If No(nac1) > 20 Then GoTo ll11
        If NOMKOL(nac1) = 0 Then GoTo ll11
        If Ris_Te = 1 Then _
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
        qText = ThisDrawing.ModelSpace.AddText("K-" + Str(NOMKOL(nac1)), tw3, 1)
        Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)

ll11:   If Mid(Names, 1, 2) <> "K2" Then GoTo ll3

        If No(nac1) < 1 Then GoTo ll3
        If No(nac1) > 20 Then GoTo ll3
        If NOMKOL(nac1) = 0 Then GoTo ll3
        If Ris_Te = 1 Then _
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
        qText = ThisDrawing.ModelSpace.AddText("ДK-" + Str(NOMKOL(nac1)), tw3, 1)
        Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)

' G labels get no circle and no block, and they skip the No range check.
ll3:    If Mid(Names, 1, 1) <> "G" Then Exit Sub

        If NOMKOL(nac1) = 0 Then Exit Sub
        mtext = "УП-" + Str(NOMKOL(nac1))
        qText = ThisDrawing.ModelSpace.AddText(mtext, tw3, 1)

    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so the change reaches the caller. Enter, minus, backspace and the
    ''' digits pass unchanged. Codes outside 43 to 57 become 0. Of what remains, slash becomes 0,
    ''' "+" passes, and "." or "," are replaced by Rzdlt.
    ''' </summary>
    Public Sub KeyAs(ByRef KeyAscii As Integer)
        If KeyAscii = 13 Then Exit Sub
        If KeyAscii = 45 Then Exit Sub
        If KeyAscii = 8 Then Exit Sub
        If KeyAscii > 47 And KeyAscii < 58 Then Exit Sub
        If KeyAscii < 43 Or KeyAscii > 57 Then KeyAscii = 0
        If KeyAscii = 47 Then KeyAscii = 0
        If KeyAscii = 32 Then KeyAscii = 0
        If KeyAscii = 46 Or KeyAscii = 44 Then KeyAscii = Rzdlt
    End Sub

    ''' <summary>
    ''' Same filter as KeyAs, code for code.
    ''' </summary>
    Public Sub KeyAs1(ByRef KeyAscii As Integer)
        If KeyAscii = 13 Then Exit Sub
        If KeyAscii = 45 Then Exit Sub
        If KeyAscii = 8 Then Exit Sub
        If KeyAscii > 47 And KeyAscii < 58 Then Exit Sub
        If KeyAscii < 43 Or KeyAscii > 57 Then KeyAscii = 0
        If KeyAscii = 47 Then KeyAscii = 0
        If KeyAscii = 32 Then KeyAscii = 0
        If KeyAscii = 46 Or KeyAscii = 44 Then KeyAscii = Rzdlt
    End Sub

    Public Sub CleanFl1()
        Dim i As Object
        Dim j As Integer

        ' Names starting with any other letter keep their previous hgm and hbm.
        If Mid(Names, 1, 1) = "B" Then
            hgm = 1.8  '  'высота подпитки
            hbm = 2    'высота приямка
        End If

        If Mid(Names, 1, 1) = "K" Then
            hgm = 1.8  '  'высота подпитки
            hbm = 2    'высота приямка
        End If

        If Mid(Names, 1, 1) = "G" Then
            hgm = 0.8  '  'высота подпитки
            hbm = 0.8  'высота приямка
        End If

        If Mid(Names, 1, 1) = "T" Then
            hgm = 0.6  '  'высота подпитки
            hbm = 1.2    'высота приямка
        End If

        Nz = 0
        Kpr = 0
        Koltp = 0
        A = 0
        B_minProf = 0
        aa = 0
        BB = 0

        ' Only indexes 1 to Razmer are cleared. Element 0 of each array keeps its value.
        For i = 1 To Razmer
            HHT(i) = 0
            HAT(i) = 0
            h(i) = 0
            OHT(i) = 0
            dl(i) = 0
            nt(i) = 0
            Ykl(i) = 0
            DLYS(i) = 0
            Dog(i) = 0
            DDA(i) = 0
            ADL(i) = 0
            PAB(i) = 0
            Nse(i) = 0
            Ho(i) = 0
            No(i) = 0
            IDOR(i) = 0
            ICTEC(i) = 0
            NOMKOL(i) = 0
            NOMPG(i) = 0
            G(i) = 0
            IG(i) = 0
            IZAK(i) = 0
            ILOT(i) = 0
            NOMCB(i) = 0
            hgmin(i) = 0
            NCEC(i) = 0
            OKT(i) = 0
            KoordXc(i) = 0
            KoordYc(i) = 0
            KoordX(i) = 0
            KoordY(i) = 0
        Next i

        For i = 1 To 100
            For j = 1 To 16
                DLOK(i, j) = 0
            Next j
        Next i

        ' Must come after the DLOK clear above, because the reader only fills the rows named in
        ' the file.
        ReadShechBKTG()

    End Sub

    Public Sub ReadShechBKTG()
        Dim n As Integer
        Dim sechs As Object
        Dim n1 As Integer

        ' Errors are ignored while opening the file and skipping its header. The first line gives
        ' n1, and then n1 + 1 more lines are skipped.
        On Error Resume Next
        n = 0
        FileOpen(1, DirR + "Sech" + Mid(Names, 1, 1) + ".txt", OpenMode.Input)
        n1 = LineInput(1)
        For i = 0 To n1
            LineInput(1)
        Next
        ' From here on, any read error, including running past the end of the file or a section
        ' number outside DLOK, jumps to L0. The file is closed there, so end of file ends the
        ' scan.
        On Error GoTo L0

        'DLOK(MAXNKAT,17)  - lиаметр трубы в мм
        sechs = 0
        For i = 1 To 1000  'Пока нет установки в 1000
            Stroka = LineInput(1)
            ' A "___" line starts a record of one section-number line, 16 diameter lines and 5
            ' lines for Pod_pic_tryb. The loop counter counts only outer lines, not record lines.
            If Mid(Stroka, 1, 3) = "___" Then
                sechs = LineInput(1)
                For j = 1 To 16
                    Stroka = LineInput(1)
                    DLOK(sechs, j) = Val(Stroka) * 0.001 'Из мм в м
                Next j
                For ii = 1 To 5
                    Pod_pic_tryb(sechs, ii) = LineInput(1)
                Next ii
            End If
444:
        Next i

' The one exit point for both normal completion and read errors. It always closes file number 1.
L0:
656:    FileClose(1)

1009:
    End Sub

    Public Sub CleanFl1_nz()
        ' Keeps the first Nz points and clears only the rest, for example entries 13 onward when
        ' Nz = 12. Unlike CleanFl1, it leaves the coordinates, DLOK, the heights and the counters
        ' untouched.
        For i = Nz + 1 To Razmer
            HHT(i) = 0
            HAT(i) = 0
            h(i) = 0
            OHT(i) = 0
            dl(i) = 0
            nt(i) = 0
            Ykl(i) = 0
            DLYS(i) = 0
            Dog(i) = 0
            DDA(i) = 0
            ADL(i) = 0
            PAB(i) = 0
            Nse(i) = 0
            Ho(i) = 0
            No(i) = 0
            IDOR(i) = 0
            ICTEC(i) = 0
            NOMKOL(i) = 0
            NOMPG(i) = 0
            G(i) = 0
            IG(i) = 0
            IZAK(i) = 0
            ILOT(i) = 0
            NOMCB(i) = 0
            hgmin(i) = 0
            NCEC(i) = 0
            OKT(i) = 0
        Next i
    End Sub

End Module
