' Builds a manhole schedule in the active drawing from manhole records stored in per-project
' files. cbopk merges the *.kol files of the projects listed in obekt.pro into the Tsbor table,
' keeping the first row for each manhole name, and sets n_nomkol to the row count. KanKol1234 must
' run after it. For each row it derives depth, neck and cone sizes and looks up a matching row of
' the КанКол normative table. It writes one text row of values and piece counts, then a totals
' row, a frame and a header block. When dog.KOL exists, it adds a second table of rain inlets
' whose header DogKol_r or DogKol_u draws. Module fields such as hlot, Hgorl and xxxxx carry
' values between rows and between these steps.
Namespace Z_Vyxod
Module CoANDkol

    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            ' Each read goes back to the document manager, so the property follows whichever
            ' document is active at the moment of the call.
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property


    '----------------------------------------------
    Dim st1, Dia_kol, hlot, Hgorl, hrab1, HProf, Hperep, H_krac, xxxxx, yyyyy, xx


    ''' <summary>
    ''' Number of filled rows of Tsbor, rows 1 to n_nomkol; cbopk sets it and KanKol1234 loops over
    ''' exactly that many rows, so it must be set before the schedule is drawn.
    ''' </summary>
    Public n_nomkol As Integer

    ' Склейка участков КОЛОДЦЕВ (*.kol)
    Sub cbopk(ByVal Pk As String)

        Dim m, i, k As Integer, ik, minik As Object, pr As String
        Dim Tt(12) As String

        ' kan.kol in the working folder is removed first; the merge itself fills Tsbor in memory.
        If Dir(Nastr.DirR & "kan.kol") <> "" Then
            Kill(Nastr.DirR & "kan.kol")
        End If

        ' Any runtime error from here on, such as a short record in a .kol file or an already open
        ' channel 1 or 2, jumps to L2, which closes both channels and empties the table.
        On Error GoTo L2
        k = 1

        ' A "-" third gives two characters, anything else three. Example: "K12-4" gives nam_SE
        ' "K12" and Pk "12", "K1-4" gives "K1" and "1". Pk is ByVal, so the caller never sees it.
        If Mid(Nastr.Names, 3, 1) = "-" Then
            nam_SE = Mid(Nastr.Names, 1, 2)
        End If

        If Mid(Nastr.Names, 3, 1) <> "-" Then
            nam_SE = Mid(Nastr.Names, 1, 3)
        End If

        If Mid(Nastr.Names, 3, 1) = "-" Then
            Pk = Mid(Nastr.Names, 2, 1)
        End If

        If Mid(Nastr.Names, 3, 1) <> "-" Then
            Pk = Mid(Nastr.Names, 2, 2)
        End If

        ' obekt.pro lists one project name per line; names are stored from index 1, obekt_pro_kol
        ' ends as their count and k ends one past it, hence the loop bound k - 1.
        FileOpen(1, Nastr.DirR & "obekt.pro", OpenMode.Input)
        Do While Not EOF(1)
            obekt_pro(k) = LineInput(1)
            obekt_pro_kol = k
            k = k + 1
        Loop
        FileClose(1)

        n_nomkol = 0

        For m = 1 To k - 1

            pr = obekt_pro(m)

            ' Projects without a .kol file are skipped without notice.
            If Dir(Nastr.DirR & pr & ".kol") <> "" Then

                ' A project joins the merge when its prefix equals nam_SE: the first two
                ' characters when its third is "-", else the first three; a two-character mismatch
                ' still falls through to the three-character test at 301.
                If Mid(pr, 3, 1) = "-" Then
                    If Mid(pr, 1, 2) = nam_SE Then GoTo 3302
                End If
301:
                If Mid(pr, 1, 3) = nam_SE Then GoTo 3302
                GoTo 3
3302:
                ' Each record is read as 11 comma-separated fields; the file must hold whole
                ' records, since Input past the end of the file raises an error and sends control
                ' to L2.
                FileOpen(2, Nastr.DirR & pr & ".kol", OpenMode.Input)

                Do While Not EOF(2)
                    For i = 1 To 11
                        Input(2, Tt(i))
                    Next i
                    ' Duplicate names are dropped: a record whose first field already appears in
                    ' Tsbor column 1 is skipped, so the first project in obekt.pro order wins.
                    If n_nomkol <> 0 Then
                        For i = 1 To n_nomkol
                            If Tsbor(i, 1) = Tt(1) Then GoTo 2
                        Next
                    End If
                    '-------------------------------------------
101:
                    ' New rows keep the name as text in column 1 and convert the other columns
                    ' with Val, so a non-numeric field becomes 0 instead of raising an error.
                    n_nomkol = n_nomkol + 1
                    Tsbor(n_nomkol, 1) = Tt(1)
                    For i = 2 To 12
                        Tsbor(n_nomkol, i) = Val(Tt(i))
                    Next
2:
                Loop

                FileClose(2)

            End If
