' Builds a well quantity table in the active drawing from per-section data files. cbopk must run
' first: it gathers records from the .kol files listed in obekt.pro into the shared Tsbor array
' and sets n_nomkol. KanKol then turns each Tsbor row into one text row, using a normative record
' looked up from КанКол.txt and a neck record from Gorlovina.xmlk. It sums column totals, then
' frames the table with lines and an inserted header drawing. If dog.KOL exists, it adds a second
' table whose header DogKol_r or DogKol_u draws, chosen by ru. Data passes through module fields
' and shared arrays and cursor points (Tsbor, Ttr, tw1, tw2).
Option Compare Text
Option Strict Off
Option Explicit On

Imports Z_Trass.Nastr
Imports Z_Trass.Massivy
Imports Z_Trass.grafor
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.DatabaseServices


Module CoANDkol

    ''' <summary>
    ''' Text from column 5 of the matched normative record, printed as the third cell of each row.
    ''' </summary>
    Private st1
    ''' <summary>
    ''' Number of filled Tsbor rows; cbopk sets it and KanKol loops over rows 1 to n_nomkol, so
    ''' KanKol sees nothing unless cbopk ran first.
    ''' </summary>
    Public n_nomkol As Integer
    Private Dia_kol
    ''' <summary>
    ''' Set from column 8 of the matched record and kept between rows, so a row's first Hvers
    ''' estimate uses the previous row's value, or the default for the first row.
    ''' </summary>
    Private hlot
    Private Hgorl
    Private hrab1
    Private HProf
    Private Hperep
    Private H_krac
    ''' <summary>
    ''' xxxxx holds the x after the last cell of the latest row and sets the frame's right edge; xx
    ''' holds the x of the prof_din column, under which the totals row is aligned.
    ''' </summary>
    Private xxxxx, yyyyy, xx


    ''' <summary>
    ''' Returns the document object of the active MDI document; KanKol adds its frame lines and
    ''' header block to its ModelSpace.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    ''' <summary>
    ''' Pk is ByVal and is reassigned below from Names, so the caller's value is neither used nor
    ''' changed.
    ''' </summary>
    Sub cbopk(ByVal Pk As String)
        '******* создание базы объемов работ в файле "kan.kol" *************************
        Dim i, j, kol As Integer

        If Dir(DirR & "kan.kol") <> "" Then Kill(DirR & "kan.kol")

        ' Any runtime error from here jumps to metka1, which closes file numbers 1 and 2.
        On Error GoTo metka1
        kol = 1
        ' A "-" third gives two characters, anything else three.
        If Mid(Names, 3, 1) = "-" Then nam_SE = Mid(Names, 1, 2)
        If Mid(Names, 3, 1) <> "-" Then nam_SE = Mid(Names, 1, 3)
        ' Example: Names "K2-7" gives nam_SE "K2" and Pk "2"; Names "K12A" gives nam_SE "K12" and
        ' Pk "12".
        If Mid(Names, 3, 1) = "-" Then Pk = Mid(Names, 2, 1)
        If Mid(Names, 3, 1) <> "-" Then Pk = Mid(Names, 2, 2)

        ' Lines are stored 1-based in obekt_pro; obekt_pro_kol ends as the line count, kol one
        ' more.
        FileOpen(1, DirR & "obekt.pro", OpenMode.Input) '         "K1.pro"
        Do While Not EOF(1)
            obekt_pro(kol) = LineInput(1)
            obekt_pro_kol = kol
            kol = kol + 1
        Loop
        Dim d
        Dim S As String
        Dim Tr() As String
        Dim nf
        FileClose(1)
        n_nomkol = 0
        For j = 1 To kol - 1

            S = obekt_pro(j)
            ' A listed name counts only if DirR holds a matching .kol file and its first three
            ' characters equal nam_SE, or, when its third character is "-", its first two do.
            If Dir(DirR & S & ".kol") = "" Then GoTo metka3
            If Mid(S, 3, 1) <> "-" Then GoTo metka301
            If Mid(S, 1, 2) = nam_SE Then GoTo metka3302
metka301:
            If Mid(S, 1, 3) <> nam_SE Then GoTo metka3
metka3302:
            FileOpen(2, DirR & S & ".kol", OpenMode.Input) '    "K1,kol"
            Do While Not EOF(2)
                ' Tr is reallocated for each record; Input reads 11 comma-separated fields into
                ' slots 1 to 11.
                ReDim Tr(12)
                For i = 1 To 11
                    Input(2, Tr(i))
                Next i

                ' A record whose first field equals an existing Tsbor(i, 1) is skipped, so the
                ' first occurrence across all files wins.
                If n_nomkol = 0 Then GoTo metka101

                For i = 1 To n_nomkol
                    If Tsbor(i, 1) = Tr(1) Then GoTo metka2
                Next i

