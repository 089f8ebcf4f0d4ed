' Draws one node's plan graphics into model space, filters keystrokes for numeric input fields,
' and resets and reloads the module-wide arrays that describe a route's nodes and standard
' cross-sections. CleanFl1 clears everything and then calls ReadShechBKTG, which refills DLOK and
' Pod_pic_tryb from a text file chosen by the first letter of Names. CleanFl1_nz clears only the
' slots past the current node count Nz. RisPlan reads the shared T1, T2, coordinate and numbering
' arrays for node nac1, so those must be filled before it is called.
Imports Teigha.TD
Imports Teigha.Runtime
Imports OdaX
Partial Module Common5
    Sub RisPlan(ByVal nac1 As Object)
        Dim Stroka$, i%, pppt%
        ' Every layer is unlocked first, so a locked current layer cannot block the entities added
        ' below.
        pppt% = ThisDrawing.Layers.Count
        For i% = 1 To pppt%
            layerObj = ThisDrawing.Layers.Item(i% - 1)
            layerObj.Lock = False
        Next i%
        ' Every node except the last (nac1 < Nz) gets a connector between the two coordinate pairs
        ' stored at index nac1 + 1.
        If nac1 < Nz Then
            tw3(0) = KoordX(nac1 + 1)
            tw3(1) = KoordY(nac1 + 1)
            tw4(0) = KoordXc(nac1 + 1)
            tw4(1) = KoordYc(nac1 + 1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = 80
            lineLi.Color = Color_gen
        End If
        ' points is left holding T1 then T2 as a flat six-value x,y,z array, while the segment
        ' itself is drawn from T1 and T2 directly.
        points(0) = T1(0)
        points(1) = T1(1)
        points(2) = T1(2)
        points(3) = T2(0)
        points(4) = T2(1)
        points(5) = T2(2)
        lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
        lineLi.Lineweight = 80
        lineLi.Color = Color_gen
        Prompt = vbCrLf & "  "
        ' Labels are anchored one unit right of and above the segment end T2.
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        ' Each block below tests a prefix of Names and the node code No(nac1), and a zero NOMKOL
        ' means no label; the GoTo chain skips to the next prefix test once a block is done.
        If Mid(Names, 1, 1) <> "B" Then GoTo lcten2
        If No(nac1) <> 10 Then GoTo lcten1
        If NOMKOL(nac1) = 0 Then GoTo lcten1
        Stroka$ = "УГ-" + Str(NOMKOL(nac1))
        ' Str adds a leading space for positive numbers, so NOMKOL 5 gives "УГ- 5", 5 characters,
        ' and dlsi = 0.625 stretches the backing block to the label length.
        dlsi = Len(Stroka$) / 8
        ' When Ris_Te is 1, "text" blocks scaled by Koef_mas are inserted under the label.
        If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", _
            dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
        If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", _
            0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
        qText = ThisDrawing.ModelSpace.AddText(Stroka$, tw3, 1)
        GoTo lcten2
lcten1:
        ' Codes 11 to 20 on a B route get a B- label, extended by the ПГ number when NOMPG is
        ' positive, plus a unit circle at T2.
        If No(nac1) < 11 Then GoTo lcten2
        If No(nac1) > 20 Then GoTo lcten2
        If NOMKOL(nac1) = 0 Then GoTo lcten2
        If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", _
            0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
        ' Implicit conversion adds no leading space, so NOMKOL 3 with NOMPG 2 gives "B-3 ПГ- 2".
        Stroka$ = NOMKOL(nac1)
        If NOMPG(nac1) > 0 Then Stroka$ = Stroka$ + " ПГ-" + Str(NOMPG(nac1))
        qText = ThisDrawing.ModelSpace.AddText("B-" + Stroka$, tw3, 1)
        Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)
lcten2:
        ' K1 and K2 routes label codes 1 to 20 with a K- or ДK- number and a circle at T2.
        If Mid(Names, 1, 2) <> "K1" Then GoTo lcten3
        If No(nac1) < 1 Then GoTo lcten3
        If No(nac1) > 20 Then GoTo lcten3
        If NOMKOL(nac1) = 0 Then GoTo lcten3
        If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", _
            0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
        qText = ThisDrawing.ModelSpace.AddText("K-" + Str(NOMKOL(nac1)), tw3, 1)
        Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)
