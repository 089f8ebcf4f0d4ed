' Resets and saves the shared calculation state for one run, and draws casing labels on a drawing.
' CleanFl1 picks hgm and hbm from the first letter of Nastr.Names and zeroes the per-index arrays
' up to Razmer. It then calls ReadShechBKTG, which fills DLOK and Pod_pic_tryb from the Sech file
' for that same letter. write1 dumps the arrays and scalars, one value per line, to the file
' already open as nom, so a reader must follow its exact order. RisPlan_Fyt later reads DLOK back
' through Nse to label a casing between T1 and T2.
Namespace Z_Vyxod
Partial Module Common5
#Region "0"
    Public Sub CleanFl1()
        Dim i As Object
        ' Only the first letter of Nastr.Names counts here; any letter other than B, K, G or T
        ' leaves hgm and hbm at their earlier values.
        If Mid(Nastr.Names, 1, 1) = "B" Then hgm = 1.8 : hbm = 2
        If Mid(Nastr.Names, 1, 1) = "K" Then hgm = 1.8 : hbm = 2
        If Mid(Nastr.Names, 1, 1) = "G" Then hgm = 0.8 : hbm = 0.8
        If Mid(Nastr.Names, 1, 1) = "T" Then hgm = 0.6 : hbm = 1.2
        Nz = 0 : Kpr = 0 : Koltp = 0 : A = 0.0 : B_minProf = 0.0
        aa = 0.0 : BB = 0.0

        '===================================================
        For i = 1 To Razmer
            HHT(i) = 0.0 : HAT(i) = 0.0 : h(i) = 0.0 : OHT(i) = 0.0
            dl(i) = 0.0 : nt(i) = 0 : Ykl(i) = 0.0
            DLYS(i) = 0.0 : Dog(i) = 0.0 : DDA(i) = 0.0 : ADL(i) = 0.0
            PAB(i) = 0.0 : Nse(i) = 0 : Ho(i) = 0.0 : No(i) = 0
            IDOR(i) = 0 : ICTEC(i) = 0 : NOMKOL(i) = 0 ' str
            NOMPG(i) = 0 : G(i) = 0.0 : IG(i) = 0 : IZAK(i) = 0
            ILOT(i) = 0 : NOMCB(i) = 0 : hgmin(i) = 0.0 : NCEC(i) = 0
            OKT(i) = 0.0
            KoordXc(i) = 0.0 : KoordYc(i) = 0.0
            KoordX(i) = 0.0 : KoordY(i) = 0.0
        Next i
        '=================================
        For i = 1 To 100
            For j = 1 To 16
                DLOK(i, j) = 0.0
            Next j
        Next i
        ReadShechBKTG()
    End Sub
    Sub ReadShechBKTG()
        Dim a12, c1
        Dim n As Object
        On Error Resume Next
        nom = FreeFile()
        ' The file name is built from the same first letter, so "G..." reads SechG.txt from DirR.
        FileOpen(nom, DirR & "Sech" & Mid(Nastr.Names, 1, 1) & ".txt", OpenMode.Input)
        ' The first line holds a count a12, and the loop then skips a12 + 1 lines, since p runs
        ' from 0 to a12 inclusive; errors in this header part are ignored.
        a12 = LineInput(nom)
        For p = 0 To a12 : c1 = LineInput(nom) : Next p
        ' From here, reading past the end of the file raises an error that jumps to Kon, which
        ' closes the file; that is how the 1000-line loop normally ends early.
        On Error GoTo Kon
        n = 0
        For w = 1 To 1000
            Stroka = LineInput(nom)
            ' A line starting with "___" opens a block: the next line is the DLOK row index, then
            ' 16 numbers, then 5 text lines for Pod_pic_tryb.
            If Mid(Stroka, 1, 3) = "___" Then
                n = LineInput(nom)
                For r = 1 To 16
                    Stroka = LineInput(nom)
                    ' Values are scaled by 0.001, so a file value of 530 is stored as 0.53;
                    ' RisPlan_Fyt multiplies by 1000 to show 530 again.
                    DLOK(n, r) = Val(Stroka) * 0.001
                Next r
                For r = 1 To 5
                    Pod_pic_tryb(n, r) = LineInput(nom)
                Next r
            End If
        Next w
