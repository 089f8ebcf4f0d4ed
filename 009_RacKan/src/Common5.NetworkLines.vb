' Draws network lines, markers and labels into the AutoCAD model space from the point arrays held
' in Massivy. Every routine walks points 1 to Nz, taking coordinates from KoordX and KoordY and
' per-segment values from the DLOK table through Nse. The routines pass scratch points tw1 to tw4,
' the angle Ygol, lineObj and the text buffer Stroka through Massivy fields, so each step must set
' the fields it reads. A direction or length is found by adding a temporary line, reading its
' Angle or Length and deleting it. Label runs stretch from a point to the next point whose No is
' 25 or less, and the outer loop then resumes at that point.
Imports System.Math
Imports Autodesk.AutoCAD.Interop.Common

Partial Module Common5
    'Линия футляра бпг фут
    Sub Ric_line_Bkg_Fyt()
        Dim i, j As Integer
        Dim lineObj As AcadLine
        Dim Len As Double
        Dim Text As AcadMText
        Dim Ug0 As Double
        Dim LinePoints() As Double
        For i = 1 To Massivy.Nz
            If Massivy.dl(i - 1) < 0.01 Then
            Else
                If Massivy.DLOK(Massivy.Nse(i - 1), 9) < 0.01 Then
                Else
                    ReDim LinePoints(5)

                    ' The segment runs from point i to its Xc/Yc companion, with heights HHT(i)
                    ' and HHT(i-1). The temporary line goes from tw2 to tw1, so Ygol points from
                    ' point i towards the companion.
                    Massivy.tw1(0) = Massivy.KoordXc(i)
                    Massivy.tw1(1) = Massivy.KoordYc(i)

                    Massivy.tw1(2) = Massivy.HHT(i - 1)

                    Massivy.tw2(0) = Massivy.KoordX(i)
                    Massivy.tw2(1) = Massivy.KoordY(i)

                    Massivy.tw2(2) = Massivy.HHT(i)

                    lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)
                    Massivy.Ygol = lineObj.Angle

                    Len = lineObj.Length
                    If i = 1 Then Ug0 = Massivy.Ygol
                    lineObj.Delete()

                    ' Multiplying (-sin, cos) by 0.4 moves a point along the left normal of Ygol.
                    ' For Ygol = 0 and tw1 = (10, 5), tw3 = (10, 5.4). The second line at 47 uses
                    ' the opposite signs, so the two lines sit 0.8 apart.
                    Massivy.tw3(0) = Massivy.tw1(0) - 0.4 * Sin(Massivy.Ygol)
                    Massivy.tw3(1) = Massivy.tw1(1) + 0.4 * Cos(Massivy.Ygol)

                    Massivy.tw4(0) = Massivy.tw2(0) - 0.4 * Sin(Massivy.Ygol)
                    Massivy.tw4(1) = Massivy.tw2(1) + 0.4 * Cos(Massivy.Ygol)
                    lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw4)
                    lineObj.Lineweight = ACAD_LWEIGHT.acLnWt040
                    lineObj.TrueColor = Massivy.Color

                    Massivy.tw3(0) = Massivy.tw1(0) + 0.4 * Sin(Massivy.Ygol)
                    Massivy.tw3(1) = Massivy.tw1(1) - 0.4 * Cos(Massivy.Ygol)

                    Massivy.tw4(0) = Massivy.tw2(0) + 0.4 * Sin(Massivy.Ygol)
                    Massivy.tw4(1) = Massivy.tw2(1) - 0.4 * Cos(Massivy.Ygol)
                    lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw4)
                    lineObj.Lineweight = ACAD_LWEIGHT.acLnWt040
                    lineObj.TrueColor = Massivy.Color
                End If
            End If
        Next i
        ' The filter here reads DLOK through Nse(i), not Nse(i-1), and that column 9 value is also
        ' the one printed in the label.
        For i = 1 To Massivy.Nz - 1
            If Massivy.dl(i - 1) < 0.01 Then
            Else
                If Massivy.DLOK(Massivy.Nse(i), 9) < 0.01 Then
                Else
                    Massivy.tw1(0) = Massivy.KoordX(i)
                    Massivy.tw1(1) = Massivy.KoordY(i)
                    Massivy.tw1(2) = 0
                    Massivy.tw2(2) = 0
                    ' Scans forward for the first point with No(j) at 25 or less, which closes the
                    ' run. If no such point exists, no label is written for this i.
                    For j = i + 1 To Massivy.Nz
                        Massivy.tw2(0) = Massivy.KoordX(j)
                        Massivy.tw2(1) = Massivy.KoordY(j)
                        'пользуемся тем что перепад бпг всегда в первой точке
                        If Massivy.No(j) <= 25 Then
                            ' Building the temporary line from the smaller X towards the larger
                            ' keeps Ygol within a quarter turn of the X axis, so rotated text
                            ' reads left to right. The label anchor is placed 4.75 along the left
                            ' normal of the left-hand end.
                            If Massivy.tw1(0) <= Massivy.tw2(0) Then
                                lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
                                Len = lineObj.Length
                                Massivy.Ygol = lineObj.Angle
                                lineObj.Delete()

                                Massivy.tw3(0) = Massivy.tw1(0) - 4.75 * Sin(Massivy.Ygol)
                                Massivy.tw3(1) = Massivy.tw1(1) + 4.75 * Cos(Massivy.Ygol)
                            End If

                            If Massivy.tw1(0) > Massivy.tw2(0) Then
                                lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)
                                Len = lineObj.Length
                                Massivy.Ygol = lineObj.Angle
                                lineObj.Delete()

                                Massivy.tw3(0) = Massivy.tw2(0) - 4.75 * Sin(Massivy.Ygol)
                                Massivy.tw3(1) = Massivy.tw2(1) + 4.75 * Cos(Massivy.Ygol)
                            End If
                            ' %%c is the AutoCAD control code for the diameter sign. For example,
                            ' Len = 12.34 shows as 12.3 and a DLOK value of 0.325 shows as 325.
                            Massivy.Stroka = "Футляр" &
                                " L=" & Format(Len, "n1") &
                                " %%c=" & Format(Massivy.DLOK(Massivy.Nse(i), 9) * 1000, "n0")
                            Text = ThisDrawing.ModelSpace.AddMText(Massivy.tw3, Len, Massivy.Stroka)
                            Text.Rotate(Massivy.tw3, Massivy.Ygol)

                            Text.Height = 1
                            Text.Lineweight = ACAD_LWEIGHT.acLnWt040
                            Text.TrueColor = Massivy.Color
                            Text.AttachmentPoint = AcAttachmentPoint.acAttachmentPointMiddleCenter
                            ' Setting i to j - 1 makes Next i resume at j, so the next run starts
                            ' where this one ended and runs never overlap.
                            i = j - 1
                            Exit For
                        End If
                    Next j
                End If
            End If
        Next i
    End Sub

    Sub Ric_line_Bkg_Vun()

        ' Places a block from EckPlan at each point, turned to the direction of the segment
        ' leaving it. It then writes a two-part length and diameter label at the middle of each
        ' run.
        cloi(Name_Plan_cet_vun)

        Dim i, j As Integer
        Dim Text As AcadMText
        For i = 1 To Massivy.Nz

            Massivy.tw1(0) = Massivy.KoordX(i)
            Massivy.tw1(1) = Massivy.KoordY(i)
            ' The last point has no outgoing segment, so it keeps the Ygol of the segment arriving
            ' at it.
            If i <> Massivy.Nz Then
                Massivy.tw1(2) = Massivy.OKT(i)
                Massivy.tw2(0) = Massivy.KoordX(i + 1)
                Massivy.tw2(1) = Massivy.KoordY(i + 1)
                Massivy.tw2(2) = Massivy.OKT(i + 1)
                Massivy.lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
                Massivy.Ygol = Massivy.lineObj.Angle
                Massivy.lineObj.Delete()
            End If