lcten3:
        If Mid(Names, 1, 2) <> "K2" Then GoTo lcten4
        If No(nac1) < 1 Then GoTo lcten4
        If No(nac1) > 20 Then GoTo lcten4
        If NOMKOL(nac1) = 0 Then GoTo lcten4
        If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", _
            0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
        qText = ThisDrawing.ModelSpace.AddText("ДK-" + Str(NOMKOL(nac1)), tw3, 1)
        Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)
lcten4:
        ' G routes get a УП- label for any nonzero NOMKOL regardless of code, with no block or
        ' circle.
        If Mid(Names, 1, 1) <> "G" Then GoTo lconter2
        If NOMKOL(nac1) = 0 Then GoTo lconter2
        Stroka$ = "УП-" + Str(NOMKOL(nac1))
        qText = ThisDrawing.ModelSpace.AddText(Stroka$, tw3, 1)
lconter2:
    End Sub
    ''' <summary>
    ''' Filters a keystroke in place. Enter (13), minus (45), backspace (8) and digits return
    ''' untouched. Codes 43 to 57 not caught earlier (plus, comma, period, slash) fall through to
    ''' the checks below. Any other key becomes 0, which discards it.
    ''' </summary>
    Sub KeyAs(ByRef KeyAscii As Integer)
        Select Case KeyAscii
            Case 13
                Exit Sub
            Case 45
                Exit Sub
            Case 8
                Exit Sub
            Case 48 To 57
                Exit Sub
            Case Asc("+") To Asc("9") ' 43   57
            Case Else
                KeyAscii = 0
        End Select
        If KeyAscii = 47 Then
            KeyAscii = 0
        End If
        If KeyAscii = 32 Then
            KeyAscii = 0
        End If
        ' Period and comma are both replaced by Rzdlt, so either key yields the same character;
        ' plus passes unchanged.
        If KeyAscii = 46 Or KeyAscii = 44 Then KeyAscii = Rzdlt
        Exit Sub
    End Sub
    ''' <summary>
    ''' Performs the same filtering as KeyAs, step for step.
    ''' </summary>
    Sub KeyAs1(ByRef KeyAscii As Integer)
        Select Case KeyAscii
            Case 13
                Exit Sub
            Case 45
                Exit Sub
            Case 8
                Exit Sub
            Case 48 To 57
                Exit Sub
            Case Asc("+") To Asc("9") ' 43   57
            Case Else
                KeyAscii = 0
        End Select
        If KeyAscii = 47 Then
            KeyAscii = 0
        End If
        If KeyAscii = 32 Then
            KeyAscii = 0
        End If
        If KeyAscii = 46 Or KeyAscii = 44 Then KeyAscii = Rzdlt
        Exit Sub
    End Sub
    ''' <summary>
    ''' Resets the route model. It sets hgm and hbm by the first letter of Names, leaving them
    ''' unchanged for any other letter. It then zeroes the counters, every node array from 1 to
    ''' Razmer and the 100 by 16 DLOK table, and reloads the section data.
    ''' </summary>
    Sub CleanFl1()
        Dim j%
        Dim ii As Object
        If Mid(Names, 1, 1) = "B" Then
            hgm = 1.8
            hbm = 2
        End If
        If Mid(Names, 1, 1) = "K" Then
            hgm = 1.8
            hbm = 2
        End If
        If Mid(Names, 1, 1) = "G" Then
            hgm = 0.8
            hbm = 0.8
        End If
        If Mid(Names, 1, 1) = "T" Then
            hgm = 0.6
            hbm = 1.2
        End If
        Nz = 0
        Kpr = 0
        Koltp = 0
        A = 0
        B_minProf = 0
        aa = 0
        BB = 0
        For ii = 1 To Razmer
            HHT(ii) = 0
            HAT(ii) = 0
            h(ii) = 0
            OHT(ii) = 0
            dl(ii) = 0
            nt(ii) = 0
            Ykl(ii) = 0
            DLYS(ii) = 0
            Dog(ii) = 0
            DDA(ii) = 0
            ADL(ii) = 0
            PAB(ii) = 0
            Nse(ii) = 0
            Ho(ii) = 0
            No(ii) = 0
            IDOR(ii) = 0
            ICTEC(ii) = 0
            NOMKOL(ii) = 0
            NOMPG(ii) = 0
            G(ii) = 0
            IG(ii) = 0
            IZAK(ii) = 0
            ILOT(ii) = 0
            NOMCB(ii) = 0
            hgmin(ii) = 0
            NCEC(ii) = 0
            OKT(ii) = 0
            KoordXc(ii) = 0
            KoordYc(ii) = 0
            KoordX(ii) = 0
            KoordY(ii) = 0
        Next ii
        For ii = 1 To 100
            For j% = 1 To 16
                DLOK(ii, j%) = 0
            Next j%
        Next ii
        ' The reload must come after the clear, because ReadShechBKTG writes only the DLOK rows
        ' named in the file and the rest stay zero.
        ReadShechBKTG()
    End Sub
    Sub ReadShechBKTG() ' Чтение из файла деталей сечений стандартных блоков кабельных трасс
        Dim nzz%, nman, i%, j%, k%
        Dim DString$
        Dim ErrorFile As Boolean
        nzz% = 0
        ErrorFile = False
        ' Opening and header skipping run under Resume Next, so a missing file raises nothing
        ' here; with nzz% = 0, the first two lines are skipped.
        On Error Resume Next
        nzz% = 0
        FileOpen(1, DirR & "Sech" & Mid(Names, 1, 1) & ".txt", OpenMode.Input)
        DString$ = LineInput(1)
        For k% = 0 To nzz%
            DString$ = LineInput(1)
        Next k%
        On Error GoTo lbc2
        nman = 0
        ' A record starts with a line beginning ___, followed by its row number, 16 values in
        ' thousandths (250 becomes 0.25) and 5 text lines for Pod_pic_tryb; other lines are
        ' skipped. Reading past the end jumps to lbc2, which closes the file.
        For i% = 1 To 1000
            Stroka$ = LineInput(1)
            If Mid(Stroka$, 1, 3) <> "___" Then GoTo lbc4
            nman = LineInput(1)
            For j% = 1 To 16
                Stroka$ = LineInput(1)
                DLOK(nman, j%) = Val(Stroka$) * 0.001
            Next j%
            For j% = 1 To 5
                Pod_pic_tryb(nman, j%) = LineInput(1)
            Next j%
lbc4:
        Next i%
lbc2:
        FileClose(1)
        Exit Sub
lbc1:
    End Sub
    ''' <summary>
    ''' Zeroes the node arrays only from Nz + 1 to Razmer, keeping the first Nz nodes. Unlike
    ''' CleanFl1, it leaves coordinates, counters and DLOK untouched.
    ''' </summary>
    Sub CleanFl1_nz()
        Dim nmn%
        For nmn% = Nz + 1 To Razmer
            HHT(nmn%) = 0
            HAT(nmn%) = 0
            h(nmn%) = 0
            OHT(nmn%) = 0
            dl(nmn%) = 0
            nt(nmn%) = 0
            Ykl(nmn%) = 0
            DLYS(nmn%) = 0
            Dog(nmn%) = 0
            DDA(nmn%) = 0
            ADL(nmn%) = 0
            PAB(nmn%) = 0
            Nse(nmn%) = 0
            Ho(nmn%) = 0
            No(nmn%) = 0
            IDOR(nmn%) = 0
            ICTEC(nmn%) = 0
            NOMKOL(nmn%) = 0
            NOMPG(nmn%) = 0
            G(nmn%) = 0
            IG(nmn%) = 0
            IZAK(nmn%) = 0
            ILOT(nmn%) = 0
            NOMCB(nmn%) = 0
            hgmin(nmn%) = 0
            NCEC(nmn%) = 0
            OKT(nmn%) = 0
        Next nmn%
    End Sub
End Module
