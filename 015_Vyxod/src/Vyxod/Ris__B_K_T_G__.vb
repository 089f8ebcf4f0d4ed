' Draws the lower data table under a profile in the open AutoCAD drawing. Each of the four
' ZapTabTn variants inserts its own template block at the table top, then walks the points
' NaCris..Konris. For each point it sets tw1(0) to PAB*10 and fills rows at fixed offsets below
' Верх_Табл with elevations, point numbers, segment lengths, slopes and plan data. ZapDlina,
' ZapRassto and ZapRassto_GG keep running totals in the shared Dli_t and Pas_t, adding each
' point's dl and drawing only when a span ends, so they must be called once per point, in order,
' after those totals are reset.
Option Strict Off
Option Explicit On
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop.Common

Imports System.Math
Imports System.Reflection
Imports System.Windows.Forms

Namespace Vyxod

    Partial Module ris
        Sub ZapTabTn_1(ByVal Razph)
            Razph = 110 'ýñêëàöèÿ

            ' The x of -5 puts the template origin just left of the first point; the y is the
            ' table top that every row offset below is measured from.
            tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0

            ' Zeroes the running span totals so the first label of this table does not include
            ' lengths left over from an earlier table.
            Pas_t = 0 : Dli_t = 0

            Stroka = Disk & "\san\BAS\" & ru & "\Tn_1.dwg"
            ' Inserts the template from Disk\san\BAS\ru\Tn_1.dwg at tw1 at unit scale with no
            ' rotation, as a single one-by-one array.
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

            For njc = NaCris To Konris
                tw1(0) = PAB(njc) * 10
            Next njc
            Подпись_Футляра(-5, -110) 'Структурный подпрофильный

            ' Each pass moves tw1(0) to the current point's x before any helper runs, because the
            ' helpers read their x from it.
            For njc = NaCris To Konris
                tw1(0) = PAB(njc) * 10
                LinePazm(Y_kor:=0) 'Вертикальные линии в нижней части

                ' The h elevation is written only when it differs from HAT by more than 0.1;
                ' otherwise the row at -15 keeps only its divider line.
                If Abs(HAT(njc) - h(njc)) > 0.1 Then
                    ZapOtmet(h(njc), -15, 20, Cka_H(njc), 2)
                End If
                LinePazm(Y_kor:=-15) 'Горизонтальная линия в нижней части

                ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), 2) 'Âîçâðàùåíèå âåðõíèõ îòìåòîê

                Dim rez As Object
                ' rez is OKT less column 5 of the DLOK row chosen by Nse. For example, OKT 152.40
                ' and a DLOK value of 0.30 give 152.10 at row -60 and 152.00 at row -45.
                rez = OKT(njc) - DLOK(Nse(njc), 5)
                ZapOtmet(rez, -60, 20, 0, 2)
                ZapOtmet(rez - 0.1, -45, 20, 0, 2)

                ZapNomToch(-90, 20) 'Çàïèñü íîìåðà òî÷êè íà  ïåðåëîìàõ ãîðèçîíò.ïðîôèëÿ  (+глуб.)

                ZapDlina(-75, 15) 'Çàïèñü äëèíû ðàñ÷.ó÷àñòêà íà ïåðåëîìàõ ãîðèçîíò.ïðîôèëÿ (+ãëóá.) 

                ' At the last point the row dividers are skipped, so no segment lines extend right
                ' of the table's end, but the plan rows at label 1 are still drawn.
                If njc = Konris Then GoTo 1
                LinePazm(-60)
                LinePazm(-75)
                LinePazm(-90)
                LinePazm(-110)
