' Finds where the current route's segments cross other routes and inserts a new point at each
' crossing into the shared point arrays. IshFl first deletes crossing points left by an earlier
' run (nonzero NOMCB). It then reads each other object's .fl1 file listed in obekt.pro through
' read2 into the parallel r arrays and tests every pair of segments with perec. bctab splices in
' each accepted crossing, whose values are interpolated or copied from its neighbours. IshFl then
' calls IshFlS, which does the same against segment records from SetiSu.txt, while IshFlS_IDFL
' uses records in SetiSu.xmlk; .fl1 crossings get positive NOMCB serials and SetiSu ones negative,
' so the next removal pass finds both.
Option Compare Text

Imports System.Math

Module ModIsh
    ''' <summary>
    ''' Depth setting applied by IshFlS_IDFL to the level of each point it inserts.
    ''' </summary>
    Public GlubZalogeniya As Double

    Dim ce, cec As String
    ''' <summary>
    ''' Names of other objects gathered from obekt.pro, indexed from 1 to kob; slot 0 is unused and
    ''' the array grows with ReDim Preserve past 50 entries.
    ''' </summary>
    Dim cet(0 To 50) As String
    Dim kob, pr As Integer
    ''' <summary>
    ''' These scalars and the arrays below with an r suffix hold one other route at a time. read2
    ''' fills them from a .fl1 file, while IshFlS and IshFlS_IDFL reuse KoordXcr/KoordYcr (start),
    ''' KoordXr/KoordYr (end), ONTr, OKTr, Dogr and Nor for independent segment records.
    ''' </summary>
    Public Nzr As Integer, AXr As Double, Kprr As Integer, Koltpr As Integer, Ar As Double, Br As Double
    Public Xp As Double, Yp As Double
    Public Xbr(0 To Razmer) As Double
    Public Xhhr(0 To Razmer) As Double
    Public zaglr(0 To Razmer) As Double
    Public HHTr(0 To Razmer) As Double
    Public HATr(0 To Razmer) As Double
    Public Hr(0 To Razmer) As Double
    Public ONTr(0 To Razmer) As Double
    Public OKTr(0 To Razmer) As Double
    Public Ocir(0 To Razmer) As Double
    Public DLr(0 To Razmer) As Double
    Public haimr(0 To Razmer) As String
    Public Ntr(0 To Razmer) As Integer
    Public YKLr(0 To Razmer) As Double
    Public DLYSr(0 To Razmer) As Double
    Public Dogr(0 To Razmer) As Double
    Public DDAr(0 To Razmer) As Double
    Public ADLr(0 To Razmer) As Double
    Public PABr(0 To Razmer) As Double
    Public Nser(0 To Razmer) As Integer
    Public Hor(0 To Razmer) As Double
    Public Nor(0 To Razmer) As Integer
    Public IDORr(0 To Razmer) As Integer
    Public ICTECr(0 To Razmer) As Integer
    Public NOMKOLr(0 To Razmer) As String
    Public NOMPGr(0 To Razmer) As Integer
    Public Gr(0 To Razmer) As Double
    Public IGr(0 To Razmer) As Integer
    Public IZAKr(0 To Razmer) As Integer
    Public ILOTr(0 To Razmer) As Integer
    Public NOMCBr(0 To Razmer) As Integer
    Public hgminr(0 To Razmer) As Double
    Public NCECr(0 To Razmer) As Integer
    Public AAr As Double, BBr As Double
    Public hgmr As Double, hbmr As Double
    ''' <summary>
    ''' Ten by sixteen table read by read2 row by row from index 1. IshFl takes column 1 of row
    ''' Nser(r) as the diameter of the inserted point, so Nser values must stay within 0..10.
    ''' </summary>
    Public DLOKr(0 To 10, 0 To 16) As Double
    Public Cka_Trybr(0 To Razmer) As Double
    Public KoordXr(0 To Razmer) As Double
    Public KoordYr(0 To Razmer) As Double
    Public KoordXcr(0 To Razmer) As Double
    Public KoordYcr(0 To Razmer) As Double
    ''' <summary>
    ''' Built by IshFl from EckHaim and Kod_ogr. OgrawS(k) is matched against the part of a .fl1
    ''' file name before its first underscore, and OgrawKod(k) becomes the No code of points
    ''' inserted from that file; nkod is the number of filled entries.
    ''' </summary>
    Public OgrawS(0 To Razmer) As String
    Public OgrawKod(0 To Razmer) As Integer
    ''' <summary>
    ''' ncp numbers the crossings IshFl inserts (1, 2, ...) and kodcm holds the code of the file
    ''' being scanned.
    ''' </summary>
    Public ncp, kodcm, nkod As Integer
    Sub IshFl()
        Dim j As Integer
        Dim i, n, r, ch, i1, i2 As Integer
        Dim ce As String
        Dim AA, BB As Double
        ' Any runtime error jumps to label 5, which reports the point limit or the error. The
        ' routine then ends, without ОпредПривязок and IshFlS.
        On Error GoTo 5
        ' Without obekt.pro nothing is removed or inserted and IshFlS is not run.
        If Dir$(DirR + "obekt.pro", vbNormal) = "" Then Exit Sub
        nom = FreeFile()
        FileOpen(nom, DirR + "obekt.pro", OpenMode.Input) : kob = 0
        While EOF(nom) = False
            Input(nom, Stroka)
            If Dir$(DirR + Stroka + ".fl1", vbNormal) = "" Then GoTo 128
            ' Only entries beginning with B, K, T or G are taken. Option Compare Text makes this
            ' test case-insensitive, as it does the comparison with Names that excludes the
            ' current object.
            If Mid$(Stroka, 1, 1) <> "B" And Mid$(Stroka, 1, 1) <> "K" And Mid$(Stroka, 1, 1) <> "T" And Mid$(Stroka, 1, 1) <> "G" Then GoTo 128
            If Stroka = Names Then GoTo 128
            kob += 1 : If kob > UBound(cet) Then ReDim Preserve cet(kob)
            cet(kob) = Stroka
128:    End While
        FileClose(nom) : ce = Mid$(Names, 1, 1) : ncp = 0 : Ns_ogr = 0 : nam_GrpE = "per" : nkod = 0
        For i = 1 To Razmer
            If EckHaim(i) > 0 Then nkod += 1 : OgrawS(nkod) = EckHaim(i) : OgrawKod(nkod) = Kod_ogr(i)
        Next
        ' Removes crossing points from a previous run first. The count of nonzero NOMCB fixes how
        ' many removals are made, and each pass searches again from index 1 because Удаление_точки
        ' shifts the arrays down by one and also saves after every removal.
        ch = 0
        For i = 1 To Nz
            If NOMCB(i) <> 0 Then ch = ch + 1
        Next
        For i = 1 To ch
            For j = 1 To Nz
                nac = j
                If NOMCB(nac) <> 0 Then Call Удаление_точки() : Exit For
            Next
1997:   Next
        For i1 = 1 To kob
            cec = cet(i1) + ".fl1"
            If Dir$(DirR + cec, vbNormal) = "" Then GoTo 1190
            ' A file is used only when its name up to the first underscore equals an OgrawS entry;
            ' a name with no underscore or no match is skipped, and r keeps the matching index for
            ' kodcm.
            For r = 1 To nkod
                ch = InStr(1, cec, "_")
                If ch > 0 AndAlso Mid$(cec, 1, ch - 1) = OgrawS(r) Then GoTo 121
            Next r
            GoTo 1190
121:        kodcm = OgrawKod(r)
            ' read2 reads from the module-wide file number nom, so the file must be opened on nom
            ' just before the call.
            nom = FreeFile()
            FileOpen(nom, DirR + cec, OpenMode.Input)
            read2()
            FileClose(nom)

            ' A route with fewer than two points has no segment to test.
            If Nzr < 2 Then GoTo 1190

            ' Points with nonzero NOMCBr are stripped from the loaded copy of the other route the
            ' same way before its segments are tested.
            ch = 0
            For i = 1 To Nzr
                If NOMCBr(i) <> 0 Then ch = ch + 1
            Next
            For i = 1 To ch
                For i2 = 1 To Nzr
                    nac = i2
                    If NOMCBr(nac) <> 0 Then
                        Call Удаление_точкиR()
                        Exit For
                    End If
                Next
1998:       Next

            ' Walks the current route's segments from n = 2 with GoTo loops, because Nz grows
            ' during the walk. After a crossing is inserted at n, the remaining r values are
            ' tested against the shortened segment n, and the next step moves to n+1, the rest of
            ' the old segment.
            n = 1
1121:       n = n + 1
            If n > Nz Then GoTo 1190
            ' Segments whose Manhattan length is under 0.01 are degenerate and skipped, on both
            ' routes.
            If Abs(KoordX(n) - KoordXc(n)) + Abs(KoordY(n) - KoordYc(n)) < 0.01 Then GoTo 1121
            For r = 2 To Nzr
                If Abs(KoordXr(r) - KoordXcr(r)) + Abs(KoordYr(r) - KoordYcr(r)) < 0.01 Then GoTo 1131
                ' perec leaves pr nonzero when the segments do not cross or the crossing lies on
                ' an existing end; only pr = 0 leads to an insertion.
                perec(n, r, Xp, Yp, pr)
                If pr Then GoTo 1131
                If Nz > (Razmer - 5) Then GoTo 5
                ' Nz is raised before bctab so the shift reaches the new last index; afterwards
                ' slot n is free for the crossing and the old point n sits at n+1.
                Nz += 1
                bctab(n)
                ncp = ncp + 1
                ' Length of segment r before it is cut; it is the divisor when r is the last
                ' segment.
                BB = Math.Sqrt((KoordXcr(r) - KoordXr(r)) ^ 2 + (KoordYcr(r) - KoordYr(r)) ^ 2)
                ' The other route is cut in place without shifting: segment r now ends at the
                ' crossing and segment r+1 starts there.
                KoordXcr(r) = KoordXr(r - 1) : KoordYcr(r) = KoordYr(r - 1)
                KoordXr(r) = Xp : KoordYr(r) = Yp
                KoordXcr(r + 1) = Xp : KoordYcr(r + 1) = Yp
                ' The new point's segment starts at point n-1, and the following segment, the old
                ' point n, now starts at the crossing.
                KoordXc(n) = KoordX(n - 1) : KoordYc(n) = KoordY(n - 1)
                KoordX(n) = Xp : KoordY(n) = Yp
                KoordXc(n + 1) = Xp : KoordYc(n + 1) = Yp
                ' A positive NOMCB marks the point as an inserted crossing, so the removal pass at
                ' the top of IshFl deletes it on the next run; No takes the code of the crossed
                ' file.
                IZAK(n) = 0 : NOMKOL(n) = 0 : NOMPG(n) = 0 : NOMCB(n) = ncp : No(n) = kodcm
                Dog(n) = DLOKr(Nser(r), 1)
                If Dog(n) < 0.001 Then Dog(n) = 0
                AA = Math.Sqrt((KoordXcr(r) - KoordXr(r)) ^ 2 + (KoordYcr(r) - KoordYr(r)) ^ 2)
                ' Pipe level is interpolated by distance along the other route. Example: ONTr(r-1)
                ' = 100, ONTr(r+1) = 98, AA = 10 and BB = 40 give 99.5. On its last segment r+1 is
                ' empty, so the level runs from r-1 to r over the segment's length.
                If r < Nzr Then
                    BB = Math.Sqrt((KoordXcr(r) - KoordXr(r + 1)) ^ 2 + (KoordYcr(r) - KoordYr(r + 1)) ^ 2)
                    Ho(n) = ONTr(r - 1) + ((ONTr(r + 1) - ONTr(r - 1)) / BB * AA)
                Else
                    Ho(n) = ONTr(r - 1) + ((ONTr(r) - ONTr(r - 1)) / BB * AA)
                End If
                DLYS(n) = 0
                ' AA is the distance from the previous point to the crossing and BB from the
                ' previous point to the next one, so HAT, h and OKT are interpolated linearly
                ' along the current route. Example: HAT 50 at n-1, 54 at n+1, AA = 3 and BB = 12
                ' give 51.
                AA = Math.Sqrt((KoordXc(n) - KoordX(n)) ^ 2 + (KoordYc(n) - KoordY(n)) ^ 2)
                BB = Math.Sqrt((KoordXc(n) - KoordX(n + 1)) ^ 2 + (KoordYc(n) - KoordY(n + 1)) ^ 2)
                ADL(n) = AA
                HAT(n) = HAT(n - 1) + ((HAT(n + 1) - HAT(n - 1)) / BB * AA)
                h(n) = h(n - 1) + ((h(n + 1) - h(n - 1)) / BB * AA)
                OKT(n) = OKT(n - 1) + ((OKT(n + 1) - OKT(n - 1)) / BB * AA)
                oci(n) = OKT(n)
                ' Slope and the remaining attributes are copied from the preceding point.
                Ykl(n) = Ykl(n - 1)
                Nse(n) = Nse(n - 1) : IDOR(n) = IDOR(n - 1) : ICTEC(n) = ICTEC(n - 1) : IG(n) = IG(n - 1)
                Cka_Tryb(n) = Cka_Tryb(n - 1) : Cka_H(n) = Cka_H(n - 1) : Cka_Hat(n) = Cka_Hat(n - 1) : Pere_Ot(n) = Pere_Ot(n - 1)
                Otm_O(n) = Otm_O(n - 1) : Ot_Zemli(n) = Ot_Zemli(n - 1) : Opora_O(n) = Opora_O(n - 1) : Ykl_Cka(n) = Ykl_Cka(n - 1)
1131:       Next
            GoTo 1121
1190:   Next
        ' ОпредПривязок runs on the merged point list before IshFlS adds crossings from
        ' SetiSu.txt.
        Call ОпредПривязок()
        Call IshFlS()
        Exit Sub
5:      FileClose(nom)
        ' The limit message shows Razmer - 6 as the highest allowed point count; any other error
        ' shows only its description.
        If Nz > (Razmer - 5) Then _
        MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & Chr(13) & Chr(10) & _
        "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")
        If Nz <= (Razmer - 5) Then MsgBox(Err.Description)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Inserts crossings with segment records read from SetiSu.txt. Local ncp shadows the module
    ''' field and counts down from 0, so these points get NOMCB -1, -2, ...; local Xp and Yp also
    ''' shadow the module fields.
    ''' </summary>
    Sub IshFlS()
        Dim j As Integer
        Dim i, n, r, ch, ncp As Integer
        Dim AA, BB, Xp, Yp, HATN, hn As Double
        Dim jj As Object
        On Error GoTo 2
        ncp = 0
        ' The r arrays are cleared first because IshFl may have left another route's data in them.
        For i = 1 To Razmer
            Dogr(i) = 0 : KoordXcr(i) = 0 : KoordYcr(i) = 0 : ONTr(i) = 0 : KoordXr(i) = 0 : KoordYr(i) = 0 : OKTr(i) = 0 : zaglr(i) = 0 : Nor(i) = 0
        Next
        i = 0
        FileClose(1) : FileOpen(1, DirR + "SetiSu.txt", OpenMode.Input)
        ' The first line gives a count, and the loop from 0 to jj then reads jj+1 lines; for 3,
        ' four lines are skipped.
        jj = LineInput(1)
        For ch = 0 To jj
            Stroka = LineInput(1)
        Next
        ' Reading past the last line raises an error, which ends the read through label 765 and
        ' closes the file.
        On Error GoTo 765
        For ch = 1 To 9999
            Stroka = LineInput(1)
            ' A record starts with a line beginning with three underscores; other lines are
            ' skipped one at a time. After it come the code, two skipped lines, the diameter, one
            ' skipped line, start X, Y and level, end X, Y and level, then eight skipped lines.
            If Mid$(Stroka, 1, 3) <> "___" Then GoTo 764
            i = i + 1
            Nor(i) = LineInput(1)
            Stroka = LineInput(1)
            Stroka = LineInput(1)
            Dogr(i) = Val(LineInput(1))
            Stroka = LineInput(1)
            KoordXcr(i) = Val(LineInput(1)) : KoordYcr(i) = Val(LineInput(1)) : ONTr(i) = Val(LineInput(1)) : KoordXr(i) = Val(LineInput(1)) : KoordYr(i) = Val(LineInput(1)) : OKTr(i) = Val(LineInput(1))
            For j = 12 To 19
                Stroka = LineInput(1)
            Next
