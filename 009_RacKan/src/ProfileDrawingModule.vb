' Draws the annotated data table under a longitudinal profile into the model space of the active
' AutoCAD document, with one ZapTab routine per table layout. Each table routine zeroes the
' running totals Pas_t and Dli_t and inserts its layout block from a .dwg path under Disk; the
' Tp_4 tables insert it only when the file exists. It then steps the module-level njc from NaCris
' to Konris, setting tw1(0) to PAB(njc) * 10 before calling row helpers that read njc and tw1(0)
' and write at Верх_Табл plus a row offset. The helpers pass points and text through the shared
' arrays tw1 to tw5, Stroka and lineLi, so a helper may use coordinates the previous call left
' behind. RACKA solves for ha and v from a target flow, TEP_Kan derives POT1 and POl1 from OKT and
' the section's DLOK row, and ReadPodPrf loads settings from Podprf.pro in a fixed order.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Module ProfileDrawingModule
    ''' <summary>
    ''' z_h, Z_HAT and z_НизТрубыG are the row offsets NomPik writes into.
    ''' kotlo keeps the PAB of the last pit start. POT1 and POl1 hold the last levels
    ''' computed by TEP_Kan.
    ''' </summary>
    Public z_h, Z_HAT, z_НизТрубыG, kotlo, POT1, POl1
    ''' <summary>
    ''' Each read fetches MdiActiveDocument again and wraps it as the COM AcadDocument. Drawing
    ''' therefore goes into whichever document is active at the moment of each call, not into the
    ''' one that was active when a table routine started.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return CType(Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument), Autodesk.AutoCAD.Interop.AcadDocument)
        End Get
    End Property

    ' ====================          Table база данных BK-2
    Public Sub ZapTabBK_2фффффффф(ByVal Razph)
        ' Razph is a ByVal parameter, so the height assigned here stays inside this routine. Every
        ' table routine below assigns it in the same way.
        Razph = 120
        ' The layout block is anchored at the last point's column rather than at -5 as in the
        ' other tables. Pas_t and Dli_t are zeroed because ZapRassto and ZapDlina add to them
        ' across points. A total left over from an earlier table would otherwise be added to the
        ' first run of this one.
        tw1(0) = PAB(Nz) * 10 : tw1(1) = Верх_Табл : tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_2_MIP.dwg"
        ' AddMInsertBlock is called with unit scale on all three axes, zero rotation and a
        ' one-row, one-column grid, so exactly one copy of the layout drawing is placed at tw1.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        ' The helpers called in this loop read the module-level njc directly, so the For variable
        ' must be njc itself and not a local copy.
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            ' Color_GEN is set before ZapOtmet runs and is applied after it, so only the text just
            ' created by ZapOtmet (held in Text) takes the colour. Red marks the h row and blue
            ' marks the HAT row below.
            LinePazm(-5) : Color_GEN.SetRGB(255, 0, 0)
            ' The h value is written only where it differs from HAT by more than 0.01. Where the
            ' two match, only the HAT value appears.
            If Math.Abs(h(njc) - HAT(njc)) > 0.01 Then
                ZapOtmet(h(njc), -20, 20, Cka_H(njc), ox22) : Text.TrueColor = Color_GEN
            End If
            LinePazm(-20) : Color_GEN.SetRGB(0, 0, 255)
            ZapOtmet(HAT(njc), -35, 20, Cka_H(njc), ox22) : Text.TrueColor = Color_GEN
            LinePazm(-35)
            ZapOtmet(dl(njc), -45, 20, Cka_H(njc), ox22)
            LinePazm(-45)
            LinePazm(-50)
            If Math.Abs(h(njc) - HAT(njc)) > 0.01 Then
                tw1(2) = 1
                ZapOtmet(НизТрубыK(njc), -65, 20, Cka_H(njc), ox22) : Color_GEN.SetRGB(255, 0, 0) : Text.TrueColor = Color_GEN
            End If
            tw1(2) = 0 : LinePazm(-65)
            ZapOtmet(HAT(njc) - НизТрубыK(njc), -75, 20, Cka_H(njc), ox22) : Color_GEN.SetRGB(0, 0, 255) : Text.TrueColor = Color_GEN
            LinePazm(-75)
            ZapOtmet(НизТрубыK(njc), -90, 20, Cka_H(njc), ox22)
            LinePazm(-90)
            ' The L, D and i labels go at the current column X, at three fixed absolute Y values
            ' from -93 to -99.5. Only points whose No lies in 2..40 get them, and the last point
            ' Nz never does.
            If No(njc) >= 2 And No(njc) <= 40 And njc <> Nz Then
                tw2(0) = tw1(0) : tw2(1) = -93

                ' The "n" format uses the current culture's separators and rounds to the stated
                ' number of decimals. For example, dl 12.34 gives "L=12.3" and Ykl 0.0045 gives
                ' "i=0.005" (or "0,005" in a comma-decimal culture).
                Stroka = "L=" + String.Format("{0:n1}", dl(njc))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                tw2(1) = -96
                ' Int truncates toward negative infinity after scaling by 1000. For example,
                ' DLOK(Nse(njc), 1) = 0.25 prints "D=250". The & operator joins the number without
                ' the leading space that Str would add.
                Stroka = "D=" & Int(DLOK(Nse(njc), 1) * 1000)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                tw2(1) = -99.5
                Stroka = "i=" + String.Format("{0:n3}", Ykl(njc))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                tw2(1) = 0
                LinePazm(-100)

                Dim HD, b : HD = 0 : b = 1
                tw2(1) = -103
                ' Str puts a leading space in front of non-negative numbers, so njc = 4 prints "q=
                ' 20".
                Stroka = "q=" + Str(5 * njc)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                tw2(1) = -106.5
                Stroka = "H/d=" + String.Format("{0:n2}", HD)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                tw2(1) = -109.5
                Stroka = "V=" + String.Format("{0:n2}", b)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                tw2(1) = 0
            End If
            LinePazm(-100)
            LinePazm(-110)
            LinePazm(-120)
            LinePazm(-125)
            ZapRassto(-135, 20)
            LinePazm(-135)

            ' ZapPlanOTR, ZapUgol and ZapPlan all work on the same -155 band, so the double lines,
            ' the angle mark and the plan symbols share one row.
            ZapPlanOTR(-155)
            ZapUgol(-155) : ZapPlan(-155)

            ZapNomToch(-165, 20)
            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
        Next njc
        Подпись_Футляра(-5, -155)
        Подпись_трубы(-5, 117.3)
        ' ZaMyk draws the closing vertical lines down to -145 at the first point, at the last
        ' point and after every zero-length segment.
        ZaMyk(-145)
    End Sub
    ''' <summary>
    ''' Writes the q, H/d and V labels for the current point njc. The labels sit 20 units to the
    ''' right of the X held in tw1(0). Only intermediate points with No between 2 and 40 get
    ''' labels, and the last point Nz is skipped.
    ''' </summary>
    Public Sub Rasxod(ByRef Y_lin As Double)
        If No(njc) >= 2 And No(njc) <= 40 And njc <> Nz Then
            tw2(0) = tw1(0) + 20
            Dim ha, v As Object : ha = 1 : v = 1
            ' G(njc) is the flow target passed to RACKA and printed as q. Below 0.001 no
            ' labels are written.
            If G(njc) < 0.001 Then Exit Sub
            ' ha and v are ByRef, so RACKA overwrites the seeds of 1 and returns the solved
            ' values. The same DLOK value is passed as both the diameter and the DWY argument, and
            ' IPRI 1 selects the first CD entry if that value is under 0.01.
            RACKA(DLOK(Nse(njc), 1), Ykl(njc), G(njc), ha, v, DLOK(Nse(njc), 1), 1)
            ' These Y values are absolute and are not offset by Верх_Табл. With Y_lin = -90, as
            ' ZapTabBK_2 passes, the three labels sit at -93, -96.5 and -99.5.
            tw2(1) = Y_lin - 3.0# : Stroka = "q=" + Str(G(njc)) : qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = Y_lin - 6.5 : Stroka = "H/d=" + String.Format("{0:n2}", ha) : qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = Y_lin - 9.5 : Stroka = "V=" + String.Format("{0:n2}", v) : qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
        End If
    End Sub
    ''' <summary>
    ''' Searches for the fill ratio ha at which the computed flow QP matches the target GO. It
    ''' starts at ha 0.75, steps by half of dO, reverses and halves the step whenever it overshoots
    ''' or gets worse, and finally returns v = QP / m * 0.001 through the ByRef argument.
    ''' </summary>
    Public Sub RACKA(ByVal DBX, ByVal YY, ByVal GO, ByRef ha, ByRef v, ByVal DWY, ByVal IPRI)
        Dim Ih, dh, E, F, m, QP, dkg
        dkg = 0
        ' A fixed table of 30 diameters, indexed from 1. It is used only when the DBX passed in is
        ' not above 0.01.
        Dim CD(30) As Single
        CD(1) = 0.2 : CD(2) = 0.25 : CD(3) = 0.3 : CD(4) = 0.35 : CD(5) = 0.4
        CD(6) = 0.5 : CD(7) = 0.6 : CD(8) = 0.8 : CD(9) = 1 : CD(10) = 1.2
        CD(11) = 1.4 : CD(12) = 1.6 : CD(13) = 2 : CD(14) = 2.4 : CD(15) = 2.8
        CD(16) = 3.2 : CD(17) = 3.6 : CD(18) = 4 : CD(19) = 4.2 : CD(20) = 4.6
        CD(21) = 5 : CD(22) = 5.2 : CD(23) = 5.6 : CD(24) = 6 : CD(25) = 7
        CD(26) = 8 : CD(27) = 9 : CD(28) = 10 : CD(29) = 11 : CD(30) = 12

        Dim j2 : j2 = 0
        Dim dX As Double : dX = DBX
        If dX > 0.01 Then j2 = 1
        If dX < 0.01 Then j2 = 0
        ' A diameter under 0.01 is treated as missing and replaced by CD(IPRI). For example, IPRI
        ' 1 gives 0.2. A DBX of exactly 0.01 passes neither test and is used as it stands.
        If dX < 0.01 Then dX = CD(IPRI)
        Dim Iter As Integer
        Iter = 0
        ' Only the magnitude of YY is used, so a slope of either sign gives the same flow.
        Dim b : b = Math.Abs(YY) : ha = 0.75
        Dim [dO] : [dO] = 0.2
        Dim DyHA, DQG, DQ7
        Dim j As Integer
        ' The L2 label sits inside the For body, so the 40 GoTo iterations all run within the
        ' first pass. Once ha has settled, later passes recompute the same QP, take the same exit
        ' test to L1 and leave v unchanged.
        For j = 1 To 29
' dh is the half angle whose cosine is 1 - 2ha. For example, ha 0.5 gives Ih 0 and Atan2(1, 0) =
' 1.5707963, so with dX 0.4 we get F = 0.628, E ≈ 0.1 (sin of twice dh is about zero) and m ≈
' 0.0628.
L2:         Ih = 1 - ha * 2 : dh = Atan2((1 - Ih * Ih) ^ 0.5, Ih)
            ' As ha nears zero, Ih nears 1 and dh nears 0. The floor keeps the division by dh in E
            ' finite.
            If dh < 0.001 Then dh = 0.001
            F = dX * dh : E = dX * 0.25 * (1 - Math.Sin(dh * 2) / dh * 0.5)
            m = E * F
            ' QP rises with m, with E raised to an exponent that shrinks slightly as E grows, and
            ' with the square root of b. Continuing the ha 0.5 example with b 0.004: 0.0628 ×
            ' 0.218 × 0.0632 × 71400 ≈ 61.8.
            QP = m * E ^ (0.666 - 0.014 * E ^ 0.5) * b ^ 0.5 * 71400#
            Iter = Iter + 1
            ' The first pass only records the starting error in dkg, halves dO to 0.1 and moves ha
            ' to 0.85 before computing again. No convergence test happens until there are two
            ' errors to compare.
            If Iter <= 1 Then
                DyHA = ha
                [dO] = [dO] * 0.5
                dkg = QP - GO : ha = ha + [dO]
                GoTo L2
            Else
                ' DQ7 is computed here but nothing below reads it.
                DQG = QP - GO : DQ7 = QP / GO
                ' The search stops when the step has shrunk below 0.0005 or when QP is within
                ' 0.0005 of GO, whichever comes first.
                If Math.Abs([dO]) < 0.0005 Then GoTo L1
                If Math.Abs(DQG) < 0.0005 Then GoTo L1
                ' An error whose sign differs from the previous one means ha crossed the target.
                ' The step is reversed and halved, and the second test below is skipped.
                If DQG * dkg > 0 Then
                Else : [dO] = -[dO] * 0.5 : GoTo L0
                End If
                ' The error has the same sign but has not decreased, so ha is moving away from the
                ' target. The step is reversed and halved.
                If Math.Abs(DQG) < Math.Abs(dkg) Then
                Else : [dO] = -[dO] * 0.5
                End If
' The current error becomes the reference for the next comparison before ha moves.
L0:             DyHA = ha : dkg = DQG : ha = ha + [dO]
                ' ha is kept below 0.95 by restarting at 0.5 with IPRI raised by one, and it is
                ' floored at 0.001. dX is not re-read from CD here, so the diameter in use stays
                ' the same.
                If ha >= 0.95 Then IPRI = IPRI + 1 : ha = 0.5
                If ha < 0.001 Then ha = 0.001
                If Iter < 40 Then GoTo L2
                If m < 0.001 Then m = 0.001
' v is the flow per unit of m, scaled by 0.001. With the QP 61.8 and m 0.0628 of the earlier
' example, v ≈ 0.98.
L1:             v = (QP / m) * 0.001
            End If

        Next
        DWY = dX
        Exit Sub
    End Sub
    ''' <summary>
    ''' Uses the same geometry and flow formula as a single RACKA pass at the fixed fill 0.95. Here
    ''' m plays the part of E there and k plays the part of m, so QP and v come from the same power
    ''' law.
    ''' </summary>
    Public Sub RAC(ByVal D, ByVal YY, ByVal QP, ByVal v)
        Dim dh, Ih, ha, F, m, k, b
        b = Math.Abs(YY)
        ha = 0.95 : Ih = 1 - ha * 2 : dh = Atan2(Math.Sqrt(1 - Ih * Ih), Ih)
        If dh < 0.001 Then dh = 0.001
        F = D * dh : m = D * 0.25 * (1 - Math.Sin(dh * 2) / dh * 0.5)
        k = m * F : QP = k * m ^ (0.666 - 0.014 * Math.Sqrt(m)) * Math.Sqrt(b) * 71400#
        v = (QP / k) * 0.001
    End Sub
    ''' <summary>
    ''' Returns the angle of the vector (dx, dy) as a Single. It uses Math.Atan for dx &gt; 0, adds
    ''' Pi0 for dx &lt; 0 and returns plus or minus 1.5707963 on the y axis. When dx and dy are both
    ''' 0 no branch runs and the function returns 0.
    ''' </summary>
    Public Function Atan2(ByVal dy, ByVal dx) As Single
        If dx > 0 Then Atan2 = Math.Atan(dy / dx)
        If dx < 0 Then Atan2 = Pi0 + Math.Atan(dy / dx)
        If dx = 0 And dy > 0 Then Atan2 = 1.5707963
        If dx = 0 And dy < 0 Then Atan2 = -1.5707963
    End Function

    ' ====================          Table база данных BK-1
    Public Sub ZapTabBK_1(ByVal Razph)
        Razph = 100
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        ' Unlike the other layouts, the folder here is the literal "rus" and is not taken from ru.
        Stroka = Disk + "\san\BAS\rus\BK_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        ' The helpers read the module-level njc and use tw1(0) as the current column X (PAB
        ' times 10). Each helper sets its own Y.
        For njc = NaCris To Konris
            ' LinePazm reads PAB(njc) and PAB(njc + 1), not tw1(0), so calling it before tw1(0) is
            ' set still draws at the right place.
            LinePazm(0) : tw1(0) = PAB(njc) * 10

            ' The first letter of Names chooses which НизТрубы array fills the -15 row. Any other
            ' first letter leaves that row empty.
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)

            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox21)
            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            If NOMKOL(njc) <> " " Then ZapNomToch(-100, 20)
            ZapDlina(-80, 10) : ZapRassto(-90, 20)
            ' Row lines run from this point to the next, so none are requested at the last point.
            ' LinePazm would also refuse them there.
            If njc <> Konris Then

                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100)
            End If
        Next njc

        Подпись_трубы(-5, 50.3)
        ' ZaMyk closes the table with vertical lines from Y 0 down to -80.
        ZaMyk(-80)

    End Sub
    ' ====================          Table база данных BK-2
    Public Sub ZapTabBK_2(ByVal Razph)
        Razph = 120
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\rus\BK_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        ' A first pass draws only the ZapPlanOTR bands for every point, so the bands and their
        ' Подпись_Футляра label exist before the main pass writes over the same row.
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-120)
        Next njc
        Подпись_Футляра(-5, -120)

        For njc = NaCris To Konris
            LinePazm(0) : tw1(0) = PAB(njc) * 10
            LinePazm(0)

            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)

            ' The h row is printed only where it differs from HAT by more than 0.1, so
            ' equal elevations are not written twice.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
            End If

            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            ZapNomToch(-100, 20)
            ZapDlina(-80, 10) : ZapRassto(-90, 20)
            If njc <> Konris Then
                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100)
                LinePazm(-120)
                ZapUgol(-120)
            End If
            ZapPlan(-120)
            ' Rasxod adds the q, H/d and V labels 20 units right of the column, just below the -90
            ' row.
            Rasxod(-90)
        Next njc
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ' ====================          Table база данных BK-3П
    Public Sub ZapTabBK_3P(ByVal Razph)
        Razph = 125
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_3.dwg" : NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            LinePazm(0) : tw1(0) = PAB(njc) * 10
            LinePazm(0)
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
            LinePazm(-30) : ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            ' ZapPiket writes Pik_et(njc) into the -115 row, which NomPik fills later with the
            ' interpolated pickets.
            ZapNomToch(-100, 20) : ZapDlina(-80, 10) : ZapRassto(-90, 20) : ZapPiket(-115)
            If njc <> Konris Then
                LinePazm(-60) : LinePazm(-70) : LinePazm(-80) : LinePazm(-90) : LinePazm(-100) : LinePazm(-115) : LinePazm(-125)

            End If
        Next njc
        Подпись_трубы(-5, 50.3)
        ' These must be set before NomPik, which interpolates into these rows.
        z_h = -30 : Z_HAT = -45 : z_НизТрубыG = -15
        ' NomPik's Y_kor matches the -115 row used by ZapPiket, so picket names and their blocks
        ' land in the same band.
        NomPik(-115)
        PoldpicPokrut(-125)
        ZaMyk(-80)
    End Sub
    ' ====================          Table база данных BK-4
    Public Sub ZapTabBK_4(ByVal Razph)
        Razph = 150
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_4.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-120)
        Next njc
        Подпись_Футляра(-5, -120)

        For njc = NaCris To Konris
            LinePazm(0) : tw1(0) = PAB(njc) * 10
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)

            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            If NOMKOL(njc) <> " " Then ZapNomToch(-100, 20)
            ZapDlina(-80, 10) : ZapRassto(-90, 20)
            If njc <> Konris Then
                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100)
                LinePazm(-120)
                LinePazm(-150)
                LinePazm(-120)
                ZapUgol(-120)
            End If
            ZapPlan(-120)
        Next njc

        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)

    End Sub
    ' ====================          Table база данных BK-5
    Public Sub ZapTabBK_5(ByVal Razph)
        Dim aa As Integer
        Razph = 140
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_5.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            LinePazm(0) : tw1(0) = PAB(njc) * 10
            LinePazm(0)

            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            ZapNomToch(-100, 20) : ZapDlina(-80, 10) : ZapRassto(-90, 20)
            If njc <> Konris Then
                LinePazm(-60) : LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100) : LinePazm(-120)

                ' Koord_pl writes the X and Y coordinate pair as two rotated labels 10 units above
                ' the -130 row.
                Koord_pl(KoordX(njc), KoordY(njc), -130)
                LinePazm(-140)
                ZapUgol(-140)
            End If
            ZapPlanOTR(-140)
            ZapPlan(-140)
        Next njc
        For aa = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next aa
        Подпись_Футляра(-5, -140)
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ' ====================          Table база данных BK-6
    Public Sub ZapTabBK_6(ByVal Razph)
        Dim Toc As Object : Toc = 0.001
        Dim j As Integer
        Dim TD As Object : TD = 0.001
        Razph = 140
        Dim aa As Integer
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_6.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For j = NaCris To Konris
            ' The loop runs on the local j, and njc is copied from it because LinePazm, ZapOtmet
            ' and the other helpers read the module-level njc.
            njc = j
            LinePazm(0) : tw1(0) = PAB(njc) * 10
            LinePazm(0)

            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            ZapNomToch(-100, 20) : ZapDlina(-80, 10) : ZapRassto(-90, 20)
            If njc <> Konris Then
                LinePazm(-60) : LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100) : LinePazm(-120)
                ' Points with G(njc) below 0.1 skip RACKA and the three labels, but the jump still
                ' lands on the -110 and -130 lines and the angle mark.
                If G(njc) < 0.1 Then GoTo L2
                RACKA(DLOK(Nse(njc), 1), Ykl(njc), G(njc), Toc, TD, DLOK(Nse(njc), 1), 1)
                ' tw2(0) is not set here. It still holds PAB(njc) * 10 from the LinePazm(-120)
                ' call just above, so the labels sit on the current column. The & operator prints
                ' G without Str's leading space.
                tw2(1) = -103 : Stroka = "q=" & G(njc) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
                tw2(1) = -106.5 : Stroka = "H/d=" + String.Format("{0:n2}", Toc) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
                tw2(1) = -109.5 : Stroka = "V=" + String.Format("{0:n2}", TD) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
                tw2(1) = 0
L2:             LinePazm(-110)
                LinePazm(-130)
                ZapUgol(-130)
            End If
            ZapPlanOTR(-140)
            ZapPlan(-130)
        Next j
        For aa = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next aa
        Подпись_Футляра(-5, -140)
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' Walks all 101 picket slots and draws only those whose name starts with "П". At each one it
    ''' writes the elevations interpolated along the profile into the rows z_h, Z_HAT
    ''' and z_НизТрубыG. Callers must set those three module values first.
    ''' </summary>
    Public Sub NomPik(ByVal Y_kor)
        Dim i
        For njc = 0 To 100
            ' A stored position of -0.25 is turned into 0, so after the 0.25 shift below the text
            ' starts at -0.25 rather than -0.5.
            If Pik_et_Priv(njc) = -0.25 Then Pik_et_Priv(njc) = 0
            ' The picket name sits 0.25 left of the stored position, 3 units above the row, and is
            ' then rotated a quarter turn.
            tw1(0) = Pik_et_Priv(njc) - 0.25 : tw1(1) = Верх_Табл + Y_kor + 3 : tw1(2) = 0
            Stroka = Pik_et_Nom(njc)
            If Mid(Pik_et_Nom(njc), 1, 1) = "П" Then
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.4) : qText.Rotate(tw1, 1.570796326794895)
                tw1(0) = tw1(0) : tw1(1) = Верх_Табл + Y_kor + 12
                ' A column that landed exactly on -2 is moved to 0 before the picket block is
                ' inserted.
                If tw1(0) = -2 Then tw1(0) = 0
                ' The "1piket" block is inserted at half scale, 12 units above the row. It must
                ' already be defined in the drawing.
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "1piket", 0.5, 0.5, 0.5, 0, 1, 1, 1, 1)

                ' Any run-time error during the interpolation below jumps to L2, which skips the
                ' rest of this picket and moves to the next slot.
                On Error GoTo L2
                ' Finds the first point from 2 up whose column lies past the picket. Points i - 1
                ' and i then bracket it.
                For i = 2 To Nz
                    If PAB(i) * 10 > Pik_et_Priv(njc) Then
                        GoTo L1
                    End If
                Next i
                ' No point lies past the picket, so nothing is interpolated for it.
                GoTo L2

