' Draws a network plan into the drawing's model space: elevated segment polylines, filled dots or
' blocks at selected points, point-number labels, aligned length dimensions, turn-angle and
' chainage leaders, and picket marks. All geometry comes from module-level arrays indexed by point
' number 1..Nz, where dl(i-1) is read as the length of the segment ending at point i. Segment
' directions are found by adding a temporary line, reading its Angle and deleting it. A leading
' "W" in Names switches the linetype, the point marker and the label prefix. The starting chainage
' and its multiplier are read from saved application settings before the last loop.
Imports System.Data.OleDb
Imports System.Math
Imports System.Runtime.InteropServices.Marshal

Imports DravaVel.Common
Imports DravaVel.Forms2
Imports DravaVel.Common1
Imports DravaVel.Common2
Imports DravaVel.Common3
Imports DravaVel.Common4
Imports DravaVel.Massivy

Partial Module Common5

    ''' <summary>
    ''' KoordX and KoordY must hold entries 0..Nz+1, because the final loop reads both neighbours of
    ''' every point.
    ''' </summary>
    Public Sub Ric_line_Bkg()
        Const Pi As Double = 3.14159265358979
        Dim LineObj, cir, Tx_kolod_cv As Object
        Dim twi() As Double
        Dim r As Double
        Dim PatternType As Long
        Dim PatternName As String
        Dim Associativity As Boolean
        Dim i1 As Object
        Dim newDimStyl, mleadStyl, mleader, StylObj, StylMlead, Cir1 As Object
        Dim TxId As Long
        Dim uug, uug1, t1, t2, pX, dk, izd1 As Double

        Cloi(Name_Plan_cet)

        Ric_line_Bkg_Fyt()

        ЦВЕТ(Names)

        '*******************************************

        For i As Integer = 1 To Nz

            ' A segment shorter than 0.01 counts as absent, so no polyline is drawn for it.
            If dl(i - 1) < 0.01 Then Continue For

            ' Six values form two 3D vertices: the KoordXc/KoordYc start with elevation HHT(i-1),
            ' and point i with elevation HHT(i).
            ReDim twi(5)

            twi(0) = KoordXc(i)
            twi(1) = KoordYc(i)
            twi(2) = HHT(i - 1)
            twi(3) = KoordX(i)
            twi(4) = KoordY(i)
            twi(5) = HHT(i)
            '*
            LineObj = ThisDrawing.ModelSpace.AddPolyline(twi)
            '************* это для линий
            LineObj.Lineweight = 40

            ' Only "W" plans get the named linetype, at scale 0.1. The others keep the default
            ' linetype.
            If Mid(Names, 1, 1) = "W" Then
                LineObj.Linetype = "Телефон пр."
                LineObj.LinetypeScale = 0.1
            End If
            LineObj.Color = Color

        Next i

        '************************************************
        '        Точки на линиях с высотными отметками
        '**********************************************

        r = 0.75

        For i As Integer = 1 To Nz

            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)

            ' Only points whose No lies in 1010..1020 inclusive get a marker.
            If No(i) < 1010 Then Continue For

            If No(i) > 1020 Then Continue For

            If Mid(Names, 1, 1) = "W" Then
                Stroka = Disk & "\san\BAS\блоки\Kolod_CV_plan.dwg "
                ' The block rotation uses whatever Ygol already holds, because Ygol is only reset
                ' in the next loop.
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, Ygol, 1, 1, 1, 1)
            Else

                cir = ThisDrawing.ModelSpace.AddCircle(tw1, r)
                cir.Lineweight = 40
                cir.Color = Color

                ' A solid hatch bounded by a second circle at 0.98 r fills the outlined circle.
                ' PatternType stays at its default 0.
                PatternName = "solid"
                Associativity = True
                Tx_kolod_cv = ThisDrawing.ModelSpace.AddHatch(PatternType, PatternName, Associativity)

                Dim acadObjects(0) As Object
                acadObjects(0) = ThisDrawing.ModelSpace.AddCircle(tw1, r * 0.98)
                Tx_kolod_cv.AppendOuterLoop(acadObjects)
                Tx_kolod_cv.Color = Color_gen
            End If
        Next i
        '***********************************************
        '        Номера колодцев и лотков
        '***********************************************
        'на Карте ставим точку на линиях нивелирования

        For i As Integer = 1 To Nz

            ' The label sits r*1.05 = 0.7875 units up and right of the point.
            tw2(0) = KoordX(i) + r * 1.05
            tw2(1) = KoordY(i) + r * 1.05

            Stroka = NOMKOL(i)

            ' Points numbered "0", " " or " 0" get no label.
            If Stroka = "0" OrElse Stroka = " " OrElse Stroka = " 0" Then Continue For
            If Mid(Names, 1, 1) = "W" Then
                i1 = Len(Stroka)
                Stroka = "K-" & Stroka
            End If

            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)
            Ygol = 0

            ' The label is turned toward the next point. The last point has no next point, so its
            ' label stays horizontal.
            If i < Nz Then
                tw3(0) = KoordX(i + 1)
                tw3(1) = KoordY(i + 1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
                Ygol = lineLi.Angle
                lineLi.Delete()
            End If

            TextObj = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 1.25)
            TextObj.Lineweight = 40
            TextObj.Color = Color

            TextObj.Rotate(tw2, Ygol)
        Next i

        tw3(1) = tw2(1)

        '*********************************************************** для размеров

        newDimStyl = ThisDrawing.Dictionaries.Item("ACAD_MLEADERSTYLE")

        ' After this loop StylMlead holds the last multileader style found, and TxId equals the
        ' dictionary count.
        For TxId = 0 To newDimStyl.Count - 1
            StylObj = newDimStyl.Item(TxId)
            If StylObj.ObjectName = "AcDbMLeaderStyle" Then StylMlead = StylObj
        Next TxId

        mleadStyl = newDimStyl.AddObject("TEST", "AcDbMLeaderStyle")
        mleadStyl.ArrowSize = 2

        '***********************************

        Dim dlin(5) As Double
        Dim Otmetka As String, Tip_pic As Integer
        Dim Tn1, Tn4 As String
        Dim Puk, Pul, Puk_Pricel As String
        Dim Pul_Pricel, Put As Double
        Dim dimObj

        Tn1 = GetSetting("ZaldaTra", "Startup", "Nom_pic")
        Tn4 = GetSetting("ZaldaTra", "Startup", "Vel_pic")
        Tip_pic = Val(GetSetting("ZaldaTra", "Startup", "TipPic"))
        Puk = Tn1
        Puk_Pricel = Tn1
        Pul = Tn4

        ' Chainage is kept as one number with 100 per picket. For example, Nom_pic "12" and
        ' Vel_pic "35" give 1235.
        Put = Val(Puk) * 100 + Val(Pul)
        Pul_Pricel = Put

        pX = tw2(0)

        '*****************************************
        '      угол между линиями
        '*****************************************
        '    НА ЛИНИЯХ ПИШЕМ НОМЕР ПИКЕТА
        ' ************************************************

        For i As Integer = 1 To Nz

            ' Using points i-1 and i+1 makes uug the incoming direction at point i and uug1 the
            ' outgoing one.
            tw1(0) = KoordX(i - 1)
            tw1(1) = KoordY(i - 1)
            tw2(0) = KoordX(i)
            tw2(1) = KoordY(i)

            tw3(0) = KoordX(i + 1)
            tw3(1) = KoordY(i + 1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            uug = lineLi.Angle
            lineLi.Delete()

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            uug1 = lineLi.Angle
            lineLi.Delete()
            '*
            tw5(0) = (tw3(0) + tw2(0)) * 0.5 + 5 * Cos(uug1 + Pi / 2)
            tw5(1) = (tw3(1) + tw2(1)) * 0.5 + 5 * Sin(uug1 + Pi / 2)

            ' Z is zeroed so the aligned dimension lies in the plan plane.
            tw2(2) = 0
            tw3(2) = 0
            tw5(2) = 0

            dimObj = ThisDrawing.ModelSpace.AddDimAligned(tw2, tw3, tw5)
            dimObj.Lineweight = 20
            '*
            If uug1 - uug > Pi Then uug = uug + 2 * Pi
            If uug - uug1 > Pi Then uug = uug - 2 * Pi
            t1 = Abs(uug1 - uug)
            ' t2 is 180 minus the turn in degrees. A 90-degree turn gives 90, and a straight run
            ' gives 180, which later suppresses the label. The +0.01 stops a value like 29.9999
            ' from truncating to 29.
            t2 = 180 - Int(t1 * 180 / Pi + 0.01)

            Otmetka = ""
            If NOMKOL(i) <> "0" Then Otmetka = NOMKOL(i)

            Stroka1 = ""

            If t2 <> 180 Then
                ' "%%d" is the AutoCAD degree-sign code. Str puts a leading space before positive
                ' numbers.
                Stroka1 = "УП-" & Otmetka & Str(t2) & "%%d" & vbNewLine
            End If

            If dl(i - 1) > 0.01 Then

                ' With Tip_pic 1, a chainage of 1235 plus an 80-unit segment gives 1315, so Puk is
                ' " 13" and Pul is "15.00".
                Put = Put + dl(i - 1) * Tip_pic

                Puk = Str(Int(Put / 100))
                Pul = String.Format("{0:n2}", Put - Int(Put / 100) * 100)
            Else
                ' A zero-length segment resets the chainage to zero.
                Put = 0
                Puk = Str(0)
                Pul = "0"
            End If

            Stroka = Stroka1

            If Tip_pic = 0 OrElse Stroka1 <> "" Then

                If Tip_pic <> 0 Then

                    '*
                    Stroka = Stroka1 & "ПК" & Puk & "+" & Pul

                    ' The leader ends 5 units from the vertex, at angle uug1 + (uug1 - uug)/2 -
                    ' π/4.
                    tw5(0) = tw2(0) + 5 * Cos(uug1 + (-uug + uug1) / 2 - Pi / 4)
                    tw5(1) = tw2(1) + 5 * Sin(uug1 + (-uug + uug1) / 2 - Pi / 4)

                    dlin(0) = tw2(0)
                    dlin(1) = tw2(1)
                    dlin(2) = 0
                    dlin(3) = tw5(0)
                    dlin(4) = tw5(1)
                    dlin(5) = 0

                    ' Points with No 1111 get no chainage leader.
                    If No(i) <> 1111 Then

                        mleader = ThisDrawing.ModelSpace.AddMLeader(dlin, TxId)
                        '*
                        mleader.TextString = Stroka
                        mleader.color = 1
                        mleader.Lineweight = 40
                    End If
                End If

                ' A change in the hundreds part since the previous point means this segment
                ' crossed a picket.
                If i <> 1 AndAlso Puk_Pricel <> Puk Then

                    '*
                    dk = Math.Sqrt((KoordX(i) - KoordX(i - 1)) ^ 2 + (KoordY(i) - KoordY(i - 1)) ^ 2)
                    '*
                    If dk <> 0 Then

                        Stroka = "ПК" & Puk
                        ' izd1 is the distance past the picket. The mark steps back that far from
                        ' point i toward i-1. In the 1235 to 1315 example, it lands 15 units
                        ' before point i.
                        izd1 = Put - Int(Put / 100) * 100

                        tw1(0) = KoordX(i) - (KoordX(i) - KoordX(i - 1)) * izd1 / dk
                        tw1(1) = KoordY(i) - (KoordY(i) - KoordY(i - 1)) * izd1 / dk

                        ' The leader runs 4 units up and right from the picket point, drawn in
                        ' colour 1.
                        tw2(0) = tw1(0) + 4
                        tw2(1) = tw1(1) + 4

                        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                        lineLi.color = 1
                        lineLi.Lineweight = 40
                        '*
                        dlin(0) = tw1(0)
                        dlin(1) = tw1(1)
                        dlin(2) = 0
                        dlin(3) = tw2(0)
                        dlin(4) = tw2(1)
                        dlin(5) = 0

                        mleader = ThisDrawing.ModelSpace.AddMLeader(dlin, TxId)
                        '*
                        mleader.TextString = Stroka
                        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
                        mleader.color = 1
                        mleader.Lineweight = 40

                        '*****
                        Cir1 = ThisDrawing.ModelSpace.AddCircle(tw1, 1)
                        Cir1.color = 1
                        tw2(0) = tw1(0)
                        tw3(0) = tw1(0)
                        tw2(1) = tw1(1) + 2
                        tw3(1) = tw1(1) - 2

                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        lineLi.color = 1
                        ' A further 4-unit line is drawn through the previous vertex, with
                        ' endpoints from Sin and Cos of uug ± π/2.
                        If i > 1 Then
                            tw1(0) = KoordX(i - 1)
                            tw1(1) = KoordY(i - 1)
                            tw2(0) = KoordX(i)
                            tw2(1) = KoordY(i)

                            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                            uug = lineLi.Angle
                            lineLi.Delete()
                            tw2(0) = tw1(0) + 2 * Sin(uug + Pi / 2)
                            tw2(1) = tw1(1) + 2 * Cos(uug + Pi / 2)

                            tw3(0) = tw1(0) + 2 * Sin(uug - Pi / 2)
                            tw3(1) = tw1(1) + 2 * Cos(uug - Pi / 2)

                            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw2)
                        End If
                    End If
                End If
            End If

            ' The current picket number is kept so the next point can tell whether a new picket
            ' was passed.
            Puk_Pricel = Puk
            Pul_Pricel = Put
            pX = tw2(0)

        Next i

    End Sub

End Module
