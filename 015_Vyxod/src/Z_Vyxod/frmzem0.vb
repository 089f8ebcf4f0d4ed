' Builds an earthwork volume table for pipe trench segments in the active drawing. On load the
' form fills a list with eight soil types. The button hides the form and runs Tran, which opens
' the project's .fl1 file, calls read11, and inserts a header block. Tran then picks slope
' coefficients by soil type and depth and computes trench and backfill volumes for each segment
' from arrays such as HAT, h, HHT, DDA and dl. It writes each segment as a text row, followed by
' totals and grid lines. Текст separately draws the lines of a text file using underscores and
' vertical bars as rules.
Imports ZWCAD
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Runtime
Imports Microsoft.VisualBasic

Namespace Z_Vyxod
Public Class frmzem0
    ''' <summary>
    ''' Resolved on every call, so all drawing goes into whichever document is active at that
    ''' moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Dim tip_gryn

    ''' <summary>
    ''' Tran declares a local Single Dkah, which shadows the class-level Dkah of the same name.
    ''' </summary>
    Dim Dkah, pod, gn1, K, otn1, Tip_gr, gp1, otp1, gn2, otn2, gp2, otp2, Shir_t, Trap1, Trap2, vn, vp, VTR, obp, gln, glp, id, ts, KO, kd
    ''' <summary>
    ''' Fields declared without a type hold Object; the # suffix makes v10 to v20 Double.
    ''' </summary>
    Dim v5, v6, v7, v8, v9, v10#, v11#, v12#, v13#, v14#, v15#, v16#, v17#, v18#, v19#, v20#
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Button1.Text = "Вычислить объем земляных работ для  " + Nastr.Names
        ListBox1.Items.Add("Насыпной")
        ListBox1.Items.Add("Ненасыпной влажный(песчаный, гравийный")
        ListBox1.Items.Add("Глинистый: суспесь")
        ListBox1.Items.Add("Глинистый: суглинок")
        ListBox1.Items.Add("Глинистый: глина")
        ListBox1.Items.Add("Глинистый: лесс")
        ListBox1.Items.Add("Моренный: супесчаный")
        ListBox1.Items.Add("Моренный: суглинистый")
        ' Setting SelectedIndex raises SelectedIndexChanged before tip_gryn is set to 1 below.
        ' Index 0 maps to soil row 1 of the Kt table in Tran.
        ListBox1.SelectedIndex = 0
        tip_gryn = 1
    End Sub
    Private Sub Текст()
        ' POX(1) is the baseline y of the current file line; it starts at -200 and drops 5 per
        ' line.
        Dim POX(2) As Double
        POX(0) = 0
        POX(1) = -200
        Dim text11 As String = "1222"
        POX(2) = 0
        ' The file number goes into the shared nom. No Try protects this read, so an error skips
        ' FileClose.
        nom = FreeFile()
        FileOpen(nom, Nastr.DirR + Nastr.Names + "_OR.txt", OpenMode.Input)
        Do Until EOF(nom)
            text11 = LineInput(nom)
            Dim Dlina As Object = Len(text11)
            tw1(0) = POX(0)
            tw2(0) = POX(0)
            tw3(0) = POX(0)
            tw1(1) = POX(1)
            ' tw2 and tw3 are the top and bottom ends of a vertical rule, 3.8 above and below the
            ' baseline.
            tw2(1) = POX(1) + 3.8
            tw3(1) = POX(1) - 3.8
            For i As Object = 1 To Dlina
                If Mid(text11, i, 1) = "_" Then
                    tw4(0) = tw2(0)
                    tw5(0) = tw2(0) + 5
                    tw4(1) = POX(1) - 1
                    tw5(1) = POX(1) - 1
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
                End If
                ' Each character advances 3 units, so a bar at position i draws its rule at x =
                ' 3·i.
                tw2(0) = tw2(0) + 3
                tw3(0) = tw3(0) + 3
                If Mid(text11, i, 1) = "|" Then
                    ' Numbers the cell that ends at this bar, 2 units right of the previous bar.
                    ' For "|ab|", the bar at i=4 writes " 4" at x=5 and draws a rule at x=12. A
                    ' bar at i=1 only sets the start.
                    tw1(0) = tw1(0) + 2
                    If i <> 1 Then
                        qText = ThisDrawing.ModelSpace.AddText(Str(i), tw1, 2.8)
                    End If
                    tw1(0) = tw2(0)
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                End If
            Next
            POX(1) = POX(1) - 5
        Loop
        FileClose(nom)
    End Sub
    Sub Tran()
        nom = FreeFile()
        FileOpen(nom, Nastr.DirR + Nastr.Names + ".fl1", OpenMode.Input)
        Try
        ' read11 runs while the .fl1 file is open under nom; the Finally below closes it.
        read11()
        SelObj = 0
        tw1(0) = 0
        tw1(1) = -300
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Nastr.Disk + "\san\BAS\блоки\zem.dwg", 1, 1, 1, 0, 1, 1, 1, 1)

        ' All three arrays are Double. Kt is indexed from 1 on both axes: rows are the soil types
        ' from the list, and columns are depth brackets.
        Dim Kt(8, 3), Otn(20), QTR(20) As Double
        Kt(1, 1) = 0.67
        Kt(2, 1) = 0.5
        Kt(3, 1) = 0.25
        Kt(4, 1) = 0
        Kt(5, 1) = 0
        Kt(6, 1) = 0
        Kt(7, 1) = 0.25
        Kt(8, 1) = 0.2

        Kt(1, 2) = 1
        Kt(2, 2) = 1
        Kt(3, 2) = 0.67
        Kt(4, 2) = 0.5
        Kt(5, 2) = 0.25
        Kt(6, 2) = 0.5
        Kt(7, 2) = 0.57
        Kt(8, 2) = 0.5

        Kt(1, 3) = 1.25
        Kt(2, 3) = 1
        Kt(3, 3) = 0.85
        Kt(4, 3) = 0.75
        Kt(5, 3) = 0.5
        Kt(6, 3) = 0.5
        Kt(7, 3) = 0.75
        Kt(8, 3) = 0.65

        For i = 1 To 20
            Otn(i) = 0
            QTR(i) = 0
        Next i
        ' Depths below are measured down to HHT, which starts as a copy of OKT for points 1 to
        ' Razmer.
        For i = 1 To Razmer
            HHT(i) = OKT(i)
        Next i
        ' With nothing selected, SelectedIndex is -1; Tip_gr then falls back to type 1, since row 0
        ' of Kt is never set.
        Tip_gr = ListBox1.SelectedIndex + 1
        If Tip_gr < 1 Then Tip_gr = 1
        ' The first data row sits 4 units below the block inserted at y = -300.
        tw1(1) = -304

        tw2(1) = -300
        tw3(1) = -300
        ' Each segment runs from point i to point i+1, so the point arrays need Nz entries.
        ' Segments shorter than 0.01 produce no row and add nothing to the totals.
        For i = 1 To Nz - 1
            tw2(0) = 0
            tw1(0) = 0
            tw3(0) = 366
            If dl(i) >= 0.01 Then
                ' Length is accumulated per Nse group; Nse(i) must lie between 1 and 20.
                QTR(Nse(i)) = QTR(Nse(i)) + dl(i)
                gn1 = HAT(i) - HHT(i)
                K = 1
                ' Depth brackets: up to 1.5 gives column 1, above 1.5 up to 3 gives column 2, and
                ' above 3 gives column 3. For example, soil type 3 at depth 2.0 gives 0.67. Types
                ' 4 to 6 at depth 1.5 or less give 0.
                If gn1 > 1.5 Then K = 2
                If gn1 > 3 Then K = 3
                otn1 = Kt(Tip_gr, K)

                gp1 = h(i) - HHT(i)
                K = 1
                If gp1 > 1.5 Then K = 2
                If gp1 > 3 Then K = 3
                otp1 = Kt(Tip_gr, K)

                gn2 = HAT(i + 1) - HHT(i + 1)
                K = 1
                If gn2 > 1.5 Then K = 2
                If gn2 > 3 Then K = 3
                otn2 = Kt(Tip_gr, K)

                gp2 = h(i + 1) - HHT(i + 1)
                K = 1
                If gp2 > 1.5 Then K = 2
                If gp2 > 3 Then K = 3
                otp2 = Kt(Tip_gr, K)

                Dim Dkah As Single
                ' Trench bottom width grows with pipe diameter. DDA 0.4 gives 0.7, 1.0 gives 1.8
                ' and 2.0 gives 3.4. DDA 0.2 would give 0.5, which the floor raises to 0.7.
                If DDA(i) <= 0.5 Then
                    Dkah = DDA(i) + 0.3
                Else
                    If DDA(i) <= 1.6 Then
                        Dkah = DDA(i) + 0.8
                    Else
                        Dkah = DDA(i) + 1.4
                    End If
                End If
                If Dkah < 0.7 Then Dkah = 0.7
                Dim Shir_N As Single
                Dim Shir_K As Single
                ' For Dkah 1.0, depth 2 and slope 0.5 this gives (2·1 + 2·2·0.5)·2·0.5 = 4.0.
                Shir_N = (2 * Dkah + 2 * gn1 * otn1) * gn1 * 0.5
                Shir_K = (2 * Dkah + 2 * gn2 * otn2) * gn2 * 0.5
                ' Average-end-area volume. End sections of 4.0 and 6.0 over dl 10 give 50.
                vn = dl(i) * (Shir_N + Shir_K) * 0.5

                ' The same trench volume, with depths taken from h instead of HAT.
                Shir_N = (2 * Dkah + 2 * gp1 * otp1) * gp1 * 0.5
                Shir_K = (2 * Dkah + 2 * gp2 * otp2) * gp2 * 0.5
                vp = dl(i) * (Shir_N + Shir_K) * 0.5
                ' Pipe volume as a cylinder of radius DDA/2 with π taken as 3.14. DDA 0.5 over dl
                ' 10 gives about 1.96.
                VTR = 3.14 * (DDA(i) * 0.5) ^ 2 * dl(i)
                ' A box taken from DLOK columns 5 and 6 times the length, minus the pipe volume,
                ' clamped at zero.
                obp = DLOK(Nse(i), 5) * DLOK(Nse(i), 6) * dl(i) - VTR
                If obp < 0 Then obp = 0
                gln = (gn1 + gn2) * 0.5
                glp = (gp1 + gp2) * 0.5
                ' DLOK columns 1, 3 and 4 are scaled by 1000; only id is written to the table.
                id = DLOK(Nse(i), 1) * 1000
                ts = DLOK(Nse(i), 2)
                KO = DLOK(Nse(i), 3) * 1000
                kd = DLOK(Nse(i), 4) * 1000
                ' Cleared for each segment so that columns no branch fills print 0.0.
                v5 = 0 : v6 = 0 : v7 = 0 : v8 = 0 : v9 = 0 : v10 = 0 : v11 = 0 : v12 = 0 : v13 = 0 : v14 = 0 : v15 = 0 : v16 = 0 : v17 = 0 : v18 = 0 : v19 = 0 : v20 = 0

                ' The branches are independent. One segment's vn can appear in v6, v7 and v8 at
                ' once, and each also adds to its running total in Otn.
                If IG(i) = 1 Then
                    v5 = vn : Otn(5) = Otn(5) + vn
                    v13 = vp : Otn(13) = Otn(13) + vp
                Else
                    v6 = vn : Otn(6) = Otn(6) + vn
                    v14 = vp : Otn(14) = Otn(14) + vp
                End If
                If IDOR(i) >= 2 Then
                    v7 = vn : Otn(7) = Otn(7) + vn
                    v15 = vp : Otn(15) = Otn(15) + vp
                End If

                If ICTEC(i) = 2 Then
                    v8 = vn : Otn(8) = Otn(8) + vn
                    v16 = vp : Otn(16) = Otn(16) + vp
                End If

                v9 = obp
                v17 = obp
                ' When v7 holds the trench volume, v9 becomes the whole trench minus the pipe
                ' instead of obp.
                If v7 <> 0 Then
                    v9 = v7 - VTR
                End If
                If v15 <> 0 Then v17 = v15 - VTR
                Otn(9) = Otn(9) + v9
                Otn(17) = Otn(17) + v17
                ' v11 = vn - v10 works out to v9 + VTR. With vn 50, VTR 2 and obp 10: v9=10,
                ' v10=38, v11=12. If IDOR ≥ 2, v9 becomes 48, v10 is 0 and v11 is 50.
                v10 = vn - v9 - VTR
                v18 = vp - v17 - VTR
                v11 = vn - v10
                v19 = vp - v18
                ' The difference between the two depth bases is only summed into Otn(20).
                v20 = vp - vn
                Otn(10) = Otn(10) + v10
                Otn(11) = Otn(11) + v11

                Otn(18) = Otn(18) + v18
                Otn(19) = Otn(19) + v19
                Otn(20) = Otn(20) + v20

                ' Column x positions sit a few units right of the vertical rules drawn after the
                ' loop, such as text at 61 next to the rule at 57.
                tw1(0) = 5
                qText = ThisDrawing.ModelSpace.AddText(i, tw1, 2.8)

                Stroka = String.Format("{0:n0}", i)
                tw1(0) = 2


                Stroka = String.Format("{0:n0}", id)
                tw1(0) = 16
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", dl(i))
                tw1(0) = 31
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                Stroka = String.Format("{0:n2}", gln)
                tw1(0) = 46
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v5)
                tw1(0) = 61
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v6)
                tw1(0) = 82
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v7)
                tw1(0) = 103
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v8)
                tw1(0) = 124
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v9)
                tw1(0) = 145
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)


                Stroka = String.Format("{0:n1}", v10)
                tw1(0) = 165
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v11)
                tw1(0) = 187
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                Stroka = String.Format("{0:n2}", glp)
                tw1(0) = 208
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                Stroka = String.Format("{0:n1}", v13)
                tw1(0) = 223
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v14)
                tw1(0) = 244
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                Stroka = String.Format("{0:n1}", v15)
                tw1(0) = 265
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v16)
                tw1(0) = 287
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v17)
                tw1(0) = 310
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                Stroka = String.Format("{0:n1}", v18)
                tw1(0) = 331
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                Stroka = String.Format("{0:n1}", v19)
                tw1(0) = 353
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                ' Separator 4 above the row baseline, from x 0 to 366 as set at the top of each
                ' iteration.
                tw2(1) = tw1(1) + 4
                tw3(1) = tw1(1) + 4
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                ' Rows are 5 units apart; tw1(1) carries the position into the totals row.
                tw1(1) = tw1(1) - 5
            End If
        Next

        ' The totals row takes the y left by the last segment row, or -304 if no segment was
        ' drawn.
        Stroka = "Итого : "
        tw1(0) = 6
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)


        Stroka = String.Format("{0:n1}", Otn(5))
        tw1(0) = 61
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", Otn(6))
        tw1(0) = 82
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", Otn(7))
        tw1(0) = 103
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", Otn(8))
        tw1(0) = 124
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)


        Stroka = String.Format("{0:n1}", Otn(9))
        tw1(0) = 145
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)


        Stroka = String.Format("{0:n1}", Otn(10))
        tw1(0) = 165
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", Otn(11))
        tw1(0) = 187
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
        Stroka = String.Format("{0:n1}", Otn(12))
        tw1(0) = 208
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
        Stroka = String.Format("{0:n1}", Otn(13))
        tw1(0) = 223
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", Otn(14))
        tw1(0) = 244
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
        Stroka = String.Format("{0:n1}", Otn(15))
        tw1(0) = 265
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", Otn(16))
        tw1(0) = 287
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", Otn(17))
        tw1(0) = 310
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
        Stroka = String.Format("{0:n1}", Otn(18))
        tw1(0) = 331
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
        Stroka = String.Format("{0:n1}", Otn(19))
        tw1(0) = 353
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
        ' One rule above the totals and one 2 below its baseline. tw3(1) keeps that lower y, which
        ' the vertical rules after the Try use as their bottom.
        tw2(1) = tw1(1) + 4
        tw3(1) = tw1(1) + 4
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(1) = tw1(1) - 2
        tw3(1) = tw1(1) - 2
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw1(1) = tw2(1) - 5
        Finally
            FileClose(nom)
        End Try

        ' Vertical rules run from the header at -300 down to the bottom y still held in tw3(1).
        tw2(1) = -300
        tw2(0) = 0
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 12
        tw3(0) = tw2(0)
        ' The rules at 12, 27 and 42 stop 7 units short, leaving the totals row open under the
        ' "Итого" label. The full length returns at 57.
        tw3(1) = tw3(1) + 7
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 27
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 42
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 57
        tw3(0) = tw2(0)
        tw3(1) = tw3(1) - 7
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 78
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 99
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 120
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 141
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 162
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 183
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 204
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 219
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 240
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 261
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 282
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 306
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 327
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 349
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 366
        tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        ' The empty command sends Enter to finish the zoom before the view is regenerated.
        ThisDrawing.SendCommand("_zoom all ")
        ThisDrawing.SendCommand(" ")
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        tip_gryn = sender
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The form is hidden rather than closed, so the soil choice in ListBox1 is still readable
        ' while Tran runs.
        Hide()
        Tran()
    End Sub
End Class
End Namespace