' Linear interpolation between points i - 1 and i; Pik_et_Priv * 0.1 returns the picket to PAB
' units. For example, PAB 2 and 4 with a picket at 30 give a fraction of 0.5, so h values of 100
' and 102 print as 101.00. The row Y is absolute and not offset by Верх_Табл.
L1:             ZapOtmet_piket((h(i - 1) + (h(i) - h(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))), z_h)
                ZapOtmet_piket((HAT(i - 1) + (HAT(i) - HAT(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))), Z_HAT)
                If Mid(Names, 1, 1) = "B" Then
                    ZapOtmet_piket((НизТрубыB(i - 1) + (НизТрубыB(i) - НизТрубыB(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))), z_НизТрубыG)
                ElseIf Mid(Names, 1, 1) = "K" Then
                    ZapOtmet_piket((НизТрубыK(i - 1) + (НизТрубыK(i) - НизТрубыK(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))), z_НизТрубыG)
                Else
                    ZapOtmet_piket((НизТрубыG(i - 1) + (НизТрубыG(i) - НизТрубыG(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))), z_НизТрубыG)
                End If

            End If
L2:     Next njc
    End Sub

    ' ====================          Table база данных GN-1 газ
    Public Sub ZapTabGn_1(ByVal Razph)
        Razph = 100

        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\GN_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        ' tw5(0) starts at the first point's column. Helpers later overwrite it with their own
        ' text positions.
        tw5(0) = PAB(NaCris) * 10

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapDlina(-70, 10) : ZapRassto(-80, 20) : ZapPlanOTR(-100)
            Подпись_Футляра(-5, -100)
            ZapPlan(-100) : ZapUgol(-100)
            LinePazm(-60)
            LinePazm(-70)
            LinePazm(-80)
            LinePazm(-100)

        Next njc
        Подпись_трубы(-5, 50)
    End Sub
    ' ====================          Table база данных GN_2
    Public Sub ZapTabGn_2P(ByVal Razph)

        Razph = 115
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\GN_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        tw5(0) = PAB(NaCris) * 10

        For njc = NaCris To Konris
            ' The bands are laid for every point in a separate pass before the main loop, matching
            ' ZapTabBK_2.
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-115)
        Next njc
        Подпись_Футляра(-5, -115)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapDlina(-70, 10) : ZapRassto(-80, 20) : ZapPiket(-95)
            ZapPlan(-115) : ZapUgol(-115)
            LinePazm(-60)
            LinePazm(-70)
            LinePazm(-80)
            LinePazm(-95)
            LinePazm(-115)

        Next njc
        z_h = -15
        Z_HAT = -30
        z_НизТрубыG = -45
        ' z_h, Z_HAT and z_НизТрубыG are set just above so that NomPik writes into the -15, -30
        ' and -45 rows of this layout.
        NomPik(-95)
        Подпись_трубы(-5, 50)

    End Sub
    ' ====================          Table база данных GP_1П
    Public Sub ZapTabGp_1P(ByVal Razph)
        ' The active viewport is regenerated before any new geometry is added.
        ThisDrawing.Regen(Autodesk.AutoCAD.Interop.Common.AcRegenType.acActiveViewport)

        Razph = 155

        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\GP_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        tw5(0) = PAB(NaCris) * 10

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-155)
        Next njc
        Подпись_Футляра(-5, -155)

        For njc = NaCris To Konris
            ' At a section change, extra values are written 5 units left of the column, so the old
            ' section's values sit beside the new ones that are written at the column itself.
            tw1(0) = PAB(njc) * 10 - 5

            ' The first and last points get no extra values; elsewhere they appear only where Nse
            ' differs from the previous point.
            If njc <> 1 And njc <> Nz Then
                If Nse(njc) <> Nse(njc - 1) Then
                    ' The elevations are shifted by half the difference between the old and new
                    ' DLOK(…, 1). For example, 0.3 going to 0.2 adds 0.05 to the bottom and top
                    ' values and subtracts it from the depth.
                    ZapOtmet(НизТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -45, 20, 0, ox54)
                    ZapOtmet(ВерхТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -60, 20, 0, ox53)
                    ZapOtmet(HAT(njc) - НизТрубыG(njc) - (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -75, 20, 0, ox55)


                End If
            End If
            ' tw1(0) goes back to the plain column before the regular rows are written.
            tw1(0) = PAB(njc) * 10 : LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapOtmet(ВерхТрубыG(njc), -60, 20, 0, ox53)

            ZapOtmet(HAT(njc) - НизТрубыG(njc), -75, 20, 0, ox55)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc) - НизТрубыG(njc), -75, 24, 0, ox55)

            LinePazm(-75)

            ZapDlina(-110, 10) : ZapPiket(-135) : ZapRassto(-120, 10) : ZapRazDelit(-90) : ZapPlan(-155) : ZapUgol(-155)
            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-100)
            LinePazm(-110)
            LinePazm(-120)
            LinePazm(-135)
            LinePazm(-155)
            ZapUgol(-155)


        Next njc
        z_h = -15
        Z_HAT = -30

        z_НизТрубыG = -45
        NomPik(-135)
        Подпись_трубы(-5, 80)



        tw3(0) = 20
        tw3(1) = -95

    End Sub
    ' ====================          Table база данных GP_2П
    Public Sub ZapTabGp_2P(ByVal Razph)
        Dim Naim As String
        Dim ipr, VINO As Integer
        Dim DoOrd As Double
        Dim NaimTo As Double
        Naim = ""
        ' Osn.pro is read on channel 1 as three fields in order: a text value Naim, then the
        ' numbers NaimTo and DoOrd. A missing file raises an error here, because there is no
        ' existence check.
        FileOpen(1, DirR + "Osn.pro", OpenMode.Input)
        Input(1, Naim) : Input(1, NaimTo) : Input(1, DoOrd)
        FileClose(1)
        ThisDrawing.Regen(Autodesk.AutoCAD.Interop.Common.AcRegenType.acActiveViewport)
        Razph = 155

        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\GP_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        tw5(0) = PAB(NaCris) * 10
        ' The first six row lines are drawn once across the whole span, so the thinned-out columns
        ' below do not leave gaps in them.
        LinePazm1(0) : LinePazm1(-15) : LinePazm1(-30) : LinePazm1(-45) : LinePazm1(-60) : LinePazm1(-75)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-155)
        Next njc
        Подпись_Футляра(-5, -155)
        ' ipr and VINO hold the index of the last point whose values were written. They start at
        ' 0, so PAB(0) is the first reference.
        ipr = 0
        VINO = 0
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10

            ' The value rows are thinned so that columns closer than 0.27 in PAB are not both
            ' labelled. For example, PAB 1.00, 1.20 and 1.35 write at 1.00, skip 1.20 (0.20 apart)
            ' and write at 1.35 (0.35 apart).
            If PAB(njc) - PAB(VINO) > 0.27 Or njc = NaCris Then
                VINO = njc

                ZapOtmet1(h(njc), -15, 20, Cka_H(njc), ox51)
                ZapOtmet1(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
                ' NaimTo is scaled by 0.001 before being subtracted. For example, NaimTo 100
                ' lowers the value by 0.1.
                ZapOtmet1(НизТрубыG(njc) - NaimTo * 0.001, -45, 20, 0, ox54)
                ZapOtmet1(ВерхТрубыG(njc), -60, 20, 0, ox53)

            End If
            ' Depths use a wider spacing of 0.4. In the example above, 1.35 is skipped because it
            ' lies only 0.35 past 1.00.
            If PAB(njc) - PAB(ipr) > 0.4 Or njc = NaCris Then
                ipr = njc
                ZapOtmet1(HAT(njc) - НизТрубыG(njc) + NaimTo * 0.001, -75, 20, 0, ox55)
                If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then

                    ' A short vertical tick from -74 to -65 at absolute Y values separates the two
                    ' depth values that follow.
                    tw2(0) = tw1(0) : tw2(1) = -74 : tw3(0) = tw1(0) : tw3(1) = -65
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    ' Shifts the second depth label 3 units right of the first. The shift is
                    ' taken back out of tw1(0) afterwards.
                    tw1(0) = tw1(0) + 3

                    ZapOtmet1(h(njc) - НизТрубыG(njc), -75, 24, 0, ox55)
                    tw1(0) = tw1(0) - 3
                End If
            End If

            ZapDlina(-110, 10) : ZapPiket(-135) : ZapRassto(-120, 10) : ZapUgol(-155) : ZapPlan(-155)
            LinePazm(-60) : LinePazm(-75) : LinePazm(-90) : LinePazm(-100) : LinePazm(-110)
            LinePazm(-120) : LinePazm(-135)
            LinePazm(-155) : ZapUgol(-155)
        Next njc
        z_h = -15
        Z_HAT = -30

        z_НизТрубыG = -45
        NomPik(-135)
        Подпись_трубы(-5, 80)


        tw3(0) = 20 : tw3(1) = -95
        ' Naim from Osn.pro is written as free text at the fixed point (20, -95).
        qText = ThisDrawing.ModelSpace.AddText(Naim, tw3, 2.0)

    End Sub
    '
    '
    ' ====================          Table база данных GP_3П
    Public Sub ZapTabGp_3P(ByVal Razph)
        Dim Toc As Object : Toc = 0
        Dim iY As Integer
        ' Without a .abl file, Abris_to and Osnov_to keep whatever they already held. With one,
        ' exactly 211 pairs are read, and a shorter file raises an error.
        If Dir(DirR + Names + ".abl") = "" Then GoTo L1
        FileOpen(1, DirR + Names + ".abl", OpenMode.Input)
        For iY = 1 To 211
            Input(1, Abris_to(iY)) : Input(1, Osnov_to(iY))
        Next iY : FileClose(1)
L1:
        ThisDrawing.Regen(Autodesk.AutoCAD.Interop.Common.AcRegenType.acActiveViewport)

        Razph = 180
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\GP_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        tw5(0) = PAB(NaCris) * 10

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-155)
        Next njc
        Подпись_Футляра(-5, -155)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 - 5

            If njc <> 1 And njc <> Nz Then
                If Nse(njc) <> Nse(njc - 1) Then
                    ZapOtmet(НизТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -45, 20, 0, ox54)
                    ZapOtmet(ВерхТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -60, 20, 0, ox53)
                End If
            End If
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapOtmet(ВерхТрубыG(njc), -60, 20, 0, ox53)
            ' Prints both depths, from h and from HAT, adjusted by half DDA less half the
            ' section diameter. DbZapOtmet shows "--" when they match.
            DbZapOtmet(h(njc) - НизТрубыG(njc) + Toc + DDA(njc) * 0.5 - DLOK(Nse(njc), 1) * 0.5, HAT(njc) - НизТрубыG(njc) + Toc + DDA(njc) * 0.5 - DLOK(Nse(njc), 1) * 0.5, -75, 20, 0, ox55)
            ZapDlina(-110, 10) : ZapPiket(-137) : ZapRassto(-120, 10) : ZapRazDelit(-90) : ZapPlan(-155) : ZapUgol(-155)
            LinePazm(-60) : LinePazm(-75) : LinePazm(-90) : LinePazm(-100) : LinePazm(-110)
            LinePazm(-120) : LinePazm(-135)
            LinePazm(-155) : ZapUgol(-155)
            ' A slot that is Nothing or holds a single space draws nothing. Any other text gets a
            ' 10-unit leader line from -155 to -165, with the text placed 4 units up and 10 units
            ' right of its lower end.
            If Abris_to(njc) = Nothing Then
            ElseIf Abris_to(njc) = " " Then
            Else
                tw5(1) = -165 : tw4(0) = tw5(0) : tw4(1) = -155
                lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5) : tw5(1) = tw5(1) + 4 : tw5(0) = tw5(0) + 10

                qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)
            End If

            LinePazm(-165)
        Next njc
        z_h = -15
        Z_HAT = -30

        z_НизТрубыG = -45
        NomPik(-135)
        Подпись_трубы(-5, 80)


        tw3(0) = 20 : tw3(1) = -95

    End Sub
    '
    '
    ' ====================          Table база данных T-1
    Public Sub ZapTabT_1(ByVal Razph)
        Razph = 110
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tp_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-110)
        Next njc
        Dim yyy
        For njc = NaCris To Konris
            ' A point closer than 0.28 in PAB to the previous one has its column moved 2.8 right
            ' so that its values do not overlap. LinePazm reads PAB directly, so row lines are not
            ' shifted.
            yyy = 0
            If njc <> 1 Then
                If PAB(njc) - PAB(njc - 1) < 0.28 Then yyy = 2.8

            End If
            tw1(0) = PAB(njc) * 10 + yyy : LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            ' TEP_Kan writes only the rows whose Y argument is negative. Here that means POT1 at
            ' -45 and POl1 at -60.
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)
            ZapNomToch(-90, 20) : ZapDlina(-75, 15)
            If njc <> Konris Then
                LinePazm(-60)
                LinePazm(-75) : LinePazm(-90) : LinePazm(-110)
            End If
            ZapUgol(-110) : ZapPlan(-110)
        Next njc
        ZapEeCH(-90)

    End Sub
    ' ====================          Table база данных T-5
    Public Sub ZapTabT_5(ByVal Razph)
        Razph = 110
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tp_5.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-125)
        Next njc
        Dim yyy
        For njc = NaCris To Konris
            yyy = 0
            If njc <> 1 Then
                If PAB(njc) - PAB(njc - 1) < 0.28 Then yyy = 2.8

            End If
            tw1(0) = PAB(njc) * 10 + yyy : LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            ' The last argument, -75, also enables the h - POl1 row.
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, -75)
            ZapNomToch(-105, 20) : ZapDlina(-90, 15)
            If njc <> Konris Then
                LinePazm(-60)
                LinePazm(-75) : LinePazm(-90) : LinePazm(-105) : LinePazm(-125)
            End If
            ZapUgol(-125) : ZapPlan(-125)
        Next njc
        ZapEeCH(-90)

    End Sub
    ''' <summary>
    ''' Computes POT1 and POl1 of the channel from its axis elevation OKT(njc) and the
    ''' dimensions of section Nse(njc), then writes them and the optional rows. A zero Y argument
    ''' suppresses the height-difference rows, and a zero pecok_ka suppresses the sand row.
    ''' </summary>
    Public Sub TEP_Kan(ByVal Pot_ka As Double, ByVal pol_ka As Double, ByVal Oci_ka As Double, ByVal pecok_ka As Double, _
    ByVal Pot_Hat As Double, ByVal Pot_H As Double, ByVal Pol_Hat As Double, ByVal Pol_H As Double)
        Dim oci0
        oci0 = OKT(njc)

        ' For example, an axis of 100 with DLOK values 0.6, 0.1, 0.1 and 0.1 in columns 6, 7, 8
        ' and 11 gives POl1 = 100 - 0.3 - 0.1 - 0.1 - 0.1 = 99.4.
        POl1 = oci0 - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 7) - DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)
        ' When DLOK(…, 16) is 3 or 4, both levels come from columns 1, 3, 4 and 5 instead, and the
        ' values computed just before are discarded.
        If DLOK(Nse(njc), 16) = 3 Then POl1 = oci0 - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
        If DLOK(Nse(njc), 16) = 4 Then POl1 = oci0 - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
        ' With the same numbers as above, POT1 = 100 + 0.3 + 0.1 + 0.1 = 100.5.
        POT1 = oci0 + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)
        If DLOK(Nse(njc), 16) = 3 Then POT1 = oci0 + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
        If DLOK(Nse(njc), 16) = 4 Then POT1 = oci0 + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
        ' POT1 and POl1 go to their rows without condition. The optional rows below test for a
        ' negative Y, so a zero or positive Y suppresses them.
        ZapOtmet(POT1, Pot_ka, 20, 0, ox43)
        ZapOtmet(POl1, pol_ka, 20, 0, ox44)
        If Pol_Hat < 0 Then ZapOtmet(HAT(njc) - POl1, Pol_Hat, 20, 0, ox43)
        If Pol_H < 0 Then ZapOtmet(h(njc) - POl1, Pol_H, 20, 0, ox43)
        If Pot_Hat < 0 Then ZapOtmet(HAT(njc) - POT1, Pot_Hat, 20, 0, ox43)
        If Pot_H < 0 Then ZapOtmet(h(njc) - POT1, Pot_H, 20, 0, ox43)
        ' Ширина песка
        If pecok_ka = 0 Then
        ElseIf DLOK(Nse(njc), 11) > 0.001 Then
            ' Column 11 is printed multiplied by 1000. For example, 0.1 prints as 100.00.
            ZapOtmet(DLOK(Nse(njc), 11) * 1000, pecok_ka, 20, 0, 0)
        End If
        ' Ось кан
        If Oci_ka < 0 Then ZapOtmet(oci0, Oci_ka, 20, 0, ox43)
        ' At a section change, the previous section's levels are written 3 units left of the
        ' column, using the same OKT(njc) axis but the previous section's DLOK row and the
        ' previous point's h and HAT.
        If njc <> 1 Then
            ' A segment shorter than 0.01 skips the section-change values entirely.
            If dl(njc) < 0.01 Then GoTo L0
            If Nse(njc) <> Nse(njc - 1) Then
                oci0 = OKT(njc)

                Dim wtw1
                ' The column X is saved so that the shifted values can be written and the column
                ' then put back exactly.
                wtw1 = tw1(0) : tw1(0) = tw1(0) - 3
                POl1 = oci0 - DLOK(Nse(njc - 1), 6) * 0.5 - DLOK(Nse(njc - 1), 7) - DLOK(Nse(njc - 1), 8) - DLOK(Nse(njc - 1), 11)
                If DLOK(Nse(njc - 1), 16) = 3 Then POl1 = oci0 - DLOK(Nse(njc - 1), 5) - DLOK(Nse(njc - 1), 3)
                If DLOK(Nse(njc - 1), 16) = 4 Then POl1 = oci0 - DLOK(Nse(njc - 1), 5) - DLOK(Nse(njc - 1), 3)
                POT1 = oci0 + DLOK(Nse(njc - 1), 6) * 0.5 + DLOK(Nse(njc - 1), 7) + DLOK(Nse(njc - 1), 8)
                If DLOK(Nse(njc - 1), 16) = 3 Then POT1 = oci0 + DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc - 1), 5) + DLOK(Nse(njc - 1), 4)
                If DLOK(Nse(njc - 1), 16) = 4 Then POT1 = oci0 + DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc - 1), 5) + DLOK(Nse(njc - 1), 4)
                ZapOtmet(POl1, pol_ka, 20, 0, ox44)
                ZapOtmet(POT1, Pot_ka, 20, 0, ox43)
                ' The height rows use h and HAT of njc - 1, so they match the section whose levels
                ' are being written.
                If Pol_Hat < 0 Then ZapOtmet(HAT(njc - 1) - POl1, Pol_Hat, 20, 0, ox43)
                If Pol_H < 0 Then ZapOtmet(h(njc - 1) - POl1, Pol_H, 20, 0, ox43)
                If Pot_Hat < 0 Then ZapOtmet(HAT(njc - 1) - POT1, Pot_Hat, 20, 0, ox43)
                If Pot_H < 0 Then ZapOtmet(h(njc - 1) - POT1, Pot_H, 20, 0, ox43)
                ' Ширина песка
                If pecok_ka = 0 Then
                ElseIf DLOK(Nse(njc - 1), 11) > 0.001 Then
                    ZapOtmet(DLOK(Nse(njc - 1), 11) * 1000, pecok_ka, 20, 0, 0)
                End If
                ' After a section change, POT1 and POl1 hold the previous section's levels, not
                ' this point's.
                tw1(0) = wtw1 : tw1(0) = wtw1
            End If

        End If
L0:
    End Sub
    ' ====================          Table база данных T-2
    Public Sub ZapTabT_2(ByVal Razph)
        Razph = 110
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tp_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-110)
        Next njc
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)
            ZapNomToch(-90, 20) : ZapDlina(-75, 15)
            If njc <> Konris Then
                LinePazm(-60)
                LinePazm(-75) : LinePazm(-90) : LinePazm(-110)
            End If
            ZapUgol(-110) : ZapPlan(-110)
        Next njc
        ZapEeCH(-90)

    End Sub
    ' ====================          Table база данных T-3
    Public Sub ZapTabT_3(ByVal Razph)
        Razph = 110
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tp_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-110)
        Next njc
        Подпись_Футляра(-5, -110)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)
            ZapNomToch(-90, 20) : ZapDlina(-75, 15)
            If njc <> Konris Then
                LinePazm(-60)
                LinePazm(-75) : LinePazm(-90) : LinePazm(-110)
            End If
            ZapUgol(-110) : ZapPlan(-110)
        Next njc
        ZapEeCH(-90)

    End Sub
    ' ====================          Table база данных T-4
    Public Sub ZapTabT_4ддд(ByVal Razph)
        Dim iVid
        Dim iY As Integer
        Dim znip As Integer
        ' FreeFile gives an unused channel number, so this read does not clash with a channel left
        ' open elsewhere.
        If Dir(DirR + Names + ".abl") = "" Then GoTo L1
        iVid = FreeFile()
        FileOpen(iVid, DirR + Names + ".abl", OpenMode.Input)

        For iY = 1 To 211
            Input(iVid, Abris_to(iY)) : Input(iVid, Osnov_to(iY))
        Next iY : FileClose(iVid)
L1:
        Razph = 210
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tp_4.dwg"
        ' The layout block is inserted only when its .dwg exists. The table rows are still drawn
        ' without it.
        If Dir(Stroka) <> "" Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next njc
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -25, 20, Cka_H(njc), ox51)
            LinePazm(-25)
            ZapOtmet(HAT(njc), -40, 20, Cka_Hat(njc), ox42)
            ' These local POl1 and POT1 shadow the module fields, so the module values set by
            ' TEP_Kan are left untouched here.
            Dim POl1 : POl1 = OKT(njc) - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 8)

            Dim POT1 : POT1 = OKT(njc) + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 8)
            ZapOtmet(POT1, -55, 20, 0, ox43)
            ZapOtmet(OKT(njc), -70, 20, 0, ox44)                          ' Ось кан
            ZapOtmet(POl1, -85, 20, 0, ox44)
            ZapOtmet(HAT(njc) - POl1, -100, 20, 0, ox44)
            ' The -115 row adds DLOK(…, 12) to the HAT - POl1 depth shown in the row above it.
            ZapOtmet(HAT(njc) - POl1 + DLOK(Nse(njc), 12), -115, 20, 0, ox44)

            ZapDlina(-160, 15)
            ZapRassto(-170, 20)

            tw5(0) = PAB(njc) * 10
            tw5(1) = Верх_Табл - 195
            ' A .abl slot that is Nothing or holds a single space writes nothing. Its text sits
            ' 195 below the table top, and the Osnov_to text sits 135 below it.
            If Abris_to(njc) = Nothing Then
            ElseIf Abris_to(njc) = " " Then
            Else
                qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)
            End If


            tw5(1) = Верх_Табл - 135
            If Osnov_to(njc) = Nothing Then
            ElseIf Osnov_to(njc) = " " Then
            Else

                Text = ThisDrawing.ModelSpace.AddText(Osnov_to(njc), tw5, 2.3)
            End If
            If njc <> Konris Then
                LinePazm(-10)
                LinePazm(-25)
                LinePazm(-40) : LinePazm(-55) : LinePazm(-70) : LinePazm(-85) : LinePazm(-100)
                LinePazm(-115) : LinePazm(-130) : LinePazm(-145) : LinePazm(-160)
                LinePazm(-170)
                LinePazm(-190)
                LinePazm(-200)
            End If
            ZapPlanOTR(-190)
        Next njc
        Подпись_Футляра(-5, -190)
        znip = 0
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlan(-190)
            ' Points with No up to 21 are numbered in order from 1. Each number goes at absolute Y
            ' -5, 2 units left of the column.
            If No(njc) <= 21 Then
                znip = znip + 1
                tw1(1) = -5 : tw1(0) = PAB(njc) * 10 - 2 : qText = ThisDrawing.ModelSpace.AddText(Str(znip), tw1, 2.8)
            End If
        Next njc
    End Sub
    Public Sub ZapTabT_4(ByVal Razph)
        Dim iVid
        Dim iY As Integer
        Dim ЭМ As Integer
        If Dir(DirR + Names + ".abl") = "" Then GoTo L1
        iVid = FreeFile()
        FileOpen(iVid, DirR + Names + ".abl", OpenMode.Input)

        For iY = 1 To 211
            Input(iVid, Abris_to(iY)) : Input(iVid, Osnov_to(iY))
        Next iY : FileClose(iVid)
L1:
        Razph = -260
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tp_4.dwg"
        If Dir(Stroka) <> "" Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next njc
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            If Nse(njc) <> Nse(njc - 1) Then

            End If
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -25, 20, Cka_H(njc), ox51)
            LinePazm(-25)
            ZapOtmet(HAT(njc), -40, 20, Cka_Hat(njc), ox42)
            ' Row map for TEP_Kan: POT1 at -55, axis at -70, POl1 at -85, column 11 at -100, HAT -
            ' POl1 at -115, h - POl1 at -130, HAT - POT1 at -145 and h - POT1 at -160.
            TEP_Kan(-55, -85, -70, -100, -145, -160, -115, -130)
            ZapDlina(-205, 15)
            ZapRassto(-215, 20)

            tw5(0) = PAB(njc) * 10
            tw5(1) = Верх_Табл - 240
            If Abris_to(njc) = Nothing Then
            ElseIf Abris_to(njc) = " " Then
            Else
                qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)
            End If


            tw5(1) = Верх_Табл - 180
            If Osnov_to(njc) = Nothing Then
            ElseIf Osnov_to(njc) = " " Then
            Else

                Text = ThisDrawing.ModelSpace.AddText(Osnov_to(njc), tw5, 2.3)
            End If
            If njc <> Konris Then
                LinePazm(-10)
                LinePazm(-25)
                LinePazm(-40) : LinePazm(-55) : LinePazm(-70) : LinePazm(-85) : LinePazm(-100)
                LinePazm(-115) : LinePazm(-130) : LinePazm(-145) : LinePazm(-160) : LinePazm(-175)
                LinePazm(-190)
                LinePazm(-205)
                LinePazm(-215)
                LinePazm(-235)
                LinePazm(-245)
            End If
            ZapPlanOTR(-235)
        Next njc
        ЭМ = 0
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlan(-235)
            If No(njc) <= 21 Then
                ЭМ = ЭМ + 1
                tw1(1) = -5 : tw1(0) = PAB(njc) * 10 - 2 : qText = ThisDrawing.ModelSpace.AddText(Str(ЭМ), tw1, 2.8)
                ZapEeCH(-175)
            End If
        Next njc
        ZapEeCH(-175)

    End Sub
    '
    ' ====================          Table база данных TN-1
    Public Sub ZapTabTn_1(ByVal Razph)
        Razph = 110
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tn_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next njc
        Подпись_Футляра(-5, -110)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), 2)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), 2)
            Dim CS

            ' CS is OKT less DLOK(…, 5). It is printed at -60, and a value 0.1 lower is printed at
            ' -45.
            CS = OKT(njc) - DLOK(Nse(njc), 5)

            ZapOtmet(CS, -60, 20, 0, 2)
            ZapOtmet(CS - 0.1, -45, 20, 0, 2)
            ZapNomToch(-90, 20)
            ZapDlina(-75, 15)
            If njc <> Konris Then
                LinePazm(-60)
                LinePazm(-75)
                LinePazm(-90)
                LinePazm(-110)
            End If

            ZapUgol(-110)
            ZapPlan(-110)

            ZapPlanOTR(-110)
        Next njc
        ZapEeCH(-90)



    End Sub
    ' ====================          Table база данных TN-2
    Public Sub ZapTabTn_2(ByVal Razph)
        Razph = 110
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tn_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : ZapPlanOTR(-115)
        Next njc

        Подпись_Футляра(-5, -115)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox41)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            LinePazm(-15)
            Dim CS : CS = OKT(njc) - DLOK(Nse(njc), 5)
            ZapOtmet(CS, -60, 20, 0, ox44)
            ZapOtmet(CS - 0.1, -45, 20, 0, ox44)
            ZapNomToch(-90, 20)
            ZapDlina(-75, 15)
            If njc <> Konris Then
                LinePazm(-60)
                LinePazm(-75)
                LinePazm(-90)
                ' ZapRassto_GG shares Pas_t with ZapRassto, so only one of the two should run in a
                ' given table.
                ZapRassto_GG(-95, 20)
                LinePazm(-95)
            End If
            ZapUgol(-115) : ZapPlan(-115)
            LinePazm(-115)
        Next njc
        ZapEeCH(-90)

    End Sub
    ' ====================          Table база данных TN-3
    Public Sub ZapTabTn_3(ByVal Razph)
        Razph = 140
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tn_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10

        Next njc
        Подпись_Футляра(-5, -110)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), 2)

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), 2)
            Dim CS : CS = OKT(njc) - DLOK(Nse(njc), 5)
            ZapOtmet(CS, -60, 20, 0, 2)
            ZapOtmet(CS - 0.1, -45, 20, 0, 2)
            ' A separate CS - h depth appears only where h and HAT differ by more than 0.1.
            ' Otherwise only the row line is drawn.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(CS - h(njc), -75, 20, 0, 2)
            End If
            If Math.Abs(HAT(njc) - h(njc)) < 0.1 Then LinePazm(-75)
            ZapOtmet(CS - HAT(njc), -90, 20, 0, 2)
            ZapNomToch(-120, 20)
            ZapDlina(-105, 15)
            If njc <> Konris Then
                LinePazm(-90)
                LinePazm(-105)
                LinePazm(-120)
                LinePazm(-140)
            End If
            ZapUgol(-140)
            ZapPlan(-140)
            ZapPlanOTR(-140)
        Next njc
        ZapEeCH(-120)

    End Sub
    ' ====================          Table база данных Tn-4
    Public Sub ZapTabTn_4(ByVal Razph)
        Razph = 140
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tn_4.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10

        Next njc
        Подпись_Футляра(-5, -110)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 : LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), 2)

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), 2)
            Dim CS : CS = OKT(njc) - DLOK(Nse(njc), 5)
            ZapOtmet(CS, -60, 20, 0, 2)
            ZapOtmet(CS - 0.1, -45, 20, 0, 2)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(CS - h(njc), -75, 20, 0, 2)
            End If
            If Math.Abs(HAT(njc) - h(njc)) < 0.1 Then LinePazm(-75)
            ZapNomToch(-90, 20)
            ZapDlina(-90, 15)
            If njc <> Konris Then
                LinePazm(-90)
                LinePazm(-105)
                LinePazm(-125)
            End If
            ZapUgol(-125)
            ZapPlan(-125)
            ZapPlanOTR(-125)
        Next njc
        ZapEeCH(-105)

    End Sub


    ''' <summary>
    ''' Draws the slope row: consecutive segments with the same Ykl are merged into one cell. When
    ''' the slope changes, the cell is closed with a diagonal plus the slope value (×1000) and the
    ''' run length Dli_t. Dli_t then restarts with the current segment.
    ''' </summary>
    Public Sub ZapDlina(ByVal Y_kor, ByVal Smech)
        Dim slopeScale As Integer
        If Mid(Names, 1, 1) = "B" Then slopeScale = CInt(Val(ox29))
        If Mid(Names, 1, 1) = "K" Then slopeScale = CInt(Val(ox29))
        If Mid(Names, 1, 1) = "T" Then slopeScale = CInt(Val(ox49))
        If Mid(Names, 1, 1) = "G" Then slopeScale = CInt(Val(ox59))
        slopeScale = 1000
        ' tw1 is the bottom edge and tw2 the top edge of the cell. Smech is its height, which is
        ' 10 in every call here.
        tw1(1) = Верх_Табл + Y_kor
        tw2(1) = Верх_Табл + Y_kor + Smech
        ' A zero-length previous segment shifts X 50 units left while the cell is drawn. The last
        ' line of this method adds Shag back, so tw1(0) is returned unchanged.
        Dim Shag : Shag = 0 : If dl(njc - 1) < 0.01 Then Shag = -50
        tw1(0) = tw1(0) + Shag
        ' The first point only starts the run; nothing is drawn until a later point ends it.
        If NaCris <> njc Then
            ' An unchanged slope, or a previous segment shorter than 0.1, keeps the run open and
            ' only adds dl(njc) at L1.
            If Math.Abs(Ykl(njc) - Ykl(njc - 1)) < 0.00001 Then GoTo L1
            If dl(njc - 1) < 0.1 Then GoTo L1
            ' tw2(0) is the X where the run began: the accumulated length times AX times
            ' 10, measured back from the current point.
            tw2(0) = tw1(0) - Dli_t * AX * 10 : tw4(0) = tw1(0)
            Dim XX As Integer

            ' A non-positive slope draws the diagonal from the top of the run's start to the
            ' bottom of the current column. The slope text goes at the top right and the length at
            ' the bottom left.
            If Ykl(njc - 1) <= 0 Then
                tw2(1) = Верх_Табл + Y_kor + Smech
                tw4(1) = tw2(1)
                tw1(1) = Верх_Табл + Y_kor
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
                tw3(0) = tw1(0)
                tw3(1) = tw2(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw3)
                lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw1)
                lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030

                tw3(1) = tw2(1) - 3
                If Mid(Names, 1, 1) = "B" Then XX = ox25
                If Mid(Names, 1, 1) = "K" Then XX = ox25
                If Mid(Names, 1, 1) = "T" Then XX = ox46
                If Mid(Names, 1, 1) = "G" Then XX = ox56
                slopeScale = 1000
                ' The slope is shown as an absolute per-mille integer. For example, Ykl -0.005
                ' prints "5".
                Stroka = String.Format("{0:n0}", Math.Abs(Ykl(njc - 1) * slopeScale))

                ' The text width is estimated as 2 units per character, so a 2-character slope is
                ' placed 4 units left of the column.
                Smech = Len(Stroka) * 2
                tw3(0) = tw1(0) - Smech
                Zap_Toc()
                If Dli_t <> 0 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)

                tw3(0) = tw2(0) + 0.2
                tw3(1) = tw1(1) + 1
                If Mid(Names, 1, 1) = "B" Then XX = ox26
                If Mid(Names, 1, 1) = "K" Then XX = ox26
                If Mid(Names, 1, 1) = "T" Then XX = ox47
                If Mid(Names, 1, 1) = "G" Then XX = ox57
                Stroka = String.Format("{0:n2}", Dli_t)

                Zap_Toc()
                If Dli_t <> 0 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
                GoTo L0
            End If
            ' A positive slope mirrors the cell: the diagonal rises from the bottom of the start
            ' to the top of the current column. The length goes top right and the slope bottom
            ' left.
            tw1(1) = Верх_Табл + Y_kor + Smech
            tw2(1) = Верх_Табл + Y_kor
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            tw3(0) = tw1(0)
            tw3(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw1)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            tw3(1) = tw2(1) + 3
            ' Run lengths under 1 are not labelled in the rising case.
            If Dli_t >= 1 Then
                If Mid(Names, 1, 1) = "B" Then XX = ox26
                If Mid(Names, 1, 1) = "K" Then XX = ox26
                If Mid(Names, 1, 1) = "T" Then XX = ox47
                If Mid(Names, 1, 1) = "G" Then XX = ox57
                Stroka = String.Format("{0:n2}", Dli_t)
                Zap_Toc()
                Smech = Len(Stroka) * 2
                tw3(0) = tw1(0) - Smech * 0.8
                If Dli_t <> 0 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
            End If
            tw3(0) = tw2(0) + 0.3
            tw3(1) = tw1(1) - 3

            ' Slopes with a magnitude above 1 are not labelled in the rising case.
            If Math.Abs(Ykl(njc - 1)) <= 1 Then
                If Mid(Names, 1, 1) = "B" Then XX = ox25
                If Mid(Names, 1, 1) = "K" Then XX = ox25
                If Mid(Names, 1, 1) = "T" Then XX = ox46
                If Mid(Names, 1, 1) = "G" Then XX = ox56

                Stroka = String.Format("{0:n0}", Math.Abs(Ykl(njc - 1) * slopeScale))
                Zap_Toc()
                If Dli_t <> 0 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
            End If

