' Draws an earthwork table into the active drawing's model space for the pipe segments loaded by
' read11, in the project named by Nastr.Names. Tran opens the project's .fl1 file, inserts a
' header block, and then, for each segment, computes trench volumes for the left and right sides
' from the node depths, the selected soil type and DDA. It writes one text row per segment, then a
' totals row, then the vertical grid lines, all at fixed coordinates below y = -300. Текст
' separately turns the lines of the project's _OR.txt file into short strokes and numbers starting
' at y = -200. Both routines share the module-level points tw1 to tw5 and the arrays filled
' elsewhere, so read11 must run before any of them is read.
Namespace Vyxod
Public Class frmzem0
    ''' <summary>
    ''' Resolves the COM document from MdiActiveDocument on every access, so everything is drawn
    ''' into whichever drawing is active at the time.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property
    ''' <summary>
    ''' Tran declares its own Single Shir_t, Trap1 and Trap2, which hide these fields inside that
    ''' method; the other fields hold the per-segment values of the current row.
    ''' </summary>
    Dim tip_gryn, Dkah, pod, gn1, K, otn1, Tip_gr, gp1, otp1, gn2, otn2, gp2, otp2, Shir_t, Trap1, Trap2, vn, vp, VTR, obp, gln, glp As Object, id, ts, KO, kd, v5, v6, v7, v8, v9 As Object
    ''' <summary>
    ''' Holds the column values of one table row; Tran resets them to zero for each segment.
    ''' </summary>
    Dim v10, v11, v12, v13, v14, v15, v16, v17, v18, v19, v20 As Double

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Button1.Text = "Вычислить объем земляных работ для  " + Nastr.Names
        ' The order of these items is the row order of dkr in Tran: SelectedIndex + 1 picks the
        ' slope row, so "Насыпной" is row 1 and "Моренный: суглинистый" is row 8.
        ListBox1.Items.Add("Насыпной")
        ListBox1.Items.Add("Ненасыпной влажный(песчаный, гравийный")
        ListBox1.Items.Add("Глинистый: суспесь")
        ListBox1.Items.Add("Глинистый: суглинок")
        ListBox1.Items.Add("Глинистый: глина")
        ListBox1.Items.Add("Глинистый: лесс")
        ListBox1.Items.Add("Моренный: супесчаный")
        ListBox1.Items.Add("Моренный: суглинистый")
        tip_gryn = 1
    End Sub
    ''' <summary>
    ''' Reads each line of _OR.txt and draws it as one row, 5 units below the previous row, starting
    ''' at y = -200. Each character advances x by 3. An underscore draws a 5-unit horizontal stroke
    ''' 1 unit below the row. A bar draws a vertical tick and labels the cell to its left with the
    ''' bar's character position.
    ''' </summary>
    Sub Текст()
        Dim i, probel As Object, ps(2) As Double, h1 As Double, S1 As String
        ps(0) = 0
        ps(1) = -200
        h1 = 2.5 : S1 = "1222" : ps(2) = 0

        nom = FreeFile()

        FileOpen(nom, Nastr.DirR + Nastr.Names + "_OR.txt", OpenMode.Input)
        Do While Not EOF(nom)
            S1 = LineInput(nom)
            Dim x = Len(S1)
            ' tw1 is the label position, and tw2/tw3 are the top and bottom of a tick, 3.8 above
            ' and below the row line.
            tw1(0) = ps(0) : tw2(0) = ps(0) : tw3(0) = ps(0)
            tw1(1) = ps(1) : tw2(1) = ps(1) + 3.8 : tw3(1) = ps(1) - 3.8
            For i = 1 To x
                If Not (Mid(S1, i, 1) = "_") Then
                Else
                    ' The stroke starts at the x reached before this character advances, so a
                    ' stroke of 5 units overlaps the next character cell.
                    tw4(0) = tw2(0) : tw5(0) = tw2(0) + 5 : tw4(1) = ps(1) - 1 : tw5(1) = ps(1) - 1
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
                End If
                tw2(0) = tw2(0) + 3.0
                tw3(0) = tw3(0) + 3.0
                If Not (Mid(S1, i, 1) = "|") Then
                Else
                    tw1(0) = tw1(0) + 2
                    ' For the line "a|b", i = 2 gives x = 6; the label Str(2) goes at x = 0 + 2,
                    ' and the tick goes at x = 6 from y -196.2 to -203.8.
                    If i <> 1 Then qText = ThisDrawing.ModelSpace.AddText(Str(i), tw1, 2.8)
                    ' The next label then starts from this tick, so each label sits 2 units right
                    ' of the previous bar.
                    tw1(0) = tw2(0)
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    probel = " "
                End If
            Next i
            ps(1) = ps(1) - 5

        Loop
        Dim tt(0) As Integer
        ' FileClose takes an array of file numbers, so the single number is wrapped in one.
        tt(0) = nom
        FileClose(tt)

    End Sub

    ''' <summary>
    ''' Builds the whole earthwork table from top to bottom. Each call draws another copy at the
    ''' same coordinates.
    ''' </summary>
    Public Sub Tran()
        Dim tt(0) As Integer
        NOM = FreeFile()

        ' The file is opened before the Try block, so the Finally clause closes it only once the
        ' open has succeeded.
        FileOpen(NOM, Nastr.DirR + Nastr.Names + ".fl1", OpenMode.Input)
        Try

        read11()
        SelObj = 0
        tw1(0) = 0
        tw1(1) = -300
        ' Inserts one copy of the table header block at (0, -300), with unit scale, no rotation
        ' and a 1 x 1 array.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Nastr.Disk + "\san\BAS\блоки\zem.dwg", 1, 1, 1, 0, 1, 1, 1, 1)
        Dim dkr(8, 3) As Double, dktr(20) As Double, dkkr(20) As Double
        Dim i As Integer
        Dim Shir_t, Trap1, Trap2 As Single
        ' dkr(type, band) is a slope factor per soil row 1 to 8 and depth band: 1 up to 1.5, 2 up
        ' to 3.0, 3 above 3.0. Row 0 and column 0 stay zero.
        dkr(1, 1) = 0.67 : dkr(2, 1) = 0.5 : dkr(3, 1) = 0.25 : dkr(4, 1) = 0 : dkr(5, 1) = 0 : dkr(6, 1) = 0 : dkr(7, 1) = 0.25 : dkr(8, 1) = 0.2
        dkr(1, 2) = 1 : dkr(2, 2) = 1 : dkr(3, 2) = 0.67 : dkr(4, 2) = 0.5 : dkr(5, 2) = 0.25 : dkr(6, 2) = 0.5 : dkr(7, 2) = 0.57 : dkr(8, 2) = 0.5
        dkr(1, 3) = 1.25 : dkr(2, 3) = 1 : dkr(3, 3) = 0.85 : dkr(4, 3) = 0.75 : dkr(5, 3) = 0.5 : dkr(6, 3) = 0.5 : dkr(7, 3) = 0.75 : dkr(8, 3) = 0.65
        ' dktr(n) sums column n (matching vn through v20) over all rows. dkkr sums the segment
        ' lengths per Nse key, so Nse values must stay within 0 to 20.
        For i = 1 To 20
            dktr(i) = 0 : dkkr(i) = 0
        Next i
        For i = 1 To Razmer
            ' The base levels HHT are copied from OKT before any depth is taken from them.
            HHT(i) = OKT(i)
        Next i
        ' Tran reads the list's SelectedIndex directly, not tip_gryn. With nothing selected it
        ' falls back to type 1, since row 0 of dkr is all zeros.
        Tip_gr = ListBox1.SelectedIndex + 1
        If Tip_gr < 1 Then Tip_gr = 1
        ' Text rows start at y -304, and their separator lines sit 4 units higher; the separators
        ' span x from 0 to 366.
        tw1(1) = -304 : tw2(1) = -300 : tw3(1) = -300
        ' Segment i runs from node i to node i + 1, so Nz nodes give Nz - 1 segments.
        For i = 1 To Nz - 1
            tw2(0) = 0 : tw1(0) = 0 : tw3(0) = 366

            ' Segments shorter than 0.01 draw no row, yet the row label still uses i, so the
            ' printed numbers can skip.
            If Dl(i) < 0.01 Then
            Else
                dkkr(Nse(i)) = dkkr(Nse(i)) + Dl(i)
                ' Each of the four end depths picks its own band, so one segment can use different
                ' slopes at its two ends. Example: a depth of 3.2 gives K = 3, and a depth of
                ' exactly 1.5 stays at K = 1.
                gn1 = HAT(i) - HHT(i)
                K = 1
                If (gn1 > 1.5) Then K = 2
                If (gn1 > 3.0) Then K = 3
                otn1 = dkr(Tip_gr, K)
                gp1 = h(i) - HHT(i)
                K = 1
                If (gp1 > 1.5) Then K = 2
                If (gp1 > 3.0) Then K = 3
                otp1 = dkr(Tip_gr, K)
                gn2 = (HAT(i + 1) - HHT(i + 1))
                K = 1
                If (gn2 > 1.5) Then K = 2
                If (gn2 > 3.0) Then K = 3
                otn2 = dkr(Tip_gr, K)
                gp2 = (h(i + 1) - HHT(i + 1))
                K = 1
                If (gp2 > 1.5) Then K = 2
                If (gp2 > 3.0) Then K = 3
                otp2 = dkr(Tip_gr, K)
                If (DDA(i) > 0.5) Then
                Else
                    Shir_t = DDA(i) + 0.3
                    GoTo m
                End If
                If (DDA(i) > 1.6) Then
                Else
                    Shir_t = DDA(i) + 0.8
                    GoTo m
                End If
                Shir_t = DDA(i) + 1.4