3:
        Next

        ' Normal completion skips the error handler.
        GoTo 991

L2:
        FileClose(1, 2)
        If minik <> 0 Then
            nom = 1

        End If
10:
        ' The table is emptied here, so after an error KanKol1234 sees n_nomkol as 0 and draws no
        ' manhole rows; the rescan below only opens .dko files when minik is nonzero.
        n_nomkol = 0
        nom = 1
        If Dir(Nastr.DirR & "obekt.pro") = "" Then GoTo 991

        FileOpen(nom, Nastr.DirR & "obekt.pro", OpenMode.Input) ' Открываем файл 
        While Not (EOF(nom))
            pr = LineInput(nom)
            If Mid(pr, 1, 2) = "K2" Then ' Это блок "K2"
                ik = 2
                If Dir(Nastr.DirR & pr & ".dko") = "" Then GoTo 1103 ' Нет файла блока 
                If minik = 0 Then GoTo 99
                FileOpen(ik, Nastr.DirR & pr & ".dko", OpenMode.Input)
                While Not EOF(ik)
                    For i = 1 To 11
                        Input(ik, Tt(i))
                    Next
                    '================================================
                    If n_nomkol <> 0 Then
                        For i = 1 To minik
                            If Tsbor(i, 1) = CSng(Tt(1)) Then GoTo 1102
                        Next
                    End If
1101:
                    n_nomkol = n_nomkol + 1
                    '================================================
                    For i = 1 To 12
                        Tsbor(n_nomkol, i) = CSng(Tt(i))
                    Next
1102:
                End While
                FileClose(2)
            End If
1103:
        End While
99:
        FileClose(nom)
        If minik <> 0 Then
            nom = 1

        End If
