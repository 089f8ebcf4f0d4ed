''' <summary>
''' Inserts new points into the current profile's point arrays wherever its segments cross segments
''' of other profiles or of network records. IshFl takes candidate profiles from obekt.pro and keeps
''' those whose name prefix matches a restriction code. For each one, read2 loads that profile into
''' the module-level "r" arrays, perec finds each crossing, and bctab opens a slot for the new
''' point, which is then filled by interpolation. IshFlS does the same with segments read from
''' SetiSu.txt. Both need Nz to hold the current point count, grow it as they insert, and stop
''' before it passes Razmer-5.
''' </summary>
Module ModIsh
    ''' <summary>
    ''' Razmer1 is read once, when the module initializes and sizes every "r" array, so changing it
    ''' later does not resize them.
    ''' </summary>
    Public Razmer1 As Integer = 9999
    ''' <summary>
    ''' Arrays with the "r" suffix hold the other profile being intersected, filled by read2 in
    ''' IshFl or from SetiSu.txt records in IshFlS.
    ''' </summary>
    Public Xbr(Razmer1) As Double, Xhhr(Razmer1) As Double, zaglr(Razmer1) As Double, OKTr(Razmer1) As Double, HHTr(Razmer1) As Double, HATr(Razmer1) As Double, Hr(Razmer1) As Double, ONTr(Razmer1) As Double, Ocir(Razmer1) As Double
    Public Nzr As Integer, AXr As Double, Kprr As Integer, Koltpr As Integer, Ar As Double, Br As Double, AAr As Double, BBr As Double, hgmr As Double, hbmr As Double, DLr(Razmer1) As Double, Ntr(Razmer1) As Integer, YKLr(Razmer1) As Double, DLYSr(Razmer1) As Double
    Public Dogr(Razmer1) As Double, DDAr(Razmer1) As Double, ADLr(Razmer1) As Double, PABr(Razmer1) As Double, Nser(Razmer1) As Integer, Hor(Razmer1) As Double, Nor(Razmer1) As Integer, IDORr(Razmer1) As Integer, ICTECr(Razmer1) As Integer, NOMKOLr(Razmer1) As String
    ''' <summary>
    ''' DLOKr is a 10 by 16 table indexed by series number Nser and column; column 1 is taken as the
    ''' diameter for K, B and G profiles and column 5 for T.
    ''' </summary>
    Public NOMPGr(Razmer1) As Integer, Gr(Razmer1) As Double, IGr(Razmer1) As Integer, IZAKr(Razmer1) As Integer, ILOTr(Razmer1) As Integer, NOMCBr(Razmer1) As Integer, hgminr(Razmer1) As Double, NCECr(Razmer1) As Integer, DLOKr(10, 16) As Double
    Public Cka_Trybr(Razmer1) As Double, KoordXr(Razmer1) As Double, KoordYr(Razmer1) As Double, KoordXcr(Razmer1) As Double, KoordYcr(Razmer1) As Double, haimr(Razmer1) As String
    ''' <summary>
    ''' OgrawKod is indexed like cet, by the candidate profile's position; 0 means no restriction
    ''' code matched, and IshFl then skips that profile.
    ''' </summary>
    Public OgrawS(Razmer1) As String, OgrawKod(Razmer1) As Integer
    ''' <summary>
    ''' Xp and Yp receive the crossing point from perec, ncp numbers the points IshFl inserts, and
    ''' kodcm is the restriction code written into No of each inserted point.
    ''' </summary>
    Public GlubZalogeniya As Double, Xp As Double, Yp As Double, ncp As Integer, kodcm As Integer, nkod As Integer
    ''' <summary>
    ''' cet holds candidate profile names from position 1 to kob; pr is the perec result flag, where
    ''' 0 means a usable crossing.
    ''' </summary>
    Private kob As Integer, pr As Integer, cet(50) As String, cec As String, ce As String


    ' Добавление точек в сеть пересечения с профилями
    '__________________________________________________________________________
    Public Sub IshFl()
        Dim kUd As Object
        Dim ia As Integer, i As Integer, c As Integer, d As Integer, npr As Integer, iUd As Integer
        Dim ceTek As String
        Dim A As Double, B As Double

        ' Without the project list nothing is inserted and ОпредПривязок is not called.
        If Dir(DirR & "obekt.pro") = "" Then Exit Sub

        ' определяется кол-во профилей, которые могут пересекаться с текущим,
        ' их названия записываются в cet()
        nom = FreeFile()
        FileOpen(nom, DirR & "obekt.pro", OpenMode.Input)
        kob = 0
        Do While Not EOF(nom)
            Input(nom, Stroka)   ' читаем название профиля
            ' Only profiles that have a .fl1 data file are counted in kob.
            If Dir(DirR & Stroka & ".fl1") = "" Then GoTo 12004
            If Stroka = Names Then GoTo 12004 ' название текущего профиля не анализируем
            kob = kob + 1
            ' cet is enlarged when more profiles are listed than it holds.
            If kob > UBound(cet) Then ReDim Preserve cet(kob)
            cet(kob) = Stroka
            OgrawKod(kob) = 0
            ' Only entries with Kod_ogr of 4000 or more and a non-empty EckHaim are tried. The
            ' first entry that matches the name's first two characters, or else its first three,
            ' sets the code. For example, EckHaim "KA" matches "KA15", and "KAB" matches "KAB3".
            For ia = 1 To Razmer
                If Kod_ogr(ia) < 4000 Then GoTo 12002

                If EckHaim(ia) <> "" Then
                    If Mid(Stroka, 1, 2) <> EckHaim(ia) Then GoTo 12001
                    OgrawKod(kob) = Kod_ogr(ia)
                    GoTo 12004
12001:
                    If Mid(Stroka, 1, 3) <> EckHaim(ia) Then GoTo 12002
                    OgrawKod(kob) = Kod_ogr(ia)
                    GoTo 12004
                End If
12002:          Next
12004:      Loop

        FileClose(nom)
        ceTek = Mid(Names, 1, 1)
        ' IshFl numbers its inserted points 1, 2, 3… in NOMCB, while IshFlS uses its own local
        ' counter going -1, -2…
        ncp = 0 ' кол-во вставленных точек текущего профиля
        nkod = 0
        d = 0

        For npr = 1 To kob
            If cet(npr) = Names Then GoTo 12006
            cec = cet(npr) + ".fl1" ' чтение координат точек профиля, с которым возможно пересечение
            If Dir(DirR + cec) = "" Then GoTo 12006
            If OgrawKod(npr) = 0 Then GoTo 12006
            kodcm = OgrawKod(npr) ' код ограничения на пересечение
            nom = FreeFile()
            FileOpen(nom, DirR + cec, OpenMode.Input)
            ' read2 reads from the handle stored in nom, so nom must point at this .fl1 file
            ' before the call.
            Call read2()

            FileClose(nom)

            ' At least two points are needed to form one segment of the other profile.
            If Nzr < 2 Then GoTo 12006

            ' удаление точек профиля с кодом ограничения от 3000
            d = 0 ' кол-во удаленных точек
            ' Each outer pass deletes at most the first remaining point with No code 3000 or above
            ' and then leaves the inner loop. Repeating the pass Nzr times, a bound fixed when the
            ' loop starts, clears the matching points one by one.
            For kUd = 1 To Nzr
                For iUd = 1 To Nzr
                    Nac = iUd
                    If Nor(Nac) >= 3000 Then
                        Call Удаление_точкиR()
                        Exit For
                    End If
                Next
            Next

            ' по точкам текущего профиля со 2-й по Nz
            i = 1
            ' Nz is checked on every pass, so when segment i is split, its second half at index
            ' i+1 is also tested against the other profile on the next pass.
            Do
                i = i + 1
                If i > Nz Then Exit Do

                ' Segments shorter than 1 unit are not tested for crossings.
                If Math.Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2) < 1 Then GoTo 12008

                ' поиск пересечения с участками второго профиля
                For c = 2 To Nzr
                    If Math.Sqrt((KoordXr(c) - KoordXcr(c)) ^ 2 + (KoordYr(c) - KoordYcr(c)) ^ 2) < 1 Then GoTo 12009
                    Call perec(i, c, Xp, Yp, pr)

                    ' профили не пересекаются
                    If pr <> 0 Then GoTo 12009

                    ' вставка точки пересечения
                    If Nz > Razmer - 5 Then GoTo 12005
                    Nz = Nz + 1
                    ' After bctab, the old point i sits at i+1 and slot i holds a copy of point
                    ' i-1, so every field not overwritten below keeps the values of point i-1.
                    Call bctab(i)
                    ncp = ncp + 1
                    ' These lines rewire the chain: the new point i runs from point i-1 to the
                    ' crossing, and point i+1 now starts at the crossing.
                    KoordXc(i) = KoordX(i - 1)
                    KoordYc(i) = KoordY(i - 1)
                    KoordX(i) = Xp
                    KoordY(i) = Yp
                    KoordXc(i + 1) = Xp
                    KoordYc(i + 1) = Yp
                    IZAK(i) = 0
                    NOMKOL(i) = 0
                    NOMPG(i) = 0
                    NOMCB(i) = ncp
                    No(i) = kodcm
                    ' The crossed segment's series gives the diameter from column 1 of DLOKr.
                    Dog(i) = DLOKr(Nser(c), 1)

                    If Dog(i) < 0.001 Then Dog(i) = 0
                    ' A is the length of the crossed segment and B is the distance from its start
                    ' to the crossing. The bottom elevation is interpolated between points c-1 and
                    ' c: for example, bottoms of 100 and 101 with A=20 and B=5 give 100.25.
                    A = Math.Sqrt((KoordXcr(c) - KoordXr(c)) ^ 2 + (KoordYcr(c) - KoordYr(c)) ^ 2)
                    B = Math.Sqrt((KoordXcr(c) - Xp) ^ 2 + (KoordYcr(c) - Yp) ^ 2)

                    ' нижняя отметка пересекаемого профиля
                    If Mid(cec, 1, 1) = "K" Then Ho(i) = RНизТрубыK(c - 1) + (RНизТрубыK(c) - RНизТрубыK(c - 1)) / A * B
                    If Mid(cec, 1, 1) = "B" Then Ho(i) = RНизТрубыB(c - 1) + (RНизТрубыB(c) - RНизТрубыB(c - 1)) / A * B
                    If Mid(cec, 1, 1) = "G" Then Ho(i) = RНизТрубыG(c - 1) + (RНизТрубыG(c) - RНизТрубыG(c - 1)) / A * B
                    If Mid(cec, 1, 1) = "T" Then Ho(i) = RНизТрубыT(c - 1) + (RНизТрубыT(c) - RНизТрубыT(c - 1)) / A * B
                    ' h(i) here is still the value copied from point i-1, because it is only
                    ' interpolated further down.
                    If Math.Abs(h(i) - Ho(i)) > 10 Then Ho(i) = 0

                    DLYS(i) = 0
                    ' A is the full original segment, from point i-1 to the old point now at i+1,
                    ' and B is the distance from its start to the crossing, which is also stored
                    ' as ADL.
                    A = Math.Sqrt((KoordXc(i) - KoordX(i + 1)) ^ 2 + (KoordYc(i) - KoordY(i + 1)) ^ 2)
                    B = Math.Sqrt((KoordXc(i) - Xp) ^ 2 + (KoordYc(i) - Yp) ^ 2)
                    ADL(i) = B
                    HAT(i) = HAT(i - 1) + (HAT(i + 1) - HAT(i - 1)) / A * B
                    h(i) = h(i - 1) + (h(i + 1) - h(i - 1)) / A * B
                    ' The design elevation is carried forward along the previous segment's slope:
                    ' with OKT(i-1)=50, Ykl=0.01 and B=30, the result is 50.3.
                    OKT(i) = OKT(i - 1) + Ykl(i - 1) * B
                    oci(i) = OKT(i)
                    ont(i) = OKT(i)
                    Ykl(i) = Ykl(i - 1)
                    ' The remaining attributes are inherited from point i-1, the start of the
                    ' segment that was split.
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
12009:              Next
12008:          Loop
12006:      Next
        ' ОпредПривязок runs only when every candidate profile has been processed without reaching
        ' the point limit.
        Call ОпредПривязок()
        Exit Sub

12005:      If Nz > Razmer - 5 Then MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & vbCrLf & "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")

    End Sub

    ' ********************************************************************
    Function RНизТрубыG(ByVal ii) As Double
        ' Returns the pipe-bottom elevation at point ii of the other profile: OKTr minus half the
        ' diameter. The first point uses the diameter of its own series and the last point the
        ' series before it. An interior point uses the larger of the two adjacent diameters,
        ' unless the preceding segment is shorter than 0.1. If OKTr is -100 or lower, the value
        ' written by CleanFl1 for empty points, the function returns 0. For example, OKTr=120.5
        ' with diameters 0.3 and 0.4 gives 120.3.
        If ii = 0 Then ii = 1 ' для плановых углов поворота

        ' DIAMETR trubky 1
        If ii = 1 Then Diam = DLOKr(Nser(ii), 1)

        ' DIAMETR trubky na posledním úseku
        If ii = Nzr Then Diam = DLOKr(Nser(ii - 1), 1)
        ' Diam is a shared variable, so a later call overwrites the value set here.
        If ii <> 1 And ii <> Nzr Then  ' DIAMETR trubky

            Diam = DLOKr(Nser(ii), 1)
            'jestliže je délka úseku pod 0.1 m
            If DLr(ii - 1) < 0.1 Then GoTo 6032

            'jestliže je navazující trubka menší, než předchozí
            If DLOKr(Nser(ii), 1) < DLOKr(Nser(ii - 1), 1) _
            Then Diam = DLOKr(Nser(ii - 1), 1)
        End If
        'určení výšky (dle vzorce)
6032:       If OKTr(ii) > -100 Then RНизТрубыG = OKTr(ii) - (Diam * 0.5)
    End Function

    ''' <summary>
    ''' Same diameter choice as RНизТрубыG, but the whole diameter is subtracted: OKTr=120.5 with a
    ''' 0.4 diameter gives 120.1.
    ''' </summary>
    Function RНизТрубыK(ByVal Itr As Integer) As Double
        If Itr = 0 Then Itr = 1 ' для плановых углов поворота

        ' DIAMETR trubky 1
        If Itr = 1 Then Diam = DLOKr(Nser(Itr), 1)

        ' DIAMETR trubky na posledním úseku
        If Itr = Nzr Then Diam = DLOKr(Nser(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nzr Then  ' DIAMETR trubky

            Diam = DLOKr(Nser(Itr), 1)

            'jestliže je délka úseku pod 0.1 m
            If DLr(Itr - 1) < 0.1 Then GoTo 1

            'jestliže je navazující trubka menší, než předchozí
            If DLOKr(Nser(Itr), 1) < DLOKr(Nser(Itr - 1), 1) _
            Then Diam = DLOKr(Nser(Itr - 1), 1)
        End If
        'určení výšky (dle vzorce)
1:          If OKTr(Itr) > -100 Then RНизТрубыK = OKTr(Itr) - Diam
    End Function

    ''' <summary>
    ''' Same as RНизТрубыG: half of the column 1 diameter is subtracted from OKTr.
    ''' </summary>
    Function RНизТрубыB(ByVal ii) As Double
        If ii = 0 Then ii = 1 ' для плановых углов поворота

        ' DIAMETR trubky 1
        If ii = 1 Then Diam = DLOKr(Nser(ii), 1)

        ' DIAMETR trubky na posledním úseku
        If ii = Nzr Then Diam = DLOKr(Nser(ii - 1), 1)
        If ii <> 1 And ii <> Nzr Then  ' DIAMETR trubky

            Diam = DLOKr(Nser(ii), 1)
            'jestliže je délka úseku pod 0.1 m
            If DLr(ii - 1) < 0.1 Then GoTo 11200

            'jestliže je navazující trubka menší, než předchozí
            If DLOKr(Nser(ii), 1) < DLOKr(Nser(ii - 1), 1) _
            Then Diam = DLOKr(Nser(ii - 1), 1)
        End If
        'určení výšky (dle vzorce)