' Closing a run draws the row line, clears Dli_t and makes the current column the start of the
' next run.
L0:
            LinePazm(Y_kor)
            Dli_t = 0
            tw2(0) = tw1(0)
        End If

' The run includes dl(njc), the segment leaving this point. Removing Shag returns tw1(0) to the
' column it had on entry.
L1:     Dli_t = Dli_t + dl(njc) : tw1(0) = tw1(0) - Shag
    End Sub
    ''' <summary>
    ''' Draws the distance row: segments are summed in Pas_t until a point with No at most 20. That
    ''' point gets a tick, and the total is printed centred over the span it covers.
    ''' </summary>
    Public Sub ZapRassto(ByVal Y_kor, ByVal Smech)
        tw1(1) = Верх_Табл + Y_kor
        tw1(2) = 0
        tw2(0) = tw1(0)
        tw2(1) = Верх_Табл + Y_kor + 10
        tw1(2) = 0

        ' A nonzero Pas_t means a run is already open, so the opening tick is not drawn again.
        If Pas_t <> 0 Then GoTo L1
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030

' Points with No above 20 only add to the run. For example, segments of 10, 15 and 20, where the
' middle points have No above 20, end in one label "45,00".
L1:     If No(njc) <= 20 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            ' Centres the label half a run back from the current point. For example, Pas_t = 40
            ' with AX = 1 puts it 200 units to the left.
            tw2(0) = tw1(0) - Pas_t * AX * 0.5 * 10 : tw2(1) = Верх_Табл + Y_kor + 5

            Dim XX As Double

            If Mid(Names, 1, 1) = "B" Then XX = ox27
            If Mid(Names, 1, 1) = "K" Then XX = ox27
            If Mid(Names, 1, 1) = "T" Then XX = ox48
            If Mid(Names, 1, 1) = "G" Then XX = ox58
            Stroka = String.Format("{0:n2}", Pas_t)

            Zap_Toc()
            ' Totals of 0.9 or less get a tick but no text.
            If Math.Abs(Pas_t) > 0.9 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            LinePazm(Y_kor)
            Pas_t = 0
        End If
        Pas_t = Pas_t + dl(njc)
    End Sub
    '
    Public Sub ZapRassto_GG(ByVal Y_kor, ByVal Smech)
        ' Same accumulation as ZapRassto but with half-height ticks, one decimal and a 0.09 text
        ' threshold. No row line is drawn when a run closes.
        tw1(1) = Верх_Табл + Y_kor
        tw1(2) = 0
        tw2(0) = tw1(0)
        tw2(1) = Верх_Табл + Y_kor + 5
        tw1(2) = 0
        If Pas_t <> 0 Then GoTo L1
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
L1:     If No(njc) <= 20 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            tw2(0) = tw1(0) - Pas_t * AX * 0.5 * 10 : tw2(1) = Верх_Табл + Y_kor + 2
            Stroka = String.Format("{0:n1}", Pas_t)

            Zap_Toc()
            If Math.Abs(Pas_t) > 0.09 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            Pas_t = 0
        End If
        Pas_t = Pas_t + dl(njc)
    End Sub
    ''' <summary>
    ''' Draws one row segment at Верх_Табл + Y_kor from the current point to the next, using PAB
    ''' alone. Nothing is drawn at Konris.
    ''' </summary>
    Public Sub LinePazm(ByVal Y_kor As Object)
        If njc <> Konris Then
            tw2(0) = PAB(njc) * 10 : tw2(1) = Верх_Табл + Y_kor : tw2(2) = 0
            tw3(0) = PAB(njc + 1) * 10 : tw3(1) = Верх_Табл + Y_kor : tw3(2) = 0

            ' A segment with dl(njc) of 0.001 or less gets no line, which leaves a gap in the row.
            If dl(njc) > 0.001 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030

        End If
    End Sub
    ' ====================          LinePazm
    Public Sub LinePazm1(ByVal Y_kor As Object)
        ' Draws the row across the whole span in one line, from NaCris to Konris, whatever the dl
        ' values.
        tw2(0) = PAB(NaCris) * 10 : tw2(1) = Верх_Табл + Y_kor : tw2(2) = 0
        tw3(0) = PAB(Konris) * 10 : tw3(1) = Верх_Табл + Y_kor : tw3(2) = 0
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
        lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
    End Sub
    ' ====================          Отметки
    Public Sub ZapOtmet(ByVal Vel_Ot As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, _
    ByVal Forma_Podprf As Integer)
        ' Writes one value rotated a quarter turn at the current column, 1 above the row. tw5
        ' takes a copy of the position so that the nudge below does not alter tw1.
        tw1(1) = Верх_Табл + Y_kor + 1 : tw1(2) = 0 : tw5(0) = tw1(0) : tw5(1) = tw1(1)
        ' After a previous segment shorter than 1.5, the text moves 2.5 right so that it does not
        ' sit on top of the previous column's text.
        If dl(njc - 1) < 1.5 Then tw5(0) = tw5(0) + 2.5
        Dim oldColor
        oldColor = ThisDrawing.GetVariable("cecolor")
        ' A formatted string that begins with "." gets " 0" put in front of it.
        Stroka = String.Format("{0:n2}", Vel_Ot) : If Mid(Stroka, 1, 1) = "." Then Stroka = " 0" + Stroka
        Zap_Toc()
        ' 1.570796326794895 is a quarter turn in radians, so the text reads upward.
        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5) : Text.Rotate(tw5, 1.570796326794895)
        ' The row line to the next point is drawn for every written value except at the last
        ' point.
        If njc < Konris Then LinePazm(Y_kor)

        ' Posl_To records the last column at which a value was written.
        Posl_To = tw1(0)

    End Sub
    ' ====================          Отметки
    Public Sub DbZapOtmet(ByVal Vel_Ot1 As Double, ByVal Vel_Ot2 As Double, ByVal Y_kor As Double, ByVal Smech As Double, _
    ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer)
        ' Writes two values 1.5 either side of the column, separated by a 6-unit vertical line
        ' that starts 1 unit above the text base.
        tw1(1) = Верх_Табл + Y_kor + 1 : tw1(2) = 0 : tw5(0) = tw1(0) - 1.5 : tw5(1) = tw1(1)
        If dl(njc - 1) < 1.5 Then tw5(0) = tw5(0) + 2.5
        Dim oldColor
        oldColor = ThisDrawing.GetVariable("cecolor")
        Stroka = String.Format("{0:n2}", Vel_Ot1) : Zap_Toc()
        ' For example, 2.345 and 2.349 print as "   --" on the left and "2,35" on the right.
        If Math.Abs(Vel_Ot1 - Vel_Ot2) < 0.01 Then Stroka = "   --"
        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5) : Text.Rotate(tw5, 1.570796326794895)
        tw2(2) = 0 : tw2(0) = tw1(0) - 1.5 : tw2(1) = tw1(1) + 1
        tw3(2) = 0 : tw3(0) = tw1(0) - 1.5 : tw3(1) = tw1(1) + 7
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3) : tw5(0) = tw1(0) + 1.5
        Stroka = String.Format("{0:n2}", Vel_Ot2)
        Zap_Toc() : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5) : Text.Rotate(tw5, 1.570796326794895)
        tw5(0) = tw1(0) : If njc < Konris Then LinePazm(Y_kor)

        Posl_To = tw1(0)
    End Sub

    ''' <summary>
    ''' Same as ZapOtmet but without the short-segment nudge and without a row line, so callers that
    ''' thin out columns do not get stray segments.
    ''' </summary>
    Public Sub ZapOtmet1(ByVal Vel_Ot As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, _
    ByVal Forma_Podprf As Integer)
        tw1(1) = Верх_Табл + Y_kor + 1 : tw1(2) = 0 : tw5(0) = tw1(0) : tw5(1) = tw1(1)
        Stroka = String.Format("{0:n2}", Vel_Ot)
        Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 1.570796326794895)

        Posl_To = tw1(0)
    End Sub
    ''' <summary>
    ''' Y_kor is used as an absolute Y, not offset by Верх_Табл. The X comes from tw1(0) as set by
    ''' NomPik.
    ''' </summary>
    Public Sub ZapOtmet_piket(ByVal Vel_Ot As Double, ByVal Y_kor As Double)
        tw5(0) = tw1(0) : tw5(1) = Y_kor + 1 : Stroka = String.Format("{0:n2}", Vel_Ot)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5) : qText.Rotate(tw5, 1.570796326794895)


    End Sub

    ''' <summary>
    ''' Replaces every "." in Stroka with ",". For example, "12.50" becomes "12,50", and a string
    ''' without dots is left unchanged.
    ''' </summary>
    Public Sub Zap_Toc()
        Dim i, Lena : Lena = Len(Stroka) : Dim Strokaa As String : Strokaa = ""
        For i = 1 To Lena
            If Mid(Stroka, i, 1) = "." Then Strokaa = Strokaa + "," Else Strokaa = Strokaa + Mid(Stroka, i, 1)
        Next i
        Stroka = Strokaa
    End Sub


    '
    Public Sub Koord_pl(ByVal Vel_Ot, ByVal Vel_cka, ByVal Y_kor)
        ' The "X=" label sits 12 above the row, and the "Y=" label sits 2.7 to its right. Both are
        ' rotated a quarter turn and use commas for decimals.
        tw1(1) = Верх_Табл + Y_kor + 10 : tw5(0) = tw1(0) : tw5(1) = tw1(1) + 2
        Stroka = "X=" + String.Format("{0:n2}", Vel_Ot)
        Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5) : qText.Rotate(tw5, 1.570796326794895) : tw5(0) = tw5(0) + 2.7
        Stroka = "Y=" + String.Format("{0:n2}", Vel_cka)
        Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5) : qText.Rotate(tw5, 1.570796326794895)
    End Sub
    '
    ' ====================          Номер точки
    Public Sub ZapNomToch(ByVal Y_kor, ByVal Smech)
        tw1(1) = Верх_Табл + Y_kor + 6 : Stroka = " " : qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
    End Sub
    ' ====================          Пикеты
    Public Sub ZapPiket(ByVal Y_kor)
        ' A picket entry holding a single space is skipped; any other text is written at size 1.9
        ' and rotated upward.
        tw5(0) = tw1(0) : tw5(1) = Верх_Табл + Y_kor + 2 : tw5(2) = 0
        If Pik_et(njc) <> " " Then Text = ThisDrawing.ModelSpace.AddText(Pik_et(njc), tw5, 1.9)
        If Pik_et(njc) <> " " Then Text.Rotate(tw5, 1.570796326794895)
    End Sub
    ' ====================          Номер участка
    Public Sub ZapRazDelit(ByVal Y_kor)
        ' Draws a 15-unit divider at the first point, at Nz, and wherever the section Nse changes.
        If njc = 1 OrElse njc = Nz OrElse Nse(njc) <> Nse(njc - 1) Then
            tw1(1) = Верх_Табл + Y_kor
            tw3(1) = Верх_Табл + Y_kor + 15 : tw3(0) = tw1(0)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
        End If
    End Sub
    ' ====================          Подписи в низу
    Public Sub ZapPlan(ByVal Y_kor)
        ' Chooses between a named block and the PodPlan text for the plan row. When
        ' EckPlan(No(njc)) names a block in the drawing, that block is inserted; otherwise
        ' PodPlan(No(njc)) is written at two heights with short ticks.
        Stroka = PodPlan(No(njc)) : Stroka = EckPlan(No(njc))

        ' "Nol" or an empty string means no entry for that No.
        If Stroka = "Nol" Or Stroka = "" Then GoTo L1
        tw3(2) = 0 : tw1(2) = 0 : tw3(0) = tw1(0)
        tw4(2) = 0 : tw4(0) = tw1(0)
        tw1(1) = Верх_Табл + Y_kor + 12 : tw3(1) = tw1(1) + 4 : tw4(1) = tw3(1) - 1
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
        tw1(1) = Верх_Табл + Y_kor + 8 : tw3(1) = tw1(1) - 4 : tw4(1) = tw3(1) - 2.5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
        Dim NOMKO As String
        NOMKO = NOMKOL(njc) : If No(njc) < 20 Then Stroka = Stroka + NOMKO