1:              ZapUgol(-110) 'Çàïèñü óãëà ïîâîðîòà
                ZapPlan(-110) 'Çàïèñü íîìåðà êðèâîé â ïëàíå
                ZapPlanOTR(-110) 'Âåðòèêàëüíÿÿ ëèíèÿ â îáëàñòè ïëàíà

            Next njc
            ' Runs once after the loop, with the table filled for every point.
            ZapEeCH(-90) 'Çàïèñü ПЧ, ЧЕ 

        End Sub
        Sub ZapTabTn_2(ByVal Razph)
            Razph = 110 'ýñêèëàöèÿ

            tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0

            Pas_t = 0 : Dli_t = 0

            Stroka = Disk & "\san\BAS\" & ru & "\Tn_2.dwg"
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

            ' This variant draws the plan-area verticals for every point in a separate first pass,
            ' before the caption.
            For njc = NaCris To Konris
                tw1(0) = PAB(njc) * 10
                ZapPlanOTR(-115) 'Âåðòèêàëüíÿÿ ëèíèÿ â îáëàñòè ïëàíà
            Next njc
            Подпись_Футляра(-5, -115) 'Структурный подпрофильный

            For njc = NaCris To Konris
                tw1(0) = PAB(njc) * 10
                LinePazm(Y_kor:=0) 'Âåðòèêàëüíåå ëèíèè  â íèæíåé ÷àñòè

                If Abs(HAT(njc) - h(njc)) > 0.1 Then
                    ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox41)
                End If
                ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
                LinePazm(Y_kor:=-15) 'Åðèçîíòàëüíàÿ òîíêàÿ ëèíèÿ     â íèæíåé ÷àñòè

                Dim rez As Object
                rez = OKT(njc) - DLOK(Nse(njc), 5)
                ZapOtmet(rez, -60, 20, 0, ox44)
                ZapOtmet(rez - 0.1, -45, 20, 0, ox44)

                ZapNomToch(-90, 20) 'Çàïèñü íîìåðà òî÷êè íà ïåðåëîìàõ ãîðèçîíò.ïðîôèëÿ (+ãëóá.)
                ZapDlina(-75, 15) 'Çàïèñü äëèíû ðàñ÷.ó÷àñòêà íà ïåðåëîìàõ ãîðèçîíò.ïðîôèëÿ (+ãëóá.) 
                If njc = Konris Then GoTo 1

                LinePazm(-60) 'Âåðòèêàëüíûå ëèíèè â íèæíåé ÷àñòè
                LinePazm(-75)
                LinePazm(-90)
                ' Labels the distance accumulated since the last labelled point and then adds this
                ' point's dl. Because it is skipped at the last point, the segment ending there
                ' gets no label.
                ZapRassto_GG(-95, 20) 'Çàïèñü ðàññòîÿíèÿ ìåæäó òî÷êàìè   âåðòèêàëüíîãî ïðîôèëÿ (+ãëóá.)
                LinePazm(-95) 'Âåðòèêàëüíàÿ ëèíèÿ ïîñëå ðàññòîÿíèÿ ìåæðó òî÷êàìè

1:              ZapUgol(-115) 'Çàïèñü óãëà ïîâîðîòà
                ZapPlan(-115) 'Çàïèñü îêðóãëåííîé êðèâîé â ïëàíå
                LinePazm(-115) ' Âåðòèêàëüíàÿ ëèíèÿ â êîíöå îáëàñòè ïëàíà       

            Next njc
            ZapEeCH(-90) 'Çàïèñü ПЧ, ЧЕ 

        End Sub
        Sub ZapTabTn_3(ByVal Razph)
            Razph = 140 'ýñêèëàöèÿ

            tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0

            Pas_t = 0 : Dli_t = 0

            Stroka = Disk & "\san\BAS\" & ru & "\Tn_3.dwg"
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

            For njc = NaCris To Konris
                tw1(0) = PAB(njc) * 10
            Next njc
            Подпись_Футляра(-5, -110) 'Структурный подпрофильный

            For njc = NaCris To Konris
                tw1(0) = PAB(njc) * 10
                LinePazm(Y_kor:=0) 'Âåðòèêàëüíåå ëèíèè  â íèæíåé ÷àñòè

                If Abs(HAT(njc) - h(njc)) > 0.1 Then
                    ZapOtmet(h(njc), -15, 20, Cka_H(njc), 2) 'Âîçâðàùåíèå çíà÷åíèé âåðõíèõ îòìåòîê
                End If
                LinePazm(Y_kor:=-15) 'Horizonti lini s nule nije
                ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), 2)

                Dim rez As Object
                rez = OKT(njc) - DLOK(Nse(njc), 5)
                ZapOtmet(rez, -60, 20, 0, 2)
                ZapOtmet(rez - 0.1, -45, 20, 0, 2)

                ' The row at -75 holds rez minus h when h differs from HAT and a divider when they
                ' nearly match. At a difference of exactly 0.1, neither is drawn.
                If Abs(HAT(njc) - h(njc)) > 0.1 Then
                    ZapOtmet(rez - h(njc), -75, 20, 0, 2)
                End If
                If Abs(HAT(njc) - h(njc)) < 0.1 Then
                    LinePazm(-75)
                End If
                ZapOtmet(rez - HAT(njc), -90, 20, 0, 2)

                ' The number and length rows sit 30 lower than in ZapTabTn_1 because the two extra
                ' rows at -75 and -90 take their place.
                ZapNomToch(-120, 20) 'Çàïèñü íîìåðà òî÷êè íà  ïåðåëîìàõ ãîðèçîíò.ïðîôèëÿ  (+ãëóá.)
                ZapDlina(-105, 15) 'Çàïèñü äëèíû ðàñ÷.ó÷àñòêà íà ïåðåëîìàõ ãîðèçîíò.ïðîôèëÿ (+ãëóá.) 
                If njc = Konris Then GoTo 1

                LinePazm(-90)
                LinePazm(-105)
                LinePazm(-120)
                LinePazm(-140)
