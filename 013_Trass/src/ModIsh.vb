''' <summary>
''' Inserts extra points where the current network's segments cross other lines, and removes points
''' that were inserted earlier. The main point arrays are declared elsewhere: Nz points, with
''' segment i running from (KoordXc, KoordYc) to (KoordX, KoordY). The arrays ending in r hold the
''' other source. That source is either another object's .fl1 file read by read2, or line records
''' from SetiSu.txt or SetiSu.xmlk. IshFl first strips every point with nonzero NOMCB, then inserts
''' crossings with each listed object and finally calls IshFlS. Each insertion tests a pair with
''' perec, opens a slot with bctab, and fills the new point by interpolating and copying its
''' neighbours.
''' </summary>
Module ModIsh
    ''' <summary>
    ''' Arrays ending in r receive the other point set; read2 fills indices 1 to Razmer in file
    ''' order, and IshFlS and IshFlS_IDFL reuse some of them per SetiSu record.
    ''' </summary>
    Public Xbr(Razmer) As Double
    Public Xhhr(Razmer) As Double
    Public zaglr(Razmer) As Double
    Public HHTr(Razmer) As Double
    Public HATr(Razmer) As Double
    Public Hr(Razmer) As Double
    Public ONTr(Razmer) As Double
    Public OKTr(Razmer) As Double
    Public Ocir(Razmer) As Double
    Public DLr(Razmer) As Double


    Public YKLr(Razmer) As Double

    Public DLYSr(Razmer) As Double

    Public Dogr(Razmer) As Double

    Public DDAr(Razmer) As Double

    Public ADLr(Razmer) As Double

    Public PABr(Razmer) As Double

    Public Ntr(Razmer) As Integer

    Public haimr(Razmer) As String

    Public Hor(Razmer) As Double


    Public Nor(Razmer) As Integer

    Public Nser(Razmer) As Integer

    Public IDORr(Razmer) As Integer

    Public ICTECr(Razmer) As Integer

    Public NOMKOLr(Razmer) As String
    Public NOMPGr(Razmer) As Integer

    Public Gr(Razmer) As Double

    Public IGr(Razmer) As Integer

    Public IZAKr(Razmer) As Integer

    Public ILOTr(Razmer) As Integer

    Public Nzr As Integer

    Public AXr As Double
    Public Kprr As Integer

    Public Koltpr As Integer
    Public Ar As Double
    Public Br As Double

    Public NOMCBr(Razmer) As Integer
    Public hgminr(Razmer) As Double
    Public NCECr(Razmer) As Integer
    ''' <summary>
    ''' Filled row by row by read2; IshFl takes column 1 of the row chosen by Nser(k) as the
    ''' diameter of an inserted point.
    ''' </summary>
    Public DLOKr(10, 16) As Double


    Public hgmr As Double
    Public hbmr As Double

    Public Xp As Double
    Public Yp As Double
    Public AAr As Double
    Public BBr As Double
    ''' <summary>
    ''' Segment k of the other set runs from (KoordXcr, KoordYcr) to (KoordXr, KoordYr), the same
    ''' convention perec assumes for the main arrays.
    ''' </summary>
    Public KoordXr(Razmer) As Double
    Public KoordYr(Razmer) As Double
    Public KoordXcr(Razmer) As Double
    Public KoordYcr(Razmer) As Double
    Public Cka_Trybr(Razmer) As Double

    ''' <summary>
    ''' Result flag written by perec: 0 means an accepted crossing, -1 means none.
    ''' </summary>
    Private pr As Integer
    ''' <summary>
    ''' Running count of points inserted by IshFl; each one stores it as a positive NOMCB, while the
    ''' SetiSu routines use a decreasing negative counter.
    ''' </summary>
    Public ncp As Integer
    Public kodcm As Integer
    ''' <summary>
    ''' Number of object names kept in cet, filled from cet(1).
    ''' </summary>
    Private kob As Integer
    Private ce As String
    Private cet(50) As String
    Private cec As String
    ''' <summary>
    ''' Name prefixes and matching codes copied from EckHaim and Kod_ogr, entries 1 to nkod; IshFl
    ''' uses them to pick the code given to points inserted for a file.
    ''' </summary>
    Public OgrawS(Razmer) As String
    Public OgrawKod(Razmer) As Integer
    Public nkod As Integer
    ''' <summary>
    ''' Its sign selects how IshFlS_IDFL overrides the interpolated Ho of an inserted point; zero
    ''' leaves it interpolated.
    ''' </summary>
    Public GlubZalogeniya As Double
    ''' <summary>
    ''' Removes old inserted points, then for every accepted object file splits the current network
    ''' at each crossing with that file's segments. Ends by handing over to IshFlS; any runtime
    ''' error jumps to the message handler.
    ''' </summary>
    Public Sub IshFl()
        'Вставка точек в Fl1 - из SetiSu.txt (Устраняет петли)
        On Error GoTo 5
        Dim s As Integer, p As Double, i As Integer, ak As String, j As Integer, k As Integer, LNK As Double
        ' Without obekt.pro nothing is removed or inserted, and IshFlS is not reached.
        If Dir(DirR + "obekt.pro", 0) = "" Then Exit Sub
        nom = FreeFile()
        FileOpen(nom, DirR + "obekt.pro", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        kob = 0
        Do Until EOF(nom)
            Input(nom, Stroka)
            ' A name is kept only if its .fl1 exists, it starts with B, K, T or G, and it is not
            ' the current object Names.
            If Dir(DirR + Stroka + ".fl1", 0) = "" Then GoTo 128
            If Mid(Stroka, 1, 1) <> "B" And Mid(Stroka, 1, 1) <> "K" And Mid(Stroka, 1, 1) <> "T" And Mid(Stroka, 1, 1) <> "G" Then GoTo 128
            If Stroka = Names Then GoTo 128
            kob = kob + 1
            cet(kob) = Stroka
128:
        Loop
        FileClose(nom)
        ak = Mid(Names, 1, 1)
        ncp = 0
        Ns_ogr = 0
        nam_GrpE = "per"
        nkod = 0
        ' Builds the prefix-to-code table once, before the per-file loop uses it.
        For k = 1 To Razmer
            If EckHaim(k) > 0.0 Then
                nkod = nkod + 1
                OgrawS(nkod) = EckHaim(k)
                OgrawKod(nkod) = Kod_ogr(k)
            End If
        Next k
        ' Counts the flagged points first, because each removal shifts the arrays; every pass then
        ' removes the first flagged point, so after s passes none of the counted points remain.
        s = 0
        For k = 1 To Nz
            If NOMCB(k) <> 0 Then s = s + 1
        Next k
        For k = 1 To s
            For i = 1 To Nz
                nac = i
                If NOMCB(nac) <> 0 Then
                    ' Удаление_точки works on the global nac, which must be set just before the
                    ' call.
                    Call Удаление_точки()
                    Exit For
                End If
            Next i
        Next k

        For j = 1 To kob
            cec = cet(j) + ".fl1"
            If Dir(DirR + cec, 0) = "" Then GoTo 1190
            For i = 1 To nkod
                ' Находим Код Трубы  
                s = InStr(1, cec, "_")
                If s > 0 AndAlso Mid(cec, 1, s - 1) = OgrawS(i) Then
                    kodcm = OgrawKod(i)
                    GoTo 121
                End If
            Next i
            GoTo 1190
121:
            nom = FreeFile()
            FileOpen(nom, DirR + cec, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            ' read2 reads from the global file number nom, so nom must stay pointing at this open
            ' file.
            Call read2()
            FileClose(nom)
            ' With fewer than two points there is no segment k of 2 or more to test.
            If Nzr < 2 Then GoTo 1190
            s = 0
            For k = 1 To Nzr
                If NOMCBr(k) <> 0 Then s = s + 1
            Next k
            ' Same count-then-remove pattern as above, applied to the other set through
            ' Profi_v.Удаление_точкиR with nac set to its first flagged point.
            For k = 1 To s
                For i = 1 To Nzr
                    nac = i
                    If NOMCBr(nac) <> 0 Then
                        Call Profi_v.Удаление_точкиR()
                        Exit For
                    End If
                Next i
            Next k

            ' The label increments before use, so scanning starts at segment 2 and point i-1
            ' always exists for the copies below.
            i = 1
1121:
            i = i + 1
            ' Compared with the current Nz, which grows as points are inserted, so new pieces are
            ' scanned too.
            If i > Nz Then GoTo 1190
            ' Segments whose ends coincide (within 0.01) have no direction and are skipped.
            If Math.Abs(KoordX(i) - KoordXc(i)) + Math.Abs(KoordY(i) - KoordYc(i)) < 0.01 Then GoTo 1121
            ' Starts at 2 because the code below reads point k-1 of the other set.
            For k = 2 To Nzr
                If Math.Abs(KoordXr(k) - KoordXcr(k)) + Math.Abs(KoordYr(k) - KoordYcr(k)) < 0.01 Then GoTo 1131
                Call perec(i, k, Xp, Yp, pr)
                If pr <> 0 Then GoTo 1131
                ' Checked before Nz grows; the handler then shows the capacity message.
                If Nz > Razmer - 5 Then GoTo 5
                Nz = Nz + 1
                ' Nz is already incremented, so bctab can shift points i..Nz-1 up by one; old
                ' point i becomes i+1 and keeps its original end.
                Call bctab(i)
                ncp = ncp + 1
                ' Original length of segment k, kept for the last-segment case below before its
                ' end is overwritten.
                LNK = Math.Sqrt((KoordXcr(k) - KoordXr(k)) ^ 2.0 + (KoordYcr(k) - KoordYr(k)) ^ 2.0)
                ' Segment k of the other set now ends at the crossing, and segment k+1 starts
                ' there; the old end of k is overwritten.
                KoordXcr(k) = KoordXr(k - 1)
                KoordYcr(k) = KoordYr(k - 1)
                KoordXr(k) = Xp
                KoordYr(k) = Yp
                KoordXcr(k + 1) = Xp
                KoordYcr(k + 1) = Yp
                ' The main segment is split the same way: new point i ends at the crossing and
                ' point i+1 now starts there.
                KoordXc(i) = KoordX(i - 1)
                KoordYc(i) = KoordY(i - 1)
                KoordX(i) = Xp
                KoordY(i) = Yp
                KoordXc(i + 1) = Xp
                KoordYc(i + 1) = Yp
                IZAK(i) = 0
                NOMKOL(i) = 0
                NOMPG(i) = 0
                ' Nonzero NOMCB marks the point as inserted, so the next run of IshFl removes it
                ' again.
                NOMCB(i) = ncp
                No(i) = kodcm
                Dog(i) = DLOKr(Nser(k), 1)
                ' Values below 0.001 are treated as no diameter.
                If Dog(i) < 0.001 Then Dog(i) = 0.0
                ' p is the distance from the start of k to the crossing. Ho interpolates ONTr
                ' between points k-1 and k+1 over the span to the end of k+1; for example, 50 and
                ' 52 over 40 with p = 10 gives 50.5.
                p = Math.Sqrt((KoordXcr(k) - KoordXr(k)) ^ 2.0 + (KoordYcr(k) - KoordYr(k)) ^ 2.0)
                If k < Nzr Then
                    LNK = Math.Sqrt((KoordXcr(k) - KoordXr(k + 1)) ^ 2.0 + (KoordYcr(k) - KoordYr(k + 1)) ^ 2.0)
                    Ho(i) = ONTr(k - 1) + (ONTr(k + 1) - ONTr(k - 1)) / LNK * p
                Else
                    Ho(i) = ONTr(k - 1) + (ONTr(k) - ONTr(k - 1)) / LNK * p
                End If
                DLYS(i) = 0
                ' p is the new segment's length and LNK the distance from its start to the end of
                ' point i+1, i.e. the whole split segment. For example, HAT 100 and 110 with LNK
                ' 50 and p 20 gives 104.
                p = Math.Sqrt((KoordXc(i) - KoordX(i)) ^ 2.0 + (KoordYc(i) - KoordY(i)) ^ 2.0)
                LNK = Math.Sqrt((KoordXc(i) - KoordX(i + 1)) ^ 2.0 + (KoordYc(i) - KoordY(i + 1)) ^ 2.0)
                ADL(i) = p
                HAT(i) = HAT(i - 1) + (HAT(i + 1) - HAT(i - 1)) / LNK * p
                h(i) = h(i - 1) + (h(i + 1) - h(i - 1)) / LNK * p
                OKT(i) = OKT(i - 1) + (OKT(i + 1) - OKT(i - 1)) / LNK * p
                oci(i) = OKT(i)
                ' Attributes that are not interpolated are copied from the preceding point.
                Ykl(i) = Ykl(i - 1)
                Nse(i) = Nse(i - 1)
                IDOR(i) = IDOR(i - 1)
                ICTEC(i) = ICTEC(i - 1)
                IG(i) = IG(i - 1)
                Cka_Tryb(i) = Cka_Tryb(i - 1)
                Cka_H(i) = Cka_H(i - 1)
                Cka_Hat(i) = Cka_Hat(i - 1)
                Pere_Ot(i) = Pere_Ot(i - 1)
                Otm_O(i) = Otm_O(i - 1)
                Ot_Zemli(i) = Ot_Zemli(i - 1)
                Opora_O(i) = Opora_O(i - 1)
                Ykl_Cka(i) = Ykl_Cka(i - 1)
1131:
            Next k
            ' Moves on to i+1, the remaining piece of the split segment, which is tested against
            ' all k again.
            GoTo 1121
1190:
        Next j

        ' Recomputed once after all files, then crossings with SetiSu.txt are added.
        Call Profi_v.ОпредПривязок()

        Call IshFlS()
        Exit Sub
5:
        ' Razmer-5 is the only condition handled here; any other error just shows its description.
        If Nz > Razmer - 5 Then
            MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & vbCrLf & "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")
        Else
            MsgBox(Err.Description)
        End If
    End Sub
    ''' <summary>
    ''' Reads line records from SetiSu.txt into the r arrays and inserts a point wherever a main
    ''' segment crosses one of them. New points get a negative NOMCB and IZAK = 1.
    ''' </summary>
    Public Sub IshFlS()
        'Вставка точек в Fl1 - из SetiSu.txt (Устраняет петли)

        On Error GoTo 2
        Dim i As Integer, ak As Integer, j As Integer, k As Integer, xcr As Double, ycr As Double
        Dim s As Integer, p As Double, ITD As Double, IKNK As Double, LNK As Double, sfk As Double
        Dim sf As Double, ncs As Integer, nst As Object
        ncs = 0
        ' Clears the r arrays so values from read2 do not leak into records that lack them; zaglr
        ' is not filled again in this routine.
        For i = 1 To Razmer
            Dogr(i) = 0.0
            KoordXcr(i) = 0.0
            KoordYcr(i) = 0.0
            ONTr(i) = 0.0
            KoordXr(i) = 0.0
            KoordYr(i) = 0.0
            OKTr(i) = 0.0
            zaglr(i) = 0.0
            Nor(i) = 0
        Next i
        s = 0
        ' Releases file number 1 in case it is still open, because it is reused here.
        FileClose(1)
        FileOpen(1, DirR + "SetiSu.txt", OpenMode.Input)
        ' The first line gives a count; this line and nst+1 more are skipped before records begin.
        nst = LineInput(1)
        For k = 0 To nst
            Stroka = LineInput(1)
        Next k
        ' Reaching end of file raises an error that jumps past the loop, which ends the reading.
        On Error GoTo 765
        For i = 1 To 9999
            Stroka = LineInput(1)
            ' A record starts with a line beginning "___" and takes 20 lines in all; any other
            ' line is skipped one at a time.
            If Mid(Stroka, 1, 3) <> "___" Then GoTo 764
            s = s + 1
            Nor(s) = LineInput(1)
            Stroka = LineInput(1)
            Stroka = LineInput(1)
            Dogr(s) = Val(LineInput(1))
            Stroka = LineInput(1)
            KoordXcr(s) = Val(LineInput(1))
            KoordYcr(s) = Val(LineInput(1))
            ONTr(s) = Val(LineInput(1))
            KoordXr(s) = Val(LineInput(1))
            KoordYr(s) = Val(LineInput(1))
            OKTr(s) = Val(LineInput(1))
            For j = 12 To 19
                Stroka = LineInput(1)
            Next j
764:
        Next i
765:
        FileClose(1)
        ' No records means no insertion and no recalculation.
        If s = 0 Then Exit Sub

        ' VB evaluates the For limit once, so the bound is padded and the current Nz is checked
        ' each time to include inserted points.
        For i = 1 To Nz + 100
            If i = Nz + 1 Then Exit For
            If Math.Abs(KoordX(i) - KoordXc(i)) + Math.Abs(KoordY(i) - KoordYc(i)) < 0.01 Then GoTo 1150
            For k = 1 To s
                ' perec reads record k through KoordXr, KoordXcr and the other coordinate arrays.
                Call perec(i, k, xcr, ycr, pr)
                If pr <> 0 Then GoTo 1128
                If Nz > Razmer - 5 Then GoTo 2
                Nz = Nz + 1
                Call bctab(i)
                KoordXc(i) = KoordX(i - 1)
                KoordYc(i) = KoordY(i - 1)
                KoordX(i) = xcr
                KoordY(i) = ycr
                KoordXc(i + 1) = xcr
                KoordYc(i + 1) = ycr
                IZAK(i) = 1
                NOMKOL(i) = 0
                NOMPG(i) = 0
                ' Each insertion gets the next negative number, which sets these points apart from
                ' those IshFl numbers positively.
                ncs = ncs - 1
                NOMCB(i) = ncs
                No(i) = Nor(k)
                Dog(i) = Dogr(k)
                If Dog(i) < 0.001 Then Dog(i) = 0.0
                ' Ho interpolates along the record from ONTr to OKTr; for example, 10 to 12 over
                ' LNK 100 with p 25 gives 10.5.
                p = Math.Sqrt((KoordXcr(k) - xcr) ^ 2.0 + (KoordYcr(k) - ycr) ^ 2.0)
                LNK = Math.Sqrt((KoordXcr(k) - KoordXr(k)) ^ 2.0 + (KoordYcr(k) - KoordYr(k)) ^ 2.0)
                Ho(i) = ONTr(k) + (OKTr(k) - ONTr(k)) / LNK * p
                DLYS(i) = 0
                sf = Math.Sqrt((KoordXc(i) - KoordX(i)) ^ 2.0 + (KoordYc(i) - KoordY(i)) ^ 2.0)
                sfk = Math.Sqrt((KoordXc(i) - KoordX(i + 1)) ^ 2.0 + (KoordYc(i) - KoordY(i + 1)) ^ 2.0)
                ADL(i) = sf
                ' Ground values at the crossing come from the server; results below 0.1 are
                ' replaced by interpolating the neighbouring points.
                Call server.Klient_Land_Serv(1, xcr, ycr, ITD, IKNK)
                HAT(i) = ITD
                h(i) = IKNK
                If HAT(i) < 0.1 Then HAT(i) = HAT(i - 1) + (HAT(i + 1) - HAT(i - 1)) / sfk * sf
                If h(i) < 0.1 Then h(i) = h(i - 1) + (h(i + 1) - h(i - 1)) / sfk * sf
                ' Negative zaglr sets Ho to h plus the value; positive sets it to HAT minus the
                ' value; zero keeps the interpolation.
                If zaglr(k) = 0 Then GoTo 9001
                If zaglr(k) < 0 Then Ho(i) = h(i) + zaglr(k)
                If zaglr(k) > 0 Then Ho(i) = HAT(i) - Math.Abs(zaglr(k))
9001:
                OKT(i) = OKT(i - 1) + (OKT(i + 1) - OKT(i - 1)) / sfk * sf
                oci(i) = OKT(i)
                Ykl(i) = Ykl(i - 1)
                Nse(i) = Nse(i - 1)
                IDOR(i) = IDOR(i - 1)
                ICTEC(i) = ICTEC(i - 1)
                IG(i) = IG(i - 1)
                Cka_Tryb(i) = Cka_Tryb(i - 1)
                Cka_H(i) = Cka_H(i - 1)
                Cka_Hat(i) = Cka_Hat(i - 1)
                Pere_Ot(i) = Pere_Ot(i - 1)
                Otm_O(i) = Otm_O(i - 1)
                Ot_Zemli(i) = Ot_Zemli(i - 1)
                Opora_O(i) = Opora_O(i - 1)
                Ykl_Cka(i) = Ykl_Cka(i - 1)
1128:
            Next k
1150:
        Next i
99999:
        Call Profi_v.ОпредПривязок()

        Exit Sub
2:
        If Nz > Razmer - 5 Then
            MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & vbCrLf & "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")
        End If
    End Sub
    ''' <summary>
    ''' Intersects main segment i with segment j of the r arrays, returning the point in xp, yp and
    ''' pr = 0 only for a proper crossing. For example, (0,0)-(10,0) against (5,-5)-(5,5) gives Det
    ''' 100 and the point (5,0).
    ''' </summary>
    Public Sub perec(ByVal i, ByVal j, ByRef xp, ByRef yp, ByRef pr)
        Dim myX As Double, myY As Double, M As Double, myXR As Double, myYR As Double, MR As Double
        Dim a As Double, b As Double, c As Double, r As Double, aR As Double, bR As Double, cR As Double, Det As Double

        ' Stays -1 for parallel lines or a point outside either segment; xp and yp are still
        ' written once Det is not near zero.
        pr = -1
        ' Each segment becomes the line myY*x + myX*y + M = 0, which both of its ends satisfy.
        myY = KoordY(i) - KoordYc(i)
        myX = KoordXc(i) - KoordX(i)
        M = KoordX(i) * KoordYc(i) - KoordY(i) * KoordXc(i)

        myYR = KoordYr(j) - KoordYcr(j)
        myXR = KoordXcr(j) - KoordXr(j)
        MR = KoordXr(j) * KoordYcr(j) - KoordYr(j) * KoordXcr(j)

        ' Cramer's rule on the two line equations; a near-zero determinant means the lines are
        ' parallel.
        Det = myY * myXR - myYR * myX
        If Math.Abs(Det) < 0.0001 Then Exit Sub
        xp = (myX * MR - myXR * M) / Det
        yp = (M * myYR - MR * myY) / Det

        ' A negative (or near-zero) product means the coordinate lies between the two ends, tested
        ' in x and y for both segments.
        If (KoordX(i) - xp) * (KoordXc(i) - xp) < 0.0001 Then
            If (KoordXr(j) - xp) * (KoordXcr(j) - xp) < 0.0001 Then
                If (KoordY(i) - yp) * (KoordYc(i) - yp) < 0.0001 Then
                    If (KoordYr(j) - yp) * (KoordYcr(j) - yp) < 0.0001 Then
                        pr = 0
                    Else
                        Exit Sub ' не пересек
                    End If
                Else
                    Exit Sub ' не пересек
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub ' не пересек
        End If
        ' Crossings within 0.1 of an end of segment i, or 0.01 of an end of segment j, are
        ' rejected so no nearly duplicate point is inserted.
        If (KoordX(i) - xp) ^ 2 + (KoordY(i) - yp) ^ 2 < 0.01 Then pr = -1
        If (KoordXc(i) - xp) ^ 2 + (KoordYc(i) - yp) ^ 2 < 0.01 Then pr = -1
        If (KoordXr(j) - xp) ^ 2 + (KoordYr(j) - yp) ^ 2 < 0.0001 Then pr = -1
        If (KoordXcr(j) - xp) ^ 2 + (KoordYcr(j) - yp) ^ 2 < 0.0001 Then pr = -1
    End Sub
    ''' <summary>
    ''' Opens slot i25 by moving every point attribute from i25..Nz-1 up one place. Callers
    ''' increment Nz first; slot i25 is left as a copy of point i25-1 for the caller to overwrite.
    ''' </summary>
    Public Sub bctab(ByVal i25 As Object)
        Dim k As Integer
        ' Runs downward so each value is moved before it is overwritten.
        For k = Nz To i25 Step -1
            Ykl(k) = Ykl(k - 1)
            IZAK(k) = IZAK(k - 1)
            NOMKOL(k) = NOMKOL(k - 1)
            NOMPG(k) = NOMPG(k - 1)
            NOMCB(k) = NOMCB(k - 1)
            No(k) = No(k - 1)
            Dog(k) = Dog(k - 1)
            Ho(k) = Ho(k - 1)
            DLYS(k) = DLYS(k - 1)
            ADL(k) = ADL(k - 1)
            dl(k) = dl(k - 1)
            zagl(k) = zagl(k - 1)
            HHT(k) = HHT(k - 1)
            DDA(k) = DDA(k - 1)
            G(k) = G(k - 1)
            ILOT(k) = ILOT(k - 1)
            hgmin(k) = hgmin(k - 1)
            HAT(k) = HAT(k - 1)
            h(k) = h(k - 1)
            OKT(k) = OKT(k - 1)
            ont(k) = ont(k - 1)
            Nse(k) = Nse(k - 1)
            IDOR(k) = IDOR(k - 1)
            ICTEC(k) = ICTEC(k - 1)
            IG(k) = IG(k - 1)
            KoordX(k) = KoordX(k - 1)
            KoordY(k) = KoordY(k - 1)
            KoordXc(k) = KoordXc(k - 1)
            KoordYc(k) = KoordYc(k - 1)
            oci(k) = oci(k - 1)
            Cka_Tryb(k) = Cka_Tryb(k - 1)
            Cka_H(k) = Cka_H(k - 1)
            Cka_Hat(k) = Cka_Hat(k - 1)
            Pere_Ot(k) = Pere_Ot(k - 1)
            Otm_O(k) = Otm_O(k - 1)
            Ot_Zemli(k) = Ot_Zemli(k - 1)
            Opora_O(k) = Opora_O(k - 1)
            Ykl_Cka(k) = Ykl_Cka(k - 1)
        Next k
    End Sub
    ''' <summary>
    ''' Reads a whole .fl1 image from file nom into the r arrays and scalars, in a fixed order that
    ''' must match the file exactly; each array reads Razmer values whatever Nzr is.
    ''' </summary>
    Public Sub read2()
        Dim i As Integer, j As Integer, k As Integer
        For i = 1 To Razmer
            Input(nom, Stroka)
            ' Drops the first character and keeps up to 20.
            haimr(i) = Mid(Stroka, 2, 20)
        Next i
        For i = 1 To Razmer
            Input(nom, Xbr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, Xhhr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, zaglr(i))
        Next i

        Input(nom, Nzr)
        'ТРЕБОВАНИЯ РАЗД. 3 и 4
        Input(nom, AXr)
        Input(nom, Kprr)
        Input(nom, Koltpr)
        Input(nom, Ar)
        Input(nom, Br)

        'Характеристика проектируемых участков разд.5

        Input(nom, AAr)
        Input(nom, BBr)

        For i = 1 To Razmer
            Input(nom, HHTr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, HATr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Hr(i))
        Next i


        For i = 1 To Razmer
            Input(nom, ONTr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, OKTr(i))
        Next i


        For i = 1 To Razmer
            Input(nom, DLr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, Ntr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, YKLr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, DLYSr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, Dogr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, DDAr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, ADLr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, PABr(i))
        Next i


        For i = 1 To Razmer
            Input(nom, Nser(i))
        Next i

        For i = 1 To Razmer
            Input(nom, Hor(i))
        Next i

        For i = 1 To Razmer
            Input(nom, Nor(i))
        Next i


        For i = 1 To Razmer
            Input(nom, IDORr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, ICTECr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, NOMKOLr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, NOMPGr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, Gr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, IGr(i))
        Next i

        For i = 1 To Razmer
            Input(nom, IZAKr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, ILOTr(i))
        Next i

        j = 0
        For i = 1 To Razmer
            Input(nom, NOMCBr(i))
            If NOMCBr(i) <> 0 Then j = j + 1
        Next i

        For i = 1 To Razmer
            Input(nom, hgminr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, NCECr(i))
        Next i


        ' DLOKr is stored row by row: 10 rows of 16.
        For i = 1 To 10
            For k = 1 To 16
                Input(nom, DLOKr(i, k))
            Next k
        Next i

        Input(nom, hgmr)
        Input(nom, hbmr)
        ' This second block replaces the OKTr values read earlier.
        For i = 1 To Razmer
            Input(nom, OKTr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, KoordXcr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, KoordYcr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, KoordXr(i))
        Next i
        For i = 1 To Razmer
            Input(nom, KoordYr(i))
        Next i

    End Sub
    ''' <summary>
    ''' Empties the main arrays and scalars before a network is saved or rebuilt.
    ''' </summary>
    Public Sub CleanFl1()
        'ОБНУЛЕНИЕЕ ПЕРЕМЕННЫХ ДЛЯ СОХРАНЕНИЯ
        Dim i As Integer, j As Integer
        Nz = 0.0
        AX = 0.0
        Kpr = 0.0
        Koltp = 0.0
        A = 0.0
        i = 0
        aa = 0.0
        BB = 0.0
        For i = 1 To Razmer
            Xb(i) = 0.0
            Xhh(i) = 0.0
            zagl(i) = 0.0
            HHT(i) = 0.0
            HAT(i) = 0.0
            h(i) = 0.0
            ont(i) = 0.0
            dl(i) = 0.0
            nt(i) = 0.0
            Ykl(i) = 0.0
            DLYS(i) = 0.0
            Dog(i) = 0.0
            DDA(i) = 0.0
            ADL(i) = 0.0
            PAB(i) = 0.0
            Nse(i) = 0.0
            Ho(i) = 0.0
            No(i) = 0.0
            IDOR(i) = 0.0
            ICTEC(i) = 0.0
            NOMKOL(i) = 0
            NOMPG(i) = 0
            G(i) = 0.0
            IG(i) = 0
            IZAK(i) = 0
            ILOT(i) = 0
            NOMCB(i) = 0
            hgmin(i) = 0.0
            NCEC(i) = 0
            hgm = 0.0
            hbm = 0.0
            ' Overwritten by the next loop.
            OKT(i) = -Razmer
            KoordXc(i) = 0.0
            KoordYc(i) = 0.0
            KoordX(i) = 0.0
            KoordY(i) = 0.0
        Next i
        For i = 1 To 10
            For j = 1 To 16
                DLOK(i, j) = 0.0
            Next j
        Next i
        For i = 1 To Razmer
            OKT(i) = -100 '?? только так нужно для Travers
        Next i
    End Sub

    ''' <summary>
    ''' Largest nonzero element of rr(n1..n2); zeros are ignored, and -211 comes back when all are
    ''' zero or the range is empty. For example, {0, 3, -2} gives 3.
    ''' </summary>
    Public Function Maximum(ByVal rr, ByVal n1, ByVal n2)
        Dim max As Double, i As Integer
        max = -211
        For i = n1 To n2
            If rr(i) = 0 Then GoTo 91
            If rr(i) > max Then max = rr(i)
91:     Next i
        Maximum = max
    End Function
    ''' <summary>
    ''' Smallest nonzero element of rr(n1..n2), with 11111 when none is found; for example, {0, 3,
    ''' -2} gives -2.
    ''' </summary>
    Public Function Minimum(ByVal rr, ByVal n1, ByVal n2)
        Dim min As Double, i As Integer
        min = 11111
        For i = n1 To n2
            If rr(i) = 0 Then GoTo 92
            If rr(i) < min Then min = rr(i)
92:     Next i
        Minimum = min
    End Function
    ''' <summary>
    ''' Same insertion as IshFlS, but the records are XML-like blocks in SetiSu.xmlk. The file is
    ''' reopened for every main segment, and each block is tested as soon as it is read.
    ''' </summary>
    Public Sub IshFlS_IDFL()
        'Вставка точек в Fl1 - из SetiSu.xmlk (Устраняет петли)

        On Error GoTo 2
        Dim i As Integer
        Dim j As Integer, k As Integer
        Dim s As Integer, p As Double, ITD As Double, IKNK As Double, LNK As Double, sfk As Double
        Dim xcr As Double, ycr As Double, GD As Double, ncs As Integer


        Dim sf As Double
        ncs = 0
        ' Loaded before the loop, ahead of the per-point calls to server.Klient_Land_Serv.
        Call server.Load_Surface()
        ' From here errors are passed over, so a bad line leaves fields unchanged; the capacity
        ' exit uses an explicit GoTo.
        On Error Resume Next
        i = 0
11217:
        i = i + 1
        If i > Nz Then GoTo 1190
        If Math.Abs(KoordX(i) - KoordXc(i)) + Math.Abs(KoordY(i) - KoordYc(i)) < 0.01 Then GoTo 11217
        nom = 1
        ' Reopened per segment, so s restarts at 1 and the r arrays are reused by index; a tag
        ' missing from a block keeps the value from an earlier pass.
        FileOpen(nom, DirR + "SetiSu.xmlk", OpenMode.Input)
        s = 0

        kob = 0
        kob = 0

        Do Until EOF(nom)
            Input(nom, Stroka)
            ' Any line without an opening <SetiSu> tag, including the closing project tag, is
            ' skipped.
            If InStr(1, Stroka, "</Proekt>") <> 0 Then GoTo 20
            If InStr(Stroka, "<SetiSu>") = 0 Then GoTo 20
            s = s + 1
            For k = 1 To 25
                Input(nom, Stroka)
                If InStr(1, Stroka, "</SetiSu>") <> 0 Then Exit For
                Dim m1 As Integer, m2 As Integer
                ' The value is the text between the first ">" and the first "</"; equal positions
                ' mean an empty value, which is left unchanged.
                m1 = InStr(1, Stroka, ">") + 1
                m2 = InStr(1, Stroka, "</")
                If m1 = m2 Then GoTo 10
                If InStr(1, Stroka, "<diam_su>") <> 0 Then
                    Dogr(s) = Val(Mid(Stroka, m1, m2 - m1))
                ElseIf InStr(1, Stroka, "<X1>") <> 0 Then
                    KoordXcr(s) = Val(Mid(Stroka, m1, m2 - m1))
                ElseIf InStr(1, Stroka, "<Y1>") <> 0 Then
                    KoordYcr(s) = Val(Mid(Stroka, m1, m2 - m1))
                ElseIf InStr(1, Stroka, "<OtmN_kom1>") <> 0 Then
                    ONTr(s) = Val(Mid(Stroka, m1, m2 - m1))
                ElseIf InStr(1, Stroka, "<X2>") <> 0 Then
                    KoordXr(s) = Val(Mid(Stroka, m1, m2 - m1))
                ElseIf InStr(1, Stroka, "<Y2>") <> 0 Then
                    KoordYr(s) = Val(Mid(Stroka, m1, m2 - m1))
                ElseIf InStr(1, Stroka, "<OtmN_kom2>") <> 0 Then
                    OKTr(s) = Val(Mid(Stroka, m1, m2 - m1))
                ElseIf InStr(1, Stroka, "<KodOgrab>") <> 0 Then
                    ' A block is read for at most 25 lines or up to </SetiSu>.
                    Nor(s) = Int(Mid(Stroka, m1, m2 - m1))
                End If
10:
            Next
            Call perec(i, s, xcr, ycr, pr)
            If pr <> 0 Then GoTo 1128
            ' The file is closed before leaving, since the handler does not close it.
            If Nz > Razmer - 5 Then FileClose(nom) : GoTo 2
            Nz = Nz + 1
            Call bctab(i)
            KoordXc(i) = KoordX(i - 1)
            KoordYc(i) = KoordY(i - 1)
            KoordX(i) = xcr
            KoordY(i) = ycr
            KoordXc(i + 1) = xcr
            KoordYc(i + 1) = ycr
            IZAK(i) = 1
            NOMKOL(i) = 0
            NOMPG(i) = 0
            ' Negative numbering, as in IshFlS, with its own counter restarted per call.
            ncs = ncs - 1
            NOMCB(i) = ncs
            No(i) = Nor(s)
            GD = Dogr(s)
            ' Values below 0.001 are treated as no diameter; the result is stored in Dog(i)
            ' further down.
            If GD < 0.001 Then GD = 0.0
            p = Math.Sqrt((KoordXcr(s) - xcr) ^ 2.0 + (KoordYcr(s) - ycr) ^ 2.0)
            LNK = Math.Sqrt((KoordXcr(s) - KoordXr(s)) ^ 2.0 + (KoordYcr(s) - KoordYr(s)) ^ 2.0)
            ' Interpolated along the block's line from OtmN_kom1 to OtmN_kom2 by the distance from
            ' its first point.
            Ho(i) = ONTr(s) + (OKTr(s) - ONTr(s)) / LNK * p
            DLYS(i) = 0
            sf = Math.Sqrt((KoordXc(i) - KoordX(i)) ^ 2.0 + (KoordYc(i) - KoordY(i)) ^ 2.0)
            sfk = Math.Sqrt((KoordXc(i) - KoordX(i + 1)) ^ 2.0 + (KoordYc(i) - KoordY(i + 1)) ^ 2.0)
            ADL(i) = sf
            Call server.Klient_Land_Serv(1, xcr, ycr, ITD, IKNK)
            HAT(i) = ITD
            h(i) = IKNK
            If HAT(i) < 0.1 Then HAT(i) = HAT(i - 1) + (HAT(i + 1) - HAT(i - 1)) / sfk * sf
            If h(i) < 0.1 Then h(i) = h(i - 1) + (h(i + 1) - h(i - 1)) / sfk * sf
            ' Negative depth adds to h, positive depth is taken from HAT, and zero keeps the
            ' interpolation.
            If GlubZalogeniya = 0 Then GoTo 9001
            If GlubZalogeniya < 0 Then Ho(i) = h(i) + GlubZalogeniya
            If GlubZalogeniya > 0 Then Ho(i) = HAT(i) - GlubZalogeniya
9001:
            OKT(i) = OKT(i - 1) + (OKT(i + 1) - OKT(i - 1)) / sfk * sf
            oci(i) = OKT(i)
            Ykl(i) = Ykl(i - 1)
            Nse(i) = Nse(i - 1)
            IDOR(i) = IDOR(i - 1)
            ICTEC(i) = ICTEC(i - 1)
            IG(i) = IG(i - 1)
            Dog(i) = GD
            Cka_Tryb(i) = Cka_Tryb(i - 1)
            Cka_H(i) = Cka_H(i - 1)
            Cka_Hat(i) = Cka_Hat(i - 1)
            Pere_Ot(i) = Pere_Ot(i - 1)
            Otm_O(i) = Otm_O(i - 1)
            Ot_Zemli(i) = Ot_Zemli(i - 1)
            Opora_O(i) = Opora_O(i - 1)
            Ykl_Cka(i) = Ykl_Cka(i - 1)
1128:
20:
        Loop
        FileClose(nom)
        ' After the last block, the next segment is taken, which after an insertion is the
        ' remaining piece.
        GoTo 11217
1190:
        Call Profi_v.ОпредПривязок()

        Exit Sub
2:
        If Nz > Razmer - 5 Then
            MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & vbCrLf & "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")
        End If
    End Sub
    ''' <summary>
    ''' Deletes point nac (a global set by the caller) from the main arrays, joins its length to the
    ''' previous segment and saves the network.
    ''' </summary>
    Public Sub Удаление_точки()
        Dim k As Integer

        Nz = Nz - 1
        ' Point nac-1 takes over the removed length, so the total length is kept.
        dl(nac - 1) += dl(nac)
        For k = nac To Nz
            zagl(k) = zagl(k + 1)
            HHT(k) = HHT(k + 1)
            HAT(k) = HAT(k + 1)
            h(k) = h(k + 1)
            ont(k) = ont(k + 1)
            OKT(k) = OKT(k + 1)
            HHT(k) = HHT(k + 1)
            oci(k) = oci(k + 1)
            ' Renumbers the shifted points to their new positions.
            nt(k) = k
            Ykl(k) = Ykl(k + 1)
            DDA(k) = DDA(k + 1)
            dl(k) = dl(k + 1)
            ADL(k) = ADL(k + 1)
            DLYS(k) = DLYS(k + 1)
            Dog(k) = Dog(k + 1)
            Nse(k) = Nse(k + 1)
            Ho(k) = Ho(k + 1)
            No(k) = No(k + 1)
            IDOR(k) = IDOR(k + 1)
            ICTEC(k) = ICTEC(k + 1)
            NOMKOL(k) = NOMKOL(k + 1)
            NOMPG(k) = NOMPG(k + 1)
            G(k) = G(k + 1)
            Cka_Tryb(k) = Cka_Tryb(k + 1)
            IG(k) = IG(k + 1)
            IZAK(k) = IZAK(k + 1)
            ILOT(k) = ILOT(k + 1)
            NOMCB(k) = NOMCB(k + 1)
            hgmin(k) = hgmin(k + 1)

            KoordX(k) = KoordX(k + 1)
            KoordXc(k) = KoordXc(k + 1)
            KoordY(k) = KoordY(k + 1)
            KoordYc(k) = KoordYc(k + 1)
            Cka_Tryb(k) = Cka_Tryb(k + 1)
            Cka_H(k) = Cka_H(k + 1)
            Cka_Hat(k) = Cka_Hat(k + 1)
            Pere_Ot(k) = Pere_Ot(k + 1)
            Otm_O(k) = Otm_O(k + 1)
            Ot_Zemli(k) = Ot_Zemli(k + 1)
            Opora_O(k) = Opora_O(k + 1)
            Ykl_Cka(k) = Ykl_Cka(k + 1)
            ' Recomputed for each shifted point from its new position and ont.
            oci(k) = Profi_v.OсьТрубы(k, ont(k))
        Next k
        ' Clears the coordinates of the vacated last slot.
        KoordX(Nz + 1) = 0.0
        KoordXc(Nz + 1) = 0.0
        KoordY(Nz + 1) = 0.0
        KoordYc(Nz + 1) = 0.0
        ' Reconnects the next segment to the end of point nac-1.
        KoordXc(nac) = KoordX(nac - 1)
        KoordYc(nac) = KoordY(nac - 1)
        ' Slope over the merged segment; for example, oci 100 and 101 over dl 50 gives 0.02.
        Ykl(nac - 1) = (oci(nac) - oci(nac - 1)) / dl(nac - 1)
        Call Profi_v.ОпредПривязок()
        ' Stores the new Nz as text under Startup and Nom_Rac.
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz)) 'Разрешение работы серверу
        Call запись()

    End Sub
End Module