L1:     Stroka = EckPlan(No(njc)) : If Stroka = "Nol" Or Stroka = "" Then GoTo L3
        ' Entries with No under 40 sit 8 units higher than the rest.
        tw1(1) = Верх_Табл + Y_kor + 2 : If No(njc) < 40 Then tw1(1) = Верх_Табл + Y_kor + 10
        Kol_L = ThisDrawing.Blocks.Count

        Dim k As Long
        ' Walks the drawing's block table by index. A name not found there falls through to the
        ' PodPlan text.
        For k = 0 To Kol_L - 1
            If Stroka = ThisDrawing.Blocks.Item(k).Name Then GoTo L2
        Next k
        GoTo L3
L2:     NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.5, 0.5, 0.5, 1.570796326794895, 1, 1, 1, 1)
        Stroka = NOMKOL(njc) : If Stroka = "0" Or Stroka = "" Then GoTo L4
        tw5(0) = tw1(0) : tw5(1) = tw1(1) + 3
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.0)
        GoTo L4
' The PodPlan text is written twice, at +2 and at +15, each beside a short vertical tick, with a
' third tick from +18 to +20.
L3:     Stroka = PodPlan(No(njc)) : If Stroka = "Nol" Or Stroka = "" Then GoTo L4
        tw1(1) = Верх_Табл + Y_kor : tw2(1) = Верх_Табл + Y_kor + 2 : tw2(0) = tw1(0) : tw5(0) = tw2(0) + 1 : tw5(1) = tw2(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2) : qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.0)
        qText.Rotate(tw5, 1.570796326794895) : tw1(1) = Верх_Табл + Y_kor + 5 : tw2(1) = Верх_Табл + Y_kor + 15
        tw5(1) = tw2(1) : lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.0) : qText.Rotate(tw5, 1.570796326794895)
        tw1(1) = Верх_Табл + Y_kor + 18 : tw2(1) = Верх_Табл + Y_kor + 20
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
' No 160 marks where a stretch begins: its PAB and a centre 15 above the row are stored. No 161
' ends the stretch.
L4:     If No(njc) = 160 Then kotlo = PAB(njc) : center(0) = PAB(njc) * 10 : center(1) = Верх_Табл + Y_kor + 15
        If No(njc) = 161 Then
            If kotlo = 0 Then GoTo L5
            ' The "kotlovan" block is stretched in X to span the stretch. For example, a start at
            ' 2.0 and an end at 3.2 give an X scale of 12.
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(center, "kotlovan", (PAB(njc) - kotlo) * 10, 10, 1, 0, 1, 1, 1, 1)
        End If
