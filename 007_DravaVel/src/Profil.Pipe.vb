' Draws a pipe's longitudinal profile into the drawing's model space, first as sloped lines for
' each pipe segment and then as a well block at each node. Both loops read shared module arrays
' indexed by node, and segment data is stored at the index of the segment's starting node. Every
' coordinate is scaled by 10, and dkah is added to each elevation. The first letter of Names picks
' the colour and switches between lines centred on OKT and the K layout, while W selects icon
' blocks with labels instead of depth-scaled well blocks.
Partial Module Profil

    Sub Рисование_трубы()
        ' Later tests win, so a name starting with K2 gets colour 6 rather than 1, and a name
        ' matching no test keeps the previous Color_gen.
        If Mid(Names, 1, 1) = "B" Then Color_gen = 5
        If Mid(Names, 1, 1) = "K" Then Color_gen = 1
        If Mid(Names, 1, 2) = "K2" Then Color_gen = 6
        If Mid(Names, 1, 1) = "T" Then Color_gen = 3
        If Mid(Names, 1, 1) = "G" Then Color_gen = 2
        If Mid(Names, 1, 1) = "W" Then Color_gen = 1
        ' Segment i runs from node i-1 to node i, and its end elevation is the start OKT plus
        ' slope Ykl times length dl; for example, OKT 100, Ykl 0.01 and dl 40 give ends of 1000
        ' and 1004 before any offsets.
        For i = NaCris + 1 To Konris
            ' основание 
            If dl(i - 1) < 0.001 Then GoTo ik2

            tw1(0) = PAB(i - 1) * 10 : tw2(0) = PAB(i) * 10
            tw1(1) = (OKT(i - 1) + dkah) * 10
            ' K names shift every line down by half of DLOK column 1, so the outer pair lies at
            ' OKT and at OKT minus the full width, rather than either side of OKT.
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            tw2(1) = (OKT(i - 1) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If dl(i - 1) < 0.001 Then GoTo ik2
            '  смещение
            If Mid(Names, 1, 1) = "K" Then GoTo ik22
            '   центральная линия
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            lineLi.Color = Color_gen
ik22:
            ' tw1(0) still holds the segment start from above, so only the end x is refreshed.
            tw2(0) = PAB(i) * 10
            tw1(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) + dkah) * 10
            tw2(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 25
            lineLi.Color = Color_gen

            '  смещение внутр контура
            tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) + dkah) * 10
            tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 25
            lineLi.Color = Color_gen

            ' A second pair of lines, half of DLOK column 9 either side of the centre, is drawn
            ' only when that width is set.
            If DLOK(Nse(i - 1), 9) < 0.001 Then GoTo ik2

            tw1(0) = PAB(i - 1) * 10 : tw2(0) = PAB(i) * 10
            tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 25
            lineLi.Color = Color_gen

            tw1(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            tw2(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 25
            lineLi.Color = Color_gen

ik2:
        Next

        For i = NaCris To Konris  ' вниз                        четвероугольник дна открытых колодцев
            tw1(0) = PAB(i) * 10
            tw1(1) = (h(i) + dkah) * 10
            ' Node numbers above 2000 get no well.
            If No(i) > 2000 Then GoTo ik
            No_k(No(i))
            ' After No_k runs for this node number, an empty EckProf(No_i) skips the node.
            If EckProf(No_i) = "" Then GoTo ik
            If Mid(Names, 1, 1) = "W" Then GoTo ikW
            Stroka = Disk & "\san\BAS\блоки\KolodS1.dwg"
            ' Block height is the depth from h down to НизТрубы, or down to Ho plus 0.15 when Ho
            ' is set and lies above НизТрубы; for example, h 105, НизТрубы 102 and Ho 101.5 give
            ' 3.65, and any height under 1 is raised to 1.
            Dim hc As Double = Math.Abs(h(i) - НизТрубы(i))
            If Math.Abs(Ho(i)) > 0.1 Then
                If НизТрубы(i) > Ho(i) Then hc = Math.Abs(h(i) - Ho(i)) + 0.15
            End If
            If hc < 1 Then hc = 1
            ' The block is inserted with width 0.3*AX*5 and height hc, as one row and one column
            ' with no rotation.
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.3 * AX * 5, hc, 1, 0, 1, 1, 1, 1)
            GoTo ik
ikW:        ' пиктограмма колодца
            ' The icon sits at the node's x, at a fixed y of -125 below the profile.
            tw5(0) = tw1(0) : tw5(1) = -125
            Stroka = Disk & "\san\BAS\блоки\Kolod_CV_prof_plan.dwg "
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw5, Stroka, 41, 41, 1, 0, 1, 1, 1, 1)
            Stroka = Disk & "\san\BAS\блоки\Kolod_CV_prof.dwg "
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.3 * AX * 5, 1, 1, 0, 1, 1, 1, 1)
            Stroka = NOMKOL(i)
            ' Wells numbered 0 or left unnamed get no label, and on this path the label is lifted
            ' to y -110.
            If Stroka = "0" Or Stroka = "" Then GoTo ik
            If Mid(Names, 1, 1) = "W" Then tw5(1) = -110
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
ik: Next

        Exit Sub
    End Sub

End Module