1:              ZapUgol(-140) 'Çàïèñü óãëà ïîâîðîòà
                ZapPlan(-140) 'Çàïèñü îêðóãëåííîé êðèâîé â ïëàíå
                ZapPlanOTR(-140) 'Âåðòèêàëüíÿÿ ëèíèÿ â îáëàñòè ïëàíà

            Next njc
            ZapEeCH(-120) 'Çàïèñü ПЧ, ЧЕ 

        End Sub
        Sub ZapTabTn_4(ByVal Razph)
            Razph = 140 'ýñêèëàöèÿ

            tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0

            Pas_t = 0 : Dli_t = 0

            Stroka = Disk & "\san\BAS\" & ru & "\Tn_4.dwg"
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

            For njc = NaCris To Konris
                tw1(0) = PAB(njc) * 10
            Next njc
            Подпись_Футляра(-5, -110) 'Структурный подпрофильный

            For njc = NaCris To Konris
                tw1(0) = PAB(njc) * 10
                LinePazm(Y_kor:=0) 'Âåðòèêàëüíåå ëèíèè  â íèæíåé ÷àñòè

                If Abs(HAT(njc) - h(njc)) > 0.1 Then
                    ZapOtmet(h(njc), -15, 20, Cka_H(njc), 2) 'Âîçâðàùåíèå çíà÷åíèé âåðõíèõ îòìåòîê
                End If
                LinePazm(Y_kor:=-15) 'Horizonti lini s nule nije

                ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), 2)
                Dim rez As Object
                rez = OKT(njc) - DLOK(Nse(njc), 5)
                ZapOtmet(rez, -60, 20, 0, 2)
                ZapOtmet(rez - 0.1, -45, 20, 0, 2)

                If Abs(HAT(njc) - h(njc)) > 0.1 Then
                    ZapOtmet(rez - h(njc), -75, 20, 0, 2)
                End If
                If Abs(HAT(njc) - h(njc)) < 0.1 Then LinePazm(-75)

                ZapNomToch(-105, 20) 'Çàïèñü íîìåðà òî÷êè íà  ïåðåëîìàõ ãîðèçîíò.ïðîôèëÿ (+ãëóá.)
                ZapDlina(-90, 15) 'Çàïèñü äëèíû ðàñ÷.ó÷àñòêà íà ïåðåëîìàõ ãîðèçîíò.ïðîôèëÿ (+ãëóá.) 
                If njc = Konris Then GoTo 1

                LinePazm(-90) 'Âåðòèêàë ëèíèé â íèæíåé ÷àñòè
                LinePazm(-105)
                LinePazm(-125)
