' Reads structure records from a text file into shared module arrays and draws each structure in
' the ZWCAD model space as a white solid-filled rectangle placed around its picket, plus a fixed
' box AX wide under the level h. сооружения calls сооружения_ввод first, because the arrays and
' the last index Nto_c that it fills drive the drawing loop. Привязка separately draws a dimension
' line with end ticks for each picket from NaCris+1 to Konris and labels it with dl to two
' decimals. All coordinates are profile values multiplied by 10, and every entity reuses the
' shared point buffers tw1 to tw4.
Option Explicit On
Imports System.Math
Imports System.Windows
Imports ZWCAD
Imports Z_Trass.Module_Pikets
Imports Z_Trass.Samples
Imports Z_Trass.Rendering
Imports Z_Trass.Throwing_Out
Imports Z_Trass.Winding

Partial Module Profil

    Public Sub сооружения_ввод()
  
        ' File number 1 is fixed, so no other file may be open on that number while this runs; the
        ' path joins Nastr.DirR, Nastr.Names and the _сооруж suffix.
        FileOpen(1, Nastr.DirR + Nastr.Names + "_сооруж" + ".txt", OpenMode.Input)
        Dim n_c
        Dim i As Integer
        ' The first 12 lines are a header and are skipped unread.
        For i = 0 To 11
            LineInput(1)
        Next
        n_c = 0
        ' Each record is ten lines in fixed order followed by one separator line, and the arrays
        ' are filled from index 0, so they must hold every record in the file.
        While Not EOF(1)
            nt_co(n_c) = LineInput(1)
            Haim_co(n_c) = LineInput(1)
            Kol_co(n_c) = LineInput(1)
            Forma_co(n_c) = LineInput(1)
            Luk_co(n_c) = LineInput(1)
            Dl_co(n_c) = LineInput(1)
            Sir_co(n_c) = LineInput(1)
            Lev_dl_co(n_c) = LineInput(1)
            Lev_sir_co(n_c) = LineInput(1)
            Glyb_co(n_c) = LineInput(1)
            n_c = n_c + 1
            LineInput(1)
        End While
        FileClose(1)
        ' Nto_c ends as the last filled index, not the count: three records give 2, and an empty
        ' file gives -1, which makes the drawing loop run zero times.
        n_c = n_c - 1
        Nto_c = n_c

    End Sub
    Public Sub сооружения()

        Dim i, n_t
        Dim patternType As Long
        сооружения_ввод()
        Massivy.Color.SetRGB(255, 255, 255)
        Dim isAssociative As Boolean
        Dim oHatchs As ZWCAD.ZcadHatch
        Dim patternName As String
        patternType = 0
        isAssociative = True
        Dim ent(3) As ZWCAD.ZcadEntity
        For i = 0 To Nto_c
            ' n_t is the picket index; the rectangle spans x from PAB - Lev_dl_co*0.001*AX to PAB
            ' + (Dl_co - Lev_dl_co)*0.001*AX, so PAB 5, Lev_dl_co 500, Dl_co 1500 and AX 1 give 45
            ' to 60 after the factor 10.
            n_t = nt_co(i)
            'Как струна
            tw1(0) = (PAB(n_t) - (Lev_dl_co(i) * 0.001 * AX)) * 10
            ' The bottom is OKT less half of DLOK(Nse(n_t), 1), plus dkah, minus 1; the top is h
            ' less 0.8 plus dkah.
            tw1(1) = (OKT(n_t) - DLOK(Nse(n_t), 1) * 0.5 + dkah - 1) * 10
            tw2(0) = tw1(0)
            tw2(1) = (h(n_t) - 0.8 + dkah) * 10

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN

            ' Each thick edge gets a copy inset by 0.1 toward the inside; the four copies in ent
            ' meet at their corners and form the closed boundary the hatch needs.
            tw3(0) = tw1(0) + 0.1
            tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) + 0.1
            tw4(1) = tw2(1) - 0.1
            ent(0) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

            'Как струна
            tw1(0) = (PAB(n_t) + (Dl_co(i) - Lev_dl_co(i)) * 0.001 * AX) * 10
            tw1(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN

            tw3(0) = tw1(0) - 0.1
            tw3(1) = tw1(1) - 0.1
            tw4(0) = tw2(0) + 0.1
            tw4(1) = tw2(1) - 0.1
            ent(1) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

            ' The top-right corner carries over in tw2 as the start of the right edge, so these
            ' steps must stay in this order.
            tw2(0) = tw1(0)
            tw2(1) = tw1(1)
            tw1(0) = (PAB(n_t) + (Dl_co(i) - Lev_dl_co(i)) * 0.001 * AX) * 10
            tw1(1) = (OKT(n_t) - DLOK(Nse(n_t), 1) * 0.5 + dkah - 1) * 10

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN

            tw3(0) = tw1(0) - 0.1
            tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) - 0.1
            tw4(1) = tw2(1) - 0.1

            ent(2) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

            ' tw2 is rebuilt as the bottom-left corner to close the rectangle.
            tw2(0) = (PAB(n_t) - Lev_dl_co(i) * 0.001 * AX) * 10
            tw2(1) = (OKT(n_t) - DLOK(Nse(n_t), 1) * 0.5 + dkah - 1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN

            tw3(0) = tw1(0) - 0.1
            tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) + 0.1
            tw4(1) = tw2(1) + 0.1

            ent(3) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

            patternName = "Solid"

            ' The fill uses the inset lines as its outer loop, so the thick outline stays visible
            ' around it; the inset lines remain in the drawing as well.
            oHatchs = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, isAssociative)
            oHatchs.AppendOuterLoop(ent)
            oHatchs.TrueColor = Massivy.Color

            ' A second box, AX wide and centred on PAB, runs from h + dkah down by 0.8, drawn top,
            ' left, right, then bottom.
            tw1(0) = (PAB(n_t) - 0.5 * AX) * 10
            tw1(1) = (h(n_t) + dkah) * 10
            tw2(0) = (PAB(n_t) + 0.5 * AX) * 10
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN


            tw1(0) = (PAB(n_t) - 0.5 * AX) * 10
            tw2(0) = tw1(0)
            tw2(1) = (h(n_t) - 0.8 + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN


            tw1(0) = (PAB(n_t) + 0.5 * AX) * 10
            tw1(1) = (h(n_t) + dkah) * 10
            tw2(0) = (PAB(n_t) + 0.5 * AX) * 10

            tw2(1) = (h(n_t) - 0.8 + dkah) * 10

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw1(0) = (PAB(n_t) - 0.5 * AX) * 10
            tw1(1) = (h(n_t) + dkah - 0.8) * 10
            ' tw2(0) still holds the right x set above, so this line is the bottom side.
            tw2(1) = (h(n_t) - 0.8 + dkah) * 10

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN

        Next
    End Sub
    Public Sub Привязка(ByVal Cm_x As Double, ByVal Cm_y As Double)

        Dim Nto_c As Integer
        Dim x As Double
        Dim x1 As Double

        tw1(0) = PAB(Nto_c) * 10
        tw1(1) = (h(Nto_c) + dkah) * 10 + 1

        Const wtext As Double = 1, hatext As Double = 2
        ' k1 is the y of the dimension line and k3, one unit higher, the text baseline.
        Dim k1 As Double = (Верх_Табл + 55)
        Dim k3 As Double = k1 + 1
        Dim tx1 As Double

        For Nto_c = NaCris + 1 To Konris
            x = PAB(Nto_c) * 10
            ' An ADL near zero is replaced by the drawn interval length, (PAB(n) - PAB(n-1)) * 10;
            ' intervals whose dl is below 0.01 get no dimension.
            If Math.Abs(ADL(Nto_c)) < 0.1 Then ADL(Nto_c) = (PAB(Nto_c) - PAB(Nto_c - 1)) * 10
            If dl(Nto_c - 1) < 0.01 Then Continue For
            tx1 = PAB(Nto_c - 1) * 10
            ' x1 is the interval midpoint less 0.3: with PAB 2 and 4, tx1 is 20, x is 40 and x1 is
            ' 29.7.
            x1 = tx1 + (PAB(Nto_c) - PAB(Nto_c - 1)) * 5 - 0.3
            ' Diagonal ticks 2.4 units square mark both ends of the horizontal dimension line.
            tw1(0) = tx1 - 1.2
            tw1(1) = k1 - 1.2
            tw2(0) = tx1 + 1.2
            tw2(1) = k1 + 1.2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt000
            tw1(0) = tx1
            tw1(1) = k1
            tw2(0) = x
            tw2(1) = k1
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt000
            tw1(0) = x - 1.2
            tw1(1) = k1 - 1.2
            tw2(0) = x + 1.2
            tw2(1) = k1 + 1.2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt000
            ADL(Nto_c) = Math.Abs(ADL(Nto_c))


            Stroka = String.Format("{0:n2}", dl(Nto_c - 1))

            ' Where ADL*AX is at most 1, the label is rotated by pi/2 to read vertically at x1 + 1
            ' (30.7 in the example); otherwise it runs horizontally from x1 - 3 (26.7).
            If ADL(Nto_c) * AX <= 1 Then
                tw1(0) = x1 + wtext
                tw1(1) = k3

                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, hatext)
                lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt000
                qText.Rotate(tw1, 1.570796326794895)

                Continue For
            End If
            tw1(0) = x1 - wtext * 3
            tw1(1) = k3

            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, hatext)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt000


        Next


    End Sub
End Module