m:
                If Shir_t < 0.7 Then Shir_t = 0.7
                ' End area = (2 * width + 2 * depth * slope) * depth / 2. With width 1.0, depth 2.0
                ' and slope 0.67 this is (2 + 2.68) * 1 = 4.68.
                Trap1 = (2 * Shir_t + 2 * gn1 * otn1) * gn1 * 0.5
                Trap2 = (2 * Shir_t + 2 * gn2 * otn2) * gn2 * 0.5
                ' Average-end-area volume: with Dl = 10 and end areas of 4.68 and 3.0, vn = 10 *
                ' 7.68 / 2 = 38.4.
                vn = Dl(i) * (Trap1 + Trap2) * 0.5
                Trap1 = (2 * Shir_t + 2 * gp1 * otp1) * gp1 * 0.5
                Trap2 = (2 * Shir_t + 2 * gp2 * otp2) * gp2 * 0.5
                vp = Dl(i) * (Trap1 + Trap2) * 0.5
                ' Volume of a circle of diameter DDA along the segment: DDA 0.5 and Dl 10 give
                ' 3.14 * 0.0625 * 10 = 1.9625.
                VTR = 3.14 * (DDA(i) * 0.5) ^ 2 * Dl(i)
                ' Box volume from DLOK columns 5 and 6 times the length, minus VTR and floored at
                ' zero.
                obp = DLOK(Nse(i), 5) * DLOK(Nse(i), 6) * Dl(i) - VTR
                If obp < 0 Then obp = 0

                gln = (gn1 + gn2) * 0.5 'средняя глубина по левой траншее
                glp = (gp1 + gp2) * 0.5 'средняя глубина по правой траншее

                ' Only id is printed in the row, as DLOK column 1 times 1000.
                id = DLOK(Nse(i), 1) * 1000
                ts = DLOK(Nse(i), 2)
                KO = DLOK(Nse(i), 3) * 1000
                kd = DLOK(Nse(i), 4) * 1000
                v5 = 0 : v6 = 0 : v7 = 0 : v8 = 0 : v9 = 0
                v10 = 0 : v11 = 0 : v12 = 0 : v13 = 0 : v14 = 0 : v15 = 0 : v16 = 0 : v17 = 0 : v18 = 0 : v19 = 0 : v20 = 0

                ' A volume can land in several columns: the IG split (5/13 or 6/14) always
                ' applies, and IDOR >= 2 and ICTEC = 2 each add a further copy to columns 7/15 and
                ' 8/16.
                If IG(i) = 1 Then
                    v5 = vn : dktr(5) = dktr(5) + vn : v13 = vp : dktr(13) = dktr(13) + vp
                Else
                    v6 = vn : dktr(6) = dktr(6) + vn : v14 = vp : dktr(14) = dktr(14) + vp
                End If
                If IDOR(i) >= 2 Then v7 = vn : dktr(7) = dktr(7) + vn : v15 = vp : dktr(15) = dktr(15) + vp

                If ICTEC(i) = 2 Then v8 = vn : dktr(8) = dktr(8) + vn : v16 = vp : dktr(16) = dktr(16) + vp
                ' Column 9 takes obp unless column 7 was filled, in which case it takes v7 - VTR.
                ' With vn = 38.4, obp = 5 and VTR = 1.96, the values are v9 = 5, v10 = 31.44 and
                ' v11 = 6.96.
                v9 = obp : v17 = obp
                If Not (v7 = 0) Then v9 = v7 - VTR
                If Not (v15 = 0) Then v17 = v15 - VTR
                dktr(9) = dktr(9) + v9 : dktr(17) = dktr(17) + v17
                v10 = vn - v9 - VTR : v18 = vp - v17 - VTR 'незанятые
                ' v11 comes back to v9 + VTR and v19 to v17 + VTR. v20 is only summed into
                ' dktr(20).
                v11 = vn - v10 : v19 = vp - v18 : v20 = vp - vn
                dktr(10) = dktr(10) + v10 : dktr(11) = dktr(11) + v11 : dktr(18) = dktr(18) + v18 : dktr(19) = dktr(19) + v19 : dktr(20) = dktr(20) + v20
                tw1(0) = 5
                ' The segment number goes at x 5. Every later text starts about 4 units right of
                ' the divider drawn after the Try block at 12, 27, 42 and onward.
                qText = ThisDrawing.ModelSpace.AddText(i, tw1, 2.8)
                Stroka = String.Format("{0:n0}", i) : tw1(0) = 2
                Stroka = String.Format("{0:n0}", id) : tw1(0) = 16
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                Stroka = String.Format("{0:n1}", Dl(i)) : tw1(0) = 31
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n2}", gln) : tw1(0) = 46
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v5) : tw1(0) = 61
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v6) : tw1(0) = 82
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v7) : tw1(0) = 103
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v8) : tw1(0) = 124
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v9) : tw1(0) = 145
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v10) : tw1(0) = 165
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v11) : tw1(0) = 187
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n2}", glp) : tw1(0) = 208
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                Stroka = String.Format("{0:n1}", v13) : tw1(0) = 223
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v14) : tw1(0) = 244
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v15) : tw1(0) = 265
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v16) : tw1(0) = 287
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v17) : tw1(0) = 310
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v18) : tw1(0) = 331
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                Stroka = String.Format("{0:n1}", v19) : tw1(0) = 353
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

                ' The separator runs 4 units above this row's baseline, and then the baseline
                ' steps down 5 units for the next row.
                tw2(1) = tw1(1) + 4 : tw3(1) = tw1(1) + 4
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                tw1(1) = tw1(1) - 5
            End If
        Next i

        ' The totals row uses the baseline left after the last segment row, and it prints dktr(5)
        ' to dktr(19) in the same x positions as the row columns.
        Stroka = "Итого : " : tw1(0) = 6
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(5)) : tw1(0) = 61
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(6)) : tw1(0) = 82
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(7)) : tw1(0) = 103
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(8)) : tw1(0) = 124
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(9)) : tw1(0) = 145
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(10)) : tw1(0) = 165
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(11)) : tw1(0) = 187
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(12)) : tw1(0) = 208
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(13)) : tw1(0) = 223
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(14)) : tw1(0) = 244
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(15)) : tw1(0) = 265
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(16)) : tw1(0) = 287
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(17)) : tw1(0) = 310
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(18)) : tw1(0) = 331
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        Stroka = String.Format("{0:n1}", dktr(19)) : tw1(0) = 353
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)

        ' Lines at baseline + 4 and baseline - 2 frame the totals row. tw3(1) keeps the lower one
        ' as the table's bottom edge for the grid lines below.
        tw2(1) = tw1(1) + 4 : tw3(1) = tw1(1) + 4
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(1) = tw1(1) - 2 : tw3(1) = tw1(1) - 2
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw1(1) = tw2(1) - 5

        Finally
            ' Runs even if read11 or the drawing calls throw. The exception still propagates, so
            ' the grid lines below are then not drawn.
            tt(0) = NOM
            FileClose(tt)
        End Try

        ' Vertical dividers run from y -300 down to the bottom edge kept in tw3(1). A table with
        ' no drawn segments still gets a totals row 6 units tall.
        tw2(1) = -300 : tw2(0) = 0 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 12 : tw3(0) = tw2(0)
        ' The dividers at 12, 27 and 42 stop 7 units above the bottom, 1 unit short of the totals
        ' separator, which leaves the "Итого" label cell open.
        tw3(1) = tw3(1) + 7
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 27 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 42 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 57 : tw3(0) = tw2(0)
        ' From x 57 onward the dividers again reach the bottom edge, through the totals row.
        tw3(1) = tw3(1) - 7
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 78 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 99 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 120 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 141 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 162 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 183 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 204 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        tw2(0) = 219 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 240 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 261 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 282 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 306 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 327 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 349 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw2(0) = 366 : tw3(0) = tw2(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

    End Sub


    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        tip_gryn = sender
    End Sub

    ''' <summary>
    ''' Each click draws a new table over any earlier one at the same fixed position.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Tran()
    End Sub
End Class
End Namespace