metka101:
                n_nomkol = n_nomkol + 1
                ' Column 1 keeps the text as read; columns 2 to 12 go through Val, which yields 0
                ' for non-numeric text.
                Tsbor(n_nomkol, 1) = Tr(1)
                For i = 2 To 12
                    Tsbor(n_nomkol, i) = Val(Tr(i))
                Next i
metka2:
            Loop
            FileClose(2)
metka3:
        Next j
        GoTo metka991
' Error path: closes both files, then goes to the reader at metka10 when d compares equal to zero.
metka1:
        FileClose(1, 2)
        If d = 0 Then GoTo metka10
        nom = 1

        '===================================================
        ' считывание базы из файлов
metka10:

        ' This reader restarts the count, considers only obekt.pro lines starting with "K2" that
        ' have a .dko file, and leaves its loop at the first such line when d equals zero.
        ' Otherwise it reads 11 fields per record into Tt and stores new rows through CSng.
        n_nomkol = 0
        nom = 1
        If Dir(DirR & "obekt.pro") = "" Then GoTo metka991

        FileOpen(nom, DirR & "obekt.pro", OpenMode.Input) '         "K1.pro"
        Do While Not EOF(nom)
            S = LineInput(nom)
            If Mid(S, 1, 2) <> "K2" Then GoTo metka1103
            nf = 2
            If Dir(DirR & S & ".dko") = "" Then GoTo metka1103
            If d = 0 Then Exit Do
            FileOpen(nf, DirR & S & ".dko", OpenMode.Input) '    "K1,kol"
            Do While Not EOF(nf)
                For i = 1 To 11
                    Input(nf, Tt(i))
                Next i
                If n_nomkol = 0 Then GoTo metka1101
                For i = 1 To d
                    If Tsbor(i, 1) = CSng(Tt(1)) Then GoTo metka1102
                Next i
metka1101:
                n_nomkol = n_nomkol + 1
                For i = 1 To 12
                    Tsbor(n_nomkol, i) = CSng(Tt(i))
                Next i
metka1102:
            Loop
            FileClose(2)
metka1103:
        Loop

metka99:
        FileClose(nom)
        If d = 0 Then GoTo metka991
        nom = 1