278:
            ' "Nol" entries, and empty names when No(i) is 40 or less, place no block. A point
            ' with No(i) above 40 never gets one.
            If Massivy.EckPlan(Massivy.No(i)) = "Nol" Then GoTo 501

            If Massivy.No(i) <= 40 Then
                ' Resume Next lets a failing insert be skipped without stopping the loop. The
                ' label 501 resets error handling before each following point.
                On Error Resume Next
                If Massivy.EckPlan(Massivy.No(i)) = "" Then GoTo 501

                ' One row and one column make this a single insert, scaled 0.5 in X and Y and 1 in
                ' Z, and rotated by Ygol.
                Massivy.NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Massivy.tw1, Massivy.EckPlan(Massivy.No(i)), 0.5, 0.5, 1, Massivy.Ygol, 1, 1, 1, 1)
                GoTo 501

            End If
501:
            On Error GoTo 0
        Next i
        For i = 1 To Massivy.Nz - 1
            Massivy.tw1(0) = Massivy.KoordX(i)
            Massivy.tw1(1) = Massivy.KoordY(i)
            Massivy.tw1(2) = 0
            Massivy.tw2(2) = 0
            For j = i + 1 To Massivy.Nz
                Massivy.tw2(0) = Massivy.KoordX(j)
                Massivy.tw2(1) = Massivy.KoordY(j)
                'пользуемся тем что перепад бпг всегда в первой точке
                If Massivy.No(j) <= 25 Then

                    If Massivy.tw1(0) <= Massivy.tw2(0) Then
                        Massivy.lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)

                        Massivy.Ygol = Massivy.lineObj.Angle
                    End If
                    ' The anchor is the run midpoint moved 1.75 along the left normal. For
                    ' example, tw1 = (0, 0), tw2 = (10, 0) and Ygol = 0 give tw3 = (5, 1.75).
                    If Massivy.tw1(0) <= Massivy.tw2(0) Then Massivy.tw3(0) = (Massivy.tw1(0) + Massivy.tw2(0)) * 0.5 - 1.75 * Sin(Massivy.Ygol)
                    If Massivy.tw1(0) <= Massivy.tw2(0) Then Massivy.tw3(1) = (Massivy.tw1(1) + Massivy.tw2(1)) * 0.5 + 1.75 * Cos(Massivy.Ygol)

                    If Massivy.tw1(0) > Massivy.tw2(0) Then
                        Massivy.lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)

                        Massivy.Ygol = Massivy.lineObj.Angle
                    End If
                    If Massivy.tw1(0) > Massivy.tw2(0) Then Massivy.tw3(0) = (Massivy.tw1(0) + Massivy.tw2(0)) * 0.5 - 1.75 * Sin(Massivy.Ygol)
                    If Massivy.tw1(0) > Massivy.tw2(0) Then Massivy.tw3(1) = (Massivy.tw1(1) + Massivy.tw2(1)) * 0.5 + 1.75 * Cos(Massivy.Ygol)


                    Dim Dlina As Double
                    ' The two X tests cover every case, so lineObj here is the temporary line for
                    ' this run. It is deleted only after its length is read.
                    Dlina = Massivy.lineObj.length
                    Massivy.lineObj.Delete()

                    Massivy.Stroka = "L=" & Format(Dlina, "n1") &
                                    " %%c=" & Format(Massivy.DLOK(Massivy.Nse(i), 1) * 1000, "n0")


                    ' The 1.5 width is narrower than the text, so MText wraps it at the space into
                    ' an L line and a diameter line, with the 2.2 line spacing between them.
                    Text = ThisDrawing.ModelSpace.AddMText(Massivy.tw3, 1.5, Massivy.Stroka)
                    Text.Rotate(Massivy.tw3, Massivy.Ygol)

                    Text.Height = 1
                    Text.Lineweight = ACAD_LWEIGHT.acLnWt040
                    Text.LineSpacingDistance = 2.2
                    Text.TrueColor = Massivy.Color
                    i = j - 1
                    Exit For
                End If