764:    Next
765:    FileClose(1)
        ' With no records nothing is inserted and ОпредПривязок is not called.
        If i = 0 Then Exit Sub
        ' The bound Nz+100 is fixed when the loop starts while Nz grows with each insertion; the
        ' Exit For against the current Nz is what ends the walk.
        For n = 1 To Nz + 100
            If n = Nz + 1 Then Exit For
            If Abs(KoordX(n) - KoordXc(n)) + Abs(KoordY(n) - KoordYc(n)) < 0.01 Then GoTo 1150
            ' Each record is a separate segment, so all of them are tested against segment n;
            ' after an insertion the rest are tested against the shortened segment, and the next n
            ' is the remaining part.
            For r = 1 To i
                perec(n, r, Xp, Yp, pr)
                If pr Then GoTo 1128
                If Nz > (Razmer - 5) Then GoTo 2
                Nz += 1 : bctab(n)
                KoordXc(n) = KoordX(n - 1) : KoordYc(n) = KoordY(n - 1) : KoordX(n) = Xp : KoordY(n) = Yp : KoordXc(n + 1) = Xp : KoordYc(n + 1) = Yp
                IZAK(n) = 1 : NOMKOL(n) = 0 : NOMPG(n) = 0
                ncp = ncp - 1 : NOMCB(n) = ncp : No(n) = Nor(r) : Dog(n) = Dogr(r)
                If Dog(n) < 0.001 Then Dog(n) = 0
                ' The level at the crossing is interpolated along the record from its start level
                ' to its end level. Example: ONTr 100, OKTr 96, BB = 20 and AA = 5 give 99.
                AA = Math.Sqrt((KoordXcr(r) - Xp) ^ 2 + (KoordYcr(r) - Yp) ^ 2)
                BB = Math.Sqrt((KoordXcr(r) - KoordXr(r)) ^ 2 + (KoordYcr(r) - KoordYr(r)) ^ 2)
                Ho(n) = ONTr(r) + ((OKTr(r) - ONTr(r)) / BB * AA)
                DLYS(n) = 0
                AA = Math.Sqrt((KoordXc(n) - KoordX(n)) ^ 2 + (KoordYc(n) - KoordY(n)) ^ 2)
                BB = Math.Sqrt((KoordXc(n) - KoordX(n + 1)) ^ 2 + (KoordYc(n) - KoordY(n + 1)) ^ 2)
                ADL(n) = AA
                ' Ground levels at the crossing come from Klient_Land_Serv; a result below 0.1 is
                ' treated as missing and replaced by interpolation between the neighbouring
                ' points.
                Klient_Land_Serv(1, Xp, Yp, HATN, hn)
                HAT(n) = HATN : h(n) = hn
                If HAT(n) < 0.1 Then HAT(n) = HAT(n - 1) + ((HAT(n + 1) - HAT(n - 1)) / BB * AA)
                If h(n) < 0.1 Then h(n) = h(n - 1) + ((h(n + 1) - h(n - 1)) / BB * AA)
                If zaglr(r) = 0 Then GoTo 9001
                If zaglr(r) < 0 Then Ho(n) = h(n) + zaglr(r)
                If zaglr(r) > 0 Then Ho(n) = HAT(n) - Math.Abs(zaglr(r))