metka991:

    End Sub 'CB
    ''' <summary>
    ''' Pk is compared with 2 near the end to add a caption; all row data comes from Tsbor and
    ''' n_nomkol.
    ''' </summary>
    Sub KanKol(ByVal Pk)
        Dim Shifr As String
        Dim prof_din As Single
        Dim dk As Integer
        Dim Vg As Integer
        Dim n As Integer
        Dim prer As Integer
        Dim Dr(4) As String
        Dim ozel As Integer
        Dim LotRtr(200, 32) As Integer
        Dim ostLr(15) As Integer
        Dim mass_etogr(999, 20)
        Dim mass_ik_r(6, 2) As Integer
        Dim totalR() As Integer
        Dim total(20) As Integer
        Dim totL() As Integer
        Dim kpl As Single
        Dim H_F As Integer
        Dim EZ, vlaga, hk, hn As Integer
        Dim HkS, HnS As String
        Dim i, j, kol, D1, t As Integer
        Dim Str1, Str2, Grunt, Bil, ZZ, ZZZ, ZZZZ As String
        Dim h, Hvers, r, hf, hk1, kpl1, kolm, n1, m, ykrr, dd
        D1 = 0
        Str1 = "<КанКол>"
        Str2 = "</КанКол>"

        ' The first line gives kol and kol + 1 header lines are skipped. Each later "___" line
        ' starts a record of kol + 1 lines stored in mass_etogr(kolm, 0..kol). kolm starts at 1
        ' and grows before storing, so records begin at row 2.
        nom = 1
        FileOpen(nom, Disk & "\san\BAS\" & ru & "\NormativTxt\КанКол.txt", OpenMode.Input)
        kol = LineInput(1)
        For i = 0 To kol
            Stroka = LineInput(1)
        Next i

        ' Reaching the end of the file mid-record, or overflowing the array, jumps to the close;
        ' records already read are kept.
        On Error GoTo metka765
        kolm = 1
        While Not EOF(1)
            Stroka = LineInput(1)
            If Mid(Stroka, 1, 3) = "___" Then
                kolm = 1 + kolm
                For j = 0 To kol
                    mass_etogr(kolm, j) = LineInput(nom)
                Next j
            End If
metka764:
        End While
metka765:
        FileClose(1)
        On Error GoTo 0
        ' With h = -700 the text start x is -100 * h = 70000, "Итого" goes at -95 * h = 66500 and
        ' the frame's left edge at -1000 * h = 700000.
        h = -700 'начальная высота в м от верха до верха грунта в заголовке
        jkonc = 6000

        tw1(0) = -100.0 * h ' здесь входные координаты
metka1:
        tw1(1) = 35.3 'здесь входные координаты
        tw1(2) = 0

        ' Text height passed as the third argument of every symbol call in this method.
        Dim Hb As Object = 3.0

        tw2(0) = -100.0 * h ' здесь входные координаты
        tw2(1) = 46 'здесь входные координаты
        tw2(2) = 0

        tw3(0) = 0 'здесь входные координаты
        tw3(1) = 0 'здесь входные координаты
        tw3(2) = 0

        ' Totals of prof_din and kpl over all rows; only positive values are added.
        Dim s_ot, s_do As Single
        s_ot = 0
        s_do = 0
        For i = 1 To 20
            total(i) = 0
        Next i

        ' totalR holds one row's counts in slots 0 to 16 and is reset per row; totL accumulates
        ' them for the totals row.
        ReDim totalR(16)
        ReDim totL(16)
        For i = 0 To 16
            totL(i) = 0
        Next i

        For j = 1 To n_nomkol
            For i = 0 To 16
                totalR(i) = 0
            Next i

            ' Str puts a leading space before non-negative numbers, so the code prints with a
            ' leading blank.
            Shifr = Str(Tsbor(j, 1))
            vlaga = Int(Tsbor(j, 2))
            EZ = Int(Tsbor(j, 3))

            ' Difference of columns 4 and 6, scaled by 1000 and truncated: 3.5 and 1.0 give 2500.
            HProf = Int((Tsbor(j, 4) - Tsbor(j, 6)) * 1000)

            hk = Int(Tsbor(j, 5))
            hn = Int(Tsbor(j, 6))
            dk = Int(Tsbor(j, 7))
            ozel = Int(Tsbor(j, 8))
            Hperep = Int(Tsbor(j, 9))
            Stroka = Tsbor(j, 1) & "," & Str(Tsbor(j, 2)) & "," & Str(Tsbor(j, 3)) & "," & Str(Tsbor(j, 5) - Tsbor(j, 6)) & "," & Str(Tsbor(j, 7)) & "," & Str(Tsbor(j, 8)) & "," & Str(Tsbor(j, 9)) & "," & Str(Tsbor(j, 11)) & "," & Str(Tsbor(j, 10)) & "," & Str(Tsbor(j, 5))

            ' A zero type defaults to 3, a wetness below 1 is raised to 1, and type 5 adds 300 to
            ' the depth.
            If ozel = 0 Then ozel = 3
            If vlaga < 1 Then vlaga = 1
            If ozel = 5 Then HProf = HProf + 300

            ' HkS ends as the largest of hk, hn and dk, H_F as the smallest; the string operands
            ' compare and add numerically under Option Strict Off. Example: hk 150, hn 120, dk 200
            ' give HkS 200 and H_F 120.
            HnS = hn
            HkS = hk

            If HkS < hn Then HkS = hn
            If HkS < dk Then HkS = dk

            H_F = hk
            If H_F > hn Then H_F = hn
            If H_F > dk Then H_F = dk

            ' Types 1, 2 and 5 zero H_F, and type 5 also zeroes HnS; if all three then match, HkS
            ' gets 50 more so it differs.
            If ozel = 1 Then H_F = 0
            If ozel = 2 Then H_F = 0
            If ozel = 5 Then HnS = 0
            If ozel = 5 Then H_F = 0
            If HnS = H_F And HkS = HnS Then
                HkS = HkS + 50
            End If
            ' The first estimate snaps down to 2100, 1800, 1500 or 1200, with anything under 1200
            ' becoming 900. Example: HProf 2500 with hlot 0 gives 2050, so 1800.
            Hvers = (HProf - hlot - 450)
            If Hvers < 2100 Then GoTo metka701
            Hvers = 2100
            GoTo metka799
metka701:
            If Hvers < 1800 Then GoTo metka702
            Hvers = 1800
            GoTo metka799
metka702:
            If Hvers < 1500 Then GoTo metka703
            Hvers = 1500
            GoTo metka799
metka703:
            If Hvers < 1200 Then GoTo metka704
            Hvers = 1200
            GoTo metka799
metka704:
            Hvers = 900
metka799:
            For i = 1 To 10
                Ttr(i) = 0
            Next i
            i = 0

            ' Both values are held to at least 100.
            If H_F < 100 Then H_F = 100
            If HkS < 100 Then HkS = 100
metka10299:
            r = 0
            If r = 1 Then GoTo metka299
            ' hf and hk1 bracket HnS by 40, so HnS 120 gives 80 and 160; together with ozel, Hvers
            ' and HkS they must equal record columns 1, 2, 3, 4 and 7 exactly.
            hf = (HnS - 40)
            hk1 = (HnS + 40)

metka100:
            ' The first matching record wins and its columns are copied into Ttr in a fixed,
            ' non-sequential order. With no match, Ttr stays zero: Dia_kol falls to the 1000 floor
            ' and hlot, prof_din and kpl become 0.
            For i = 0 To kolm
                If ozel <> mass_etogr(i, 1) Then GoTo metka8989
                If Hvers <> mass_etogr(i, 2) Then GoTo metka8989
                If hf <> mass_etogr(i, 3) Then GoTo metka8989
                If hk1 <> mass_etogr(i, 4) Then GoTo metka8989
                If HkS <> mass_etogr(i, 7) Then GoTo metka8989
                Ttr(10) = mass_etogr(i, 1)
                Ttr(6) = mass_etogr(i, 2)
                Ttr(3) = mass_etogr(i, 3)
                Ttr(5) = mass_etogr(i, 4)
                Ttr(1) = mass_etogr(i, 5)
                Ttr(2) = mass_etogr(i, 6)
                Ttr(4) = mass_etogr(i, 7)
                Ttr(7) = mass_etogr(i, 8)
                Ttr(8) = mass_etogr(i, 9)
                Ttr(9) = mass_etogr(i, 10)
                GoTo metka9010
metka8989:
            Next i
metka299:
metka9010:
            st1 = Ttr(1)
            Dia_kol = Val(Ttr(2))
            hlot = Val(Ttr(7))
            prof_din = Val(Ttr(8))
            kpl = Val(Ttr(9))
            If Dia_kol < 1000 Then Dia_kol = 1000
            Vg = 0 : n = 0
            If EZ = 1 Then Hgorl = 350
            If EZ > 1 Then Hgorl = 450
            ' Hvers is recomputed as whole 900 steps of the working height. Example: HProf 2500,
            ' hlot 100, EZ 1 give hrab1 2050, Hvers 1800 and prer 2, and then Hgorl = 2500 - 100 -
            ' 1800 = 600.
            hrab1 = Int(HProf - hlot - Hgorl)
            Hvers = Int(hrab1 / 900) * 900
metka772:
            prer = Hvers / 900
            ' Wells deeper than 3000 with a diameter under 1500 are raised to 1500 and flagged in
            ' n.
            If HProf > 3000 And Dia_kol < 1500 Then n = 1
            If HProf > 3000 And Dia_kol < 1500 Then Dia_kol = 1500
            If prer > 0 Then Hgorl = Int(HProf - hlot - Hvers)
            ' With no whole step, the neck falls back to 350 or 450, the remaining height becomes
            ' Hvers and Vg = Hvers / 70 rounded to Integer. Example: HProf 800, hlot 0, EZ 1 give
            ' Hvers 450 and Vg 6.
            If prer = 0 And EZ = 1 Then Hgorl = 350
            If prer = 0 And EZ > 1 Then Hgorl = 450
            totalR(13) = Hgorl
            If prer = 0 Then Hvers = Int(HProf - hlot - Hgorl)
            If prer = 0 Then Vg = Hvers / 70
            totalR(3) = Vg
            ' The diameter picks a slot triplet: 1000 uses 0, 4 and 7; 1500 uses 1, 5 and 8; any
            ' other uses 2, 6 and 9. The middle slot gets prer.
            If Dia_kol <> 1000 Then GoTo metka21
            totalR(0) = 1
            totalR(4) = prer

            totalR(7) = 1
            GoTo metka3
metka21:
            If Dia_kol <> 1500 Then GoTo metka22
            totalR(1) = 1
            totalR(5) = prer

            totalR(8) = 1
            GoTo metka3
metka22:
            totalR(2) = 1
            totalR(6) = prer

            totalR(9) = 1
metka3:
metka29:
            D1 = 0
            Str1 = "<Gorlovina>"
            Str2 = "</Gorlovina>"

            nom = 1
            FileOpen(nom, Disk & "\san\BAS\" & ru & "\NormativXML\Gorlovina.xmlk", OpenMode.Input)
            totalR(13) = 1
            totalR(12) = 1
            totalR(11) = 1
            Do While Not EOF(nom)
                Stroka = LineInput(nom)
                ' A candidate starts at a "<Gorlovina>" line. The second line after it must be the
                ' ВысотаГорловины element, with a value from Int(Hgorl) to Int(Hgorl) + 50;
                ' otherwise scanning resumes with the next line.
                If InStr(Stroka, Str1) = 0 Then GoTo metka1299

                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                ' The value is the text between the first ">" and "</"; an empty element (n1 = m)
                ' abandons the candidate.
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If InStr(Stroka, "<ВысотаГорловины>") = 0 Then GoTo metka1299
                t = Val(Mid(Stroka, n1, m - n1)) : If t < Int(Hgorl) Then GoTo metka1299
                If t > Int(Hgorl) + 50 Then GoTo metka1299
                Ttr(10) = Mid(Stroka, n1, m - n1)
                totalR(13) = 1
                Ttr(10) = Mid(Stroka, n1, m - n1)
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZ = Mid(Stroka, n1, m - n1)
                ' EZ selects which of these three values goes to slot 13.
                If EZ = 1 Then totalR(13) = ZZ
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZ = Mid(Stroka, n1, m - n1)
                If EZ = 2 Then totalR(13) = ZZ
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZ = Mid(Stroka, n1, m - n1)
                If EZ = 3 Then totalR(13) = ZZ
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZZ = Mid(Stroka, n1, m - n1)
                ' Each of these five values overwrites slot 11 when EZ is 1, so the last one
                ' stands.
                If EZ = 1 Then totalR(11) = ZZZ
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZZ = Mid(Stroka, n1, m - n1)
                If EZ = 1 Then totalR(11) = ZZZ
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZZ = Mid(Stroka, n1, m - n1)
                If EZ = 1 Then totalR(11) = ZZZ
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZZZ = Mid(Stroka, n1, m - n1)
                If EZ = 1 Then totalR(11) = ZZZZ
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZZZ = Mid(Stroka, n1, m - n1)
                If EZ = 1 Then totalR(11) = ZZZZ
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZZZ = Mid(Stroka, n1, m - n1)
                If EZ = 1 Then totalR(11) = ZZZZ

                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                ZZZZ = Mid(Stroka, n1, m - n1)
                ' The value after the one read into ZZZZ goes to slot 12, and the scan stops at
                ' the first complete candidate.
                Stroka = LineInput(nom)
                n1 = InStr(Stroka, ">") + 1
                m = InStr(Stroka, "</")
                If n1 = m Then GoTo metka1299
                totalR(12) = Mid(Stroka, n1, m - n1)
                Exit Do
metka1299:
            Loop
metka2299:
            FileClose(nom)
            ' Slots 13 and 12 are set again after the scan, so only slot 11 keeps a value from the
            ' file. Example: Hgorl 600 gives slot 12 = Int(350 / 70) = 5 and slot 16 = 2.
            totalR(13) = 1
            totalR(12) = Int((Hgorl - 150 - 100) / 70)
            If EZ = 1 Then totalR(14) = 1
            If EZ > 1 Then totalR(15) = 1
            ' Code by Hvers: 900 gives C1-01, 1500 C1-02 and 1800 C1-03; 2100 and any other value,
            ' including 1200, keep C1-04.
            kpl1 = "C1-04 "
            Bil = ""

            If Hvers = 900 Then kpl1 = "C1-01 "
            If Hvers = 1500 Then kpl1 = "C1-02 "
            If Hvers = 1800 Then kpl1 = "C1-03 "
            If Hvers = 2100 Then kpl1 = "C1-04 "
            totalR(16) = Int(Hgorl / 300)

            ' Wetness 1 prints "нет" and "Сух", 2 prints "есть" and "Мокр"; any higher value
            ' leaves Bil empty and Grunt "Сух".
            If vlaga = 1 Then Bil = "нет "
            If vlaga = 2 Then Bil = "есть "
            Grunt = "Сух "
            If vlaga = 2 Then Grunt = "Мокр"

            HProf = Int(HProf)
            i = 0
            Do
                totL(i) = totL(i) + totalR(i)
                i = i + 1
            Loop While i <= 16


            ' Cells are drawn left to right on one y, and x advances by a fixed width after each.
            Stroka = Shifr + " "
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
            tw1(0) = tw1(0) + 1.1

            Stroka = Grunt + " "
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
            tw1(0) = tw1(0) + 1.1

            Stroka = st1
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.6

            Stroka = Str(HProf)
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
            tw1(0) = tw1(0) + 1.5

            Stroka = Str(Dia_kol)
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5

            Stroka = Str(hlot)
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5

            Stroka = Str(Hperep)
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.5

            Stroka = Str(Hvers)
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
            tw1(0) = tw1(0) + 1.5
            Stroka = Str(Hgorl)
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
            tw1(0) = tw1(0) + 1.5

            xx = tw1(0)

            Stroka = String.Format("{0:n2}", (prof_din))
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
            tw1(0) = tw1(0) + 1.5
            Stroka = String.Format("{0:n2}", (kpl))
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
            tw1(0) = tw1(0) + 1.5

            ' Zero slots print nothing, but x still advances 0.84 so the columns stay aligned with
            ' the totals row.
            For i = 0 To 16
                Stroka = Str(totalR(i))
                If totalR(i) = 0 Then GoTo metkaa21
                symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
metkaa21:
                tw1(0) = tw1(0) + 0.84
            Next i

            Stroka = kpl1
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)

            tw1(0) = tw1(0) + 1.7

            Stroka = Bil
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
            tw1(0) = tw1(0) + 1.5
            If prof_din > 0 Then s_ot = s_ot + prof_din
            If kpl > 0 Then s_do = s_do + kpl
            ' The next row starts 0.8 lower, back at x 70000.
            xxxxx = tw1(0)
            tw1(1) = tw1(1) - 0.8
            tw1(0) = -100.0 * h
metka789:
        Next j

        ' The totals row goes one step below the last row, with its sums starting under the
        ' prof_din column.
        tw1(1) = tw1(1) - 0.8
        tw1(0) = -100.0 * h
        Stroka = "Итого"
        symbol(-95.0 * h, tw1(1), Hb, Stroka, Len(Stroka), 0)
        tw1(0) = xx

        Stroka = String.Format("{0:n2}", (s_ot))
        symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
        tw1(0) = tw1(0) + 1.5
        Stroka = String.Format("{0:n2}", (s_do))
        symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
        tw1(0) = tw1(0) + 1.5
        For i = 0 To 16
            Stroka = Str(totL(i))
            If totL(i) = 0 Then GoTo metkaa_21
            symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)
