' Draws a channel profile into the ZWCAD model space with three passes over the profile points.
' The first pass draws sloped lines for each segment between consecutive points, offset
' symmetrically around the value OKT at the segment start. The second pass inserts "KolodZ" blocks
' at points whose EckProf entry starts with "Opor". The third pass inserts them at points whose
' entry is "KolodZ" and adds an elevation leader with a label. All three passes share tw1, tw2,
' lineLi and Stroka, and they place coordinates by multiplying profile units by 10 after adding
' dkah to elevations.
Option Compare Text

Imports ZWCAD.ZCAD_LWEIGHT
Imports System.Math
Partial Module Profil
    Public Sub Рисование_канала()
        Dim kaj As Integer
        Dim М_Верха_Канала, L, Ш_Канала, Мx As Object
        М_Верха_Канала = 0
        ' Each step draws segment kaj-1 to kaj, so the loop starts one past NaCris; with NaCris =
        ' Konris nothing is drawn.
        For kaj = NaCris + 1 To Konris
            tw1(0) = PAB(kaj - 1) * 10
            tw2(0) = PAB(kaj) * 10
            Мx = DLOK(Nse(kaj - 1), 6) * 0.5 + DLOK(Nse(kaj - 1), 8)
            М_Верха_Канала = OKT(kaj - 1)
            ' The start and end heights differ by Ykl*dl, so every line below follows the segment
            ' slope; dkah shifts all elevations by the same amount before scaling.
            tw1(1) = (М_Верха_Канала + dkah) * 10
            tw2(1) = (М_Верха_Канала + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10

            ' Segments shorter than 0.001 are skipped entirely before any line is added, so the
            ' repeated checks further down never change the outcome.
            If dl(kaj - 1) < 0.001 Then GoTo M_16
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.LinetypeScale = 0.3 : lineLi.Lineweight = ZcLnWt000
            Dim G As Object
            G = Nse(kaj - 1)
            ' The next pairs of lines sit at ±DLOK(G,6)/2, then add DLOK(G,7), then DLOK(G,8) to
            ' that offset, each pair getting a heavier lineweight; for example 6 = 1.0 and 7 = 0.2
            ' give offsets ±0.5 and ±0.7.
            tw1(1) = (М_Верха_Канала - DLOK(G, 6) * 0.5 + dkah) * 10
            tw2(1) = (М_Верха_Канала - DLOK(G, 6) * 0.5 + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            If dl(kaj - 1) < 0.001 Then GoTo M_16
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt020
            tw1(1) = (М_Верха_Канала + DLOK(G, 6) * 0.5 + dkah) * 10
            tw2(1) = (М_Верха_Канала + DLOK(G, 6) * 0.5 + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            If dl(kaj - 1) < 0.001 Then GoTo M_16
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt020

            tw1(1) = (М_Верха_Канала - DLOK(G, 6) * 0.5 - DLOK(G, 7) + dkah) * 10
            tw2(1) = (М_Верха_Канала - DLOK(G, 6) * 0.5 - DLOK(G, 7) + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            If dl(kaj - 1) < 0.001 Then GoTo M_16
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt000
            tw1(1) = (М_Верха_Канала + DLOK(G, 6) * 0.5 + DLOK(G, 7) + dkah) * 10
            tw2(1) = (М_Верха_Канала + DLOK(G, 6) * 0.5 + DLOK(G, 7) + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            If dl(kaj - 1) < 0.001 Then GoTo M_16
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt000

            tw1(1) = (М_Верха_Канала - DLOK(G, 6) * 0.5 - DLOK(G, 7) - DLOK(G, 8) + dkah) * 10
            tw2(1) = (М_Верха_Канала - DLOK(G, 6) * 0.5 - DLOK(G, 7) - DLOK(G, 8) + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            If dl(kaj - 1) < 0.001 Then GoTo M_16
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt040
            tw1(1) = (М_Верха_Канала + DLOK(G, 6) * 0.5 + DLOK(G, 7) + DLOK(G, 8) + dkah) * 10
            tw2(1) = (М_Верха_Канала + DLOK(G, 6) * 0.5 + DLOK(G, 7) + DLOK(G, 8) + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            If dl(kaj - 1) < 0.001 Then GoTo M_16
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt040

            L = 0.8
            If OKT(kaj) < h(kaj) Then L = 2
            If DLOK(Nse(kaj), 1) < 0.25 Then L = 0.8
            tw1(1) = 79 - L - Cm_y : tw2(1) = tw1(1)
            lineLi.Lineweight = ZcLnWt040
            tw1(1) = 79 + L - Cm_y : tw2(1) = tw1(1)
            lineLi.Lineweight = ZcLnWt040
            tw1(1) = 79 - Cm_y : tw2(1) = tw1(1)

            ' This line is offset downward by DLOK(…,5) from OKT at the segment start and is drawn
            ' for every segment that is long enough.
            tw1(1) = (М_Верха_Канала - DLOK(Nse(kaj - 1), 5) + dkah) * 10
            tw2(1) = (М_Верха_Канала - DLOK(Nse(kaj - 1), 5) + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt000
            ' Where the ground value h at the segment end lies below OKT, the line gets a coarser
            ' linetype scale and the remaining lines for the segment are not drawn.
            If h(kaj) < OKT(kaj) Then lineLi.LinetypeScale = 1.2
            If h(kaj) < OKT(kaj) Then GoTo M_16
            tw2(0) = PAB(kaj) * 10
            tw1(1) = (М_Верха_Канала + DLOK(G, 1) - DLOK(G, 5) + dkah) * 10
            tw2(1) = (М_Верха_Канала + DLOK(G, 1) - DLOK(G, 5) + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt000 : lineLi.LinetypeScale = 0.3

            tw2(0) = PAB(kaj) * 10
            tw1(1) = (М_Верха_Канала + DLOK(Nse(kaj - 1), 1) - DLOK(Nse(kaj - 1), 5) + DLOK(Nse(kaj - 1), 4) + dkah) * 10
            tw2(1) = (М_Верха_Канала + DLOK(Nse(kaj - 1), 1) - DLOK(Nse(kaj - 1), 5) + DLOK(Nse(kaj - 1), 4) + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.LinetypeScale = 0.3

            tw1(1) = (М_Верха_Канала - DLOK(Nse(kaj - 1), 5) - DLOK(Nse(kaj - 1), 3) + dkah) * 10
            tw2(1) = (М_Верха_Канала - DLOK(Nse(kaj - 1), 5) - DLOK(Nse(kaj - 1), 3) + Ykl(kaj - 1) * dl(kaj - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt000 : lineLi.LinetypeScale = 0.3

            ' G holds Nse(kaj-1), so DLOK(G,…) and DLOK(Nse(kaj-1),…) read the same row here.
            tw1(1) = (М_Верха_Канала - DLOK(G, 6) * 0.5 - DLOK(Nse(kaj - 1), 7) - DLOK(Nse(kaj - 1), 8) - DLOK(Nse(kaj - 1), 11) + dkah) * 10
            tw2(1) = (М_Верха_Канала - DLOK(G, 6) * 0.5 - DLOK(Nse(kaj - 1), 7) - DLOK(Nse(kaj - 1), 8) + Ykl(kaj - 1) * dl(kaj - 1) - DLOK(Nse(kaj - 1), 11) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt000 : lineLi.LinetypeScale = 0.3
M_16:
        Next

        For kaj = NaCris To Konris
            ' No_k runs first so that No_i has been set by it when EckProf(No_i) is read for this
            ' point.
            No_k(No(kaj))
            Stroka = EckProf(No_i)
            М_Верха_Канала = НизТрубыT(kaj)
            tw1(0) = PAB(kaj) * 10
            tw1(1) = (h(kaj) + dkah) * 10
            ' Option Compare Text makes this prefix test case-insensitive.
            If Mid(Stroka, 1, 4) <> "Opor" Then GoTo M_20
            М_Верха_Канала = НизТрубыT(kaj) - 0.1
            tw1(1) = (М_Верха_Канала + dkah) * 10
            ' A block is inserted only when h lies below the lowered value; its Y scale equals the
            ' depth, for example h = 95 and НизТрубыT = 96.1 give 1.0.
            If (h(kaj) - М_Верха_Канала) < 0 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.12 * AX * 5, Math.Abs(h(kaj) - М_Верха_Канала), 1, 0, 1, 1, 1, 1)
            End If
M_20:
        Next

        For kaj = NaCris To Konris
            No_k(No(kaj))
            Stroka = EckProf(No_i)
            М_Верха_Канала = НизТрубыT(kaj)
            tw1(0) = PAB(kaj) * 10
            tw1(1) = (h(kaj) + dkah) * 10
            If Stroka <> "KolodZ" Then GoTo M_15
            Ш_Канала = 2.6
            ' Ш_Канала ends up as the distance from h down to the labelled elevation, which is
            ' negative when h is below НизТрубыT.
            If h(kaj) < М_Верха_Канала Then

            Else
                ' The Y scale is at least 2.6: h = 100 and НизТрубыT = 99 give 1.5, so 2.6 is
                ' kept, while НизТрубыT = 96 gives 4.5.
                If (Math.Abs(h(kaj) - М_Верха_Канала) + 0.5) > Ш_Канала Then Ш_Канала = Math.Abs(h(kaj) - М_Верха_Канала) + 0.5
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.6 * AX * 5, Ш_Канала, 1, 0, 1, 1, 1, 1)
                GoTo M_70
            End If

            ' This branch inserts a rotated block and sets Ш_Канала to h − НизТрубыT, so the label
            ' marks НизТрубыT itself; for example h = 95 and НизТрубыT = 96 give −1 and the label
            ' 96.00.
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.3 * AX * 5, М_Верха_Канала - h(kaj), 1, Pi0, 1, 1, 1, 1)
            Ш_Канала = -М_Верха_Канала + h(kaj)
M_70:
            ' The leader starts at elevation h − Ш_Канала: an 11-unit base, an arrowhead 5 units
            ' in, a 4-unit riser and an 11-unit shelf.
            tw1(0) = PAB(kaj) * 10 : tw1(1) = (h(kaj) + dkah) * 10 - Ш_Канала * 10
            tw2(0) = tw1(0) + 11 : tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt030

            tw2(0) = tw2(0) - 6 : tw1(0) = tw2(0) - 3
            tw1(1) = tw2(1) + 2 : lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt030
            tw1(0) = tw2(0) + 3 : tw1(1) = tw2(1) + 2 : lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt030

            tw1(0) = tw2(0) : tw1(1) = tw2(1) + 4
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt030
            tw2(0) = tw1(0) + 11 : tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZcLnWt030

            tw1(1) = tw1(1) + 1 : tw1(0) = tw1(0) + 3
            ' The label shows the same elevation the leader points to, with two decimals, for
            ' example 97.40 for h = 100 and Ш_Канала = 2.6.
            Stroka = String.Format("{0:n2}", h(kaj) - Ш_Канала)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
M_15:
        Next
    End Sub

End Module