L5:
    End Sub
    ' ====================          Подписи в низу
    Public Sub ZapPlanOTR(ByVal Y_kor)
        ' halfWidth is the offset from the band's centre line at Y_kor + 10. For "T" names it
        ' depends on DLOK(…, 16). For example, type 3 gives lines at Y_kor + 8.5 and Y_kor + 11.5.
        Dim halfWidth : halfWidth = 0.6 : If Mid(Names, 1, 1) = "T" And OKT(njc) < h(njc) Then halfWidth = 1.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 1 Then halfWidth = 0.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 2 Then halfWidth = 0.7
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 3 Then halfWidth = 1.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 4 Then halfWidth = 1.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 5 Then halfWidth = 0.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 6 Then halfWidth = 0.5

        ' Other names get a narrow pair at ±0.2 and a dashed centre line. A second pair at ±0.9 is
        ' added only when DLOK(…, 1) does not exceed DLOK(…, 9).
        If Mid(Names, 1, 1) <> "T" Then
            halfWidth = 0.2

            LinePazm(Y_kor + 10 + halfWidth) 'ПодПланом1
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            LinePazm(Y_kor + 10 - halfWidth) 'ПодПланом1
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            LinePazm(Y_kor + 10) 'ПодПланом1
            If njc <> Konris And dl(njc) > 0.001 Then lineLi.LinetypeScale = 0.3
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            ' LinetypeScale 0.3 is applied only when the centre line was actually drawn; the check
            ' mirrors LinePazm's own condition.
            If DLOK(Nse(njc), 1) > DLOK(Nse(njc), 9) Then Exit Sub
            halfWidth = 0.9
            LinePazm(Y_kor + 10 + halfWidth) 'ПодПланом1
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            LinePazm(Y_kor + 10 - halfWidth) 'ПодПланом1
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
        Else

            LinePazm(Y_kor + 10 + halfWidth) 'ПодПланом1
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030

            LinePazm(Y_kor + 10 - halfWidth) 'ПодПланом1
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            If DLOK(Nse(njc), 1) > DLOK(Nse(njc), 9) Then Exit Sub

            LinePazm(Y_kor + 10) 'ПодПланом1
            If njc <> Konris And dl(njc) > 0.001 Then lineLi.LinetypeScale = 0.3
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            ' Only type 2 gets the extra outer pair at ±3.5.
            If DLOK(Nse(njc), 16) <> 2 Then Exit Sub
            halfWidth = 3
            LinePazm(Y_kor + 10 - 3.5)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            LinePazm(Y_kor + 10 + 3.5)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030


        End If

    End Sub

    Public Sub ZapUgol(ByVal Y_kor)
        ' tw1(1) is set before the early exit, so callers see it moved even when no angle is
        ' drawn. A zero-length segment on either side skips the mark.
        tw1(1) = Верх_Табл + Y_kor + 10 : If dl(njc) = 0 Or dl(njc - 1) = 0 Then Exit Sub
        CalcLineAngle(njc, njc + 1)
        ' Turns of at most 0.157 radians (π/20, or 9 degrees) are not marked.
        If Math.Abs(Ygol) <= 0.15707963267948952 Then Exit Sub
        ' Ygl_to stores the supplement of the turn in degrees. arcN then draws the angle at tw1.
        Ygl_to(njc) = 180 - Math.Abs(Ygol * 180 / Pi0) : arcN()
        tw1(1) = Верх_Табл + 10 : Stroka = NOMKOL(njc)
        If Mid(Names, 1, 1) = "B" Then Stroka = NOMKOL(njc)

        ' The label sits higher for a negative Ygol so that it clears the mark drawn on that side.
        ' These Y values are absolute.
        tw5(1) = Y_kor + 5 : If Ygol < 0 Then tw5(1) = Y_kor + 14
        tw5(0) = tw1(0) - 5
        If NOMKOL(njc) <> " " Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.0)
    End Sub
    '###################         End Table       ####################################
    Public Sub ZapEeCH(ByVal Y_kor)
        ' Draws the section summary row: a boundary at X 0, then a boundary and a label wherever
        ' the section changes, after a zero-length segment, and at the last point.
        tw1(0) = 0 : tw2(0) = 0
        tw1(1) = Верх_Табл + Y_kor
        tw2(1) = Верх_Табл + Y_kor + 15
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
        Dim pod_razryv : pod_razryv = 0
        Dim jc As Integer
        ' jc = Nz always reaches L0, so the last section is closed even when Nse does not change
        ' there.
        For jc = 2 To Nz
            If jc <> Nz Then
                ' A zero-length previous segment only moves the section start pod_razryv; it draws
                ' nothing.
                If dl(jc - 1) < 0.01 Then GoTo L1
                If dl(jc) < 0.01 Then GoTo L0
                ' Inside a section nothing is drawn, and pod_razryv keeps the section's start.
                If Nse(jc - 1) = Nse(jc) Then Continue For
            End If