metkaa_21:
            tw1(0) = tw1(0) + 0.84
        Next i

        ' ykrr marks the table's bottom, 0.7 below the totals row.
        ykrr = tw1(1) - 0.7

        ' The frame uses ten times the text-cursor values: left edge 700000 against the text start
        ' 70000, with ykrr and xxxxx multiplied by 10. The first line is the left edge from y 362
        ' down to the bottom.
        tw1(0) = -1000 * h
        tw1(1) = 362

        tw2(0) = tw1(0)
        tw2(1) = (ykrr) * 10
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw1(0) = (xxxxx) * 10
        tw1(1) = tw2(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw2(0) = (xxxxx) * 10
        tw2(1) = 362
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw1(0) = -1000 * h
        tw1(1) = 362
        ' tw2 still holds the top-right corner from the previous line, so this draws the top edge.
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw1(0) = -1000 * h
        tw1(1) = (ykrr) * 10 + 11
        tw2(0) = (xxxxx) * 10
        tw2(1) = (ykrr) * 10 + 11
        ' A rule 11 units above the bottom edge, across the full width.
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw1(0) = -1000 * h
        tw1(1) = 362
        Stroka = Disk & "\san\BAS\" & ru & "\ShapKanKol.dwg"
        ' The header drawing goes in at the top-left corner as a single block, scale 1.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        ' Only Pk equal to 2 adds the caption above the header.
        If Pk <> 2 Then GoTo metka733

        tw1(0) = -1219
        tw1(1) = 439
        Stroka = " Ливневая канализация"
        symbol(tw1(0), tw1(1), Hb, Stroka, Len(Stroka), 0)

metka733:
metka999:
        FileClose(3)
        ' Without dog.KOL in DirR the method ends here.
        If Dir(DirR & "dog.KOL") = "" Then Exit Sub
        tw1(0) = -100.0 * h
        ykrr = ykrr - 5.0
        ' The second table starts 5 below the frame's bottom; each record moves 0.6 lower before
        ' drawing.
        tw1(1) = ykrr : dd = 3
        FileOpen(dd, DirR & "dog.KOL", OpenMode.Input)
        Do While Not EOF(dd)
            tw1(1) = tw1(1) - 0.6
            ' Ten comma-separated fields are read into KanKol locals and module fields, so HProf,
            ' Hperep and H_krac lose their main-table values.
            Input(dd, Shifr)
            Input(dd, vlaga)
            Input(dd, EZ)
            Input(dd, HProf)
            Input(dd, hk)
            Input(dd, hn)
            Input(dd, dk)
            Input(dd, ozel)
            Input(dd, Hperep)
            Input(dd, H_krac)
            Stroka = "Д-" + Shifr
            symbol(tw1(0) + 0.05, tw1(1), Hb, Stroka, Len(Stroka), 0)
            Stroka = String.Format("{0:n2}", (H_krac))
            symbol(tw1(0) + 1.4, tw1(1), Hb, Stroka, Len(Stroka), 0)

            ' Example: H_krac 152.35 and HProf 1.20 print 152.35 and 151.15.
            Stroka = String.Format("{0:n2}", (H_krac - HProf))
            symbol(tw1(0) + 6, tw1(1), Hb, Stroka, Len(Stroka), 0)

            ' HProf below 1.4 switches the third and last cells to "1,04" and "2" from "1,55" and
            ' "4".
            Stroka = "1,55"
            If HProf < 1.4 Then Stroka = "1,04"
            symbol(tw1(0) + 8.5, tw1(1), Hb, Stroka, Len(Stroka), 0)
            Stroka = "057x20"
            symbol(tw1(0) + 11, tw1(1), Hb, Stroka, Len(Stroka), 0)
            Stroka = "2"
            symbol(tw1(0) + 16.5, tw1(1), Hb, Stroka, Len(Stroka), 0)
            Stroka = "4"
            If HProf < 1.4 Then Stroka = "2"
            symbol(tw1(0) + 19.5, tw1(1), Hb, Stroka, Len(Stroka), 0)

metka889:
        Loop
        FileClose(dd)
        ' The header goes at ykrr, above rows that begin 0.6 lower; width 21 matches the last
        ' vertical rule. An ru other than "rus" or "ukr" gets no header.
        If ru = "rus" Then Call DogKol_r(-100.0 * h, ykrr, 21.0)
        If ru = "ukr" Then Call DogKol_u(-100.0 * h, ykrr, 21.0)


    End Sub 'KанКол

    ''' <summary>
    ''' Draws the header grid and Russian captions of the inlet table above Ys. The xxxxx parameter
    ''' hides the module field and sets only the length of the two full-width rules.
    ''' </summary>
    Sub DogKol_r(ByVal Xs, ByVal Ys, ByVal xxxxx)
        ' Hb is not declared in this method or module, so this does not touch KanKol's local Hb.
        Hb = 3.0

        symbol((Xs + 3.0), (Ys + 3.15), (Hb + 1.0), "Таблица привязки дождеприемных колодцев ", 32, 0)
        symbol((Xs + 6.2), (Ys + 2.45), (Hb + 1.0), "сборник ТК-131-1.87 (ИЗМ)", 32, 0)

        Dim yk = Ys

        ' Full rules at Ys and Ys + 2; the vertical rules between them sit at offsets 0, 1, 3.5,
        ' 8, 10.5, 12.75, 15 and 21.
        mova2(Xs, yk)
        lina2((Xs + xxxxx), (yk))

        yk = yk + 2.0
        mova2(Xs, yk)
        lina2((Xs + xxxxx), (yk))

        mova2(Xs, yk)
        lina2((Xs), (Ys))

        mova2(Xs + 1, yk)
        lina2((Xs + 1), (Ys))

        mova2(Xs + 3.5, yk)
        lina2((Xs + 3.5), (Ys))


        ' Half-height rules at 5.75 and 18, plus rules at Ys + 1.2 over 3.5 to 8 and 15 to 21,
        ' split two column groups: inlet/outlet under tray level, and the two product codes.
        mova2((Xs + 5.75), (Ys))
        lina2((Xs + 5.75), (Ys + 1.2))

        mova2((Xs + 3.5), (Ys + 1.2))
        lina2((Xs + 8.0), (Ys + 1.2))


        mova2(Xs + 8, yk)
        lina2((Xs + 8), (Ys))

        mova2(Xs + 10.5, yk)
        lina2((Xs + 10.5), (Ys))

        mova2(Xs + 12.75, yk)
        lina2((Xs + 12.75), (Ys))

        mova2(Xs + 15, yk)
        lina2((Xs + 15), (Ys))

        mova2((Xs + 18), (Ys))
        lina2((Xs + 18), (Ys + 1.2))

        mova2((Xs + 15.0), (Ys + 1.2))
        lina2((Xs + 21.0), (Ys + 1.2))

        mova2(Xs + 21, yk)
        lina2((Xs + 21), (Ys))

        ' Caption offsets follow the column rules above, so moving a rule means moving its
        ' captions too.
        symbol((Xs + 0.3), (Ys + 1.14), Hb, "N ", 9, 0)
        symbol((Xs + 0.3), (Ys + 0.6), Hb, "п/п", 9, 0)

        symbol((Xs + 1.2), (Ys + 1.14), Hb, "Отметка ", 9, 0)
        symbol((Xs + 1.2), (Ys + 0.6), Hb, "верха", 9, 0)

        symbol((Xs + 3.75), (Ys + 1.35), Hb, "Отметка лотка", 9, 0)
        symbol((Xs + 3.75), (Ys + 0.4), Hb, "вход", 9, 0)

        symbol((Xs + 6.0), (Ys + 0.4), Hb, "выход", 9, 0)

        symbol((Xs + 8.25), (Ys + 1.35), Hb, "Высота", 9, 0)
        symbol((Xs + 8.25), (Ys + 0.85), Hb, "колодца", 9, 0)
        symbol((Xs + 8.25), (Ys + 0.35), Hb, "   м", 9, 0)

        symbol((Xs + 10.8), (Ys + 1.14), Hb, "Сечение ", 9, 0)
        symbol((Xs + 10.8), (Ys + 0.6), Hb, "    м", 9, 0)

        symbol((Xs + 13.0), (Ys + 1.14), Hb, " Тип ", 9, 0)
        symbol((Xs + 13.0), (Ys + 0.6), Hb, "решетки", 9, 0)

        symbol((Xs + 16.5), (Ys + 1.35), Hb, "Тип изделия", 20, 0)
        symbol((Xs + 15.3), (Ys + 0.4), Hb, "584621ШО40", 20, 0)
        symbol((Xs + 18.25), (Ys + 0.4), Hb, "584621ШО41", 20, 0)

    End Sub
    ''' <summary>
    ''' Same grid and offsets as DogKol_r with Ukrainian captions; a layout change must be made in
    ''' both methods.
    ''' </summary>
    Sub DogKol_u(ByVal Xs, ByVal Ys, ByVal xxxxx)
        ' Sets the same Hb as DogKol_r, not KanKol's local.
        Hb = 3.0

        symbol((Xs + 3.0), (Ys + 3.15), (Hb + 1.0), "Таблиця прив'язки дощоприймальних колодязів ", 32, 0)
        symbol((Xs + 6.2), (Ys + 2.45), (Hb + 1.0), "сбірник ТК-131-1.87 (ЗМ)", 32, 0)

        Dim yk = Ys

        mova2(Xs, yk)
        lina2((Xs + xxxxx), (yk))

        yk = yk + 2.0
        mova2(Xs, yk)
        lina2((Xs + xxxxx), (yk))

        mova2(Xs, yk)
        lina2((Xs), (Ys))

        mova2(Xs + 1, yk)
        lina2((Xs + 1), (Ys))

        mova2(Xs + 3.5, yk)
        lina2((Xs + 3.5), (Ys))


        mova2((Xs + 5.75), (Ys))
        lina2((Xs + 5.75), (Ys + 1.2))

        mova2((Xs + 3.5), (Ys + 1.2))
        lina2((Xs + 8.0), (Ys + 1.2))


        mova2(Xs + 8, yk)
        lina2((Xs + 8), (Ys))

        mova2(Xs + 10.5, yk)
        lina2((Xs + 10.5), (Ys))

        mova2(Xs + 12.75, yk)
        lina2((Xs + 12.75), (Ys))

        mova2(Xs + 15, yk)
        lina2((Xs + 15), (Ys))

        mova2((Xs + 18), (Ys))
        lina2((Xs + 18), (Ys + 1.2))

        mova2((Xs + 15.0), (Ys + 1.2))
        lina2((Xs + 21.0), (Ys + 1.2))

        mova2(Xs + 21, yk)
        lina2((Xs + 21), (Ys))

        symbol((Xs + 0.3), (Ys + 1.14), Hb, "N ", 9, 0)
        symbol((Xs + 0.3), (Ys + 0.6), Hb, "п/п", 9, 0)

        symbol((Xs + 1.2), (Ys + 1.14), Hb, "Відмітка ", 9, 0)
        symbol((Xs + 1.2), (Ys + 0.6), Hb, "верху", 9, 0)

        symbol((Xs + 3.75), (Ys + 1.35), Hb, "Відмітка лотку", 9, 0)
        symbol((Xs + 3.75), (Ys + 0.4), Hb, "вході", 9, 0)

        symbol((Xs + 6.0), (Ys + 0.4), Hb, "виході", 9, 0)

        symbol((Xs + 8.25), (Ys + 1.35), Hb, "Висота", 9, 0)
        symbol((Xs + 8.25), (Ys + 0.85), Hb, "колодязя", 9, 0)
        symbol((Xs + 8.25), (Ys + 0.35), Hb, "   м", 9, 0)

        symbol((Xs + 10.8), (Ys + 1.14), Hb, "Переріз ", 9, 0)
        symbol((Xs + 10.8), (Ys + 0.6), Hb, "    м", 9, 0)

        symbol((Xs + 13.0), (Ys + 1.14), Hb, " Тип ", 9, 0)
        symbol((Xs + 13.0), (Ys + 0.6), Hb, " грат", 9, 0)

        symbol((Xs + 16.5), (Ys + 1.35), Hb, "Тип вибору", 20, 0)
        symbol((Xs + 15.3), (Ys + 0.4), Hb, "584621ШО40", 20, 0)
        symbol((Xs + 18.25), (Ys + 0.4), Hb, "584621ШО41", 20, 0)

    End Sub


End Module
