' Draws the tables that sit under a longitudinal profile. Each routine inserts a header block from
' a .dwg file at (-5, Верх_Табл), then walks the points NaCris to Konris, placing each point at x
' = PAB * 10 and writing its values into rows at fixed negative y offsets. A first loop calls
' ZapPlanOTR on the bottom row for every point. A second loop writes elevations, depths, lengths
' and separator lines. The gas routines then store the y of the ground, design and pipe-bottom
' rows in z_h, Z_HAT and z_НизТрубыG. Every helper places its output from the shared tw1, so
' tw1(0) must be set for the current point before each call.
Partial Module ris

    Sub ZapTabGn_2P(ByVal Razph)
        Razph = 115
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\GN_2.dwg"
        ' The header block comes from a path built from Disk and ru. It is inserted once, with one
        ' row, one column and unit scale, at the table's top-left corner in tw1.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        tw5(0) = PAB(NaCris) * 10

        ' This is the first pass, run before any per-point values. It covers the whole point range
        ' on the bottom row, -115.
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-115)
        Next njc
        Подпись_Футляра(-5, -115)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            ' Ground elevation h is written only when it differs from the design elevation HAT by
            ' more than 0.1. For example, HAT 120.35 and h 120.30 differ by 0.05, so the cell
            ' stays empty.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
             ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapDlina(-70, 10)
            ZapRassto(-80, 20)
            ZapPiket(-95)
            ZapPlan(-115)
            ZapUgol(-115)
            LinePazm(-60)
            LinePazm(-70)
            LinePazm(-80)
            LinePazm(-95)
            LinePazm(-115)
        Next njc
        ' These row offsets are stored after drawing so that later code can find the ground,
        ' design and pipe-bottom rows of this table.
        z_h = -15 : Z_HAT = -30 : z_НизТрубыG = -45
        NomPik(-95)
        Подпись_трубы(-5, 50)
    End Sub

    Sub ZapTabGp_1P(ByVal Razph)
        Razph = 155
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\GP_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        Picek_NomR(-135)
        tw5(0) = PAB(NaCris) * 10
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-155)
        Next njc
        Подпись_Футляра(-5, -155)

        For njc = NaCris To Konris
            ' The left-hand marks are written 5 units left of the point. tw1(0) is moved back to
            ' the point's own x below.
            tw1(0) = PAB(njc) * 10 - 5
            tw2(0) = PAB(njc) * 10
            ' The first point, point Nz, and a point whose Nse equals the previous one get no
            ' left-hand marks. Only where Nse changes between neighbours is the bottom, top and
            ' depth written again at the left, shifted by half the difference of DLOK column 1.
            ' For example, 0.219 before and 0.159 after gives +0.03, so a bottom of 118.50 is
            ' written as 118.53.
            If njc = 1 Then
            ElseIf njc = Nz Then
            ElseIf Nse(njc) = Nse(njc - 1) Then
            Else
                ZapOtmet(НизТрубыG(njc) + _
               (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, _
                -45, 20, 0, ox54)
                ZapOtmet(ВерхТрубыG(njc) + _
                          (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, _
                          -60, 20, 0, ox53)
                ' The left-hand depth is measured to the left-hand pipe bottom written above.
                ZapOtmet(HAT(njc) - НизТрубыG(njc) - _
                         (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, _
                         -75, 20, 0, ox55)
            End If
            ' This restores x to the point itself after the left-shifted writes, so every later
            ' call in the loop lands on the point.
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
             ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapOtmet(ВерхТрубыG(njc), -60, 20, 0, ox53)
            ZapOtmet(HAT(njc) - НизТрубыG(njc), -75, 20, 0, ox55)
            ' When ground and design elevations differ, a second depth measured from h is added to
            ' the same -75 row. Its fourth argument is 24 instead of 20.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc) - НизТрубыG(njc), -75, 24, 0, ox55)
            End If
            LinePazm(-75)
            ZapDlina(-110, 10)
            ZapRassto(-120, 10)
            ZapRazDelit(-90)
            ZapPlan(-155)
            ZapUgol(-155)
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
        z_h = -15 : Z_HAT = -30 : z_НизТрубыG = -45
        NomPik(-135)
        Подпись_трубы(-5, 80)
        tw3(0) = 20 : tw3(1) = -95
    End Sub

    Sub ZapTabGp_2P(ByVal Razph)
        Dim a, sa, pb, xU As Double
        Dim hor, by, buh As Integer
        Dim sZapzU As String
        sZapzU = ""
        pb = 0 : xU = 0
        Razph = 155
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\GP_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        tw5(0) = PAB(NaCris) * 10
        ' LinePazm1 draws the upper row lines once before the loop. The lower rows get LinePazm
        ' per point inside the loop.
        LinePazm1(0)
        LinePazm1(-15)
        LinePazm1(-30)
        LinePazm1(-45)
        LinePazm1(-60)
        LinePazm1(-75)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-155)
        Next njc
        Подпись_Футляра(-5, -155)
        ' by and hor hold the index of the last point whose elevations, and respectively depths,
        ' were written. Both start at 0 and are replaced by NaCris on the first pass.
        hor = 0 : by = 0

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ' Elevations are thinned out: a point is written only if it lies more than 0.27 in PAB
            ' beyond the last written one. For example, after 1.00, a point at 1.20 is skipped and
            ' one at 1.30 is written and becomes the new reference.
            If PAB(njc) - PAB(by) > 0.27 Or njc = NaCris Then
                by = njc
                ZapOtmet1(h(njc), -15, 20, Cka_H(njc), ox51)
                ZapOtmet1(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
                ZapOtmet1(НизТрубыG(njc) - xU * 0.001, -45, 20, 0, ox54)
                ZapOtmet1(ВерхТрубыG(njc), -60, 20, 0, ox53)
            End If
            ' Depths use a wider spacing of 0.4, tracked independently in hor, so a point can get
            ' elevations without a depth or the reverse.
            If PAB(njc) - PAB(hor) > 0.4 Or njc = NaCris Then
                hor = njc
                ZapOtmet1(HAT(njc) - НизТрубыG(njc) + xU * 0.001, -75, 20, 0, ox55)
                ' If ground and design differ, a short vertical tick from y -74 to -65 is drawn at
                ' the point's x to separate the two depth values.
                If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                    tw2(0) = tw1(0)
                    tw2(1) = -74
                    tw3(0) = tw1(0)
                    tw3(1) = -65
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    ' This moves the second depth value 3 units right of the tick just drawn at
                    ' the point's x. The shift is taken back out of tw1(0) afterwards.
                    tw1(0) = tw1(0) + 3
                    ZapOtmet1(h(njc) - НизТрубыG(njc), -75, 24, 0, ox55)
                    tw1(0) = tw1(0) - 3
                End If
            End If
            ZapDlina(-110, 10)
            ZapPiket(-135)
            ZapRassto(-120, 10)
            ZapUgol(-155)
            ZapPlan(-155)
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
        z_h = -15 : Z_HAT = -30 : z_НизТрубыG = -45
        NomPik(-135)
        Подпись_трубы(-5, 80)
        tw3(0) = 20 : tw3(1) = -95
        qText = ThisDrawing.ModelSpace.AddText(sZapzU, tw3, 2)
    End Sub

    Sub ZapTabGp_3P(ByVal Razph)
        Dim Zsm As Object
        Dim ch As Integer
        ' Dir returns an empty string when the .abl file is missing. In that case the notes are
        ' not read and the Abris_to entries already in memory are used.
        If Dir(DirR & Names & ".abl") = "" Then GoTo mt11
        ' Razmer pairs of Abris_to and Osnov_to are read from file number 1, so that channel must
        ' not be open elsewhere. Finally closes it even when Input fails, for example on a short
        ' file, and the error still propagates.
        FileOpen(1, DirR & Names & ".abl", OpenMode.Input)
        Try
            For ch = 1 To Razmer
                Input(1, Abris_to(ch))
                Input(1, Osnov_to(ch))
            Next ch
        Finally
            FileClose(1)
        End Try
mt11:
        Razph = 180
        Zsm = 0
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\GP_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        tw5(0) = PAB(NaCris) * 10
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-155)
        Next njc
        Подпись_Футляра(-5, -155)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10 - 5
            If njc = 1 Then
            ElseIf njc = Nz Then
            ElseIf Nse(njc) = Nse(njc - 1) Then
            Else
                ZapOtmet(НизТрубыG(njc) + _
               (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, _
                -45, 20, 0, ox54)
                ZapOtmet(ВерхТрубыG(njc) + _
                          (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, _
                          -60, 20, 0, ox53)
            End If
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
             ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapOtmet(ВерхТрубыG(njc), -60, 20, 0, ox53)
            ' DbZapOtmet gets two depths, from ground h and from design HAT. Each is taken to the
            ' pipe bottom plus half DDA minus half DLOK column 1. For example, h 120.0, bottom
            ' 118.5, DDA 0.2 and DLOK 0.159 give 1.5 + 0.1 - 0.0795 = 1.5205.
            DbZapOtmet(h(njc) - НизТрубыG(njc) + Zsm + _
            DDA(njc) * 0.5 - (DLOK(Nse(njc), 1) * 0.5), _
            HAT(njc) - НизТрубыG(njc) + Zsm + DDA(njc) * 0.5 - _
            (DLOK(Nse(njc), 1) * 0.5), -75, 20, 0, ox55)
            ZapDlina(-110, 10)
            ZapPiket(-137)
            ZapRassto(-120, 10)
            ZapRazDelit(-90)
            ZapPlan(-155)
            ZapUgol(-155)
            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-100)
            LinePazm(-110)
            LinePazm(-120)
            LinePazm(-135)
            LinePazm(-155)
            ZapUgol(-155)
            ' For a String, = Nothing is also true for an empty string, so both cases skip the
            ' note. A single space is skipped by the next test.
            If Abris_to(njc) = Nothing Then GoTo mt1
            ' Each note gets a vertical line from -155 to -165 at tw5(0), with the text 10 units
            ' to its right at y -161. tw5(0) is then advanced by 10 here.
            If Abris_to(njc) <> " " Then
                tw5(1) = -165
                tw4(0) = tw5(0) : tw4(1) = -155
                lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
                tw5(1) = -161 : tw5(0) = tw5(0) + 10
                qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)
            End If
mt1:
            LinePazm(-165)
        Next njc
        z_h = -15 : Z_HAT = -30 : z_НизТрубыG = -45
        NomPik(-135)
        Подпись_трубы(-5, 80)
        tw3(0) = 20 : tw3(1) = -95
    End Sub

    Sub ZapTabT_1(ByVal Razph)
        Dim Zsm As Object
        Razph = 110
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-110)
        Next njc
        For njc = NaCris To Konris
            ' Zsm resets to 0 for each point, so a shift applies only to the point that is too
            ' close to its predecessor.
            Zsm = 0
            ' A point less than 0.28 in PAB after the previous one is moved 2.8 right so its text
            ' does not overlap. For example, 2.00 then 2.15 puts the second point at 21.5 + 2.8 =
            ' 24.3. The shift also moves that point's lines, angle and plan marks.
            If njc = 1 Then
            ElseIf PAB(njc) - PAB(njc - 1) < 0.28 Then
                Zsm = 2.8
            End If
            tw1(0) = PAB(njc) * 10 + Zsm
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
             ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)
            ZapNomToch(-90, 20)
            ZapDlina(-75, 15)
            ' The last point skips the lower separator lines, but ZapUgol and ZapPlan still run
            ' for it.
            If njc = Konris Then GoTo mm
            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-110)
mm:
            ZapUgol(-110)
            ZapPlan(-110)
        Next njc
        ZapEeCH(-90)
    End Sub

    Sub ZapTabT_5(ByVal Razph)
        Dim Zsm As Object
        Razph = 110
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_5.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-125)
        Next njc
        For njc = NaCris To Konris
            Zsm = 0
            If njc = 1 Then
            ElseIf PAB(njc) - PAB(njc - 1) < 0.28 Then
                Zsm = 2.8
            End If
            tw1(0) = PAB(njc) * 10 + Zsm
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
             ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            ' The extra -75 argument to TEP_Kan adds a row below the channel rows. Point numbers
            ' and lengths therefore move down to -105 and -90, and the table extends to -125.
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, -75)
            ZapNomToch(-105, 20)
            ZapDlina(-90, 15)

            If njc = Konris Then GoTo mm
            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-105)
            LinePazm(-125)
mm:
            ZapUgol(-125)
            ZapPlan(-125)
        Next njc
        ZapEeCH(-90)
    End Sub

End Module