11200:      If OKTr(ii) > -100 Then RНизТрубыB = OKTr(ii) - (Diam * 0.5)
    End Function

    ''' <summary>
    ''' Takes its size from column 5 of DLOKr instead of column 1 and subtracts the full value.
    ''' </summary>
    Function RНизТрубыT(ByVal ii) As Double
        If ii = 0 Then ii = 1 ' для плановых углов поворота

        ' DIAMETR trubky 1
        If ii = 1 Then Diam = DLOKr(Nser(ii), 5)
        ' DIAMETR trubky na posledním úseku
        If ii = Nzr Then Diam = DLOKr(Nser(ii - 1), 5)
        If ii <> 1 And ii <> Nzr Then  ' DIAMETR trubky

            Diam = DLOKr(Nser(ii), 5)
            'jestliže je délka úseku pod 0.1 m
            If DLr(ii - 1) < 0.1 Then GoTo 11201

            'jestliže je navazující trubka menší, než předchozí
            If DLOKr(Nser(ii), 5) < DLOKr(Nser(ii - 1), 5) _
            Then Diam = DLOKr(Nser(ii - 1), 5)
        End If
        'určení výšky (dle vzorce)
11201:      If OKTr(ii) > -100 Then RНизТрубыT = OKTr(ii) - Diam
    End Function

    ' ********************************************************************
    Public Sub IshFlS()
        Dim Xp As Double, Yp As Double, HatN As Double, HtN As Double
        Dim A As Double, B As Double
        Dim i As Integer, c As Integer, j As Integer, d As Integer
        Dim Kol As Object
        Dim ncp As Integer = 0

        ' Clears the "r" arrays so that stale data from an earlier read2 cannot be matched against
        ' the SetiSu records.
        For i = 1 To Razmer
            Dogr(i) = 0
            KoordXcr(i) = 0
            KoordYcr(i) = 0
            ONTr(i) = 0
            KoordXr(i) = 0
            KoordYr(i) = 0
            OKTr(i) = 0
            zaglr(i) = 0
            Nor(i) = 0
        Next i

        i = 0
        ' Closing channel 1 first makes sure the fixed file number is free before it is reopened.
        FileClose(1)
        FileOpen(1, DirR + "SetiSu.txt", OpenMode.Input)
        ' The first line gives the header size; the loop from 0 to Kol discards Kol+1 lines.
        Kol = LineInput(1)   ' кол-во строк заголовка

        For c = 0 To Kol
            Stroka = LineInput(1)
        Next

        ' Any read error, such as reaching the end of the file, jumps to the close, and the
        ' records counted so far in i are kept.
        On Error GoTo 765
        ' A record starts with a line beginning "___". It is followed by the code, two ignored
        ' lines, Dog, one ignored line, the start X, Y and elevation, the end X, Y and elevation,
        ' and eight more ignored lines. Any other line is skipped, one per pass.
        For c = 1 To 9999
            Stroka = LineInput(1)
            If Mid(Stroka, 1, 3) <> "___" Then GoTo 764
            Stroka = LineInput(1)
            If Stroka = "" Then GoTo 764
            If Stroka = " " Then GoTo 764
            i = i + 1
            Nor(i) = Int(Stroka)
            Stroka = LineInput(1)
            Stroka = LineInput(1)
            Dogr(i) = Val(LineInput(1))
            Stroka = LineInput(1)
            KoordXcr(i) = Val(LineInput(1))
            KoordYcr(i) = Val(LineInput(1))
            ONTr(i) = Val(LineInput(1))
            KoordXr(i) = Val(LineInput(1))
            KoordYr(i) = Val(LineInput(1))
            OKTr(i) = Val(LineInput(1))
            For d = 12 To 19
                Stroka = LineInput(1)
            Next d
764:        Next c
765:        FileClose(1)
        If i = 0 Then Exit Sub

        ' Nz grows as points are inserted, and the Exit For test re-reads it, so newly created
        ' segments are scanned too.
        For j = 1 To Razmer - 5
            If j = Nz + 1 Then Exit For
            If Math.Sqrt((KoordX(j) - KoordXc(j)) ^ 2 + (KoordY(j) - KoordYc(j)) ^ 2) < 1 Then GoTo 1150
            For c = 1 To i
                ' Each record c is treated as one segment of the "r" arrays, from its start
                ' coordinates to its end coordinates.
                Call perec(j, c, Xp, Yp, pr)
                If pr <> 0 Then GoTo 1128

                If Nz > Razmer - 5 Then GoTo 1

                Nz = Nz + 1

                Call bctab(j)
                KoordXc(j) = KoordX(j - 1)
                KoordYc(j) = KoordY(j - 1)
                KoordX(j) = Xp
                KoordY(j) = Yp

                KoordXc(j + 1) = Xp
                KoordYc(j + 1) = Yp

                ' IZAK=1 and negative NOMCB numbers mark points taken from SetiSu records, unlike
                ' the 0 and positive numbers that IshFl writes.
                IZAK(j) = 1
                NOMKOL(j) = 0
                NOMPG(j) = 0
                ncp = ncp - 1
                NOMCB(j) = ncp
                No(j) = Nor(c)

                Dog(j) = Dogr(c)
                If Dog(j) < 0.001 Then Dog(j) = 0
                ' Here A is the distance from the record's start to the crossing and B is the
                ' record's length: ONTr 98, OKTr 97, B=50 and A=10 give 97.8.
                A = Math.Sqrt((KoordXcr(c) - Xp) ^ 2 + (KoordYcr(c) - Yp) ^ 2)
                B = Math.Sqrt((KoordXcr(c) - KoordXr(c)) ^ 2 + (KoordYcr(c) - KoordYr(c)) ^ 2)
                Ho(j) = ONTr(c) + (OKTr(c) - ONTr(c)) / B * A
                If Math.Abs(h(j) - Ho(j)) > 10 Then Ho(j) = 0
                DLYS(j) = 0

                ' On the current profile, A runs from point j-1 to the crossing and B covers the
                ' whole original segment up to the old point, now at j+1.
                A = Math.Sqrt((KoordXc(j) - KoordX(j)) ^ 2 + (KoordYc(j) - KoordY(j)) ^ 2)
                B = Math.Sqrt((KoordXc(j) - KoordX(j + 1)) ^ 2 + (KoordYc(j) - KoordY(j + 1)) ^ 2)

                ADL(j) = A
                ' Terrain heights below 0.1 returned for the crossing point are replaced by linear
                ' interpolation between the neighbouring points.
                Call Klient_Land_Serv(1, Xp, Yp, HatN, HtN) ' высоты топоплана
                HAT(j) = HatN
                h(j) = HtN
                If HAT(j) < 0.1 Then HAT(j) = HAT(j - 1) + (HAT(j + 1) - HAT(j - 1)) / B * A
                If h(j) < 0.1 Then h(j) = h(j - 1) + (h(j + 1) - h(j - 1)) / B * A

                ' заглубление: от поверхности земли или от проектной поверхности
                If zaglr(c) = 0 Then GoTo 9001

                ' A negative depth is measured down from h, a positive one from HAT, and zero
                ' keeps the Ho interpolated from the record.
                If zaglr(c) < 0 Then Ho(j) = h(j) + zaglr(c)
                If zaglr(c) > 0 Then Ho(j) = HAT(j) - Math.Abs(zaglr(c))

9001:               OKT(j) = OKT(j - 1) + (OKT(j + 1) - OKT(j - 1)) / B * A
                oci(j) = OKT(j)

                Ykl(j) = Ykl(j - 1)
                Nse(j) = Nse(j - 1)

                IDOR(j) = IDOR(j - 1)
                ICTEC(j) = ICTEC(j - 1)
                IG(j) = IG(j - 1)
                'Канализационный коллектор

                Cka_Tryb(j) = Cka_Tryb(j - 1)
                Cka_H(j) = Cka_H(j - 1)
                Cka_Hat(j) = Cka_Hat(j - 1)
                Pere_Ot(j) = Pere_Ot(j - 1)

                Otm_O(j) = Otm_O(j - 1)
                Ot_Zemli(j) = Ot_Zemli(j - 1)
                Opora_O(j) = Opora_O(j - 1)
                Ykl_Cka(j) = Ykl_Cka(j - 1)
1128:           Next c
1150:       Next j
34463:      Call ОпредПривязок()
        Exit Sub

1:          If Nz > Razmer - 5 Then MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & vbCrLf & "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")


    End Sub


    ' ********************************************************************
    Public Sub perec(ByVal i, ByVal j, ByRef xp, ByRef yp, ByRef pr) ' пересечение прямых i и j
        Dim A1 As Double, B1 As Double, C1 As Double, A2 As Double, B2 As Double, C2 As Double, Det As Double
        ' pr starts at -1, so every early exit reports no crossing.
        pr = -1
        ' Both segments are written as lines A·x + B·y + C = 0 and solved by Cramer's rule. For
        ' example, (0,0)–(10,0) against (5,-5)–(5,5) gives Det=100 and the crossing (5,0).
        A1 = KoordY(i) - KoordYc(i)
        B1 = KoordXc(i) - KoordX(i)
        C1 = KoordX(i) * KoordYc(i) - KoordY(i) * KoordXc(i)
        A2 = KoordYr(j) - KoordYcr(j)
        B2 = KoordXcr(j) - KoordXr(j)
        C2 = KoordXr(j) * KoordYcr(j) - KoordYr(j) * KoordXcr(j)
        Det = A1 * B2 - A2 * B1
        ' Near-parallel lines, with |Det| below 0.0001, are treated as not crossing.
        If Math.Abs(Det) < 0.0001 Then Exit Sub
        xp = (B1 * C2 - B2 * C1) / Det
        yp = (C1 * A2 - C2 * A1) / Det

        '*****************************************************
        '* проверка, что точка пересечения лежит на обоих отрезках
        '*****************************************************
        If KoordX(i) = KoordXc(i) Then GoTo 12012

        If (KoordX(i) - xp) * (xp - KoordXc(i)) <= 0 Then Exit Sub
        GoTo 12014
12012:      If (KoordY(i) - yp) * (yp - KoordYc(i)) <= 0 Then Exit Sub
12014:      If KoordXr(j) = KoordXcr(j) Then GoTo 12011

        If (KoordXr(j) - xp) * (xp - KoordXcr(j)) <= 0 Then Exit Sub
        GoTo 12013
12011:      If (KoordYr(j) - yp) * (yp - KoordYcr(j)) <= 0 Then Exit Sub

        ' точка пересечения совпадает с концом отрезка - пересечение не учитывается
12013:      pr = 0

        ' Crossings within 0.01 of any segment end are discarded, so a shared vertex does not
        ' create a point.
        If Math.Sqrt((KoordX(i) - xp) ^ 2 + (KoordY(i) - yp) ^ 2) < 0.01 Then pr = -1
        If Math.Sqrt((KoordXc(i) - xp) ^ 2 + (KoordYc(i) - yp) ^ 2) < 0.01 Then pr = -1
        If Math.Sqrt((KoordXr(j) - xp) ^ 2 + (KoordYr(j) - yp) ^ 2) < 0.01 Then pr = -1
        If Math.Sqrt((KoordXcr(j) - xp) ^ 2 + (KoordYcr(j) - yp) ^ 2) < 0.01 Then pr = -1
        Exit Sub
    End Sub

    ' ********************************************************************
    Public Sub bctab(ByVal i25) ' сдвиг элементов массивов на 1 шаг
        ' i25 - индекс, до которого сдвигаются элементы массивов
        '******************************************************************
        Dim re As Integer
        ' The caller must raise Nz first, so that Nz is the new last index. The loop runs downward
        ' so that no value is overwritten before it is copied: with Nz=6 and i25=3, slots 6←5,
        ' 5←4, 4←3 and 3←2. Only the arrays listed here move.
        For re = Nz To i25 Step -1

            Ykl(re) = Ykl(re - 1)
            IZAK(re) = IZAK(re - 1)
            NOMKOL(re) = NOMKOL(re - 1)
            NOMPG(re) = NOMPG(re - 1)
            NOMCB(re) = NOMCB(re - 1)
            No(re) = No(re - 1)
            Dog(re) = Dog(re - 1)
            Ho(re) = Ho(re - 1)
            DLYS(re) = DLYS(re - 1)
            ADL(re) = ADL(re - 1)
            HAT(re) = HAT(re - 1)
            h(re) = h(re - 1)
            OKT(re) = OKT(re - 1)
            ont(re) = ont(re - 1)
            Nse(re) = Nse(re - 1)
            IDOR(re) = IDOR(re - 1)
            ICTEC(re) = ICTEC(re - 1)
            IG(re) = IG(re - 1)
            KoordX(re) = KoordX(re - 1)
            KoordY(re) = KoordY(re - 1)
            KoordXc(re) = KoordXc(re - 1)
            KoordYc(re) = KoordYc(re - 1)
            oci(re) = oci(re - 1)

            Cka_Tryb(re) = Cka_Tryb(re - 1)
            Cka_H(re) = Cka_H(re - 1)
            Cka_Hat(re) = Cka_Hat(re - 1)
            Pere_Ot(re) = Pere_Ot(re - 1)

            Otm_O(re) = Otm_O(re - 1)       ' Отметка элемента
            Ot_Zemli(re) = Ot_Zemli(re - 1) ' Откладывать от земли
            Opora_O(re) = Opora_O(re - 1)   ' Отметка опоры
            Ykl_Cka(re) = Ykl_Cka(re - 1)   ' Уклон

        Next re
    End Sub

    ' ********************************************************************
    Public Sub read2()
        ' чтение данных профиля из открытого файла nom
        '***************************************************
        Dim a As Integer, i As Integer, j As Integer

        ' Values are read in fixed order with Input, so this sequence must match the layout of the
        ' .fl1 file exactly, with Razmer values per array.
        For a = 1 To Razmer
            Input(nom, Xbr(a))
        Next
        For a = 1 To Razmer
            Input(nom, Xhhr(a))
        Next
        For a = 1 To Razmer
            Input(nom, zaglr(a))
        Next   ' глубина заложения
        Input(nom, Nzr)
        Input(nom, AXr)
        Input(nom, Kprr)
        Input(nom, Koltpr)
        Input(nom, Ar)
        Input(nom, Br)
        Input(nom, AAr)
        Input(nom, BBr)
        For a = 1 To Razmer
            Input(nom, HHTr(a))
        Next
        For a = 1 To Razmer
            Input(nom, HATr(a))
        Next
        For a = 1 To Razmer
            Input(nom, Hr(a))
        Next
        For a = 1 To Razmer
            Input(nom, ONTr(a))
        Next
        For a = 1 To Razmer
            Input(nom, OKTr(a))
        Next
        For a = 1 To Razmer
            Input(nom, DLr(a))
        Next
        For a = 1 To Razmer
            Input(nom, Ntr(a))
        Next
        For a = 1 To Razmer
            Input(nom, YKLr(a))
        Next   ' уклон
        For a = 1 To Razmer
            Input(nom, DLYSr(a))
        Next
        For a = 1 To Razmer
            Input(nom, Dogr(a))
        Next
        For a = 1 To Razmer
            Input(nom, DDAr(a))
        Next
        For a = 1 To Razmer
            Input(nom, ADLr(a))
        Next
        For a = 1 To Razmer
            Input(nom, PABr(a))
        Next
        For a = 1 To Razmer
            Input(nom, Nser(a))
        Next
        For a = 1 To Razmer
            Input(nom, Hor(a))
        Next
        For a = 1 To Razmer
            Input(nom, Nor(a))
        Next
        For a = 1 To Razmer
            Input(nom, IDORr(a))
        Next
        For a = 1 To Razmer
            Input(nom, ICTECr(a))
        Next
        For a = 1 To Razmer
            Input(nom, NOMKOLr(a))
        Next
        For a = 1 To Razmer
            Input(nom, NOMPGr(a))
        Next
        For a = 1 To Razmer
            Input(nom, Gr(a))
        Next
        For a = 1 To Razmer
            Input(nom, IGr(a))
        Next
        For a = 1 To Razmer
            Input(nom, IZAKr(a))
        Next
        For a = 1 To Razmer
            Input(nom, ILOTr(a))
        Next
        Dim NOMCBrr As Integer
        NOMCBrr = 0
        For a = 1 To Razmer
            Input(nom, NOMCBr(a)) : If NOMCBr(a) <> 0 Then NOMCBrr = NOMCBrr + 1
        Next
        For a = 1 To Razmer
            Input(nom, hgminr(a))
        Next
        For a = 1 To Razmer
            Input(nom, NCECr(a))
        Next
        ' DLOKr is read row by row, 16 values for each of its 10 rows.
        For i = 1 To 10
            For j = 1 To 16
                Input(nom, DLOKr(i, j))
            Next j
        Next i

        Input(nom, hgmr)
        Input(nom, hbmr)

        ' This second block replaces the OKTr values read earlier in this routine.
        For a = 1 To Razmer
            Input(nom, OKTr(a))
        Next  ' проектные отметки
        For a = 1 To Razmer
            Input(nom, KoordXcr(a))
        Next
        For a = 1 To Razmer
            Input(nom, KoordYcr(a))
        Next
        For a = 1 To Razmer
            Input(nom, KoordXr(a))
        Next
        For a = 1 To Razmer
            Input(nom, KoordYr(a))
        Next

    End Sub

    ' ********************************************************************
    Public Sub CleanFl1()
        Dim ia As Object
        Dim i As Integer, reJ As Integer, retg As Integer

        ' Resets the current profile. OKT is first set to -Razmer and then finally to -100, which
        ' the elevation functions treat as an empty point.
        Nz = 0
        AX = 0
        Kpr = 0
        Koltp = 0
        A = 0
        ia = 0
        aa = 0
        BB = 0
        For i = 1 To Razmer
            Xb(i) = 0
            Xhh(i) = 0
            zagl(i) = 0
            HHT(i) = 0
            HAT(i) = 0
            h(i) = 0
            ont(i) = 0
            dl(i) = 0
            nt(i) = 0
            Ykl(i) = 0
            DLYS(i) = 0
            Dog(i) = 0
            DDA(i) = 0
            ADL(i) = 0
            PAB(i) = 0
            Nse(i) = 0
            Ho(i) = 0
            No(i) = 0
            IDOR(i) = 0
            ICTEC(i) = 0
            NOMKOL(i) = 0
            NOMPG(i) = 0
            G(i) = 0
            IG(i) = 0
            IZAK(i) = 0
            ILOT(i) = 0
            NOMCB(i) = 0
            hgmin(i) = 0
            NCEC(i) = 0
            hgm = 0
            hbm = 0

            OKT(i) = -Razmer

            KoordXc(i) = 0
            KoordYc(i) = 0
            KoordX(i) = 0
            KoordY(i) = 0
        Next
        For reJ = 1 To 10
            For retg = 1 To 16
                DLOK(reJ, retg) = 0
            Next
        Next
        For i = 1 To Razmer
            OKT(i) = -100
        Next
    End Sub

    ''' <summary>
    ''' Returns the largest non-zero value of rr between n1 and n2, treating zeros as empty; it
    ''' returns -211 if no value exceeds that. For example, (0, 3, 5) gives 5.
    ''' </summary>
    Public Function Maximum(ByVal rr, ByVal n1, ByVal n2)
        Dim i As Integer
        Dim maxV As Double = -211
        For i = n1 To n2
            If rr(i) = 0 Then GoTo 2
            If rr(i) > maxV Then maxV = rr(i)
2:          Next i
        Maximum = maxV
    End Function

    ''' <summary>
    ''' Returns the smallest non-zero value between n1 and n2, or 11111 if none is lower.
    ''' </summary>
    Public Function Minimum(ByVal rr, ByVal n1, ByVal n2)
        Dim i As Integer
        Dim minV As Double = 11111
        For i = n1 To n2
            If rr(i) = 0 Then GoTo 3
            If rr(i) < minV Then minV = rr(i)