401:
            Next j
402:
        Next i
999:
    End Sub

    Sub Ric_line_T()

        ' Draws a centre polyline, using HHT heights, through each run of consecutive segments
        ' that share an Nse. Two offset copies are added, half of DLOK column 2 either side of the
        ' centre line.
        cloi(Name_Plan_cet)

        Dim i, j As Integer
        ' This loop only writes Ygol, the temporary line and the midpoint tw3 into shared fields,
        ' and adds nothing lasting to the drawing.
        For i = 1 To Massivy.Nz - 1
            Massivy.tw1(0) = Massivy.KoordX(i)
            Massivy.tw1(1) = Massivy.KoordY(i)
            For j = i + 1 To Massivy.Nz
                Massivy.tw2(0) = Massivy.KoordX(j)
                Massivy.tw2(1) = Massivy.KoordY(j)
                'пользуемся тем что перепад бпг всегда в первой точке
                If Massivy.No(j) <= 25 Then
                    Massivy.lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
                    Massivy.Ygol = Massivy.lineObj.Angle


                    Dim Dlina As Double
                    Dlina = Massivy.lineObj.length

                    Massivy.lineObj.Delete()


                    Massivy.tw3(0) = (Massivy.tw1(0) + Massivy.tw2(0)) * 0.5
                    Massivy.tw3(1) = (Massivy.tw1(1) + Massivy.tw2(1)) * 0.5

                    i = j - 1
                    Exit For
                End If
            Next j
        Next i

        ' pTp and lTp bound the 1-based point slots, StartPoli is the top index of Po_li, and
        ' kPoli is the point just before the run's first. StartPoli + 1 stays equal to 3 * (lTp -
        ' 1), so Po_li always holds whole x, y, z triples.
        Dim lTp As Integer, pTp As Integer, StartPoli As Integer, kPoli As Integer
        Dim LineP As AcadPolyline
        pTp = 1
        lTp = 2
        StartPoli = 2
        kPoli = 0
        For i = 1 To Massivy.Nz - 1
            ' Each step adds one x,y,z triple. A run from i=1 to i=3 gives StartPoli=11 and lTp=5,
            ' so points 1 to 4 fill Po_li(0) to Po_li(11).
            StartPoli = StartPoli + 3
            lTp = lTp + 1
            ' A run is flushed when the next entry's Nse differs, or at the last segment. The
            ' polyline covers points kPoli + 1 to i + 1. For example, Nse = 4, 4, 7 for points 1
            ' to 3 flushes at i = 2 with points 1 to 3.
            If Massivy.Nse(i) <> Massivy.Nse(i + 1) Or i = Massivy.Nz - 1 Then
                ' Po_li is module-level state. ReDim without Preserve reallocates it at exactly
                ' this run's size.
                ReDim Po_li(StartPoli)
                For j = pTp To lTp - 1
                    Po_li(j * 3 - 3) = Massivy.KoordX(kPoli + j)
                    Po_li(j * 3 - 2) = Massivy.KoordY(kPoli + j)
                    Po_li(j * 3 - 1) = Massivy.HHT(kPoli + j)
                Next j
                LineP = ThisDrawing.ModelSpace.AddPolyline(Po_li)
                LineP.Lineweight = ACAD_LWEIGHT.acLnWt040
                LineP.TrueColor = Massivy.Color

                Dim ug As Double
                ' Both branches take half of DLOK column 2 for the run's Nse. For example, 0.6
                ' puts the offsets at -0.3 and 0.3.
                If i <> Massivy.Nz - 1 Then ug = Massivy.DLOK(Massivy.Nse(i), 2) * 0.5
                If i = Massivy.Nz - 1 Then ug = Massivy.DLOK(Massivy.Nse(i), 2) * 0.5

                Dim OffLine As AcadEntity
                ' Offset returns an array of new objects, and only the first one is styled. The
                ' negative side is drawn at 0.40 and the positive side at 0.13.
                OffLine = CType(CType(LineP.Offset(-ug), Object())(0), AcadEntity)
                OffLine.Lineweight = ACAD_LWEIGHT.acLnWt040
                OffLine.TrueColor = Massivy.Color

                OffLine = CType(CType(LineP.Offset(ug), Object())(0), AcadEntity)
                OffLine.Lineweight = ACAD_LWEIGHT.acLnWt013
                OffLine.TrueColor = Massivy.Color

                pTp = 1
                lTp = 2
                StartPoli = 2
                ' kPoli = i makes the next run start at point i + 1, the last point of this run,
                ' so adjoining polylines share that vertex.
                kPoli = i
            End If
        Next i


        ' This loop draws nothing. Ygol ends as the direction of the last segment, plus a quarter
        ' turn for each of points Nz - 1 and Nz that has No above 50 and no "Nol" entry.
        For i = 1 To Massivy.Nz
            If i <> Massivy.Nz Then
                Massivy.tw1(0) = Massivy.KoordX(i)
                Massivy.tw1(1) = Massivy.KoordY(i)
                Massivy.tw1(2) = Massivy.OKT(i)
                Massivy.tw2(0) = Massivy.KoordX(i + 1)
                Massivy.tw2(1) = Massivy.KoordY(i + 1)
                Massivy.tw2(2) = Massivy.OKT(i + 1)

                Massivy.lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
                Massivy.Ygol = Massivy.lineObj.Angle
                Massivy.lineObj.Delete()
            End If

            If Massivy.EckPlan(Massivy.No(i)) = "Nol" Then GoTo 1801
            If Massivy.No(i) > 50 Then
                Massivy.Ygol = Massivy.Ygol + pi / 2
            End If
1801:
        Next i

    End Sub

    Sub Ric_line_T_Vun()

        ' Writes one label per run, 14.25 along the left normal of the run midpoint, holding the
        ' Nse number twice, DLOK columns 2 and 1 multiplied by 1000, and the run length.
        cloi(Name_Plan_cet_vun)

        Dim i, j As Integer
        ' As in Ric_line_T, this loop draws nothing and only leaves Massivy.Ygol set.
        For i = 1 To Massivy.Nz
            If i <> Massivy.Nz Then
                Massivy.tw1(0) = Massivy.KoordX(i)
                Massivy.tw1(1) = Massivy.KoordY(i)
                Massivy.tw2(0) = Massivy.KoordX(i + 1)
                Massivy.tw2(1) = Massivy.KoordY(i + 1)

                Massivy.lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
                Massivy.Ygol = Massivy.lineObj.Angle
                Massivy.lineObj.Delete()
            End If

            If Massivy.EckPlan(Massivy.No(i)) = "Nol" Then GoTo 1802
            If Massivy.No(i) > 50 Then
                Massivy.Ygol = Massivy.Ygol + pi / 2
            End If
1802:
        Next i
        Dim Text As AcadMText
        Dim Dlina As Double


        For i = 1 To Massivy.Nz - 1
            Massivy.tw1(0) = Massivy.KoordX(i)
            Massivy.tw1(1) = Massivy.KoordY(i)

            For j = i + 1 To Massivy.Nz
                Massivy.tw2(0) = Massivy.KoordX(j)
                Massivy.tw2(1) = Massivy.KoordY(j)
                'пользуемся тем что перепад бпг всегда в первой точке
                If Massivy.No(j) <= 25 Then

                    If Massivy.tw1(0) <= Massivy.tw2(0) Then
                        Massivy.lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)

                        Massivy.Ygol = Massivy.lineObj.Angle
                        Dlina = Massivy.lineObj.length
                        If Mid(Names, 1, 1) = "T" Then Massivy.lineObj.TrueColor = Massivy.Color

                    End If

                    If Massivy.tw1(0) <= Massivy.tw2(0) Then Massivy.tw3(0) = (Massivy.tw1(0) + Massivy.tw2(0)) * 0.5 - 14.25 * Sin(Massivy.Ygol)
                    If Massivy.tw1(0) <= Massivy.tw2(0) Then Massivy.tw3(1) = (Massivy.tw1(1) + Massivy.tw2(1)) * 0.5 + 14.25 * Cos(Massivy.Ygol)
                    If Massivy.tw1(0) > Massivy.tw2(0) Then
                        Massivy.lineObj = ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)
                        If Mid(Names, 1, 1) = "T" Then Massivy.lineObj.TrueColor = Massivy.Color
                        Massivy.Ygol = Massivy.lineObj.Angle
                        Dlina = Massivy.lineObj.length

                    End If

                    If Massivy.tw1(0) > Massivy.tw2(0) Then Massivy.tw3(0) = (Massivy.tw1(0) + Massivy.tw2(0)) * 0.5 - 14.25 * Sin(Massivy.Ygol)
                    If Massivy.tw1(0) > Massivy.tw2(0) Then Massivy.tw3(1) = (Massivy.tw1(1) + Massivy.tw2(1)) * 0.5 + 14.25 * Cos(Massivy.Ygol)

                    ' The temporary line is deleted only after Ygol and Dlina have been read from
                    ' it.
                    Massivy.lineObj.Delete()

                    ' Str puts a space before non-negative numbers. For example, Nse(i) = 3, DLOK
                    ' values 0.6 and 0.4, and Dlina = 12.34 give six spaces followed by "3- 3
                    ' -------- 600xH400  L=12.3".
                    Massivy.Stroka = "     " & Str(Massivy.Nse(i)) & "-" & Str(Massivy.Nse(i)) & " -------- "
                    Massivy.Stroka = Massivy.Stroka & Format(Massivy.DLOK(Massivy.Nse(i), 2) * 1000, "n0") & "xH" & Format(Massivy.DLOK(Massivy.Nse(i), 1) * 1000, "n0")
                    Massivy.Stroka = Massivy.Stroka & "  L=" & Format(Dlina, "n1")
                    Text = ThisDrawing.ModelSpace.AddMText(Massivy.tw3, 2.25, Massivy.Stroka)
                    Text.Rotate(Massivy.tw3, Massivy.Ygol)
                    Text.Height = 1.2
                    Text.TrueColor = Massivy.Color
                    Text.Lineweight = ACAD_LWEIGHT.acLnWt000
                    ' As in the other run loops, resuming at j keeps consecutive labels from
                    ' covering the same points.
                    i = j - 1
                    Exit For
                End If


            Next j
        Next i
    End Sub

End Module