L0:         tw1(0) = pod_razryv : tw2(0) = pod_razryv
            tw1(1) = Верх_Табл + Y_kor : tw2(1) = Верх_Табл + Y_kor + 15
            tw1(0) = PAB(jc) * 10 : tw2(0) = PAB(jc) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
            ' The label is centred between the section start and the previous point. For example,
            ' a start at 0 and a previous point at 8 give X = 40.
            tw4(0) = (pod_razryv + (PAB(jc - 1) - pod_razryv) * 0.5) * 10
            Stroka = Str(Nse(jc - 1)) + "-" + Str(Nse(jc - 1))
            tw4(1) = Верх_Табл + Y_kor + 9
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 3)

            tw4(0) = tw4(0) - 5

            ' Adding 0.0005 before Int keeps values such as 0.4999999 printing as 500. For
            ' example, DLOK 0.5, 0.3 and 0.1 in columns 2, 1 and 11 give " 500x 400h" before
            ' CleaTab.
            Stroka = Str(Int((DLOK(Nse(jc - 1), 2) + 0.0005) * 1000)) + "x" + Str(Int((DLOK(Nse(jc - 1), 1) + DLOK(Nse(jc - 1), 11) + 0.0005) * 1000)) + "h"
            Stroka = CleaTab(Stroka)

            tw4(1) = Верх_Табл + Y_kor + 3
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 3)

            tw1(0) = tw4(0) : tw2(0) = tw4(0) + 20 : tw1(1) = Верх_Табл + Y_kor + 8 : tw2(1) = Верх_Табл + Y_kor + 8
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
' The next section starts at this point, in PAB units.
L1:         pod_razryv = PAB(jc)
        Next jc
    End Sub
    '########################################################
    Public Sub ZaMyk(ByVal Y_kor)
        ' Draws closing verticals from Y 0 to Y_kor, absolute and without Верх_Табл, at the first
        ' and last points and after every zero-length segment.
        tw1(1) = 0 : tw2(1) = Y_kor
        Dim jc As Integer
        For jc = NaCris To Konris
            tw1(0) = PAB(jc) * 10 : tw2(0) = tw1(0)
            If jc <> NaCris And jc <> Konris Then
                ' An ordinary interior point gets no closing line.
                If dl(jc - 1) > 0.01 Then Continue For

                tw1(0) = tw1(0) - 50 : tw2(0) = tw1(0)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
                tw1(0) = tw1(0) + 50 : tw2(0) = tw1(0)
            End If
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030

        Next jc
    End Sub
    '
    '
    ' Read Podprf.Pro
    Public Sub ReadPodPrf()
        ' Defaults are set first, so a missing or short file leaves them in place.
        Bv = "1" : Kv = "1" : Gpv = "1P" : Gnv = "1" : Tpv = "1" : Tnv = "1"
        Komp_St = "1" : Koef_mas = 1
        ' Any read error jumps to the close, keeping the fields read so far and the defaults for
        ' the rest.
        On Error GoTo L0
        If Dir(DirR + "Podprf.pro") = "" Then GoTo L1
        FileOpen(1, DirR + "Podprf.pro", OpenMode.Input)
        ' Fields are read positionally, so the file must list them exactly in this order.
        Input(1, Bv) : Input(1, Kv) : Input(1, Gpv) : Input(1, Gnv) : Input(1, Tpv) : Input(1, Tnv)
        Input(1, Komp_St) : Input(1, Koef_mas)
        ' Int drops the fractional part of both values after reading.
        Komp_St = Int(Komp_St)
        Koef_mas = Int(Koef_mas)
        Input(1, H_srift)
        Input(1, Raz_ruv)
        Input(1, l_line)
        Input(1, Color_Co(1)) : Input(1, Color_Co(2)) : Input(1, Color_Co(3)) : Input(1, Color_Co(4))
        Input(1, Color_Co(5)) : Input(1, Color_Co(6))
        Input(1, Color_Co(7)) : Input(1, Color_Co(8)) : Input(1, Color_Co(9)) : Input(1, Color_Co(10))
        Input(1, Color_Co(11)) : Input(1, Color_Co(12))
        Input(1, Ris_Te) : Input(1, Ris_PerOrd)


        On Error GoTo L0
        Input(1, ox21) : Input(1, ox22) : Input(1, ox23)
        Input(1, ox25) : Input(1, ox26) : Input(1, ox27)
        Input(1, ox29) : Input(1, ox31) : Input(1, ox32)
        Input(1, ox33) : Input(1, ox35) : Input(1, ox36) : Input(1, ox37)
        Input(1, ox41) : Input(1, ox42) : Input(1, ox43)
        Input(1, ox44) : Input(1, ox45) : Input(1, ox46)
        Input(1, ox47) : Input(1, ox48) : Input(1, ox49)
        Input(1, ox51) : Input(1, ox52) : Input(1, ox53)
        Input(1, ox54) : Input(1, ox55) : Input(1, ox56)
        Input(1, ox57) : Input(1, ox58) : Input(1, ox59)
        Dim Skipped$ : Podpic_Внимание = 0 : On Error GoTo L0 : Skipped$ = ""
        ' The first two fields of this block are read into a throwaway string and not kept.
        Input(1, Skipped$) : Input(1, Skipped$) : Input(1, Podpic_glyb) : Input(1, Podpic_poloch)
        Input(1, Podpic_Priv) : Input(1, Podpic_Внимание)
