' Draws a longitudinal channel profile into the model space of the active AutoCAD drawing. For
' each segment between consecutive profile points it draws a family of sloping parallel lines,
' offset from the segment's start level by section dimensions looked up in DLOK by section type.
' It then inserts the "KolodZ" block at points whose profile entry begins with "Opor" and at well
' points, and adds a level marker and label at each well. Coordinates pass through the shared
' arrays tw1 and tw2, which are rewritten before every AddLine call: x is PAB times 10 and y is
' (level + dkah) times 10. NaCris, Konris, PAB, OKT, Ykl, dl, Nse, DLOK, h, AX and НизТрубыT must
' hold data before the call.
Partial Module Profil
    Sub Рисование_канала()
        Dim y22, tipSech, y44, y55
        Dim startLevel
        startLevel = 0
        ' Each pass covers the segment from point i-1 to point i, so the loop starts one past
        ' NaCris. The far-end y adds slope times length to the start level: start 100, Ykl 0.002
        ' and dl 50 give 100.1, drawn at (100.1+dkah)*10.
        For i = NaCris + 1 To Konris
            tw1(0) = PAB(i - 1) * 10
            tw2(0) = PAB(i) * 10
            y22 = DLOK(Nse(i - 1), 6) / 2 + DLOK(Nse(i - 1), 8)
            startLevel = OKT(i - 1)
            tw1(1) = (startLevel + dkah) * 10
            tw2(1) = (startLevel + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            ' Segments shorter than 0.001 get no lines. Inside this block the same length test,
            ' repeated before each line, therefore never skips anything.
            If Not (dl(i - 1) < 0.001) Then
                ' Centre line at the start level, drawn with the fine linetype scale 0.3.
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.LinetypeScale = 0.3
                lineLi.Lineweight = 0
                tipSech = Nse(i - 1)
                ' Column 6 of the section row is split evenly about the centre line. The pair at
                ' ±half of column 6 gets weight 20, the next pair out by column 7 gets weight 0,
                ' and the outermost pair, further out by column 8, gets weight 40.
                tw1(1) = (startLevel - DLOK(tipSech, 6) / 2 + dkah) * 10
                tw2(1) = (startLevel - DLOK(tipSech, 6) / 2 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                If dl(i - 1) < 0.001 Then
                    Continue For
                End If
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 20
                tw1(1) = (startLevel + DLOK(tipSech, 6) / 2 + dkah) * 10
                tw2(1) = (startLevel + DLOK(tipSech, 6) / 2 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                If dl(i - 1) < 0.001 Then
                    Continue For
                End If
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 20
                tw1(1) = (startLevel - DLOK(tipSech, 6) / 2 - DLOK(tipSech, 7) + dkah) * 10
                tw2(1) = (startLevel - DLOK(tipSech, 6) / 2 - DLOK(tipSech, 7) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                If dl(i - 1) < 0.001 Then
                    Continue For
                End If
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                tw1(1) = (startLevel + DLOK(tipSech, 6) / 2 + DLOK(tipSech, 7) + dkah) * 10
                tw2(1) = (startLevel + DLOK(tipSech, 6) / 2 + DLOK(tipSech, 7) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                If dl(i - 1) < 0.001 Then
                    Continue For
                End If
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                tw1(1) = (startLevel - DLOK(tipSech, 6) / 2 - DLOK(tipSech, 7) - DLOK(tipSech, 8) + dkah) * 10
                tw2(1) = (startLevel - DLOK(tipSech, 6) / 2 - DLOK(tipSech, 7) - DLOK(tipSech, 8) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                If dl(i - 1) < 0.001 Then
                    Continue For
                End If
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 40
                tw1(1) = (startLevel + DLOK(tipSech, 6) / 2 + DLOK(tipSech, 7) + DLOK(tipSech, 8) + dkah) * 10
                tw2(1) = (startLevel + DLOK(tipSech, 6) / 2 + DLOK(tipSech, 7) + DLOK(tipSech, 8) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                If dl(i - 1) < 0.001 Then
                    Continue For
                End If
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 40
                y44 = 0.8
                If OKT(i) < h(i) Then y44 = 2
                If DLOK(Nse(i), 1) < 0.25 Then y44 = 0.8
                tw1(1) = 79 - y44 - Cm_y
                tw2(1) = tw1(1)
                lineLi.Lineweight = 40
                tw1(1) = 79 + y44 - Cm_y
                tw2(1) = tw1(1)
                lineLi.Lineweight = 40
                tw1(1) = 79 - Cm_y
                tw2(1) = tw1(1)
                ' Line below the centre by column 5, drawn for every segment that is long enough.
                ' When ground h(i) at the far end is below OKT(i), this line gets linetype scale
                ' 1.2 and the remaining lines of the segment are skipped.
                tw1(1) = (startLevel - DLOK(Nse(i - 1), 5) + dkah) * 10
                tw2(1) = (startLevel - DLOK(Nse(i - 1), 5) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                If h(i) < OKT(i) Then lineLi.LinetypeScale = 1.2
                If h(i) < OKT(i) Then Continue For
                tw2(0) = PAB(i) * 10
                ' The lines from here to the end of the block appear only when ground is not below
                ' the end level. They sit at column 1 minus column 5, that level plus column 4,
                ' column 5 plus column 3 below centre, and the lower outer edge lowered further by
                ' column 11.
                tw1(1) = (startLevel + DLOK(tipSech, 1) - DLOK(tipSech, 5) + dkah) * 10
                tw2(1) = (startLevel + DLOK(tipSech, 1) - DLOK(tipSech, 5) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                lineLi.LinetypeScale = 0.3
                tw2(0) = PAB(i) * 10
                tw1(1) = (startLevel + DLOK(Nse(i - 1), 1) - DLOK(Nse(i - 1), 5) + DLOK(Nse(i - 1), 4) + dkah) * 10
                tw2(1) = (startLevel + DLOK(Nse(i - 1), 1) - DLOK(Nse(i - 1), 5) + DLOK(Nse(i - 1), 4) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.LinetypeScale = 0.3
                tw1(1) = (startLevel - DLOK(Nse(i - 1), 5) - DLOK(Nse(i - 1), 3) + dkah) * 10
                tw2(1) = (startLevel - DLOK(Nse(i - 1), 5) - DLOK(Nse(i - 1), 3) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                lineLi.LinetypeScale = 0.3
                ' tipSech equals Nse(i-1) here, so every column on this line comes from the same
                ' section row.
                tw1(1) = (startLevel - DLOK(tipSech, 6) / 2 - DLOK(Nse(i - 1), 7) - DLOK(Nse(i - 1), 8) - DLOK(Nse(i - 1), 11) + dkah) * 10
                tw2(1) = (startLevel - DLOK(tipSech, 6) / 2 - DLOK(Nse(i - 1), 7) - DLOK(Nse(i - 1), 8) + Ykl(i - 1) * dl(i - 1) - DLOK(Nse(i - 1), 11) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                lineLi.LinetypeScale = 0.3
            End If
        Next
        For i = NaCris To Konris
            ' The entry EckProf(No_i) is read after calling No_k(No(i)). Only entries beginning
            ' with "Opor" continue: they get a KolodZ block 0.1 below НизТрубыT(i), 0.12*AX*5 wide
            ' and |h(i)-y22| high, and only when that level is above ground.
            No_k(No(i))
            Stroka = EckProf(No_i)
            y22 = НизТрубыT(i)
            tw1(0) = PAB(i) * 10
            tw1(1) = (h(i) + dkah) * 10
            If Mid(Stroka, 1, 4) <> "Opor" Then
                Continue For
            End If
            y22 = НизТрубыT(i) - 0.1
            tw1(1) = (y22 + dkah) * 10
            If (h(i) - y22) < 0 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.12 * AX * 5, Math.Abs(h(i) - y22), 1, 0.0, 1, 1, 1, 1)
            End If
        Next
        ''--------------колодцы
        For i = NaCris To Konris
            No_k(No(i))
            Stroka = EckProf(No_i)
            y22 = НизТрубыT(i)
            tw1(0) = PAB(i) * 10
            tw1(1) = (h(i) + dkah) * 10
            If Stroka <> "KolodZ" Then
                Continue For
            End If
            ' y55 is the well depth measured below ground h(i), with a default of 2.6.
            y55 = 2.6
            ' When ground is below НизТрубыT, the block is inserted at ground level, rotated by
            ' pi, with height y22-h(i). y55 then becomes negative, so the marker drawn below lands
            ' exactly at y22.
            If h(i) < y22 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.3 * AX * 5, y22 - h(i), 1, 3.14159265358979, 1, 1, 1, 1)
                y55 = -y22 + h(i)
            Else
                ' Otherwise the depth is the larger of 2.6 and |h-y22|+0.5. For h 100 and y22 98
                ' that gives 2.5, so 2.6 stays; for y22 96.5 the depth becomes 4.0.
                If (Math.Abs(h(i) - y22) + 0.5) > y55 Then
                    y55 = Math.Abs(h(i) - y22) + 0.5
                End If
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.6 * AX * 5, y55, 1, 0.0, 1, 1, 1, 1)
            End If
            ' The marker sits at level h - y55. It is an 11-unit tick to the right of the well
            ' axis, a V at x+5 opening 2 units upward, a 4-unit stem, and a top shelf running to
            ' x+16.
            tw1(0) = PAB(i) * 10
            tw1(1) = (h(i) + dkah) * 10 - y55 * 10
            tw2(0) = tw1(0) + 11
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw2(0) = tw2(0) - 6
            tw1(0) = tw2(0) - 3
            tw1(1) = tw2(1) + 2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw1(0) = tw2(0) + 3
            tw1(1) = tw2(1) + 2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw1(0) = tw2(0)
            tw1(1) = tw2(1) + 4
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw2(0) = tw1(0) + 11
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw1(1) = tw1(1) + 1
            tw1(0) = tw1(0) + 3
            ' The label is the marker's level with two decimals in the current culture's number
            ' format, e.g. 100 - 2.6 gives "97.40". It is placed at x+8, one unit above the shelf,
            ' with height 2.
            Stroka = String.Format("{0:n2}", h(i) - y55)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
        Next
    End Sub
End Module
