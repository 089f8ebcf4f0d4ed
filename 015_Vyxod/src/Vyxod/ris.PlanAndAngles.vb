' Draws one element's plan-row annotations into AutoCAD model space through the COM interop
' objects. ZapPlan places corner ticks, an insert block with its number or caption lines, and a
' solid-filled rectangle for each matching Profil entry. ZapPlanOTR draws horizontal strip lines
' whose spacing depends on Nastr.Names and DLOK codes. ZapUgol evaluates the turn between
' neighbouring elements and calls arcN. All three share module-level state: point arrays tw1–tw5,
' the current index njc, Stroka, lineLi and qText. They take x from tw1(0) and y as offsets from
' Верх_Табл + Y_kor.
Imports adsk = Autodesk.AutoCAD
Imports Autodesk.AutoCAD.GraphicsInterface
Imports System.Math
Imports Autodesk.AutoCAD.EditorInput
Imports adui = Autodesk.AutoCAD.Interop.Common
Namespace Vyxod
Partial Module ris

    ''' <summary>
    ''' Y_kor shifts every y value vertically, while x is taken from tw1(0) as it stands on entry.
    ''' </summary>
    Sub ZapPlan(ByVal Y_kor)
        ' Any runtime error jumps to the end, where tw1(0) is restored; entities already added
        ' stay in the drawing.
        On Error GoTo 19329

        ' Запись втавок в не перпендик.
        Dim j As Long
        Dim ent(3) As adui.AcadEntity
        Dim hatchObj As adui.AcadHatch
        Dim patternName As String
        Dim ll As Long
        Dim kk As Boolean
        Dim jjj As Object
        ' Saved because the rectangle loop overwrites tw1(0) with corner x values; it is put back
        ' at 19329 so the caller keeps its x position.
        Dim X_toch As Double = tw1(0)
        No_k(No(njc))
        Stroka = PodPlan(No_i)

        Stroka = EckPlan(No_i)
        ' A result of "Nol" or empty means no corner ticks are drawn.
        If Stroka = "Nol" Or Stroka = "" Then GoTo 206

        tw3(2) = 0
        tw1(2) = 0
        tw3(0) = tw1(0)
        tw4(2) = 0
        tw4(0) = tw1(0)
        tw1(1) = Верх_Табл + Y_kor + 12

        ' The first tick runs from +16 down to +15 above Верх_Табл + Y_kor; after tw1(1) is reset
        ' to +8, the second runs from +4 down to +1.5.
        tw3(1) = tw1(1) + 4
        tw4(1) = tw3(1) - 1
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025

        tw1(1) = Верх_Табл + Y_kor + 8

        tw3(1) = tw1(1) - 4
        tw4(1) = tw3(1) - 2.5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025

        Dim kol_r As String
        kol_r = NOMKOL(njc)
        If No(njc) < 3000 Then Stroka = Stroka + kol_r

206:    Stroka = EckPlan(No_i)
        If Stroka = "Nol" Or Stroka = "" Then GoTo 9001

        tw1(1) = Верх_Табл + Y_kor + 2.0
        ' E.g. Верх_Табл = 100 and Y_kor = 20 give an insertion y of 122, or 130 when No(njc) <
        ' 3000.
        If No(njc) < 3000 Then tw1(1) = Верх_Табл + Y_kor + 10.0

        ' Тип элемента окантовка  - поиск в массиве 
        Common5.Kol_L = ThisDrawing.Blocks.Count

        ' The EckPlan string is matched against block names; a name not in the drawing falls
        ' through to the caption lines at 9001 rather than to 999.
        For j = 0 To Common5.Kol_L - 1
            If Stroka = ThisDrawing.Blocks.Item(j).Name Then GoTo 90089

        Next
        GoTo 9001
90089:  If Bv <> "7" Then
            ' Inserted at half scale, rotated 90 degrees, as a one-row, one-column MInsert; when
            ' Bv is "7" the block is skipped, but the number text below is still written.
            NewMBlock = CType(ThisDrawing.ModelSpace, adsk.Interop.Common.IAcadModelSpace).AddMInsertBlock(tw1, Stroka, 0.5, 0.5, 0.5, Pi / 2, 1, 1, 1, 1)

        End If
        ' Окантовка полосой
        Stroka = NOMKOL(njc)
        If Stroka = "0" Or Stroka = "" Then GoTo 999

        tw5(0) = tw1(0)
        tw5(1) = tw1(1) + 3
        ' The number text goes 3 units above the insertion point, or 15 when Nastr.Names starts
        ' with W.
        If Mid(Nastr.Names, 1, 1) = "W" Then tw5(1) = tw1(1) + 15
        ' ------------- Номер элемента в круг вставка блок и какой ------

        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
        GoTo 999

        ' Подпись между элементами
9001:   If No(njc) = 2001 Then GoTo 999
        Stroka = PodPlan(No_i)
        If Stroka = "Nol" Or Stroka = "" Then GoTo 999
        tw1(1) = Верх_Табл + Y_kor
        tw2(1) = Верх_Табл + Y_kor + 2

        tw2(0) = tw1(0)
        tw5(0) = tw2(0) + 1
        tw5(1) = tw2(1)
        ' Three vertical pieces share one x: a tick from +0 to +2 with the caption turned 90
        ' degrees, a line from +5 to +15 with the caption repeated at +15, and a tick from +18 to
        ' +20.
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
        qText.Rotate(tw5, Pi / 2)

        ' Основание между элементами
        tw1(1) = Верх_Табл + Y_kor + 5
        tw2(1) = Верх_Табл + Y_kor + 15
        tw5(1) = tw2(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
        qText.Rotate(tw5, Pi / 2)


        ' Окантовка между элементами
        tw1(1) = Верх_Табл + Y_kor + 18
        tw2(1) = Верх_Табл + Y_kor + 20
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        ' ll and kk are passed to AddHatch as pattern type and associativity; kk is True only when
        ' this branch ran, otherwise it keeps its default False.
        ll = 0
        kk = True
999:    For jjj = 0 To Profil.Nto_c
            If Profil.nt_co(jjj) <> njc Then GoTo 888

            ' Example with AX = 1, PAB(njc) = 5, Lev_dl_co = 200 and Dl_co = 500: the left edge is
            ' (5 - 0.2) * 10 = 48, and the right edge computed below is (5 + 0.3) * 10 = 53.
            tw1(0) = (PAB(njc) - (Profil.Lev_dl_co(jjj) * 0.001) * AX) * 10
            tw2(0) = tw1(0)

            ' With base B = Верх_Табл + 10 + Y_kor, Lev_sir_co = 100 and Sir_co = 300, the top
            ' edge is B + 1 and the bottom edge B - 2.
            tw1(1) = (Верх_Табл + 10) + Y_kor + (Profil.Lev_sir_co(jjj) * 0.001) * AX * 10
            tw2(1) = (Верх_Табл + 10) + Y_kor + (Profil.Lev_sir_co(jjj) - Profil.Sir_co(jjj)) * 0.001 * AX * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt040
            lineLi.TrueColor = Color_GEN

            ' Each heavy outline edge gets a twin line set 0.1 toward the inside; the four twins
            ' meet at their corners and form the closed loop given to the hatch, so the fill stays
            ' inside the outline.
            tw3(0) = tw1(0) + 0.1
            tw3(1) = tw1(1) - 0.1
            tw4(0) = tw2(0) + 0.1
            tw4(1) = tw2(1) + 0.1
            ent(0) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)


            tw2(0) = tw1(0)
            tw2(1) = tw1(1)

            tw1(0) = (PAB(njc) + (Profil.Dl_co(jjj) - Profil.Lev_dl_co(jjj)) * 0.001 * AX) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt040
            lineLi.TrueColor = Color_GEN

            tw3(0) = tw1(0) - 0.1
            tw3(1) = tw1(1) - 0.1
            tw4(0) = tw2(0) + 0.1
            tw4(1) = tw2(1) - 0.1
            ent(1) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)


            tw2(0) = tw1(0)
            tw2(1) = tw1(1)

            tw1(1) = (Верх_Табл + 10) + Y_kor + ((Profil.Lev_sir_co(jjj) - Profil.Sir_co(jjj)) * 0.001) * AX * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt040
            lineLi.TrueColor = Color_GEN

            tw3(0) = tw1(0) - 0.1
            tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) - 0.1
            tw4(1) = tw2(1) - 0.1
            ent(2) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

            tw2(0) = tw1(0)
            tw2(1) = tw1(1)

            tw1(0) = (PAB(njc) - Profil.Lev_dl_co(jjj) * 0.001 * AX) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt040
            lineLi.TrueColor = Color_GEN

            tw3(0) = tw1(0) + 0.1
            tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) - 0.1
            tw4(1) = tw2(1) + 0.1
            ent(3) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            ' The fill is solid in Color, while the outline uses Color_GEN.
            patternName = "Solid"
            hatchObj = CType(ThisDrawing.ModelSpace, adsk.Interop.Common.IAcadModelSpace).AddHatch(ll, patternName, kk)

            hatchObj.AppendOuterLoop(ent)

            hatchObj.TrueColor = Color
888:    Next
19329:
        ' Reached both after the loop ends and on any error.
        tw1(0) = X_toch
    End Sub

    ''' <summary>
    ''' Draws horizontal lines around y = Y_kor + 10 through LinePazm, spaced by halfWidth; names
    ''' starting with T use the profile-code spacing, and any other name uses a fixed pattern.
    ''' </summary>
    Sub ZapPlanOTR(ByVal Y_kor)
        ' Условия Если замеров нет - окантовка, полосы, овал
        Dim halfWidth As Object
        halfWidth = 0.6
        ' These If lines run in order and a later match wins, so a DLOK code from 1 to 6 overrides
        ' the 1.5 chosen for OKT < h.
        If Mid(Nastr.Names, 1, 1) = "T" And OKT(njc) < h(njc) Then halfWidth = 1.5 'если нет замеров
        If Mid(Nastr.Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 1 Then halfWidth = 0.5  'Овал
        If Mid(Nastr.Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 2 Then halfWidth = 0.7  'Круглаяя
        If Mid(Nastr.Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 3 Then halfWidth = 1.5  'Квадрат 0.75*0.75
        If Mid(Nastr.Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 4 Then halfWidth = 1.5  'Квадрат 0,8-0,8 шов
        If Mid(Nastr.Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 5 Then halfWidth = 0.5  'Шестигр
        If Mid(Nastr.Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 6 Then halfWidth = 0.5  'Прямоуг 0.16*0.75

        If Mid(Nastr.Names, 1, 1) = "T" Then GoTo 30
        halfWidth = 0.2 'для остальных
        ' For other names, lines go at ±0.2 plus a centre line, and each weight is set on lineLi
        ' right after its LinePazm call.
        LinePazm(Y_kor + 10 + halfWidth)
        lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025
        LinePazm(Y_kor + 10 - halfWidth)
        lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025
        LinePazm(Y_kor + 10)
        ' The centre line gets linetype scale 0.3 unless njc is Konris or the element length is at
        ' most 0.001.
        If njc <> Konris And dl(njc) > 0.001 Then lineLi.LinetypeScale = 0.3
        lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025

        ' When DLOK column 1 exceeds column 9, only the three close lines are drawn; otherwise two
        ' more follow at ±0.9.
        If DLOK(Nse(njc), 1) > DLOK(Nse(njc), 9) Then Exit Sub
        halfWidth = 0.9 ' Только прямоугольники - Линии v
        LinePazm(Y_kor + 10 + halfWidth)
        lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025
        LinePazm(Y_kor + 10 - halfWidth)
        lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025
        Exit Sub

30:     LinePazm(Y_kor + 10 + halfWidth)
        lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025
        LinePazm(Y_kor + 10 - halfWidth)
        lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025
        If Not (DLOK(Nse(njc), 1) > DLOK(Nse(njc), 9)) Then
            LinePazm(Y_kor + 10)
            If njc <> Konris And dl(njc) > 0.001 Then lineLi.LinetypeScale = 0.3
            lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025
            If DLOK(Nse(njc), 16) = 2 Then
                halfWidth = 3
                LinePazm(Y_kor + 10 - 3.5)
                lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025
                LinePazm(Y_kor + 10 + 3.5)
                lineLi.Lineweight = adsk.Interop.Common.ACAD_LWEIGHT.acLnWt025
            End If
        End If
        If Mid(Nastr.Names, 1, 1) <> "T" Then halfWidth = 0.1

        Exit Sub
    End Sub
    ''' <summary>
    ''' Handles the corner at element njc; this routine draws nothing directly, and any arc comes
    ''' from arcN.
    ''' </summary>
    Sub ZapUgol(ByVal Y_kor)
        tw1(1) = Верх_Табл + Y_kor + 10
        ' A zero length on either side means there is no corner; because dl(njc - 1) is read, njc
        ' must be at least 1.
        If dl(njc) = 0 Or dl(njc - 1) = 0 Then Exit Sub

        Call server.OprYgla(njc, njc + 1)
        ' Ygol is read after OprYgla; turns of Pi/20 (9 degrees) or less in magnitude count as
        ' straight and are skipped.
        If Abs(Ygol) > Pi / 20 Then
            ' Stored as 180 minus the size of the turn in degrees, with Pi0 used for the
            ' conversion.
            Ygl_to(njc) = 180 - Abs(Ygol * 180 / Pi0)
            Call arcN()
            ' After arcN, the y is reset to Верх_Табл + 10, without Y_kor.
            tw1(1) = Верх_Табл + 10
            Stroka = NOMKOL(njc)
            If Mid(Nastr.Names, 1, 1) = "W" Then Stroka = NOMKOL(njc)
            If Mid(Nastr.Names, 1, 1) = "B" Then Stroka = NOMKOL(njc)


            ' The label point is 5 units left of tw1(0), at Y_kor + 5, or at Y_kor + 14 when Ygol
            ' is negative.
            tw5(1) = Y_kor + 5
            If Ygol < 0 Then tw5(1) = Y_kor + 14
            tw5(0) = tw1(0) - 5

        End If
        Exit Sub
    End Sub
End Module
End Namespace