1:              ZapUgol(-125) 'Êóò ïîâîðîòà êóðñàíòà
                ZapPlan(-125) 'Îêðóãëåííàÿ êðèâàÿ â ïëàíå
                ZapPlanOTR(-125) 'Âåðòèêàëüíÿÿ ëèíèÿ â îáëàñòè ïëàíà

            Next njc
            ZapEeCH(-105) 'Çàïèñü ПЧ, ЧЕ 

        End Sub

        ''' <summary>
        ''' Draws one cell of the slope row. While the slope stays the same, dl is only added to
        ''' Dli_t. When the slope changes, the closed segment is drawn as a diagonal between the
        ''' row's lower and upper edges, with its length and its slope in per mille.
        ''' </summary>
        Public Sub ZapDlina(ByVal Y_kor, ByVal Smech)
            ' When Met_NGB is 1, neither lines nor labels are drawn, and Dli_t is not accumulated.
            If Met_NGB = 1 Then Exit Sub 'íå ïèøåì ê òàáëèöå ðàñ÷åòíûå ðàññòîÿíèÿ è ïèêåòàæè äëÿ èíâåíò.ãëàâ

            Dim cil As Integer
            Dim slopeScale As Integer

            If Mid(Names, 1, 1) = "B" Then slopeScale = Val(ox29)
            If Mid(Names, 1, 1) = "K" Then slopeScale = Val(ox29)
            If Mid(Names, 1, 1) = "T" Then slopeScale = Val(ox49)
            If Mid(Names, 1, 1) = "G" Then slopeScale = Val(ox59)

            ' With a fixed 1000, a slope of 0.0125 is shown as 12.5.
            slopeScale = 1000

            tw1(1) = Верх_Табл + Y_kor
            tw2(1) = Верх_Табл + Y_kor + Smech

            Dim Smeh As Object
            Smeh = 0
            ' The first point always starts a new span, with a zero length.
            If njc = 1 Then Dli_t = 0 : GoTo 4
            ' When the previous segment is under 0.01 long, the drawing x is moved 50 left. Label
            ' 2 adds the 50 back.
            If dl(njc - 1) < 0.01 Then Smeh = -50
            tw1(0) = tw1(0) + Smeh

            ' The span closes at point Nz, after a segment shorter than 0.1, or when the slope
            ' changes by at least 0.0001. Only an unchanged slope falls through to label 2 and
            ' keeps accumulating.
            If NaCris = njc Then GoTo 2
            If njc = Nz Then GoTo 4
            If dl(njc - 1) < 0.1 Then GoTo 4
            If Abs(Ykl(njc) - Ykl(njc - 1)) < 0.0001 Then GoTo 2
4:          tw2(0) = tw1(0) - Dli_t * AX * 10
            tw4(0) = tw1(0)

            ' A positive slope goes to label 3, which draws a rising diagonal. Zero or negative
            ' slopes draw a falling one here.
            If Ykl(njc - 1) > 0 Then GoTo 3

            tw2(1) = Верх_Табл + Y_kor + Smech
            tw4(1) = tw2(1)

            tw1(1) = Верх_Табл + Y_kor
            ' The falling diagonal runs from the upper edge at the span start to the lower edge at
            ' the current x.
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025

            tw3(0) = tw1(0) : tw3(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw3)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025

            ' A vertical at the current x joins the diagonal's end to the upper edge, closing the
            ' segment's cell.
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025


            tw3(1) = tw2(1) - 3
            If Mid(Names, 1, 1) = "B" Then cil = ox25
            If Mid(Names, 1, 1) = "K" Then cil = ox25
            If Mid(Names, 1, 1) = "T" Then cil = ox46
            If Mid(Names, 1, 1) = "G" Then cil = ox56

            slopeScale = 1000

            ' The slope label is right-aligned by its length: "12.5" has 4 characters, so it
            ' starts 8 units left of the current x, 3 below the upper edge.
            Stroka = String.Format("{0:n1}", Abs(Ykl(njc - 1) * slopeScale))

            Smech = Len(Stroka) * 2

            tw3(0) = tw1(0) - Smech
            Zap_Toc()
            ' Labels are placed only for spans longer than 2, so short spans get lines but no
            ' text.
            If Dli_t > 2 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)

            tw3(0) = tw2(0) + 0.2
            tw3(1) = tw1(1) + 1
            If Mid(Names, 1, 1) = "B" Then cil = ox26
            If Mid(Names, 1, 1) = "K" Then cil = ox26
            If Mid(Names, 1, 1) = "T" Then cil = ox47
            If Mid(Names, 1, 1) = "G" Then cil = ox57

            ' The length label sits just right of the span start, 1 above the lower edge.
            Stroka = String.Format("{0:n2}", Dli_t)
            Zap_Toc()
            If Dli_t > 2 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
            GoTo 1

3:          tw1(1) = Верх_Табл + Y_kor + Smech
            tw2(1) = Верх_Табл + Y_kor
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025

            tw3(0) = tw1(0) : tw3(1) = tw2(1)

            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025

            tw3(1) = tw2(1) + 3
            ' Spans under 1 skip the length label but can still get the slope label at label 5.
            If Dli_t < 1 Then GoTo 5
            If Mid(Names, 1, 1) = "B" Then cil = ox26
            If Mid(Names, 1, 1) = "K" Then cil = ox26
            If Mid(Names, 1, 1) = "T" Then cil = ox47
            If Mid(Names, 1, 1) = "G" Then cil = ox57

            Stroka = String.Format("{0:n2}", Dli_t)
            Zap_Toc()

            Smech = Len(Stroka) * 2

            ' The length is offset by 1.6 units per character. For example, "45.68" starts 8 units
            ' left of the current x.
            tw3(0) = tw1(0) - Smech * 0.8
            If Dli_t > 2 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
5:          tw3(0) = tw2(0) + 0.3
            tw3(1) = tw1(1) - 3

            ' Slopes greater than 1 in magnitude get no slope label.
            If Abs(Ykl(njc - 1)) > 1 Then GoTo 1
            If Mid(Names, 1, 1) = "B" Then cil = ox25
            If Mid(Names, 1, 1) = "K" Then cil = ox25
            If Mid(Names, 1, 1) = "T" Then cil = ox46
            If Mid(Names, 1, 1) = "G" Then cil = ox56

            Stroka = String.Format("{0:n1}", Abs(Ykl(njc - 1) * slopeScale))
            Zap_Toc()
            If Dli_t > 2 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
1:          LinePazm(Y_kor)
            Dli_t = 0 : tw2(0) = tw1(0)
2:          Dli_t = Dli_t + dl(njc) : tw1(0) = tw1(0) - Smeh
        End Sub
        ''' <summary>
        ''' Labels distances between points that have a usable NOMKOL entry, gathering the dl of the
        ''' points between them in Pas_t.
        ''' </summary>
        Sub ZapRassto(ByVal Y_kor, ByVal Smech)

            tw1(1) = Верх_Табл + Y_kor
            tw1(2) = 0

            tw2(0) = tw1(0)
            tw2(1) = Верх_Табл + Y_kor + 10

            tw1(2) = 0
            ' Draws a 10-unit tick at the first point of a span.
            If Pas_t = 0 Then
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
            End If
            ' Points with No above 3000, or a NOMKOL of "0" or empty, only add their dl and do not
            ' end the span.
            If No(njc) > 3000 Then GoTo 3
            If NOMKOL(njc) = "0" Then GoTo 3
            If NOMKOL(njc) = "" Then GoTo 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
            ' The label is centred on the span: half of Pas_t*AX*10 left of the current x, minus 3
            ' for the text width.
            tw2(0) = tw1(0) - Pas_t * AX * 0.5 * 10 - 3
            tw2(1) = Верх_Табл + Y_kor + 5
            Dim cil As Double
            If Mid(Names, 1, 1) = "B" Then cil = ox27
            If Mid(Names, 1, 1) = "K" Then cil = ox27
            If Mid(Names, 1, 1) = "T" Then cil = ox48
            If Mid(Names, 1, 1) = "G" Then cil = ox58

            Stroka = String.Format("{0:n2}", Pas_t)
            Zap_Toc()
            ' Distances of 0.9 or less are not written, although the divider and the reset still
            ' happen.
            If Abs(Pas_t) > 0.9 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            LinePazm(Y_kor)
            ' This point's dl is added after the reset, so it opens the next span.
            Pas_t = 0
3:          Pas_t = Pas_t + dl(njc)
        End Sub
        ''' <summary>
        ''' Works like ZapRassto, but uses a 5-unit tick, one decimal and no NOMKOL check, and
        ''' leaves the closing divider to the caller.
        ''' </summary>
        Sub ZapRassto_GG(ByVal Y_kor, ByVal Smech)

            tw1(1) = Верх_Табл + Y_kor
            tw1(2) = 0
            tw2(0) = tw1(0)
            tw2(1) = Верх_Табл + Y_kor + 5
            tw1(2) = 0

            If Pas_t = 0 Then
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
            End If
            If No(njc) > 3000 Then GoTo 3

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
            ' The label is centred on the span with no extra width offset. For example, Pas_t 12
            ' with AX 0.2 puts it 12 units left of the current x.
            tw2(0) = tw1(0) - Pas_t * AX * 0.5 * 10
            tw2(1) = Верх_Табл + Y_kor + 2

            Stroka = String.Format("{0:n1}", Pas_t)
            Zap_Toc()

            ' Distances of 0.09 or less are not written, but the total is still reset.
            If Abs(Pas_t) > 0.09 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            Pas_t = 0
3:          Pas_t = Pas_t + dl(njc)
        End Sub

    End Module

End Namespace