Kon:
        FileClose(nom)
    End Sub
#End Region '0
    ''' <summary>
    ''' Clears only the entries after Nz, keeping rows 1..Nz; if Nz is Razmer or more, nothing is
    ''' cleared. Unlike CleanFl1, it leaves the coordinate arrays alone.
    ''' </summary>
    Public Sub CleanFl1_nz()
        For i = Nz + 1 To Razmer
            HHT(i) = 0.0 : HAT(i) = 0.0 : h(i) = 0.0 : OHT(i) = 0.0
            dl(i) = 0.0 : nt(i) = 0 : Ykl(i) = 0.0
            DLYS(i) = 0.0 : Dog(i) = 0.0 : DDA(i) = 0.0 : ADL(i) = 0.0
            PAB(i) = 0.0 : Nse(i) = 0 : Ho(i) = 0.0 : No(i) = 0
            IDOR(i) = 0 : ICTEC(i) = 0 : NOMKOL(i) = 0 ' str
            NOMPG(i) = 0 : G(i) = 0.0 : IG(i) = 0 : IZAK(i) = 0
            ILOT(i) = 0 : NOMCB(i) = 0 : hgmin(i) = 0.0 : NCEC(i) = 0
            OKT(i) = 0.0
        Next i
    End Sub
    ''' <summary>
    ''' Expects nom to be open for output already, and does not close it.
    ''' </summary>
    Sub write1()
        For i = 1 To Razmer
            Stroka = haim(i)
            PrintLine(nom, Stroka)
        Next i

        For i = 1 To Razmer
            PrintLine(nom, Xb(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Xhh(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, zagl(i))
        Next i
        PrintLine(nom, Nz)
        PrintLine(nom, AX)
        PrintLine(nom, Kpr)
        PrintLine(nom, Koltp)
        PrintLine(nom, A)
        PrintLine(nom, B_minProf)
        PrintLine(nom, aa)
        PrintLine(nom, BB)
        For i = 1 To Razmer
            PrintLine(nom, HHT(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, HAT(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, h(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, OHT(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, OKT(i))
        Next i
        ' dl(Nz) is recomputed just before it is written as the distance from (KoordXc, KoordYc)
        ' to (KoordX, KoordY); for points (0,0) and (3,4) this gives 5.
        dl(Nz) = Math.Sqrt((KoordXc(Nz) - KoordX(Nz)) ^ 2 + _
                           (KoordY(Nz) - KoordYc(Nz)) ^ 2)
        For i = 1 To Razmer
            PrintLine(nom, dl(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, nt(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Ykl(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, DLYS(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Dog(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, DDA(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, ADL(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, PAB(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Nse(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Ho(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, No(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, IDOR(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, ICTEC(i))
        Next i
        For i = 1 To Razmer
            ' NOMKOL values are wrapped in double quotes, unlike the other arrays, so they read
            ' back as quoted strings.
            Stroka = Chr(34) & NOMKOL(i) & Chr(34)
            PrintLine(nom, Stroka)
        Next i
        For i = 1 To Razmer
            PrintLine(nom, NOMPG(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, G(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, IG(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, IZAK(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, ILOT(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, NOMCB(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, hgmin(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, NCEC(i))
        Next i
        ' Only rows 1 to 10 of DLOK are written, which is 160 values, even though CleanFl1 clears
        ' 100 rows.
        For i = 1 To 10
            For j = 1 To 16
                PrintLine(nom, DLOK(i, j))
            Next j
        Next i
        PrintLine(nom, hgm)
        PrintLine(nom, hbm)
        ' OKT is written a second time here, so the reader has to expect it twice in the sequence.
        For i = 1 To Razmer
            PrintLine(nom, OKT(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, KoordXc(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, KoordYc(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, KoordX(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, KoordY(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Cka_Tryb(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Cka_H(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Cka_Hat(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Pere_Ot(i))
        Next i
    End Sub
    Public Sub RisPlan_Fyt(ByVal li1 As Object)
        Dim tempLine As ZWCAD.ZcadLine
        Dim Angle As Object
        Dim a1 As Object
        Dim p1 As Double
        Dim Stroka As Object
        ' A temporary line from T1 to T2 is added only to read its angle and length, and it is
        ' deleted at once.
        tempLine = ThisDrawing.ModelSpace.AddLine(T1, T2)
        Ygol = tempLine.Angle
        Angle = Ygol
        ' Angles above Pi0 are reduced by Pi0 and the anchor moves to T2, so Angle stays at or
        ' below Pi0 for the text rotation.
        If Ygol > Pi0 Then
            Angle = Ygol - Pi0
            dt3(0) = T2(0)
            dt3(1) = T2(1)
        Else
            dt3(0) = T1(0)
            dt3(1) = T1(1)
        End If
        a1 = tempLine.Length
        tempLine.Delete()
        p1 = 1.0
        ' The label point is moved 5 * Koef_mas units at right angles to the line; with Angle 0
        ' and Koef_mas 1, it lands 5 units above dt3.
        dt4(0) = dt3(0) - 5 * p1 * Koef_mas * Math.Sin(Angle)
        dt4(1) = dt3(1) + 5 * p1 * Koef_mas * Math.Cos(Angle)
        ' Lines shorter than 0.01 draw nothing, although dt3 and dt4 have already been updated.
        If a1 < 0.01 Then Exit Sub
        Stroka = "Футляр L=" & String.Format("{0:n1}", a1)
        ' dlsi sizes the "text" background block from the string length, at one unit per 8
        ' characters before scaling.
        dlsi = Len(Stroka) / 8.0
        If Ris_Te = 1 Then
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt4, "text", dlsi * Koef_mas, _
                                                               0.6 * Koef_mas, 1.0, Angle, _
                                                               1, 1, 1, 1)
        End If
        ' The length label is left out for names starting with "T", but its background block is
        ' still inserted when Ris_Te is 1.
        If Not Mid(Nastr.Names, 1, 1) = "T" Then
            TextObj = ThisDrawing.ModelSpace.AddText(Stroka, dt4, p1 * Koef_mas)
            TextObj.Rotate(dt4, Angle)
            TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
        End If
        dt4(0) = dt3(0) - 3.5 * p1 * Koef_mas * Math.Sin(Angle)
        dt4(1) = dt3(1) + 3.5 * p1 * Koef_mas * Math.Cos(Angle)
        ' %%C is the CAD control code for the diameter symbol; column 9 of the DLOK row chosen
        ' through Nse(li1) is scaled back by 1000, so 0.53 shows as 530.
        Stroka = "%%C" & String.Format("{0:n0}", DLOK(Nse(li1), 9) * 1000)
        dlsi = Len(Stroka) / 8.0
        If Ris_Te = 1 Then
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt4, "text", dlsi * Koef_mas, _
                                                               0.6 * Koef_mas, 1.0, Angle, _
                                                               1, 1, 1, 1)
        End If
        TextObj = ThisDrawing.ModelSpace.AddText(Stroka, dt4, p1 * Koef_mas)
        TextObj.Rotate(dt4, Angle)
        TextObj.Update()
        ' The lineweight depends on Koef_mas; a value of exactly 3, or any other value these lines
        ' do not match, keeps the default weight.
        If Koef_mas = 1 Then TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
        If Koef_mas = 2 Then TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt158
        If Koef_mas > 3 Then TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt200
        ' The "fyt" block is stretched along X by the line length a1 and rotated to Angle, so it
        ' spans from dt3 along the line.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt3, "fyt", a1, 2.0, 1.0, Angle, 1, 1, 1, 1)
    End Sub
End Module
End Namespace
