' Draws profile tables into the model space of the active AutoCAD drawing and computes flow in
' partly filled circular pipes. Each table routine inserts a header block from a drawing file
' under Disk and ru. It then walks the stations NaCris to Konris, setting the shared index njc and
' the x position tw1(0), and calls row helpers at fixed negative y offsets. RACKA searches for the
' fill ratio at which computed flow matches a target, RAC evaluates flow at a fixed 0.95 fill, and
' Rasxod turns RACKA's results into labels. The routines share module-level state (njc, tw1, tw2,
' Stroka, Text, Color_GEN), so njc and tw1(0) are set before any row helper runs.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports System.Math
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.ApplicationServices

Namespace Vyxod
Partial Module ris
    ''' <summary>
    ''' Fixed-size arrays with indices 0 through 10000, which gives 10001 slots each.
    ''' </summary>
    Public Pik_nom_tek(10000) As String
    Public Pik_Val_tek(10000) As String

    ''' <summary>
    ''' Asks for the COM document on every call, so each ModelSpace access below goes to whichever
    ''' drawing is active at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property

    Public kotlo
    Public cyrcle As Autodesk.AutoCAD.Interop.Common.AcadCircle
    ''' <summary>
    ''' Builds a table from header block BK_2_MIP.dwg with one column per station; Razph is ByVal,
    ''' so setting it to 120 changes only the local copy.
    ''' </summary>
    Sub ZapTabBK_2фффффффф(ByVal Razph)

        Razph = 120

        ' PAB is scaled by 10 into drawing units, so a PAB of 12.5 places the header at x = 125.
        tw1(0) = PAB(Nz) * 10
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0

        Stroka = Disk & "\san\BAS\" & ru & "\BK_2_MIP.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        ' Row helpers receive only y offsets as arguments, so njc and tw1(0) are set first to
        ' describe the current station.
        For i As Integer = NaCris To Konris
            njc = i
            tw1(0) = PAB(njc) * 10

            LinePazm(0)
            LinePazm(-5)

            ' Red is chosen before the test; h is written and tinted red only when it differs from
            ' HAT by more than 0.01, for example 101.25 against 101.20.
            Color_GEN.SetRGB(255, 0, 0)
            If Math.Abs(h(njc) - HAT(njc)) > 0.01 Then
                ZapOtmet(h(njc), -20, 20, Cka_H(njc), ox22)
                Text.TrueColor = Color_GEN
            End If
            LinePazm(-20)


            Color_GEN.SetRGB(0, 0, 255)
            ZapOtmet(HAT(njc), -35, 20, Cka_H(njc), ox22)
            Text.TrueColor = Color_GEN

            LinePazm(-35)
            ZapOtmet(dl(njc), -45, 20, Cka_H(njc), ox22)

            LinePazm(-45)
            LinePazm(-50)

            ' tw1(2) is raised to 1 only around this write and reset to 0 right after, so later
            ' inserts at tw1 stay at z = 0.
            If Math.Abs(h(njc) - HAT(njc)) > 0.01 Then
                tw1(2) = 1
                ZapOtmet(НизТрубыK(njc), -65, 20, Cka_H(njc), ox22)

                Color_GEN.SetRGB(255, 0, 0)
                Text.TrueColor = Color_GEN
            End If
            tw1(2) = 0

            LinePazm(-65)

            ' Depth value HAT minus НизТрубыK, for example 102.40 − 100.15 = 2.25.
            ZapOtmet(HAT(njc) - НизТрубыK(njc), -75, 20, Cka_H(njc), ox22)

            Color_GEN.SetRGB(0, 0, 255)
            Text.TrueColor = Color_GEN

            LinePazm(-75)

            ZapOtmet(НизТрубыK(njc), -90, 20, Cka_H(njc), ox22)

            LinePazm(-90)


            ' Stations with No below 2 or above 3000, and the station Nz, skip the L, D, i and q
            ' labels and go straight to the shared grid lines at Nast.
            If No(njc) < 2 Then
                GoTo Nast
            End If
            If No(njc) > 3000 Then
                GoTo Nast
            End If
            If njc = Nz Then
                GoTo Nast
            End If

            tw2(0) = tw1(0)
            tw2(1) = -93
            Stroka = "L=" & String.Format("{0:n1}", dl(njc))

            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = -96
            ' The DLOK value is multiplied by 1000 and truncated by Int, so 0.2254 prints as
            ' D=225.
            Stroka = "D=" & Int(DLOK(Nse(njc), 1) * 1000)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

            tw2(1) = -99.5
            Stroka = "i=" & String.Format("{0:n3}", Ykl(njc))

            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

            tw2(1) = 0

            LinePazm(-100)

            ' These labels come from q = 5 × njc and the fixed locals S = 0 and V = 1; Str puts a
            ' leading space before a positive number, so station 4 prints "q= 20".
            Dim S, V
            S = 0
            V = 1
            tw2(1) = -103
            Stroka = "q=" & Str(5 * njc)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = -106.5
            Stroka = "H/d=" & String.Format("{0:n2}", S)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = -109.5
            Stroka = "V=" & String.Format("{0:n2}", V)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

            tw2(1) = 0
' Every station, skipped or not, arrives here to draw the lower grid lines, distances, plan data
' and point numbers.
Nast:
            LinePazm(-100)
            LinePazm(-110)

            LinePazm(-120)

            LinePazm(-125)
            ZapRassto(-135, 20)

            LinePazm(-135)

            ZapPlanOTR(-155)
            ZapUgol(-155)
            ZapPlan(-155)

            ZapNomToch(-165, 20)

        Next i

        Подпись_Футляра(-5, -155)
        Подпись_трубы(-5, 117.3)

        ZaMyk(-145)

    End Sub

    ''' <summary>
    ''' Writes flow, H/d and velocity labels 20 units right of the current column, below Y_lin;
    ''' nothing is drawn for No below 2 or above 3000, for the station Nz, or when G(njc) is under
    ''' 0.001.
    ''' </summary>
    Sub Rasxod(ByRef Y_lin As Double)
        If No(njc) < 2 Then
            Exit Sub
        End If
        If No(njc) > 3000 Then
            Exit Sub
        End If
        If njc = Nz Then
            Exit Sub
        End If

        tw2(0) = tw1(0) + 20

        ' Untyped locals passed ByRef, so RACKA replaces them with the found fill ratio and
        ' velocity.
        Dim ha
        Dim v
        ha = 1
        v = 1
        If G(njc) < 0.001 Then
            Exit Sub
        End If
        ' The diameter goes in as DBX; IPRI = 1 selects the fallback DB(1) = 0.2 when that
        ' diameter is not above 0.01.
        RACKA(DLOK(Nse(njc), 1), Ykl(njc), G(njc), ha, v, DLOK(Nse(njc), 1), 1)

        tw2(1) = Y_lin - 3
        Stroka = "q=" & Str(G(njc))
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
        tw2(1) = Y_lin - 6.5
        Stroka = "H/d=" & String.Format("{0:n2}", ha)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
        tw2(1) = Y_lin - 9.5
        Stroka = "V=" & String.Format("{0:n2}", v)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
    End Sub
    ''' <summary>
    ''' Searches for the fill ratio ha at which computed flow equals GO by stepping ha from 0.75 and
    ''' halving the step, returning ha and the velocity v through ByRef; DBX is the diameter and YY
    ''' the slope, whose sign is ignored.
    ''' </summary>
    Sub RACKA(DBX, YY, GO, ByRef ha, ByRef v, DWY, IPRI)
        Dim B
        Dim X
        Dim TT
        B = 0
        ' Fallback diameters indexed by IPRI; index 0 is never set.
        Dim DB(30) As Single
        DB(1) = 0.2
        DB(2) = 0.25
        DB(3) = 0.3
        DB(4) = 0.35
        DB(5) = 0.4
        DB(6) = 0.5
        DB(7) = 0.6
        DB(8) = 0.8
        DB(9) = 1
        DB(10) = 1.2
        DB(11) = 1.4
        DB(12) = 1.6
        DB(13) = 2
        DB(14) = 2.4
        DB(15) = 2.8
        DB(16) = 3.2
        DB(17) = 3.6
        DB(18) = 4.0
        DB(19) = 4.2
        DB(20) = 4.6
        DB(21) = 5
        DB(22) = 5.2
        DB(23) = 5.6
        DB(24) = 6
        DB(25) = 7
        DB(26) = 8
        DB(27) = 9
        DB(28) = 10
        DB(29) = 11
        DB(30) = 12

        Dim RAS
        RAS = 0
        Dim Diam As Double
        Diam = DBX
        ' A diameter of exactly 0.01 matches neither test and is kept unchanged.
        If Diam > 0.01 Then RAS = 1
        If Diam < 0.01 Then RAS = 0
        If Diam < 0.01 Then Diam = DB(IPRI)

        Dim M As Integer
        M = 0

        X = Abs(YY)
        ha = 0.75
        TT = 0.2
        Dim K As Integer = 1
112:
        ' Z is the half angle of the wetted arc, A = Diam·Z the wetted perimeter, B1 the hydraulic
        ' radius and AT = B1·A the area; at ha = 0.5, AL = 0, Z = π/2, B1 = Diam/4 and AT =
        ' π·Diam²/8, which is half the circle.
        Dim AL
        AL = 1 - ha * 2
        Dim Z
        Z = Atan2((1 - AL * AL) ^ 0.5, AL)
        If Z < 0.001 Then Z = 0.001
        Dim A
        A = Diam * Z
        Dim B1
        B1 = Diam * 0.25 * (1 - Sin(Z * 2) / Z * 0.5)
        Dim AT
        AT = B1 * A
        Dim Q
        ' Flow is area times B1 to the power 0.666 − 0.014·√B1, times the square root of the
        ' slope, times 71400.
        Q = AT * B1 ^ (0.666 - 0.014 * B1 ^ 0.5) * X ^ 0.5 * 71400
        M = M + 1
        ' The first pass only records residual B and tries ha = 0.85 with step 0.1, so label 12
        ' has a previous residual to compare against.
        If M > 1 Then GoTo 12

1211:
        Dim ha1
        ha1 = ha
        TT = TT * 0.5
        B = Q - GO
        ha = ha + TT
        GoTo 112

12:
        Dim JI
        Dim GOA

        ' JI is the current residual and B the previous one; the search jumps to 123 once the step
        ' or the residual falls below 0.0005 in size.
        JI = Q - GO
        GOA = Q / GO
        Dim TT1
        TT1 = Abs(TT)
121:
        If TT1 < 0.0005 Then GoTo 123
13:
        Dim JI2
        JI2 = Abs(JI)
        If JI2 < 0.0005 Then GoTo 123
122:
        ' A sign change means the target was passed, so the step halves and reverses; with the
        ' same sign it keeps its direction only while the residual shrinks. Example: Q − GO going
        ' from +0.02 to −0.01 turns TT = 0.1 into −0.05.
        If (JI * B) > 0 Then GoTo 127
        TT = -TT * 0.5
        GoTo 14
127:
        Dim JI1
        Dim B2
        JI1 = Abs(JI)
        B2 = Abs(B)
        If JI1 < B2 Then GoTo 14
124:
        TT = -TT * 0.5
14:
        ha1 = ha
        B = JI
        ha = ha + TT
        ' At ha of 0.95 or more, IPRI is increased and ha restarts from 0.5; IPRI is ByVal, so the
        ' caller's value stays the same.
        If ha < 0.95 Then GoTo 21
        IPRI = IPRI + 1
        ha = 0.5
21:
        If ha < 0.001 Then ha = 0.001
        ' After 40 flow evaluations the search stops; AT is floored at 0.001 before it is used as
        ' a divisor.
        If M < 40 Then GoTo 112
        If AT < 0.001 Then AT = 0.001
123:
        ' Velocity is flow over area times 0.001; control returns to 112 until K exceeds 29, so ha
        ' and v end as the last pass leaves them.
        v = (Q / AT) * 0.001
        K = K + 1
        If K <= 29 Then GoTo 112

        DWY = Diam

    End Sub
    ''' <summary>
    ''' Flow QP and velocity v at 0.95 fill, using the same area, radius and flow formula as RACKA;
    ''' here Z = Atan2(√0.19, −0.9) ≈ 2.69 rad.
    ''' </summary>
    Sub RAC(D, YY, ByRef QP, ByRef v)
        Dim F1
        F1 = Abs(YY)
        Dim AL
        AL = 0.95
        Dim Z
        Z = (1 - AL * 2)
        Z = Atan2(Sqrt(1 - Z * Z), Z)
        If Z < 0.001 Then Z = 0.001
        Dim A
        A = D * Z
        Dim Rtr
        Rtr = (D * 0.25) * (1 - (Sin(Z * 2) / Z) * 0.5)
        Dim AL2
        AL2 = Rtr * A
        QP = AL2 * Rtr ^ (0.666 - 0.014 * Sqrt(Rtr)) * Sqrt(F1) * 71400


        v = QP / AL2 * 0.001

    End Sub
    ''' <summary>
    ''' Angle of (dx, dy) in radians as a Single; for dx &lt; 0, π is added, so Atan2(0.866, −0.5)
    ''' gives about 2.094. With dx = 0 and dy = 0 no branch runs and the result is 0.
    ''' </summary>
    Function Atan2(ByVal dy, ByVal dx) As Single
        If dx > 0 Then Atan2 = Math.Atan(dy / dx)
        If dx < 0 Then Atan2 = Pi + Math.Atan(dy / dx)
        If dx = 0 And dy > 0 Then Atan2 = Pi / 2
        If dx = 0 And dy < 0 Then Atan2 = -Pi / 2
    End Function
    ''' <summary>
    ''' Builds a table from header Wc1.dwg at x = −5; Razph is ByVal, so assigning it has no effect
    ''' outside.
    ''' </summary>
    Sub ZapTabW_1(ByVal Razph)

        Razph = 100

        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0

        Stroka = Disk & "\san\BAS\" & ru & "\Wc1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For i As Integer = NaCris To Konris
            njc = i
            LinePazm(0)

            tw1(0) = PAB(njc) * 10

            ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox21)
            LinePazm(-15)

            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox23)
            LinePazm(-30)

            ZapOtmet(ВерхТрубыB(njc), -45, 20, 0, ox21)
            LinePazm(-45)

            ZapOtmet(НизТрубыB(njc), -60, 20, 0, ox21)
            LinePazm(-60)

            ' Only stations with No below 2000 get the h − 1.5 value, for example 101.20 gives
            ' 99.70, and the two blocks inserted further down.
            If No(njc) < 2000 Then ZapOtmet(h(njc) - 1.5, -75, 20, Cka_H(njc), ox21)

            LinePazm(-75)

            ZapRassto(-85, 20)

            LinePazm(-85)

            LinePazm(-95)
            LinePazm(-105)
            LinePazm(-115)

            LinePazm(-124)
            LinePazm(-125)
            LinePazm(-126)

            ZapUgol(-135)
            ZapPlan(-135)

            ' One block goes at y = −125 and one at (h + dkah)·10, both scaled on x by AX·5;
            ' tw1(1) keeps that second value afterward.
            If No(njc) < 2000 Then
                tw1(1) = -125
                Stroka = Disk & "\san\BAS\блоки\KolodWpl.dwg"
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1 * AX * 5, 1, 1, 0, 1, 1, 1, 1)
                tw1(1) = (h(i) + dkah) * 10
                Stroka = Disk & "\san\BAS\блоки\KolodW.dwg"
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1 * AX * 5, 1, 1, 0, 1, 1, 1, 1)
            End If
            LinePazm(-135)
        Next i

        Подпись_трубы(-5, 90.3)

        ZaMyk(-80)

    End Sub
    ''' <summary>
    ''' Table from E1.dwg whose labels are rotated by π/2: HAT with h in parentheses, ВерхТрубы, and
    ''' HAT − ВерхТрубы, for example 102.40 − 100.90 = 1.50.
    ''' </summary>
    Sub ZapTabE_101(ByVal Razph)


        Razph = 125
        ' VB names ignore case, so this is the same AX that scales blocks in ZapTabW_1, and later
        ' inserts see the value 1.
        Ax = 1

        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0

        Stroka = Disk & "\san\BAS\" & ru & "\E1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For i As Integer = NaCris To Konris
            njc = i
            LinePazm(0)

            tw1(0) = PAB(njc) * 10

            ZapNomToch(-8, 20)

            LinePazm(-10)
            tw5(0) = tw1(0)
            tw5(1) = -25
            Stroka = String.Format("{0:n2}", HAT(njc))
            Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
            Text.Rotate(tw5, Pi / 2)

            ' The h label sits 3 units right of the HAT label so that both rotated values share
            ' one band.
            tw5(0) = (tw1(0)) + 3
            Stroka = "(" & String.Format("{0:n2}", h(njc)) & ")"
            Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
            Text.Rotate(tw5, Pi / 2)
            LinePazm(-30)

            tw5(1) = -50
            Stroka = String.Format("{0:n2}", ВерхТрубы(njc))
            Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
            Text.Rotate(tw5, Pi / 2)

            tw5(1) = -60
            Stroka = String.Format("{0:n2}", HAT(njc) - ВерхТрубы(njc))
            Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
            Text.Rotate(tw5, Pi / 2)
            ZapDlina(-70, 10)

            LinePazm(-50)
            LinePazm(-60)
            LinePazm(-70)

            LinePazm(-80)

            LinePazm(-90)
            LinePazm(-100)

            ZapPiket(-115)

        Next i

        ' Stores row offsets −30, −45 and −15 in module-level variables; nothing in this routine
        ' reads them.
        z_h = -30
        Z_HAT = -45
        z_НизТрубыG = -15

    End Sub

End Module

End Namespace
