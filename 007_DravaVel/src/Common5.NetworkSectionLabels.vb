' Draws pipe annotations into the drawing's model space from shared point arrays. Each route point
' gets a fitting block named by EckPlan, rotated to the direction of the segment leaving it. Each
' segment between successive points numbered 1000–3000 then gets a length label, extended by a
' diameter or a circled number. Angles and lengths come from temporary lines that are deleted at
' once.
Partial Module Common5

    Sub Ric_line_Bkg_Fyt()
    End Sub

    Sub Ric_line_Bkg_Vun()
        Dim i As Integer
        Dim j As Integer
        Dim dlinia As Double
        Dim imia3 As Integer
        ' For W networks the mode file is read first: n, then n+2 header values, then records of
        ' an index, a type string and n more values; records whose type starts with Труба are
        ' counted per index.
        If Mid(Names, 1, 1) = "W" Then
            Dim ilg(50) As Integer
            For i = 1 To 50
                ilg(i) = 0
            Next i
            Dim n As Integer
            Dim imia2 As Integer
            ' A read failure or an index above 50 jumps to 998, which closes file 1 and rethrows.
            On Error GoTo 998
            FileOpen(1, DirR + "Kanal" + Mid(Names, 1, 1) + ".tryb", OpenMode.Input)
            Input(1, n)
            For i = 0 To n + 1
                Input(1, Stroka)
            Next i
            While Not EOF(1)
                Input(1, imia2)
                Input(1, Stroka)
                If Mid(Stroka, 1, 5) = "Труба" Then ilg(imia2) = ilg(imia2) + 1
                For i = 0 To n - 1
                    Input(1, Stroka)
                Next i
            End While
            FileClose(1)
        End If
        '***** трубы **************
        On Error GoTo 5011
        For i = 1 To Nz
            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)
            ' The last point keeps the angle and elevation of the previous segment.
            If i <> Nz Then
                tw1(2) = Okt(i)
                tw2(0) = KoordX(i + 1)
                tw2(1) = KoordY(i + 1)
                tw2(2) = Okt(i + 1)
                lineOBJ = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                Ygol = lineOBJ.Angle
                lineOBJ.Delete()
            End If
278:
            If EckPlan(No(i)) = "Nol" Then GoTo 501   ' точки автоматические нужды
            If No(i) > 3000 Then GoTo 501
            ' Once reached, Resume Next stays active for the rest of the sub, so later failures,
            ' including those in the labeling loop, are skipped.
            On Error Resume Next
            If EckPlan(No(i)) = "" Then GoTo 501
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, EckPlan(No(i)), 0.5, 0.5, 1, Ygol, 1, 1, 1, 1)
501:
        Next i
5011:   '**********************************
        For i = 1 To Nz - 1
            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)
            For j = i + 1 To Nz
                tw2(0) = KoordX(j)
                tw2(1) = KoordY(j)
                ' j scans forward from i to the first point numbered 1000 to 3000.
                If No(j) < 1000 Then GoTo 401
                If No(j) > 3000 Then GoTo 401
                ' Drawing from the smaller X keeps the angle, and so the text, reading left to
                ' right.
                If tw1(0) < tw2(0) Then
                    lineOBJ = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Ygol = lineOBJ.Angle
                    dlinia = lineOBJ.length
                    lineOBJ.Delete()
                Else
                    lineOBJ = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    Ygol = lineOBJ.Angle
                    dlinia = lineOBJ.length
                    lineOBJ.Delete()
                End If

                ' The anchor is the midpoint moved 1.75 units to the left of the left-to-right
                ' direction; (0,0) to (20,0) gives (10,1.75).
                If tw1(0) < tw2(0) Then tw3(0) = (tw1(0) + tw2(0)) * 0.5 - 1.75 * Math.Sin(Ygol)
                If tw1(0) < tw2(0) Then tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 1.75 * Math.Cos(Ygol)
                If tw1(0) > tw2(0) Then
                    lineOBJ = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    Ygol = lineOBJ.Angle
                    dlinia = lineOBJ.length
                    lineOBJ.Delete()
                End If

                If dlinia < 9.9 Then GoTo 400
                If tw1(0) > tw2(0) Then tw3(0) = (tw1(0) + tw2(0)) * 0.5 - 1.75 * Math.Sin(Ygol)
                If tw1(0) > tw2(0) Then tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 1.75 * Math.Cos(Ygol)
                tw5(0) = tw3(0)
                tw5(1) = tw3(1)
                ' A length of 12.34 gives L=12.3; with DLOK 0.15 the non-W text is L=12.3 %%c=150,
                ' where %%c is the AutoCAD diameter sign.
                If DLOK(Nse(i), 1) < 0.001 Then Stroka = "L=" & String.Format("{0:n1}", dlinia)
                If DLOK(Nse(i), 1) > 0.0009 Then
                    If Mid(Names, 1, 1) = "W" Then
                        Stroka = Str(Nse(i))
                        ' Str puts a leading space before non-negative numbers; Mid from position
                        ' 2 drops it.
                        imia3 = Len(Stroka)
                        Stroka = Mid(Stroka, 2, imia3) + "  L=" + String.Format("{0:n1}", dlinia)
                        If tw1(0) < tw2(0) Then tw5(0) = tw3(0) + Math.Cos(Ygol + Pi / 4)
                        If tw1(0) < tw2(0) Then tw5(1) = tw3(1) + Math.Sin(Ygol - Pi / 4)
                        If tw1(0) > tw2(0) Then tw5(0) = tw3(0) - Math.Cos(Ygol - Pi / 4)
                        If tw1(0) > tw2(0) Then tw5(1) = tw3(1) - Math.Sin(Ygol + Pi / 4)
                        Dim kruh As Object = ThisDrawing.ModelSpace.AddCircle(tw5, 1)
                        kruh.Lineweight = acLwt040
                        kruh.Color = Color

                    Else
                        Stroka = "L=" + String.Format("{0:n1}", dlinia) + " %%c=" + String.Format("{0:n0}", DLOK(Nse(i), 1) * 1000)
                    End If
                End If
                If ((KoordX(j) - KoordXc(j)) ^ 2 + (KoordY(j) - KoordYc(j)) ^ 2) ^ 0.5 < 0.01 Then GoTo 400
                Dim Nomer As Object = ThisDrawing.ModelSpace.AddMText(tw5, 5, Stroka)
                Nomer.Rotate(tw3, Ygol)
                Nomer.Height = 1
                Nomer.Lineweight = acLwt040
                Nomer.LineSpacingDistance = 2.2
                Nomer.Color = Color
400:            i = j - 1
                Exit For
401:
            Next j
402:
        Next i
999:
        ' Keeps normal completion out of the 998 handler.
        Exit Sub
998:
        FileClose(1)
        Throw Err.GetException()
    End Sub

End Module
