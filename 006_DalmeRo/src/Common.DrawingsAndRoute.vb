' Manages a road route drawing in AutoCAD through COM interop. It opens or creates a drawing named
' after Names from a template, erases model space contents, loads and saves route segments in a
' .mpl text file, annotates route vertices with curve data, and switches the current layer. The
' routines share module-level state: ThisDrawing, the path parts DirR and Names, the segment count
' N_tras, and parallel arrays indexed from 1 (two coordinate pairs, LL1, LL2, Radius, LLotr and
' others). readDor fills those arrays from the file and calls Klotoida for each segment, and
' writeDor saves them back. Podgot_V reads them along with Xp, Yp, LLokr, Xokr and Yokr, which it
' does not set itself.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Partial Module Common


    Public Sub OpenNamesDwg(ByVal NNNN)

        Dim PrD As AcadDocument
        Dim Put_nam As String

        ' NNNN is ByVal, so adding the Names prefix changes only the local copy. The result serves
        ' both as the file name under DirR and as the text searched for in window titles.
        NNNN = Names + NNNN
        Put_nam = DirR + NNNN 'Имя пути и файла

        ' From here on every error is ignored, so a failed copy or open falls through silently,
        ' and Err.Number is cleared at the end so the caller does not see it.
        On Error Resume Next
        ' A missing drawing is created by copying the EngDor.dwg template, which gives the Open
        ' below a file to load unless the copy itself failed.
        If Dir(Put_nam) = "" Then
            FileCopy((Disk + "\Dorogi\bas\" + "EngDor.dwg"), (Put_nam))

        End If
        ' The match uses NNNN without its first character; a hit activates that window and skips
        ' the Open, so the same drawing is not opened a second time.
        For Each PrD In ThisDrawing.Application.Documents()

            If InStr(PrD.WindowTitle, Mid(NNNN, 2), CompareMethod.Binary) Then
                If PrD.Active <> ("true") Then PrD.Activate()
                GoTo 202
            End If
        Next
        ThisDrawing.Application.Documents.Open(Put_nam)

        ' After opening, the full NNNN is matched against window titles to bring the new document
        ' forward.
        For Each PrD In ThisDrawing.Application.Documents()

            If InStr(PrD.WindowTitle, NNNN, CompareMethod.Binary) Then PrD.Activate()
        Next

202:
        Err.Number = 0

    End Sub

    ''' <summary>
    ''' Erases model space entities from index Nnn_b to the end and keeps the first Nnn_b; for
    ''' example, with 10 entities and Nnn_b = 4 the array holds items 4 to 9.
    ''' </summary>
    Public Sub ClearChert(ByVal nn)
        Dim i As Integer

        ' The selection set name is the current time string plus nn, because SelectionSets.Add
        ' fails when a set with that name already exists; two calls in the same second with the
        ' same nn would clash.
        Stroka = TimeString

        Dim CurrentSelect As AcadSelectionSet

        CurrentSelect = ThisDrawing.SelectionSets.Add(Stroka & nn)
        ' Any failure while collecting or erasing, such as an empty range leaving nothing to add,
        ' jumps to the end and skips whatever steps remain.
        On Error GoTo 991
        Dim NNN(ThisDrawing.ModelSpace.Count - 1 - Nnn_b) As AcadEntity

        For i = 0 To ThisDrawing.ModelSpace.Count - 1 - Nnn_b
            NNN(i) = ThisDrawing.ModelSpace.Item(i + Nnn_b)
        Next i
        CurrentSelect.AddItems(NNN)
        CurrentSelect.Erase()

991:
    End Sub
    ''' <summary>
    ''' Works like ClearChert with no kept prefix, so every model space entity is erased; the Resume
    ''' Next before the selection set is created also hides a name clash.
    ''' </summary>
    Public Sub ClearChertNull(ByVal nn)
        On Error Resume Next
        Dim i As Integer

        Stroka = TimeString

        Dim CurrentSelect As AcadSelectionSet
        CurrentSelect = ThisDrawing.SelectionSets.Add(Stroka & nn)
        On Error GoTo 991
        Dim NNN(ThisDrawing.ModelSpace.Count - 1) As AcadEntity

        For i = 0 To ThisDrawing.ModelSpace.Count - 1
            NNN(i) = ThisDrawing.ModelSpace.Item(i)
        Next i
        CurrentSelect.AddItems(NNN)
        CurrentSelect.Erase()

991:
    End Sub
    ''' <summary>Erases every model space entity on the layer Sloi (the drawing's other layers stay).</summary>
    Public Sub ClearChert_Layer(ByVal Sloi As String)
        Dim El, ModSP As Object

        ModSP = ThisDrawing.ModelSpace
        For Each El In ModSP
            ' El and ModSP are late-bound Objects, so Layer and Delete are resolved at run time
            ' for each entity type.
            If El.Layer = Sloi Then El.Delete()
        Next El
    End Sub


    Sub readDor()
        Dim i As Integer

        N_tras = 1
        ' Only indices 1 to 80 are reset here, and Uchirenie is not cleared, so it keeps its old
        ' values until the file overwrites them.
        For i = 1 To 80
            KoordXc(i) = 0
            KoordYc(i) = 0
            KoordX(i) = 0
            KoordY(i) = 0
            LL1(i) = 0
            LL2(i) = 0
            Radius(i) = 0
            LLokr(i) = 0
            LLotr(i) = 0
        Next
        ' Without a .mpl file the route stays a single segment with all values zero (N_tras = 1).
        If Dir(DirR + Names + ".mpl") = "" Then
            N_tras = 1
            Exit Sub
        Else

            FileOpen(1, (DirR + Names + ".mpl"), OpenMode.Input)
            i = 0
            On Error GoTo 789
            ' Each record is eight values in the order writeDor prints them. N_tras is set only
            ' after all eight are read, so an error partway through a record jumps to 789 with
            ' N_tras counting the last complete record.
            Do While Not EOF(1)
                i = i + 1

                Input(1, KoordXc(i))
                Input(1, KoordYc(i))
                Input(1, KoordX(i))
                Input(1, KoordY(i))
                Input(1, LL1(i))
                Input(1, LL2(i))
                Input(1, Radius(i))
                Input(1, Uchirenie(i))
                N_tras = i
            Loop

789:
            FileClose(1)
            ' The last segment is treated as straight: its transition lengths and radius are
            ' forced to zero whatever the file held.
            LL1(N_tras) = 0 : LL2(N_tras) = 0 : Radius(N_tras) = 0

            ' For every segment but the last, Klatoida and TochkaPeresech are called with its
            ' index, and LLotr gets the straight distance between its two coordinate pairs; for
            ' example, (0,0) to (30,40) gives 50.
            If N_tras <> 1 Then
                For i = 1 To (N_tras - 1)
                    Call Klotoida.Klatoida(0, i)
                    LLotr(i) = Math.Sqrt((KoordYc(i) - KoordY(i)) ^ 2 + (KoordXc(i) - KoordX(i)) ^ 2)
                    Call Klotoida.TochkaPeresech(i)
                Next i
            End If
15:
            ' The last segment's length is computed outside the loop; with an empty file it
            ' measures between two zero points and comes out as 0.
            LLotr(N_tras) = Math.Sqrt((KoordYc(N_tras) - KoordY(N_tras)) ^ 2 + (KoordXc(N_tras) - KoordX(N_tras)) ^ 2)


        End If

    End Sub

    ''' <summary>
    ''' Rewrites the .mpl file from scratch, since Output mode truncates it, with records 1 to
    ''' N_tras. A record whose first or second point is exactly (0,0) is skipped, so the next
    ''' readDor can return fewer segments and renumber the ones after it.
    ''' </summary>
    Sub writeDor()

        Dim i As Integer

        FileOpen(1, (DirR + Names + ".mpl"), OpenMode.Output)
        For i = 1 To N_tras
            If KoordXc(i) = 0 And KoordYc(i) = 0 Then GoTo 15
            If KoordX(i) = 0 And KoordY(i) = 0 Then GoTo 15
            PrintLine(1, KoordXc(i), KoordYc(i), KoordX(i), KoordY(i), LL1(i), LL2(i), Radius(i), Uchirenie(i))
15:
        Next i
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Labels each route vertex (the end of every segment but the last) with a block of text, and
    ''' when Npr = 1 also draws the tangent lines and a leader to the block. Npr = 0 adds no
    ''' entities and only fills Alfa, bt1, bt2, Vug and VugP; any other value draws the labels
    ''' without the lines, the vertex number or the chainage.
    ''' </summary>
    Public Sub Podgot_V(ByVal Npr)
        Dim LLv As Double
        Dim YY_otm, XX_otm, Y_det As Object
        Dim Lot As Double
        Dim a, b, c, d, f, e, L_det As Double
        Dim Azim, Ugol As Double
        Dim Priz As Integer
        Dim i, j As Integer
        Dim N_pr As Object
        Dim Biss, Domer As Object

        Dim MlX As Double
        Dim MlY As Double
        Dim MlT As Double
        Dim MlH As Double
        Dim txt As AcadText


        ' Layout sizes scale with Mas_type: MlX is the extension past the vertex, MlY the line
        ' spacing, MlT the block width and MlH the text height; for example, Mas_type = 2 gives
        ' 40, 7, 50 and 4.6.
        MlX = 20 * Mas_type
        MlY = 3.5 * Mas_type
        MlT = 25 * Mas_type
        MlH = 2.3 * Mas_type

        Dim X_det As Object
        Lot = 0

        If N_tras <= 1 And LLotr(i) < 0.01 Then Exit Sub

        For i = 1 To N_tras
            Lot = Lot + LLotr(i) + LLokr(i)
        Next i

        L_det = Rast

        If N_tras <> 1 Then
            For i = 1 To (N_tras - 1)
                Nkk(i) = " " : NkkP(i) = " " : Nko(i) = " " : NkoP(i) = " "
                Kkk(i) = " " : KkkP(i) = " " : Kko(i) = " " : KkoP(i) = " "
                L_det = L_det + LLotr(i)
                If LLokr(i) < 0.25 Then
                Else
                    L_det = L_det + LLokr(i)
                End If

                p1(i) = 0 : Dt1(i) = 0
                p2(i) = 0 : Dt2(i) = 0
                ' KT1 is the distance from the end of segment i to the point (Xp(i), Yp(i)), and
                ' KT2 is the distance from that point to the start of segment i + 1.
                KT1(i) = Math.Sqrt((KoordX(i) - Xp(i)) ^ 2 + (KoordY(i) - Yp(i)) ^ 2)
                KT2(i) = Math.Sqrt((KoordXc(i + 1) - Xp(i)) ^ 2 + (KoordYc(i + 1) - Yp(i)) ^ 2)

                p1(i) = 0 : Dt1(i) = 0
                p2(i) = 0 : Dt2(i) = 0

                If LLokr(i) < 0.2 Then GoTo 888

                KT1(i) = KT1(i) - Dt1(i)
                KT2(i) = KT2(i) - Dt2(i)
888:
            Next i
        End If

        L_det = L_det + LLotr(N_tras)
        Pas = 100
        ' L_det restarts at 0 and from here runs as the chainage from the route start; Pas = 100
        ' is the step that splits it into picket number and plus.
        L_det = 0
        For j = 1 To N_tras
            ' N_pr times MlY gives the label block height: 3 for an angle only, 8 with an arc
            ' alone, 17 with transitions and an arc, 18 when the transitions differ, and 13 with
            ' transitions but no arc.
            N_pr = 3
            tw1(0) = KoordX(j)
            tw1(1) = KoordY(j)

            If j <> N_tras Then
                If LLokr(j) > 0.2 Then N_pr = 8
                If LL1(j) < 0.01 And LL2(j) < 0.01 Then GoTo 1000
                If LLokr(j) > 0.2 Then N_pr = 17
                If LL1(j) <> LL2(j) And LLokr(j) > 0.2 Then N_pr = 18
                If LLokr(j) < 0.2 Then N_pr = 13
1000:
                tw3(0) = Xp(j) : tw3(1) = Yp(j)
                b = Math.Sqrt((tw3(1) - tw1(1)) ^ 2 + (tw3(0) - tw1(0)) ^ 2)

                ' tw2 continues the line from the segment end tw1 through the vertex tw3 by MlX
                ' beyond it; for example, tw1 = (0,0), tw3 = (100,0) and MlX = 20 give tw2 =
                ' (120,0), the block's top-left corner.
                tw2(0) = tw1(0) + (b + MlX) * (tw3(0) - tw1(0)) / b
                tw2(1) = tw1(1) + (b + MlX) * (tw3(1) - tw1(1)) / b
                tw4(0) = KoordXc(j + 1) : tw4(1) = KoordYc(j + 1)
                If (Npr = 1) Then
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt050
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt050
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw2)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt050
                End If
                ' Alfa(j) keeps the angle OprYgla returns for the extension point, the vertex and
                ' the end of the next segment.
                Call OprYgla(tw2(0), tw2(1), Xp(j), Yp(j), KoordX(j + 1), KoordY(j + 1), Azim, Ugol)
                Alfa(j) = Ugol

                bt1(j) = 0 : bt2(j) = 0
                If LL1(j) < 0.01 Then GoTo 1500
                ' The angle left after subtracting the arc's central angle in degrees is split
                ' between the transitions in proportion to their lengths, so bt1 =
                ' X_det·LL1/(LL1+LL2). For example, X_det = 30, LL1 = 100 and LL2 = 50 give bt1 =
                ' 20 and bt2 = 10.
                X_det = Alfa(j) - LLokr(j) / Radius(j) * 180 / Pi
                bt1(j) = (X_det / (1 + LL2(j) / LL1(j)))
                bt2(j) = X_det - bt1(j)

1500:

                b = Math.Sqrt((tw2(1) - Yp(j)) ^ 2 + (tw2(0) - Xp(j)) ^ 2)
                tw4(0) = Xp(j) + (MlX + 5) * (tw2(0) - Xp(j)) / b
                tw4(1) = Yp(j) + (MlX + 5) * (tw2(1) - Yp(j)) / b

                b = Math.Sqrt((KoordY(j + 1) - Yp(j)) ^ 2 + (KoordX(j + 1) - Xp(j)) ^ 2) / 5

                tw5(0) = Xp(j) + (MlX + 5) * (KoordX(j + 1) - Xp(j)) / b
                tw5(1) = Yp(j) + (MlX + 5) * (KoordY(j + 1) - Yp(j)) / b
                tw6(0) = (tw3(0) - 0.07 * (tw3(0) - (tw4(0) + tw5(0)) / 2))
                tw6(1) = (tw3(1) - 0.07 * (tw3(1) - (tw4(1) + tw5(1)) / 2))

                Priz = 0

                ' The block's left edge runs down from tw2 by MlY·N_pr and is intersected, in ax +
                ' by + c = 0 form, with the infinite line through segment j + 1's two points; the
                ' 0.001 keeps the denominator non-zero for parallel lines. If the crossing falls
                ' within the edge, the block is lifted by its own height and Priz records the
                ' move.
                tw4(0) = tw2(0) : tw4(1) = tw2(1)
                tw5(0) = tw2(0) : tw5(1) = tw2(1) - MlY * N_pr

                a = tw5(1) - tw4(1)
                b = tw4(0) - tw5(0)
                c = tw5(0) * tw4(1) - tw5(1) * tw4(0)
                d = KoordYc(j + 1) - KoordY(j + 1)
                e = KoordX(j + 1) - KoordXc(j + 1)
                f = KoordXc(j + 1) * KoordY(j + 1) - KoordYc(j + 1) * KoordX(j + 1)
                YY_otm = a * e - b * d + 0.001
                XX_otm = (b * f - e * c) / YY_otm
                Y_det = (c * d - f * a) / YY_otm
                If (tw4(1) - Y_det) * (tw5(1) - Y_det) < 0 Then
                    tw2(1) = tw2(1) + MlY * N_pr
                    Priz = 5
                End If

                ' The bottom edge, MlT wide, gets the same test against the same line, reusing d,
                ' e and f, and it lifts the block only if the left-edge test did not already do
                ' so.
                tw4(0) = tw2(0) : tw4(1) = tw2(1) - MlY * N_pr
                tw5(0) = tw2(0) + MlT : tw5(1) = tw2(1) - MlY * N_pr

                a = tw5(1) - tw4(1)
                b = tw4(0) - tw5(0)
                c = tw5(0) * tw4(1) - tw5(1) * tw4(0)

                YY_otm = a * e - b * d + 0.001
                XX_otm = (b * f - e * c) / YY_otm
                Y_det = (c * d - f * a) / YY_otm
                If (tw4(0) - XX_otm) * (tw5(0) - XX_otm) < 0 And Priz = 0 Then
                    tw2(1) = tw2(1) + MlY * N_pr
                End If
                tw4(1) = tw2(1)
                ' Draws a leader from tw2 down to just below the block, only when Npr = 1.
                If (Npr = 1) Then
                    tw5(0) = tw2(0) : tw5(1) = tw2(1) - MlY * N_pr - 0.5
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw5)
                    tw4(0) = tw2(0) + MlT
                    tw4(1) = tw5(1)
                End If

                ' X_det is the vertex chainage: the length of all earlier segments plus the
                ' distance from segment j's first point to the vertex.
                X_det = L_det + Math.Sqrt((KoordXc(j) - Xp(j)) ^ 2 + (KoordYc(j) - Yp(j)) ^ 2)

                ' L_det advances by segment j's straight length, both transition lengths and
                ' LLokr.
                L_det = L_det + LLotr(j) + LL1(j) + LL2(j) + LLokr(j)
                If j <> N_tras Then
                    ' For the picket split, with Npic = 0 and X_det = 1234.56, Vug is 12 and VugP
                    ' is 35 because n0 rounds, while the drawn label keeps two decimals as
                    ' ПК12+34.56.
                    Vug(j) = String.Format("{0:n0}", (Npic + Int(X_det / Pas)))
                    VugP(j) = String.Format("{0:n0}", (X_det - Int(X_det / Pas) * Pas))
                    If (Npr = 0) Then GoTo 2000

                    If (Npr = 1) Then

                        Stroka = "ВУ_" + CStr(j)
                        ' For Npr = 1 the text starts one Mas_type right of tw2 and one line down;
                        ' for other values tw3 still holds the vertex, so the labels stack down
                        ' from it.
                        tw3(0) = tw2(0) + 1.0 * Mas_type : tw3(1) = tw2(1) - MlY


                        txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                        txt.TrueColor = Color

                        Stroka = "ПК" + String.Format("{0:n0}", (Npic + Int(X_det / Pas)) & "+" & String.Format("{0:n2}", (X_det - Int(X_det / Pas) * Pas)))
                        tw3(1) = tw3(1) - MlY

                        txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                        txt.TrueColor = Color
                    End If

                End If
                Call Ygol_str(Ugol, Stroka)
                Stroka = "a=" + Stroka
                tw3(1) = tw3(1) - MlY

                txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                txt.TrueColor = Color
                ' A vertex with no curve length gets only the angle line.
                If LL1(j) + LL2(j) + LLokr(j) < 0.01 Then GoTo 2000

                tw3(1) = tw3(1) - MlY
                ' With no radius, the R and T lines are skipped and K follows directly.
                If Radius(j) < 0.01 Then GoTo 111
                Stroka = "R=" + String.Format("{0:n0}", Radius(j))
                txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                txt.TrueColor = Color

                ' Tangents equal within 0.1 are shown as a single T, otherwise as T1 and T2.
                If Math.Abs(KT1(j) - KT2(j)) < 0.1 Then

                    Stroka = "Т=" + String.Format("{0:n2}", KT1(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color
                Else
                    Stroka = "Т1=" + String.Format("{0:n2}", KT1(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color


                    Stroka = "Т2=" + String.Format("{0:n2}", KT2(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color

                End If
111:

                LLv = LL1(j) + LL2(j) + LLokr(j)


                Stroka = "К=" + String.Format("{0:n2}", LLv)
                tw3(1) = tw3(1) - MlY
                txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                txt.TrueColor = Color
                ' Б is the distance from (Xokr, Yokr) to the vertex minus the radius.
                Biss = (Math.Sqrt((Xokr(j) - Xp(j)) ^ 2 + (Yokr(j) - Yp(j)) ^ 2) - Radius(j))


                Stroka = "Б=" + String.Format("{0:n2}", Biss)
                tw3(1) = tw3(1) - MlY
                txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                txt.TrueColor = Color

                ' Д is the two tangents plus Dt1 and Dt2 less the curve length; for example, 50 +
                ' 50 − 95 = 5.
                Domer = KT1(j) + KT2(j) + Dt1(j) + Dt2(j) - LLv

                Stroka = "Д=" + String.Format("{0:n2}", Domer)
                tw3(1) = tw3(1) - MlY
                txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                txt.TrueColor = Color
                ' The remaining lines follow only when at least one transition is 0.1 or longer,
                ' and each pair collapses to one line when its two values are within 0.1.
                If LL1(j) < 0.1 And LL2(j) < 0.1 Then GoTo 2000

                If Math.Abs(LL1(j) - LL2(j)) < 0.1 Then

                    Stroka = "L=" + String.Format("{0:n2}", LL1(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color
                Else
                    Stroka = "L1=" + String.Format("{0:n2}", LL1(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color


                    Stroka = "L2=" + String.Format("{0:n2}", LL2(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color

                End If

                If Dt1(j) < 0.1 Then GoTo 555

                If Math.Abs(LL1(j) - LL2(j)) < 0.1 Then

                    Stroka = "t=" + String.Format("{0:n2}", Dt1(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color
                Else
                    Stroka = "t1=" + String.Format("{0:n2}", Dt1(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color


                    Stroka = "t2=" + String.Format("{0:n2}", Dt2(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color

                End If
555:
                If p1(j) < 0.1 Then GoTo 777

                If Math.Abs(p1(j) - p2(j)) < 0.1 Then

                    Stroka = "p=" + String.Format("{0:n2}", p1(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color
                Else
                    Stroka = "p1=" + String.Format("{0:n2}", p1(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color


                    Stroka = "p2=" + String.Format("{0:n2}", p2(j))
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color
                End If
777:
                ' The в lines give the transition angles bt1 and bt2 computed above.
                If LL1(j) < 0.01 Then GoTo 2000
                Call Ygol_str(bt1(j), Stroka)
                If Math.Abs(LL1(j) - LL2(j)) < 0.1 Then
                    tw3(1) = tw3(1) - MlY

                    txt = ThisDrawing.ModelSpace.AddText("в " + Stroka, tw3, MlH)

                    txt.TrueColor = Color
                Else
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText("в1 " + Stroka, tw3, MlH)

                    txt.TrueColor = Color
                    Call Ygol_str(bt2(j), Stroka)
                    Stroka = "в2 " + Stroka
                    tw3(1) = tw3(1) - MlY
                    txt = ThisDrawing.ModelSpace.AddText(Stroka, tw3, MlH)

                    txt.TrueColor = Color
                End If
            End If
2000:
        Next j
        ' Npr = 0 added nothing, so the regeneration is skipped.
        If (Npr = 0) Then GoTo 11111

        ThisDrawing.Regen(AcRegenType.acAllViewports)
11111:
    End Sub

    ''' <summary>
    ''' Makes the layer named Sloi_Name current and turns it on, creating it first when no layer has
    ''' that name; the module-level layerObj is left pointing at that layer.
    ''' </summary>
    Sub Sloi_Active(ByVal Sloi_Name)
        Dim J1, j, i, SloiName As Object
        ' Layers.Item is zero-based, hence J1 - 1, and on a match the GoTo leaves layerObj on the
        ' found layer.
        i = ThisDrawing.Layers.Count
        For J1 = 1 To i
            layerObj = ThisDrawing.Layers.Item(J1 - 1)
            SloiName = ThisDrawing.Layers.Item(J1 - 1).Name
            If (ThisDrawing.Layers.Item(J1 - 1).Name = Sloi_Name) Then GoTo 1
        Next J1
        ' After adding, the list is searched again so that layerObj refers to the new layer before
        ' it is activated.
        ThisDrawing.Layers.Add(Sloi_Name)

        For j = 1 To ThisDrawing.Layers.Count
            layerObj = ThisDrawing.Layers.Item(j - 1)
            If (ThisDrawing.Layers.Item(j - 1).Name = Sloi_Name) Then Exit For
        Next j
1:


        ThisDrawing.ActiveLayer = layerObj
        layerObj.LayerOn = True

    End Sub

End Module