3:          Next i
        Minimum = minV
    End Function

    ' ********************************************************************
    Public Sub Удаление_точки() ' удаление точки Nac из массивов
        Dim I As Integer
        ' Nz is lowered first, so the loop below moves entries Nac+1 through the old Nz down by
        ' one.
        Nz = Nz - 1
        ' The removed segment's length is added to the previous one, so the total stays the same.
        dl(Nac - 1) = dl(Nac - 1) + dl(Nac)
        For I = Nac To Nz
            zagl(I) = zagl(I + 1)
            HHT(I) = HHT(I + 1)
            HAT(I) = HAT(I + 1)
            h(I) = h(I + 1)
            ont(I) = ont(I + 1)
            dl(I) = dl(I + 1)
            OKT(I) = OKT(I + 1)
            HHT(I) = HHT(I + 1)
            oci(I) = oci(I + 1)
            ' Points are renumbered to their new positions.
            nt(I) = I
            Ykl(I) = Ykl(I + 1)
            DDA(I) = DDA(I + 1)
            Dog(I) = Dog(I + 1)
            Nse(I) = Nse(I + 1)
            Ho(I) = Ho(I + 1)
            No(I) = No(I + 1)
            IDOR(I) = IDOR(I + 1)
            ICTEC(I) = ICTEC(I + 1)
            NOMKOL(I) = NOMKOL(I + 1)
            NOMPG(I) = NOMPG(I + 1)
            G(I) = G(I + 1)
            Cka_Tryb(I) = Cka_Tryb(I + 1)
            IG(I) = IG(I + 1)
            IZAK(I) = IZAK(I + 1)
            ILOT(I) = ILOT(I + 1)
            NOMCB(I) = NOMCB(I + 1)
            hgmin(I) = hgmin(I + 1)

            KoordX(I) = KoordX(I + 1)
            KoordXc(I) = KoordXc(I + 1)
            KoordY(I) = KoordY(I + 1)
            KoordYc(I) = KoordYc(I + 1)

            Cka_Tryb(I) = Cka_Tryb(I + 1)
            Cka_H(I) = Cka_H(I + 1)
            Cka_Hat(I) = Cka_Hat(I + 1)
            Pere_Ot(I) = Pere_Ot(I + 1)

            Otm_O(I) = Otm_O(I + 1)       ' Отметка элемента
            Ot_Zemli(I) = Ot_Zemli(I + 1) ' Откладывать от земли
            Opora_O(I) = Opora_O(I + 1)   ' Отметка опоры
            Ykl_Cka(I) = Ykl_Cka(I + 1)   ' Уклон

        Next I
        ' Clears the coordinates of the slot freed at the end.
        KoordX(Nz + 1) = 0
        KoordXc(Nz + 1) = 0
        KoordY(Nz + 1) = 0
        KoordYc(Nz + 1) = 0

        ' The point that now sits at Nac starts at point Nac-1, closing the gap.
        KoordXc(Nac) = KoordX(Nac - 1)
        KoordYc(Nac) = KoordY(Nac - 1)
        ' The slope is recalculated over the merged length: oci 10 and 10.5 with dl 50 give 0.01.
        ' Nac must be 2 or more, and the merged length must not be zero.
        Ykl(Nac - 1) = (oci(Nac) - oci(Nac - 1)) / dl(Nac - 1)
        Call ОпредПривязок()

        ' Stores the new point count in the application's registry settings before the data is
        ' saved with запись.
        Call SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))
        Call запись()

    End Sub
End Module