L0:
L1:     FileClose(nom)

    End Sub


    ''' <summary>
    ''' Draws an angular dimension with its vertex at tw1, between a ray 5 units to the left and a
    ''' ray at angle Ygol, then a three-vertex leader that runs 10 units out along Ygol, back to tw1
    ''' and out again.
    ''' </summary>
    Public Sub arcN()
        Dim pointA(2) As Double
        Dim ArcA As AcadObject
        Dim prmText As AcadDimAngular
        Dim pointB(2) As Double

        pointA(0) = tw1(0) : pointA(1) = tw1(1) : pointA(2) = tw1(2)
        pointB(0) = tw1(0) - 5.0# : pointB(1) = tw1(1) : pointB(2) = tw1(2)
        Dim pointC(2) As Double
        ' pointC lies 5 units along the Ygol direction, forming the second leg of the dimension.
        pointC(0) = tw1(0) + 5.0 * Math.Cos(Ygol) : pointC(1) = tw1(1) + 5.0 * Math.Sin(Ygol) : pointC(2) = tw1(2)
        Dim pointD(2) As Double
        pointD(0) = tw1(0) - 5.0# : pointD(1) = tw1(1) + 5.0 * Math.Sin(Ygol) : pointD(2) = tw1(2)
        prmText = ThisDrawing.ModelSpace.AddDimAngular(pointA, pointB, pointC, pointD)
        Dim pointArray(8) As Double
        ' The first and last vertices coincide, so the leader runs out and back along the same
        ' ray.
        pointArray(0) = tw1(0) + 10.0 * Math.Cos(Ygol) : pointArray(1) = tw1(1) + 10.0 * Math.Sin(Ygol) : pointArray(2) = 0.0#
        pointArray(3) = tw1(0) : pointArray(4) = tw1(1) : pointArray(5) = 0.0#
        pointArray(6) = tw1(0) + 10.0 * Math.Cos(Ygol) : pointArray(7) = tw1(1) + 10.0 * Math.Sin(Ygol) : pointArray(8) = 0.0#
        Dim lineType As Integer
        lineType = 1
        ArcA = Nothing

        Dim LeaderObj As Autodesk.AutoCAD.Interop.Common.AcadLeader
        LeaderObj = ThisDrawing.ModelSpace.AddLeader(pointArray, ArcA, lineType)

    End Sub
    '
    '
End Module