991:
    End Sub

    ''' <summary>
    ''' Draws the schedule for the n_nomkol rows in Tsbor. Pk is only tested near the end, where the
    ''' value 2 adds the storm-sewer caption. Text goes through symbol in schedule units, and the
    ''' frame lines use the same coordinates times 10.
    ''' </summary>
    Sub KanKol1234(ByVal Pk As Object)

        Dim Ts(200, 32) As Integer, lin(20) As Integer
        Dim k As Object, tt0(15) As Integer, tt1(6, 2) As Integer
        Dim strs(4) As String
        Dim msk(), msk2() As Integer
        Dim m, ik, n, j, m1, d6, d7, dva, J222, j221, hgr As Integer
        Dim nam_td As String
        Dim Vvodd, Vyxod As String
        Dim hh As Object
        Dim t1 As Object, t3 As String, t2 As String

        Dim IdNormativ As String, ind As Integer

        Dim It2_kod, It3_kod As Integer
        Dim massw As Object

        ' Tsb holds the normative table, one row per block with columns 0 to ind, so ind may not
        ' exceed 20.
        Dim Tsb(999, 20) As Object
        Dim mm As Object, n2 As Object, Hko As Object, PoiScr As Object, PoiZr As Object
        Dim n1 As Integer
        Dim nTsb As Integer

        '================== Расчет КанКол =================
        IdNormativ = "<КанКол>"

        nom = 1
        ' The first line gives ind. The next ind + 1 lines are skipped as a header. Every later
        ' line starting with "___" is followed by ind + 1 value lines forming one block.
        FileOpen(nom, Disk & "\san\BAS\" & ru & "\NormativTxt\КанКол.txt", OpenMode.Input) ' НормативТхт
        ind = LineInput(1)

        For n = 0 To ind
            Stroka = LineInput(1)
        Next

        On Error GoTo L0
        ' k starts at 1, so the first block lands in row 2 and rows 0 and 1 stay empty; nTsb ends
        ' as the last filled row, and a block cut short by the end of the file jumps to L0 with
        ' the rows read so far kept.
        k = 1
        While Not EOF(1)
            Stroka = LineInput(1)
            If Mid(Stroka, 1, 3) = "___" Then
                k = 1 + k
                For n = 0 To ind
                    Tsb(k, n) = LineInput(nom)
                Next
            End If
764:
        End While
L0:
765:
        FileClose(1)
        On Error GoTo 0
        nTsb = k

        '---------------------------------------

        massw = -700
        jkonc = 6000

        tw1(0) = -100 * massw
1:
        ' With massw = -700 each row starts at x = 70000 and the first row sits at y = 35.3; mm is
        ' passed unchanged to every symbol call.
        tw1(1) = 35.3
        tw1(2) = 0
        mm = 3
        '--------------------------
        tw2(0) = -100 * massw
        tw2(1) = 46
        tw2(2) = 0
        '---------------- rist=0
        tw3(0) = 0
        tw3(1) = 0
        tw3(2) = 0
        '--------------------------
        Dim dlina1, dlina2, d8, d9 As Single
        dlina1 = 0
        dlina2 = 0

        For It2_kod = 1 To 20
            lin(It2_kod) = 0
        Next

        ' msk holds the 17 piece counts of the current manhole and is cleared per row; msk2 keeps
        ' their running totals for the Итого row.
        ReDim msk(16), msk2(16)

        For It3_kod = 0 To 16
            msk2(It3_kod) = 0
        Next
        For n = 1 To n_nomkol

            For It3_kod = 0 To 16
                msk(It3_kod) = 0
            Next

            ' Column 2 selects dry or wet (2 prints Мокр and есть), column 3 selects the neck
            ' size, and column 4 minus column 6 times 1000 gives HProf. Columns 5, 6 and 7 are the
            ' three sizes compared below. Example: 105.20 and 102.70 give HProf = 2500.
            nam_td = Str(Tsbor(n, 1))
            m = Int(Tsbor(n, 2))
            ik = Int(Tsbor(n, 3))
            HProf = Int((Tsbor(n, 4) - Tsbor(n, 6)) * 1000)
            j = Int(Tsbor(n, 5))
            m1 = Int(Tsbor(n, 6))

            d6 = Int(Tsbor(n, 7))
            d7 = Int(Tsbor(n, 8))
            Hperep = Int(Tsbor(n, 9))

            Stroka = Tsbor(n, 1) & "," & Str(Tsbor(n, 2)) & "," & Str(Tsbor(n, 3)) & "," & Str(Tsbor(n, 5) - Tsbor(n, 6)) & "," & Str(Tsbor(n, 7)) & "," & Str(Tsbor(n, 8)) & "," & Str(Tsbor(n, 9)) & "," & Str(Tsbor(n, 11)) & "," & Str(Tsbor(n, 10)) & "," & Str(Tsbor(n, 5))

            ' d7 selects the normative row family: 0 is read as 3, and 5 deepens HProf by 300 and
            ' later zeroes Vvodd and dva.
            If d7 = 0 Then d7 = 3
            If m < 1 Then m = 1
            If d7 = 5 Then HProf = HProf + 300

            ' Vyxod becomes the largest and dva the smallest of j, m1 and d6, with dva forced to 0
            ' for d7 = 1, 2 or 5. Example: 300, 200, 250 give Vyxod 300 and dva 200. When all
            ' three are equal and d7 leaves them alone, Vyxod is raised by 50, so 200 becomes 250.
            Vvodd = m1
            Vyxod = j

            If Vyxod < m1 Then Vyxod = m1
            If Vyxod < d6 Then Vyxod = d6

            dva = j

            If dva > m1 Then dva = m1
            If dva > d6 Then dva = d6
            If d7 = 1 Then dva = 0
            If d7 = 2 Then dva = 0
            If d7 = 5 Then Vvodd = 0
            If d7 = 5 Then dva = 0

            If Vvodd = dva And Vyxod = Vvodd Then
                Vyxod = Vyxod + 50
            End If

            ' First cone estimate, snapped down to 2100, 1800, 1500, 1200 or 900 for the normative
            ' lookup. hlot is the module field here, holding the value left by the previous row or
            ' previous call. Example: HProf 2800 and hlot 0 give 2350, which becomes 2100; 1700
            ' would become 1500.
            Hko = HProf - hlot - 450
            If Not (Hko < 2100) Then
                Hko = 2100
                GoTo 799
            End If
701:
            If Not (Hko < 1800) Then
                Hko = 1800
                GoTo 799
            End If
702:
            If Not (Hko < 1500) Then
                Hko = 1500
                GoTo 799
            End If
703:
            If Not (Hko < 1200) Then
                Hko = 1200
                GoTo 799
            End If
704:
            Hko = 900
799:
            ' Ttr is cleared so that a manhole with no matching normative row gets zeros, which
            ' later turn into diameter 1000 and hlot 0.
            For j221 = 1 To 10
                Ttr(j221) = 0
            Next
            j221 = 0

            ' Sizes under 100 are raised to 100 before matching; of the two, only Vyxod takes part
            ' in the lookup.
            If dva < 100 Then dva = 100
            If Vyxod < 100 Then Vyxod = 100

10299:

            If Not (0 = 1) Then
                ' A row matches only on exact equality of d7, the snapped Hko, Vvodd - 40, Vvodd +
                ' 40 and Vyxod with columns 1, 2, 3, 4 and 7; the first match is copied into Ttr
                ' and the search stops.
                PoiScr = Vvodd - 40
                PoiZr = Vvodd + 40

100:
                For j221 = 0 To nTsb

                    If d7 <> Tsb(j221, 1) Then GoTo 8989

                    If Hko <> Tsb(j221, 2) Then GoTo 8989
                    If PoiScr <> Tsb(j221, 3) Then GoTo 8989
                    If PoiZr <> Tsb(j221, 4) Then GoTo 8989
                    If Vyxod <> Tsb(j221, 7) Then GoTo 8989

                    Ttr(10) = Tsb(j221, 1)
                    Ttr(6) = Tsb(j221, 2)
                    Ttr(3) = Tsb(j221, 3)
                    Ttr(5) = Tsb(j221, 4)
                    Ttr(1) = Tsb(j221, 5)
                    Ttr(2) = Tsb(j221, 6)
                    Ttr(4) = Tsb(j221, 7)
                    Ttr(7) = Tsb(j221, 8)
                    Ttr(8) = Tsb(j221, 9)
                    Ttr(9) = Tsb(j221, 10)
                    GoTo 9010
8989:
                Next
            End If

9010:

            ' From the match, Ttr(1) is the text printed after the dry or wet mark and Ttr(2) the
            ' diameter. Ttr(7) becomes hlot, and Ttr(8) and Ttr(9) are the two values summed into
            ' the totals row.
            st1 = Ttr(1)
            Dia_kol = Val(Ttr(2))
            hlot = Val(Ttr(7))
            d8 = Val(Ttr(8))
            d9 = Val(Ttr(9))

            ' Diameters under 1000, including the 0 of a failed lookup, become 1000.
            If Dia_kol < 1000 Then Dia_kol = 1000


            J222 = 0

            If ik = 1 Then
                Hgorl = 350
            End If
            If ik > 1 Then
                Hgorl = 450
            End If
            ' Final split: hrab1 is the depth left after hlot and the neck, Hko is that rounded
            ' down to whole 900 steps, and dva is the step count. Example: HProf 2500, hlot 200,
            ' ik 1 give hrab1 1950, Hko 1800 and dva 2. The neck then takes the remainder, 2500 -
            ' 200 - 1800 = 500.
            hrab1 = Int(HProf - hlot - Hgorl)
            Hko = Int(hrab1 / 900) * 900

772:
            ' Определение конуса
            dva = Hko / 900
            ' число конусов
            If (HProf > 3000) And (Dia_kol < 1500) Then Dia_kol = 1500
            If dva > 0 Then
                Hgorl = Int(HProf - hlot - Hko)
            End If
            ' With no whole step the neck keeps its 350 or 450 and the remainder goes to Hko, with
            ' J222 = Hko / 70 rounded to an integer; HProf 1200, hlot 200, ik 1 give Hko 650 and
            ' J222 9.
            If dva = 0 And ik = 1 Then Hgorl = 350
            If dva = 0 And ik > 1 Then Hgorl = 450

            msk(13) = Hgorl
            If dva = 0 Then Hko = Int(HProf - hlot - Hgorl)
            If dva = 0 Then J222 = Hko / 70

            msk(3) = J222

            ' The diameter picks one of three column groups: 1000 fills msk 0, 4 and 7, 1500 fills
            ' 1, 5 and 8, and any other value fills 2, 6 and 9, each group getting 1, dva and 1;
            ' depths over 3000 have already lifted 1000 to 1500.
            If Dia_kol <> 1000 Then GoTo 21

            '  *********************** d1=1000

            msk(0) = 1
            msk(4) = dva
            msk(7) = 1


            GoTo 29

            '  *********************** d1=1500

21:

            If Dia_kol <> 1500 Then GoTo 22

            msk(1) = 1
            msk(5) = dva
            msk(8) = 1

            GoTo 29
22:
            '  *********************** d1=2500

            msk(2) = 1
            msk(6) = dva
            msk(9) = 1

29:
            IdNormativ = "<Gorlovina>"

            nom = 1

            ' The file is scanned line by line as text. After a line holding <Gorlovina> it skips
            ' one line and expects <ВысотаГорловины> on the next, accepted when the value lies
            ' between Hgorl and Hgorl + 50. Each later element value is the text between the first
            ' > and the first </. An empty one ends the chain and scanning resumes.
            FileOpen(nom, Disk & "\san\BAS\" & ru & "\NormativXML\Gorlovina.xmlk", OpenMode.Input) ' НормативХМЛ

            msk(13) = 1
            msk(12) = 1

            msk(11) = 1


            While Not EOF(nom)
                Stroka = LineInput(nom)
                If InStr(Stroka, IdNormativ) Then

                    Stroka = LineInput(nom)
                    Stroka = LineInput(nom)
                    k = InStr(Stroka, ">") + 1
                    n2 = InStr(Stroka, "</")
                    If InStr(Stroka, "<ВысотаГорловины>") Then
                        hgr = Val(Mid(Stroka, k, n2 - k))
                        If hgr < Int(Hgorl) Then GoTo 1299
                        If hgr > Int(Hgorl) + 50 Then GoTo 1299
                        Ttr(10) = Mid(Stroka, k, n2 - k)
                        msk(13) = 1
                        Ttr(10) = Mid(Stroka, k, n2 - k)

                        Stroka = LineInput(nom)
                        k = InStr(Stroka, ">") + 1
                        n2 = InStr(Stroka, "</")
                        If k <> n2 Then
                            t2 = Mid(Stroka, k, n2 - k)
                            If ik = 1 Then msk(13) = t2

                            Stroka = LineInput(nom)
                            k = InStr(Stroka, ">") + 1
                            n2 = InStr(Stroka, "</")
                            If k <> n2 Then
                                t2 = Mid(Stroka, k, n2 - k)
                                If ik = 2 Then msk(13) = t2
                                Stroka = LineInput(nom)
                                k = InStr(Stroka, ">") + 1
                                n2 = InStr(Stroka, "</")
                                If k <> n2 Then
                                    t2 = Mid(Stroka, k, n2 - k)
                                    If ik = 3 Then msk(13) = t2

                                    Stroka = LineInput(nom)
                                    k = InStr(Stroka, ">") + 1
                                    n2 = InStr(Stroka, "</")
                                    If k <> n2 Then
                                        t3 = Mid(Stroka, k, n2 - k)
                                        ' For ik = 1 each following value overwrites msk(11), so
                                        ' the last non-empty one of these elements wins.
                                        If ik = 1 Then msk(11) = t3

                                        Stroka = LineInput(nom)
                                        k = InStr(Stroka, ">") + 1
                                        n2 = InStr(Stroka, "</")
                                        If k <> n2 Then
                                            t3 = Mid(Stroka, k, n2 - k)
                                            If ik = 1 Then msk(11) = t3

                                            Stroka = LineInput(nom)
                                            k = InStr(Stroka, ">") + 1
                                            n2 = InStr(Stroka, "</")
                                            If k <> n2 Then
                                                t3 = Mid(Stroka, k, n2 - k)
                                                If ik = 1 Then msk(11) = t3

                                                Stroka = LineInput(nom)
                                                k = InStr(Stroka, ">") + 1
                                                n2 = InStr(Stroka, "</")
                                                If k <> n2 Then
                                                    t3 = Mid(Stroka, k, n2 - k)
                                                    If ik = 1 Then msk(11) = t3

                                                    Stroka = LineInput(nom)
                                                    k = InStr(Stroka, ">") + 1
                                                    n2 = InStr(Stroka, "</")
                                                    If k <> n2 Then
                                                        t3 = Mid(Stroka, k, n2 - k)
                                                        If ik = 1 Then msk(11) = t3

                                                        Stroka = LineInput(nom)
                                                        k = InStr(Stroka, ">") + 1
                                                        n2 = InStr(Stroka, "</")
                                                        If k <> n2 Then
                                                            t3 = Mid(Stroka, k, n2 - k)
                                                            If ik = 1 Then msk(11) = t3

                                                            Stroka = LineInput(nom)
                                                            k = InStr(Stroka, ">") + 1
                                                            n2 = InStr(Stroka, "</")
                                                            If k <> n2 Then
                                                                t3 = Mid(Stroka, k, n2 - k)

                                                                Stroka = LineInput(nom)
                                                                k = InStr(Stroka, ">") + 1
                                                                n2 = InStr(Stroka, "</")
                                                                ' Reaching this element leaves the scan at once;
                                                                ' otherwise the scan runs to the end of the file.
                                                                If k <> n2 Then
                                                                    msk(12) = Mid(Stroka, k, n2 - k)
                                                                    GoTo 2299
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
1299:
            End While
2299:
            FileClose(nom)

            ' msk(13) and msk(12) are set here whatever the scan found, so of the file values only
            ' msk(11) reaches the output; msk(12) is (Hgorl - 250) / 70 rounded down, so Hgorl 500
            ' gives 3.
            msk(13) = 1

            msk(12) = Int((((Hgorl - 150) - 100) / 70))

            ' msk(14) or msk(15) marks ik = 1 or ik > 1.
            If ik = 1 Then msk(14) = 1
            If ik > 1 Then msk(15) = 1

            ' The C1 code follows Hko; any Hko other than 900, 1500 and 1800, such as 2700 or the
            ' 650 of the example above, prints C1-04.
            t1 = "C1-04 "
            t2 = ""
            If Hko = 900 Then t1 = "C1-01 "

            If Hko = 1500 Then t1 = "C1-02 "

            If Hko = 1800 Then t1 = "C1-03 "

            If Hko = 2100 Then t1 = "C1-04 "

            ' msk(16) is Hgorl / 300 rounded down: 500 gives 1.
            msk(16) = Int(Hgorl / 300)

            If m = 1 Then t2 = "нет "
            If m = 2 Then t2 = "есть "
            t3 = "Сух "
            If m = 2 Then t3 = "Мокр"

            HProf = Int(HProf)

            ' Per-row counts are added into msk2 for the Итого row.
            For n1 = 0 To 16
                msk2(n1) = msk2(n1) + msk(n1)
            Next

            ' Cells are placed left to right by fixed x steps from the row start; changing a step
            ' shifts every later column of this row but not the totals row, which starts from xx.
            Stroka = nam_td & " "
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.1

            Stroka = t3 & " "
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.1
            Stroka = st1
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.6
            Stroka = Str(HProf)
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5
            Stroka = Str(Dia_kol)
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5
            Stroka = Str(hlot)
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5
            Stroka = Str(Hperep)
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5
            Stroka = Str(Hko)
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5
            Stroka = Str(Hgorl)
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5
            ' xx remembers the x of the first summed column so the Итого row can put dlina1 and
            ' dlina2 under it.
            xx = tw1(0)

            Stroka = String.Format("{0:n2}", d8)
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5
            Stroka = String.Format("{0:n2}", d9)
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5
            ' Zero counts are left blank, but x still advances by 0.84 so every count stays in its
            ' own column.
            For n1 = 0 To 16
                Stroka = Str(msk(n1))
                If Not (msk(n1) = 0) Then
                    Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)
                End If
                tw1(0) = tw1(0) + 0.84
            Next

            Stroka = t1
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.7
            Stroka = t2
            Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5
            If d8 > 0 Then
                dlina1 = dlina1 + d8
            End If
            If d9 > 0 Then
                dlina2 = dlina2 + d9
            End If

            ' xxxxx keeps the right edge of the row; the frame's right border uses the value from
            ' the last row.
            xxxxx = tw1(0)

            '----------------------------------
            tw1(1) = tw1(1) - 0.8
            tw1(0) = -100 * massw

789:
        Next
        ' The totals row sits one step below the last manhole; Итого is placed at x = 66500, left
        ' of the row start at 70000.
        tw1(1) = tw1(1) - 0.8

        tw1(0) = -100 * massw


        Stroka = "Итого"
        Call symbol(-95 * massw, tw1(1), mm, Stroka, Len(Stroka), 0)

        tw1(0) = xx
        Stroka = String.Format("{0:n2}", dlina1)
        Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

        tw1(0) = tw1(0) + 1.5
        Stroka = String.Format("{0:n2}", dlina2)
        Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

        tw1(0) = tw1(0) + 1.5

        For n1 = 0 To 16

            Stroka = Str(msk2(n1))
            If Not (msk2(n1) = 0) Then
                Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)
            End If
            tw1(0) = tw1(0) + 0.84
        Next

        ' hh marks the bottom of the table in schedule units; the frame below is drawn at ten
        ' times these coordinates.
        hh = tw1(1) - 0.7

        'Длинные выноски
        tw1(0) = -1000 * massw
        ' Four lines close a rectangle from x 700000, y 362 to xxxxx * 10, hh * 10, and a fifth
        ' crosses at hh * 10 + 11, just above the bottom edge.
        tw1(1) = 362
        tw2(0) = tw1(0)
        tw2(1) = hh * 10

        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw1(0) = xxxxx * 10
        tw1(1) = tw2(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw2(0) = xxxxx * 10
        tw2(1) = 362
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw1(0) = -1000 * massw
        tw1(1) = 362
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)


        tw1(0) = -1000 * massw
        tw1(1) = hh * 10 + 11
        tw2(0) = xxxxx * 10
        tw2(1) = hh * 10 + 11

        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw1(0) = -1000 * massw
        tw1(1) = 362

        Stroka = Disk & "\san\BAS\" & ru & "\ShapKanKol.dwg"


        ' The heading from ShapKanKol.dwg is inserted at the frame's top left corner with unit
        ' scale, no rotation and one row and column.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        ' Only Pk = 2 adds the storm-sewer caption.
        If Pk <> 2 Then GoTo 999
        tw1(0) = -1219
        tw1(1) = 439
        Stroka = " Ливневая канализация"
        Call symbol(tw1(0), tw1(1), mm, Stroka, Len(Stroka), 0)

999:
        ' Channel 3 is closed before dog.KOL is opened on it.
        FileClose(3)

        ' The rain-inlet table starts 5 units below the frame bottom. Each record has 10 fields,
        ' and each row is lowered by 0.6 before drawing. The module fields HProf and H_krac are
        ' overwritten by the record.
        If Dir(Nastr.DirR & "dog.KOL") <> "" Then
            tw1(0) = -100 * massw

            hh = hh - 5

            tw1(1) = hh

            k = 3
            FileOpen(k, Nastr.DirR & "dog.KOL", OpenMode.Input) ' Открываем файл



            While Not EOF(k)
                tw1(1) = tw1(1) - 0.6
                Input(k, nam_td)
                Input(k, m)
                Input(k, ik)
                Input(k, HProf)
                Input(k, j)
                Input(k, m1)
                Input(k, d6)
                Input(k, d7)
                Input(k, Hperep)
                Input(k, H_krac)
                ' Cell offsets fall inside the header bands drawn by DogKol_r and DogKol_u: 0.05
                ' in 0 to 1, 1.4 in 1 to 3.5, 6 in 5.75 to 8, 8.5 in 8 to 10.5, 11 in 10.5 to
                ' 12.75, 16.5 in 15 to 18 and 19.5 in 18 to 21.
                Stroka = "Д-" & nam_td

                Call symbol(tw1(0) + 0.05, tw1(1), mm, Stroka, Len(Stroka), 0)


                Stroka = String.Format("{0:n2}", H_krac)
                Call symbol(tw1(0) + 1.4, tw1(1), mm, Stroka, Len(Stroka), 0)

                Stroka = String.Format("{0:n2}", H_krac - HProf)
                Call symbol(tw1(0) + 6, tw1(1), mm, Stroka, Len(Stroka), 0)

                Stroka = "1,55"
                ' HProf below 1.4 switches both the height text and the last count; the test uses
                ' the file value as read, with no scaling to millimetres.
                If HProf < 1.4 Then Stroka = "1,04"
                Call symbol(tw1(0) + 8.5, tw1(1), mm, Stroka, Len(Stroka), 0)
                Stroka = "057x20"
                Call symbol(tw1(0) + 11, tw1(1), mm, Stroka, Len(Stroka), 0)

                Stroka = "2"
                Call symbol(tw1(0) + 16.5, tw1(1), mm, Stroka, Len(Stroka), 0)

                Stroka = "4"
                If HProf < 1.4 Then Stroka = "2"
                Call symbol(tw1(0) + 19.5, tw1(1), mm, Stroka, Len(Stroka), 0)

889:
            End While


            FileClose(k)
            ' The header is drawn from hh upward in the language chosen by ru, with width 21
            ' matching the last column line; other values of ru get rows but no header.
            If ru = "rus" Then DogKol_r(-100 * massw, hh, 21)
            If ru = "ukr" Then DogKol_u(-100 * massw, hh, 21)


        End If
        '===================================================


    End Sub
    ''' <summary>
    ''' Draws the rain-inlet header with Russian labels: a box from Ys to Ys + 2 and width xxxxx,
    ''' and full-height column lines at 0, 1, 3.5, 8, 10.5, 12.75, 15 and 21. Splits at Ys + 1.2
    ''' divide the 3.5 to 8 and 15 to 21 bands at 5.75 and 18. Titles sit above at Ys + 3.15 and Ys
    ''' + 2.45, and the parameter xxxxx hides the module field.
    ''' </summary>
    Public Sub DogKol_r(ByVal Xs As Object, ByVal Ys As Object, ByVal xxxxx As Object)
        Dim Hb

        Dim yy As Object
        Hb = 3
        Call symbol(Xs + 3, Ys + 3.15, Hb + 1, "Таблица привязки дождеприемных колодцев ", 32, 0)
        Call symbol(Xs + 6.2, Ys + 2.45, Hb + 1, "сборник ТК-131-1.87 (ИЗМ)", 32, 0)
        yy = Ys
        ' mova2 and lina2 are called in pairs with the two ends of each ruled segment.
        Call mova2(Xs, yy)
        Call lina2(Xs + xxxxx, yy)

        yy = yy + 2
        Call mova2(Xs, yy)
        Call lina2(Xs + xxxxx, yy)

        Call mova2(Xs, yy)
        Call lina2(Xs, Ys)

        Call mova2(Xs + 1, yy)
        Call lina2(Xs + 1, Ys)

        Call mova2(Xs + 3.5, yy)
        Call lina2(Xs + 3.5, Ys)

        Call mova2(Xs + 5.75, Ys)
        Call lina2(Xs + 5.75, Ys + 1.2)

        Call mova2(Xs + 3.5, Ys + 1.2)
        Call lina2(Xs + 8, Ys + 1.2)

        Call mova2(Xs + 8, yy)
        Call lina2(Xs + 8, Ys)

        Call mova2(Xs + 10.5, yy)
        Call lina2(Xs + 10.5, Ys)

        Call mova2(Xs + 12.75, yy)
        Call lina2(Xs + 12.75, Ys)

        Call mova2(Xs + 15, yy)
        Call lina2(Xs + 15, Ys)

        Call mova2(Xs + 18, Ys)
        Call lina2(Xs + 18, Ys + 1.2)

        Call mova2(Xs + 15, Ys + 1.2)
        Call lina2(Xs + 21, Ys + 1.2)

        Call mova2(Xs + 21, yy)
        Call lina2(Xs + 21, Ys)

        Call symbol(Xs + 0.3, Ys + 1.14, Hb, "N ", 9, 0)
        Call symbol(Xs + 0.3, Ys + 0.6, Hb, "п/п", 9, 0)


        Call symbol(Xs + 1.2, Ys + 1.14, Hb, "Отметка ", 9, 0)
        Call symbol(Xs + 1.2, Ys + 0.6, Hb, "верха", 9, 0)

        Call symbol(Xs + 3.75, Ys + 1.35, Hb, "Отметка лотка", 9, 0)
        Call symbol(Xs + 3.75, Ys + 0.4, Hb, "вход", 9, 0)
        Call symbol(Xs + 6, Ys + 0.4, Hb, "выход", 9, 0)

        Call symbol(Xs + 8.25, Ys + 1.35, Hb, "Высота", 9, 0)
        Call symbol(Xs + 8.25, Ys + 0.85, Hb, "колодца", 9, 0)
        Call symbol(Xs + 8.25, Ys + 0.35, Hb, "   м", 9, 0)

        Call symbol(Xs + 10.8, Ys + 1.14, Hb, "Сечение ", 9, 0)
        Call symbol(Xs + 10.8, Ys + 0.6, Hb, "    м", 9, 0)

        Call symbol(Xs + 13, Ys + 1.14, Hb, " Тип ", 9, 0)
        Call symbol(Xs + 13, Ys + 0.6, Hb, "решетки", 9, 0)

        Call symbol(Xs + 16.5, Ys + 1.35, Hb, "Тип изделия", 20, 0)
        Call symbol(Xs + 15.3, Ys + 0.4, Hb, "584621ШО40", 20, 0)
        Call symbol(Xs + 18.25, Ys + 0.4, Hb, "584621ШО41", 20, 0)

    End Sub
    ''' <summary>
    ''' Same geometry and text positions as DogKol_r with Ukrainian labels, so any layout change has
    ''' to be made in both.
    ''' </summary>
    Public Sub DogKol_u(ByVal Xs As Object, ByVal Ys As Object, ByVal xxxxx As Object)
        Dim Hb
        Dim yy As Object
        Hb = 3
        Call symbol(Xs + 3, Ys + 3.15, Hb + 1, "Таблиця прив'язки дощоприймальних колодязів ", 32, 0)
        Call symbol(Xs + 6.2, Ys + 2.45, Hb + 1, "сбірник ТК-131-1.87 (ЗМ)", 32, 0)
        yy = Ys
        Call mova2(Xs, yy)
        Call lina2(Xs + xxxxx, yy)

        yy = yy + 2
        Call mova2(Xs, yy)
        Call lina2(Xs + xxxxx, yy)

        Call mova2(Xs, yy)
        Call lina2(Xs, Ys)

        Call mova2(Xs + 1, yy)
        Call lina2(Xs + 1, Ys)

        Call mova2(Xs + 3.5, yy)
        Call lina2(Xs + 3.5, Ys)

        Call mova2(Xs + 5.75, Ys)
        Call lina2(Xs + 5.75, Ys + 1.2)

        Call mova2(Xs + 3.5, Ys + 1.2)
        Call lina2(Xs + 8, Ys + 1.2)

        Call mova2(Xs + 8, yy)
        Call lina2(Xs + 8, Ys)

        Call mova2(Xs + 10.5, yy)
        Call lina2(Xs + 10.5, Ys)

        Call mova2(Xs + 12.75, yy)
        Call lina2(Xs + 12.75, Ys)

        Call mova2(Xs + 15, yy)
        Call lina2(Xs + 15, Ys)

        Call mova2(Xs + 18, Ys)
        Call lina2(Xs + 18, Ys + 1.2)

        Call mova2(Xs + 15, Ys + 1.2)
        Call lina2(Xs + 21, Ys + 1.2)

        Call mova2(Xs + 21, yy)
        Call lina2(Xs + 21, Ys)

        Call symbol(Xs + 0.3, Ys + 1.14, Hb, "N ", 9, 0)
        Call symbol(Xs + 0.3, Ys + 0.6, Hb, "п/п", 9, 0)

        Call symbol(Xs + 1.2, Ys + 1.14, Hb, "Відмітка ", 9, 0)
        Call symbol(Xs + 1.2, Ys + 0.6, Hb, "верху", 9, 0)

        Call symbol(Xs + 3.75, Ys + 1.35, Hb, "Відмітка лотку", 9, 0)
        Call symbol(Xs + 3.75, Ys + 0.4, Hb, "вході", 9, 0)
        Call symbol(Xs + 6, Ys + 0.4, Hb, "виході", 9, 0)

        Call symbol(Xs + 8.25, Ys + 1.35, Hb, "Висота", 9, 0)
        Call symbol(Xs + 8.25, Ys + 0.85, Hb, "колодязя", 9, 0)
        Call symbol(Xs + 8.25, Ys + 0.35, Hb, "   м", 9, 0)

        Call symbol(Xs + 10.8, Ys + 1.14, Hb, "Переріз ", 9, 0)
        Call symbol(Xs + 10.8, Ys + 0.6, Hb, "    м", 9, 0)

        Call symbol(Xs + 13, Ys + 1.14, Hb, " Тип ", 9, 0)
        Call symbol(Xs + 13, Ys + 0.6, Hb, " грат", 9, 0)

        Call symbol(Xs + 16.5, Ys + 1.35, Hb, "Тип вибору", 20, 0)
        Call symbol(Xs + 15.3, Ys + 0.4, Hb, "584621ШО40", 20, 0)
        Call symbol(Xs + 18.25, Ys + 0.4, Hb, "584621ШО41", 20, 0)
    End Sub
End Module
End Namespace