9001:           OKT(n) = OKT(n - 1) + ((OKT(n + 1) - OKT(n - 1)) / BB * AA)
                oci(n) = OKT(n)
                Ykl(n) = Ykl(n - 1)
                Nse(n) = Nse(n - 1) : IDOR(n) = IDOR(n - 1) : ICTEC(n) = ICTEC(n - 1) : IG(n) = IG(n - 1)
                Cka_Tryb(n) = Cka_Tryb(n - 1)
                Cka_H(n) = Cka_H(n - 1) : Cka_Hat(n) = Cka_Hat(n - 1)
                Pere_Ot(n) = Pere_Ot(n - 1) : Otm_O(n) = Otm_O(n - 1) : Ot_Zemli(n) = Ot_Zemli(n - 1) : Opora_O(n) = Opora_O(n - 1) : Ykl_Cka(n) = Ykl_Cka(n - 1)
1128:       Next
1150:   Next
34463:  Call ОпредПривязок() : Exit Sub
2:      If Nz > (Razmer - 5) Then _
        MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & Chr(13) & Chr(10) & _
        "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")
        ' Errors other than the point limit end the routine without a message.
        Exit Sub
    End Sub
    ''' <summary>
    ''' Tests segment i of the current route against segment j of the r arrays and returns the
    ''' crossing in xp, yp. pr is -1 for no insertion and 0 for a crossing to insert, so callers can
    ''' test it as a Boolean.
    ''' </summary>
    Sub perec(ByVal i, ByVal j, ByRef xp, ByRef yp, ByRef pr)
        Dim a1, b1, c1, a2, b2, c2, DD As Double
        pr = -1
        ' Each segment becomes a line a*x + b*y + c = 0 through its two ends, and the crossing
        ' follows from Cramer's rule. Example: (0,0)-(10,0) and (5,-5)-(5,5) give DD = 100 and the
        ' point (5,0).
        a1 = KoordY(i) - KoordYc(i) : b1 = KoordXc(i) - KoordX(i) : c1 = (KoordX(i) * KoordYc(i) - KoordY(i) * KoordXc(i))
        a2 = KoordYr(j) - KoordYcr(j) : b2 = KoordXcr(j) - KoordXr(j) : c2 = (KoordXr(j) * KoordYcr(j) - KoordYr(j) * KoordXcr(j))
        DD = a1 * b2 - a2 * b1
        ' Near-parallel lines with |DD| under 0.0001 are treated as not crossing.
        If Math.Abs(DD) < 0.0001 Then Exit Sub
        xp = (b1 * c2 - b2 * c1) / DD
        yp = (c1 * a2 - c2 * a1) / DD
        ' The point must lie within the x and y ranges of both segments: each product is negative
        ' inside, zero on an end, and the 0.0001 tolerance admits touching. In the example every
        ' product is -25 or 0, so pr becomes 0.
        If (KoordX(i) - xp) * (KoordXc(i) - xp) < 0.0001 And (KoordXr(j) - xp) * (KoordXcr(j) - xp) < 0.0001 And _
        (KoordY(i) - yp) * (KoordYc(i) - yp) < 0.0001 And (KoordYr(j) - yp) * (KoordYcr(j) - yp) < 0.0001 Then pr = 0 Else Exit Sub
        ' A crossing within 0.1 of an end of the current segment, or within 0.01 of an end of the
        ' other one, is rejected, so no point is added on top of an existing vertex.
        If (KoordX(i) - xp) ^ 2 + (KoordY(i) - yp) ^ 2 < 0.01 Then pr = -1
        If (KoordXc(i) - xp) ^ 2 + (KoordYc(i) - yp) ^ 2 < 0.01 Then pr = -1
        If (KoordXr(j) - xp) ^ 2 + (KoordYr(j) - yp) ^ 2 < 0.0001 Then pr = -1
        If (KoordXcr(j) - xp) ^ 2 + (KoordYcr(j) - yp) ^ 2 < 0.0001 Then pr = -1
    End Sub
    ''' <summary>
    ''' Opens slot i25 by moving each listed attribute up one index from Nz down to i25, so Nz must
    ''' already count the new point. Example: Nz raised from 5 to 6 with i25 = 3 copies 5 into 6, 4
    ''' into 5, 3 into 4 and 2 into 3; slot 3 holds a copy of point 2 until the caller overwrites
    ''' it.
    ''' </summary>
    Sub bctab(ByVal i25)
        Dim ijj As Integer
        For ijj = Nz To i25 Step -1
            Ykl(ijj) = Ykl(ijj - 1) : IZAK(ijj) = IZAK(ijj - 1) : NOMKOL(ijj) = NOMKOL(ijj - 1) : NOMPG(ijj) = NOMPG(ijj - 1) : NOMCB(ijj) = NOMCB(ijj - 1) : No(ijj) = No(ijj - 1)
            Dog(ijj) = Dog(ijj - 1) : Ho(ijj) = Ho(ijj - 1) : DLYS(ijj) = DLYS(ijj - 1) : ADL(ijj) = ADL(ijj - 1) : HAT(ijj) = HAT(ijj - 1) : h(ijj) = h(ijj - 1) : OKT(ijj) = OKT(ijj - 1) : ont(ijj) = ont(ijj - 1)
            Nse(ijj) = Nse(ijj - 1) : IDOR(ijj) = IDOR(ijj - 1) : ICTEC(ijj) = ICTEC(ijj - 1) : IG(ijj) = IG(ijj - 1) : KoordX(ijj) = KoordX(ijj - 1) : KoordY(ijj) = KoordY(ijj - 1) : KoordXc(ijj) = KoordXc(ijj - 1)
            KoordYc(ijj) = KoordYc(ijj - 1) : oci(ijj) = oci(ijj - 1) : Cka_Tryb(ijj) = Cka_Tryb(ijj - 1) : Cka_H(ijj) = Cka_H(ijj - 1) : Cka_Hat(ijj) = Cka_Hat(ijj - 1) : Pere_Ot(ijj) = Pere_Ot(ijj - 1)
            Otm_O(ijj) = Otm_O(ijj - 1) : Ot_Zemli(ijj) = Ot_Zemli(ijj - 1) : Opora_O(ijj) = Opora_O(ijj - 1) : Ykl_Cka(ijj) = Ykl_Cka(ijj - 1)
            dl(ijj) = dl(ijj - 1) : zagl(ijj) = zagl(ijj - 1) : HHT(ijj) = HHT(ijj - 1) : DDA(ijj) = DDA(ijj - 1) : G(ijj) = G(ijj - 1) : ILOT(ijj) = ILOT(ijj - 1) : hgmin(ijj) = hgmin(ijj - 1)
        Next
    End Sub
    ''' <summary>
    ''' Reads one .fl1 file from file number nom in a fixed order: Razmer names, then a block of
    ''' Razmer values per array, eight scalars after zaglr, the DLOKr table and two more scalars.
    ''' Any shift in this order misplaces every later value; index 0 of each array is never read.
    ''' </summary>
    Sub read2()
        Dim ijt, ii2, ncb As Integer
        For ijt = 1 To Razmer
            ' The first character of each name is dropped and at most 20 characters are kept.
            Input(nom, Stroka) : haimr(ijt) = Mid$(Stroka, 2, 20)
        Next
        For ijt = 1 To Razmer
            Input(nom, Xbr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, Xhhr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, zaglr(ijt))
        Next
        Input(nom, Nzr) : Input(nom, AXr) : Input(nom, Kprr) : Input(nom, Koltpr) : Input(nom, Ar) : Input(nom, Br) : Input(nom, AAr) : Input(nom, BBr)
        For ijt = 1 To Razmer
            Input(nom, HHTr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, HATr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, Hr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, ONTr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, OKTr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, DLr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, Ntr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, YKLr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, DLYSr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, Dogr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, DDAr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, ADLr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, PABr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, Nser(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, Hor(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, Nor(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, IDORr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, ICTECr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, NOMKOLr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, NOMPGr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, Gr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, IGr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, IZAKr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, ILOTr(ijt))
        Next
        ncb = 0
        For ijt = 1 To Razmer
            Input(nom, NOMCBr(ijt)) : If NOMCBr(ijt) <> 0 Then ncb = ncb + 1
        Next
        For ijt = 1 To Razmer
            Input(nom, hgminr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, NCECr(ijt))
        Next
        For ijt = 1 To 10
            For ii2 = 1 To 16
                Input(nom, DLOKr(ijt, ii2))
            Next
        Next
        Input(nom, hgmr) : Input(nom, hbmr)
        ' OKTr is read a second time here, replacing the block read earlier; the coordinate blocks
        ' follow.
        For ijt = 1 To Razmer
            Input(nom, OKTr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, KoordXcr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, KoordYcr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, KoordXr(ijt))
        Next
        For ijt = 1 To Razmer
            Input(nom, KoordYr(ijt))
        Next
    End Sub
    ''' <summary>
    ''' Largest nonzero value of rr from n1 to n2; zeros are skipped as empty and -211 comes back
    ''' when none is found. Example: 0, 3, -2 gives 3.
    ''' </summary>
    Function Maximum(ByVal rr, ByVal n1, ByVal n2) As Object
        Dim i As Integer
        Dim mx As Double
        mx = -211
        For i = n1 To n2
            If rr(i) = 0 Then GoTo 1
            If rr(i) > mx Then mx = rr(i)
1:      Next
        Return mx
    End Function
    ''' <summary>
    ''' Smallest nonzero value from n1 to n2, or 11111 when none is found; 0, 3, -2 gives -2.
    ''' </summary>
    Function Minimum(ByVal rr, ByVal n1, ByVal n2) As Object
        Dim i As Integer
        Dim mn As Double
        mn = 11111
        For i = n1 To n2
            If rr(i) = 0 Then GoTo 1
            If rr(i) < mn Then mn = rr(i)
1:      Next
        Return mn
    End Function
    ''' <summary>
    ''' Resets the current route's scalars, its point arrays from index 1 to Razmer and the DLOK
    ''' table, leaving index 0 untouched.
    ''' </summary>
    Sub CleanFl1()
        Dim ijs, ch1, ch2 As Integer
        Dim zz As Object
        Nz = 0 : AX = 0 : Kpr = 0 : Koltp = 0 : A = 0 : zz = 0 : aa = 0 : BB = 0
        For ijs = 1 To Razmer
            Xb(ijs) = 0 : Xhh(ijs) = 0 : zagl(ijs) = 0 : HHT(ijs) = 0 : HAT(ijs) = 0 : h(ijs) = 0 : ont(ijs) = 0
            dl(ijs) = 0 : nt(ijs) = 0 : Ykl(ijs) = 0 : DLYS(ijs) = 0 : Dog(ijs) = 0 : DDA(ijs) = 0 : ADL(ijs) = 0
            PAB(ijs) = 0 : Nse(ijs) = 0 : Ho(ijs) = 0 : No(ijs) = 0 : IDOR(ijs) = 0 : ICTEC(ijs) = 0 : NOMKOL(ijs) = 0
            NOMPG(ijs) = 0 : G(ijs) = 0 : IG(ijs) = 0 : IZAK(ijs) = 0 : ILOT(ijs) = 0 : NOMCB(ijs) = 0 : hgmin(ijs) = 0
            NCEC(ijs) = 0 : hgm = 0 : hbm = 0 : OKT(ijs) = -Razmer : KoordXc(ijs) = 0 : KoordYc(ijs) = 0 : KoordX(ijs) = 0
            KoordY(ijs) = 0
        Next
        For ch1 = 1 To 10
            For ch2 = 1 To 16
                DLOK(ch1, ch2) = 0
            Next
        Next
        ' This second loop overwrites the -Razmer set above, so every OKT ends as -100.
        For ijs = 1 To Razmer
            OKT(ijs) = -100
        Next
    End Sub
    ''' <summary>
    ''' Inserts crossings with segment records from SetiSu.xmlk. For each non-degenerate segment of
    ''' the current route the file is reopened and scanned in full, so records are parsed again for
    ''' every segment, with kol giving each record its slot in the r arrays.
    ''' </summary>
    Sub IshFlS_IDFL()
        Dim ch, ncp, ich1, ich2, n, kol, r As Integer
        Dim AA, BB, e, z, HATN, hn, uu As Double

        'Запись горизонтальной точки по следующим пересечениям
        On Error GoTo 2
        Call Load_Surface()
        n = 0
        ' After Load_Surface, errors no longer jump to label 2; execution goes on with the next
        ' statement, and label 2 is reached only by the explicit limit check.
        On Error Resume Next
        ncp = 0
11217:  ncp = ncp + 1
        If ncp > Nz Then GoTo 1190
        If Abs(KoordX(ncp) - KoordXc(ncp)) + Abs(KoordY(ncp) - KoordYc(ncp)) < 0.01 Then GoTo 11217
        nom = 1
        FileOpen(nom, DirR + "SetiSu.xmlk", OpenMode.Input) : kob = 0
        kob = 0 : kol = 0
        While EOF(nom) = False
            Input(nom, Stroka)
            ' The closing project tag and lines that do not open a record both just move on to the
            ' next line.
            If InStr(1, Stroka, "</Proekt>") Then GoTo 20
            If InStr(Stroka, "<SetiSu>", 1) = 0 Then GoTo 20
            kol = kol + 1
            ' A record is read for at most 25 lines or until its closing tag. The value lies
            ' between the first '>' and '</', empty elements are skipped, and each tag fills slot
            ' kol.
            For ch = 1 To 25
                Input(nom, Stroka)
                If InStr(1, Stroka, "</SetiSu>") Then Exit For
                ich1 = InStr(1, Stroka, ">") + 1 : ich2 = InStr(1, Stroka, "</")
                If ich1 = ich2 Then GoTo 10
                If InStr(1, Stroka, "<diam_su>") Then Dogr(kol) = Val(Mid$(Stroka, ich1, ich2 - ich1)) : GoTo 10
                If InStr(1, Stroka, "<X1>") Then KoordXcr(kol) = Val(Mid$(Stroka, ich1, ich2 - ich1)) : GoTo 10
                If InStr(1, Stroka, "<Y1>") Then KoordYcr(kol) = Val(Mid$(Stroka, ich1, ich2 - ich1)) : GoTo 10
                If InStr(1, Stroka, "<OtmN_kom1>") Then ONTr(kol) = Val(Mid$(Stroka, ich1, ich2 - ich1)) : GoTo 10
                If InStr(1, Stroka, "<X2>") Then KoordXr(kol) = Val(Mid$(Stroka, ich1, ich2 - ich1)) : GoTo 10
                If InStr(1, Stroka, "<Y2>") Then KoordYr(kol) = Val(Mid$(Stroka, ich1, ich2 - ich1)) : GoTo 10
                If InStr(1, Stroka, "<OtmN_kom2>") Then OKTr(kol) = Val(Mid$(Stroka, ich1, ich2 - ich1)) : GoTo 10
                If InStr(1, Stroka, "<KodOgrab>") Then Nor(kol) = Int(Mid$(Stroka, ich1, ich2 - ich1))
10:         Next
            ' The record just parsed is tested against segment ncp at once, so after an insertion
            ' later records meet the shortened segment.
            Call perec(ncp, kol, e, z, pr)
            If pr Then GoTo 1128
            If Nz > (Razmer - 5) Then FileClose(nom) : GoTo 2
            Nz += 1 : bctab(ncp)
            KoordXc(ncp) = KoordX(ncp - 1) : KoordYc(ncp) = KoordY(ncp - 1)
            KoordX(ncp) = e : KoordY(ncp) = z : KoordXc(ncp + 1) = e : KoordYc(ncp + 1) = z
            IZAK(ncp) = 1 : NOMKOL(ncp) = 0 : NOMPG(ncp) = 0
            ' n counts down from 0, giving these crossings negative NOMCB serials as in IshFlS;
            ' the diameter waits in uu and is written after the neighbour copies.
            n = n - 1 : NOMCB(ncp) = n : No(ncp) = Nor(kol) : uu = Dogr(kol)
            If uu < 0.001 Then uu = 0
            AA = Math.Sqrt((KoordXcr(kol) - e) ^ 2 + (KoordYcr(kol) - z) ^ 2)
            BB = Math.Sqrt((KoordXcr(kol) - KoordXr(kol)) ^ 2 + (KoordYcr(kol) - KoordYr(kol)) ^ 2)
            Ho(ncp) = ONTr(kol) + ((OKTr(kol) - ONTr(kol)) / BB * AA)
            DLYS(ncp) = 0
            AA = Math.Sqrt((KoordXc(ncp) - KoordX(ncp)) ^ 2 + (KoordYc(ncp) - KoordY(ncp)) ^ 2)
            BB = Math.Sqrt((KoordXc(ncp) - KoordX(ncp + 1)) ^ 2 + (KoordYc(ncp) - KoordY(ncp + 1)) ^ 2)
            ADL(ncp) = AA
            Klient_Land_Serv(1, e, z, HATN, hn)
            HAT(ncp) = HATN : h(ncp) = hn
            If HAT(ncp) < 0.1 Then HAT(ncp) = HAT(ncp - 1) + ((HAT(ncp + 1) - HAT(ncp - 1)) / BB * AA)
            If h(ncp) < 0.1 Then h(ncp) = h(ncp - 1) + ((h(ncp + 1) - h(ncp - 1)) / BB * AA)
            ' A nonzero GlubZalogeniya replaces the level from the record: a negative value is
            ' added to h, a positive one is subtracted from HAT. Example: HAT 50 and 1.5 give
            ' 48.5.
            If GlubZalogeniya = 0 Then GoTo 9001
            If GlubZalogeniya < 0 Then Ho(ncp) = h(ncp) + GlubZalogeniya
            If GlubZalogeniya > 0 Then Ho(ncp) = HAT(ncp) - GlubZalogeniya
9001:       OKT(ncp) = OKT(ncp - 1) + ((OKT(ncp + 1) - OKT(ncp - 1)) / BB * AA) : oci(ncp) = OKT(ncp)
            Ykl(ncp) = Ykl(ncp - 1)
            Nse(ncp) = Nse(ncp - 1) : IDOR(ncp) = IDOR(ncp - 1) : ICTEC(ncp) = ICTEC(ncp - 1) : IG(ncp) = IG(ncp - 1)
            Dog(ncp) = uu
            Cka_Tryb(ncp) = Cka_Tryb(ncp - 1)
            Cka_H(ncp) = Cka_H(ncp - 1) : Cka_Hat(ncp) = Cka_Hat(ncp - 1)
            Pere_Ot(ncp) = Pere_Ot(ncp - 1) : Otm_O(ncp) = Otm_O(ncp - 1) : Ot_Zemli(ncp) = Ot_Zemli(ncp - 1) : Opora_O(ncp) = Opora_O(ncp - 1) : Ykl_Cka(ncp) = Ykl_Cka(ncp - 1)
1128:
20:     End While
        ' At end of file the scan closes and moves to the next segment.
        FileClose(nom) : GoTo 11217
1190:   Call ОпредПривязок() : Exit Sub
2:      If Nz > (Razmer - 5) Then _
        MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & Chr(13) & Chr(10) & _
        "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")
        Exit Sub

    End Sub
    ''' <summary>
    ''' Deletes point nac, a module-wide index set by the caller, merging its length into the
    ''' previous point. Example: dl 12 before and 8 at nac give 20.
    ''' </summary>
    Sub Удаление_точки()
        Dim j As Integer
        Nz = Nz - 1 : dl(nac - 1) = dl(nac - 1) + dl(nac)
        ' Shifts every listed array down one from nac to the reduced Nz, renumbering nt and
        ' recomputing oci for each moved point.
        For j = nac To Nz
            zagl(j) = zagl(j + 1) : HHT(j) = HHT(j + 1) : HAT(j) = HAT(j + 1) : h(j) = h(j + 1) : ont(j) = ont(j + 1) : OKT(j) = OKT(j + 1) : HHT(j) = HHT(j + 1) : oci(j) = oci(j + 1) : nt(j) = j : Ykl(j) = Ykl(j + 1) : DDA(j) = DDA(j + 1) : Dog(j) = Dog(j + 1)
            Nse(j) = Nse(j + 1) : Ho(j) = Ho(j + 1) : No(j) = No(j + 1) : IDOR(j) = IDOR(j + 1)
            ICTEC(j) = ICTEC(j + 1) : NOMKOL(j) = NOMKOL(j + 1) : NOMPG(j) = NOMPG(j + 1) : G(j) = G(j + 1)
            Cka_Tryb(j) = Cka_Tryb(j + 1) : IG(j) = IG(j + 1) : IZAK(j) = IZAK(j + 1) : ILOT(j) = ILOT(j + 1) : NOMCB(j) = NOMCB(j + 1)
            hgmin(j) = hgmin(j + 1) : KoordX(j) = KoordX(j + 1) : KoordXc(j) = KoordXc(j + 1) : KoordY(j) = KoordY(j + 1)
            KoordYc(j) = KoordYc(j + 1) : Cka_Tryb(j) = Cka_Tryb(j + 1) : Cka_H(j) = Cka_H(j + 1) : Cka_Hat(j) = Cka_Hat(j + 1) : Pere_Ot(j) = Pere_Ot(j + 1)
            Otm_O(j) = Otm_O(j + 1) : Ot_Zemli(j) = Ot_Zemli(j + 1) : Opora_O(j) = Opora_O(j + 1) : Ykl_Cka(j) = Ykl_Cka(j + 1)
            dl(j) = dl(j + 1) : ADL(j) = ADL(j + 1) : DLYS(j) = DLYS(j + 1)
            oci(j) = OсьТрубы(j, ont(j))
        Next
        ' The freed last slot has its coordinates cleared, and the point now at nac is chained to
        ' point nac-1 by its start coordinates.
        KoordX(Nz + 1) = 0 : KoordXc(Nz + 1) = 0 : KoordY(Nz + 1) = 0 : KoordYc(Nz + 1) = 0
        ' The previous point's slope is recomputed over the merged length. Example: oci 100 at
        ' nac-1, 98 at nac and dl 40 give -0.05.
        KoordXc(nac) = KoordX(nac - 1) : KoordYc(nac) = KoordY(nac - 1) : Ykl(nac - 1) = (oci(nac) - oci(nac - 1)) / dl(nac - 1)
        ' Each removal is persisted at once: ОпредПривязок runs, Nz is stored with SaveSetting as
        ' Nom_Rac, and запись is called.
        Call ОпредПривязок() : SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz)) : Call запись()
    End Sub
End Module
