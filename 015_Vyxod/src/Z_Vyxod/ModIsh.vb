' Inserts crossing points into the point arrays held in Massivy wherever its segments cross
' segments of other networks. IshFl reads a list of names from obekt.pro and gives each name a
' code. For each coded name it loads the .fl1 file with read2 into the r-suffixed arrays, tests
' every pair of segments with perec, and for each crossing opens a slot with bctab and fills it by
' interpolation. IshFlS does the same with records read from SetiSu.txt and takes ground values
' from a server call. The r arrays and Nzr must be filled before perec or the RНизТрубы functions
' read them, and Massivy.Nz must be raised before bctab runs.
Namespace Z_Vyxod
Module ModIsh
    ''' <summary>
    ''' kob counts the names accepted into cet, starting at 1. pr receives the perec flag, where 0
    ''' marks an accepted crossing.
    ''' </summary>
    Dim kob, pr As Integer
    ''' <summary>
    ''' cec holds the current name with ".fl1" appended. Its first letter chooses which RНизТрубы
    ''' function gives the Ho of a point that IshFl inserts.
    ''' </summary>
    Dim ce, cec As String
    ''' <summary>
    ''' read2 and IshFlS index the r arrays up to Massivy.Razmer, so that value must stay within
    ''' this bound.
    ''' </summary>
    Public Razmer1 As Integer = 9999

    ''' <summary>
    ''' The arrays from here to NCECr, with DLOKr, hgmr and hbmr, receive one .fl1 file in the order
    ''' read2 reads it. IshFl then uses only the coordinates, OKTr, DLr, Nser, Nor and DLOKr.
    ''' </summary>
    Public Xbr(Razmer1) As Double
    Public Xhhr(Razmer1) As Double
    Public zaglr(Razmer1) As Double
    ''' <summary>
    ''' Nzr is the point count of the loaded file. Loaded segment i runs from (KoordXcr(i),
    ''' KoordYcr(i)) to (KoordXr(i), KoordYr(i)).
    ''' </summary>
    Public Nzr As Integer
    Public AXr As Double
    Public Kprr As Integer
    Public Koltpr As Integer
    Public Ar As Double
    Public Br As Double
    ''' <summary>
    ''' Xp and Yp receive the crossing coordinates from perec inside IshFl.
    ''' </summary>
    Public Xp, Yp As Double
    Public AAr As Double
    Public BBr As Double
    Public hgmr As Double
    Public hbmr As Double
    Public OKTr(Razmer1) As Double
    Public HHTr(Razmer1) As Double
    Public HATr(Razmer1) As Double
    Public Hr(Razmer1) As Double
    Public ONTr(Razmer1) As Double
    Public Ocir(Razmer1) As Double
    Public DLr(Razmer1) As Double
    Public Ntr(Razmer1) As Integer
    Public YKLr(Razmer1) As Double
    Public DLYSr(Razmer1) As Double
    Public Dogr(Razmer1) As Double
    Public DDAr(Razmer1) As Double
    Public ADLr(Razmer1) As Double
    Public PABr(Razmer1) As Double
    Public Nser(Razmer1) As Integer
    Public Hor(Razmer1) As Double
    Public Nor(Razmer1) As Integer
    Public IDORr(Razmer1) As Integer
    Public ICTECr(Razmer1) As Integer
    Public NOMKOLr(Razmer1) As String
    Public NOMPGr(Razmer1) As Integer
    Public Gr(Razmer1) As Double
    Public IGr(Razmer1) As Integer
    Public IZAKr(Razmer1) As Integer
    Public ILOTr(Razmer1) As Integer
    Public NOMCBr(Razmer1) As Integer
    Public hgminr(Razmer1) As Double
    Public NCECr(Razmer1) As Integer
    Public ncp As Integer
    ''' <summary>
    ''' DLOKr is read row by row by read2. The RНизТрубы functions look up column 1 (column 5 for T)
    ''' at the row given by Nser of a point.
    ''' </summary>
    Public DLOKr(10, 16) As Double
    ''' <summary>
    ''' kodcm holds the code of the file being processed, and each point IshFl inserts stores it in
    ''' Massivy.No.
    ''' </summary>
    Public kodcm, nkod As Integer
    ''' <summary>
    ''' cet holds the accepted names from index 1 to kob and is enlarged with ReDim Preserve when
    ''' the list is longer.
    ''' </summary>
    Dim cet(50) As String
    Public Cka_Trybr(Razmer1) As Double
    Public KoordXr(Razmer1) As Double
    Public KoordYr(Razmer1) As Double
    Public KoordXcr(Razmer1) As Double
    Public KoordYcr(Razmer1) As Double
    Public haimr(Razmer1) As String
    Public OgrawS(Razmer1) As String
    ''' <summary>
    ''' OgrawKod(k) is the code matched for cet(k). Zero means no match, and IshFl skips that file.
    ''' </summary>
    Public OgrawKod(Razmer1) As Integer
    Public GlubZalogeniya As Double

    ''' <summary>
    ''' Returns the document that is active in the host CAD application. IshFlS draws a temporary
    ''' line in its model space to measure an angle.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager _
                                               .MdiActiveDocument.ZcadDocument
        End Get
    End Property

    ''' <summary>
    ''' Builds the name list, inserts the crossings for each coded file, then calls ОпредПривязок.
    ''' When the point capacity is reached it shows a message and leaves without calling
    ''' ОпредПривязок.
    ''' </summary>
    Sub IshFl()
        Dim xww, yww As Object
        Dim i, j, k, kklc, n3, n2, n1, nz3, nz2, nz1 As Integer

        ' Without obekt.pro nothing changes and ОпредПривязок is not called.
        If Dir(Nastr.DirR + "obekt.pro") = "" Then Exit Sub
        Massivy.nom = FreeFile()
        FileOpen(Massivy.nom, Nastr.DirR + "obekt.pro", OpenMode.Input)
        kob = 0
        Do Until EOF(Massivy.nom)
            Input(Massivy.nom, Massivy.Stroka)
            ' A name is accepted only if its .fl1 file exists and it differs from Nastr.Names, so
            ' that name is never intersected.
            If Dir(Nastr.DirR + Massivy.Stroka + ".fl1") <> "" AndAlso Massivy.Stroka <> Nastr.Names Then

                kob += 1
                ' cet is enlarged when more names are listed than it holds.
                If kob > UBound(cet) Then ReDim Preserve cet(kob)
                cet(kob) = Massivy.Stroka
                OgrawKod(kob) = 0
                ' Only entries with Kod_ogr of 4000 or more are checked. An empty EckHaim among
                ' them stops the search, and the first EckHaim equal to the first 2 or 3
                ' characters of the name gives the code. For example, "K12" matches EckHaim "K1"
                ' on two characters.
                For j = 1 To Massivy.Razmer
                    If Massivy.Kod_ogr(j) >= 4000 Then
                        If Massivy.EckHaim(j) = "" Then Exit For
                        If Mid(Massivy.Stroka, 1, 2) = Massivy.EckHaim(j) Then
                            OgrawKod(kob) = Massivy.Kod_ogr(j)

                            Exit For
                        End If
                        If Mid(Massivy.Stroka, 1, 3) = Massivy.EckHaim(j) Then
                            OgrawKod(kob) = Massivy.Kod_ogr(j)
                            Exit For
                        End If
                    End If
                Next
            End If
        Loop
        FileClose(Massivy.nom)

        ' ncp counts the inserts over all files, so inserted points get NOMCB values 1, 2, 3 and
        ' so on, in order.
        ncp = 0
        nkod = 0

        For kklc = 1 To kob
            If cet(kklc) <> Nastr.Names Then
                cec = cet(kklc) + ".fl1"

                If Dir(Nastr.DirR + cec) = "" Then GoTo metka
                ' Names that matched no code are skipped even when their file exists.
                If OgrawKod(kklc) = 0 Then GoTo metka
                kodcm = OgrawKod(kklc)
                Massivy.nom = FreeFile()
                FileOpen(Massivy.nom, Nastr.DirR + cec, OpenMode.Input)
                ' read2 reads from Massivy.nom, so the file must be opened on that number first
                ' and closed afterwards.
                read2()
                FileClose(Massivy.nom)
                ' At least two loaded points are needed to form one segment.
                If Nzr >= 2 Then
                    ' Makes Nzr passes. Each pass sets Massivy.nac to the first index whose Nor is
                    ' 3000 or more, calls Profi_v.Удаление_точкиR at most once, and then starts
                    ' the next pass.
                    For xww = 1 To Nzr
                        For i = 1 To Nzr
                            Massivy.nac = i
                            If Nor(Massivy.nac) >= 3000 Then
                                Profi_v.Удаление_точкиR()
                                Exit For
                            End If
                        Next
                    Next

                    ' j starts at 2, and Massivy.Nz is re-read on every pass. After an insert at
                    ' j, the remainder of the split segment sits at j+1 and is examined on the
                    ' next pass, so one segment can take several crossings.
                    j = 1
                    Do
                        j = j + 1
                        If j > Massivy.Nz Then Exit Do
                        ' A current segment shorter than 1 unit is skipped whole, because metka3
                        ' moves straight on to the next j.
                        If Math.Sqrt(Math.Pow(Massivy.KoordX(j) - Massivy.KoordXc(j), 2) +
                                Math.Pow(Massivy.KoordY(j) - Massivy.KoordYc(j), 2)) < 1 Then GoTo metka3
                        For i = 2 To Nzr
                            ' A loaded segment shorter than 1 unit is skipped.
                            If Math.Sqrt(Math.Pow(KoordXr(i) - KoordXcr(i), 2) +
                                Math.Pow(KoordYr(i) - KoordYcr(i), 2)) < 1 Then GoTo metka2
                            perec(j, i, Xp, Yp, pr)


                            If pr = 0 Then

                                ' This keeps at least five free slots. Going past that jumps to
                                ' metka1, which ends the routine without ОпредПривязок.
                                If Massivy.Nz > Massivy.Razmer - 5 Then GoTo metka1
                                Massivy.Nz += 1
                                ' bctab runs after Nz has been raised. It moves points j..Nz-1 up
                                ' one place and leaves slot j holding a copy of point j-1, so any
                                ' field not set below keeps the previous point's value.
                                bctab(j)
                                ncp = ncp + 1
                                ' The new point ends the first part of the split segment, and the
                                ' moved point at j+1 now starts at the crossing.
                                Massivy.KoordXc(j) = Massivy.KoordX(j - 1)
                                Massivy.KoordYc(j) = Massivy.KoordY(j - 1)
                                Massivy.KoordX(j) = Xp
                                Massivy.KoordY(j) = Yp
                                Massivy.KoordXc(j + 1) = Xp
                                Massivy.KoordYc(j + 1) = Yp


                                ' IZAK 0 and a positive NOMCB mark points inserted here. IshFlS
                                ' uses IZAK 1 and negative numbers instead.
                                Massivy.IZAK(j) = 0
                                Massivy.NOMKOL(j) = 0
                                Massivy.NOMPG(j) = 0
                                Massivy.NOMCB(j) = ncp
                                Massivy.No(j) = kodcm

                                ' Dog comes from DLOKr column 1 at the series of the crossed
                                ' segment i. Values below 0.001 are stored as 0.
                                Massivy.Dog(j) = DLOKr(Nser(i), 1)
                                If Massivy.Dog(j) < 0.001 Then Massivy.Dog(j) = 0

                                ' l is the full length of the crossed segment and m the distance
                                ' from its start to the crossing. Their ratio interpolates between
                                ' points i-1 and i. For example, 100 and 104 with l=20 and m=5
                                ' give 101.
                                Dim l, m As Double
                                l = Math.Sqrt(Math.Pow(KoordXcr(i) - KoordXr(i), 2) +
                                                                        Math.Pow(KoordYcr(i) - KoordYr(i), 2))

                                m = Math.Sqrt(Math.Pow(KoordXcr(i) - Xp, 2) +
                                     Math.Pow(KoordYcr(i) - Yp, 2))

                                ' K, B, G and T select the function. Any other first letter leaves
                                ' Ho as the value copied from point j-1.
                                If Mid(cec, 1, 1) = "K" Then

                                    Massivy.Ho(j) = RНизТрубыK(i - 1) + (RНизТрубыK(i) - RНизТрубыK(i - 1)) / l * m
                                End If
                                If Mid(cec, 1, 1) = "B" Then
                                    Massivy.Ho(j) = RНизТрубыB(i - 1) + (RНизТрубыB(i) - RНизТрубыB(i - 1)) / l * m
                                End If
                                If Mid(cec, 1, 1) = "G" Then
                                    Massivy.Ho(j) = RНизТрубыG(i - 1) + (RНизТрубыG(i) - RНизТрубыG(i - 1)) / l * m
                                End If
                                If Mid(cec, 1, 1) = "T" Then
                                    Massivy.Ho(j) = RНизТрубыT(i - 1) + (RНизТрубыT(i) - RНизТрубыT(i - 1)) / l * m
                                End If
                                ' h(j) here is still the copy of point j-1, since it is recomputed
                                ' below. A gap of more than 10 sets Ho to 0.
                                If Math.Abs(Massivy.h(j) - Massivy.Ho(j)) > 10 Then Massivy.Ho(j) = 0

                                Massivy.DLYS(j) = 0
                                ' l is now the length of the original current segment (point j-1
                                ' to point j+1) and m the distance to the crossing. HAT and h are
                                ' interpolated over it, while OKT is extended from point j-1 along
                                ' slope Ykl. For example, OKT 50, Ykl 0.01 and m 30 give 50.3.
                                l = Math.Sqrt(Math.Pow(Massivy.KoordXc(j) - Massivy.KoordX(j + 1), 2) +
                                                            Math.Pow(Massivy.KoordYc(j) - Massivy.KoordY(j + 1), 2))

                                m = Math.Sqrt(Math.Pow(Massivy.KoordXc(j) - Xp, 2) +
                                     Math.Pow(Massivy.KoordYc(j) - Yp, 2))
                                Massivy.ADL(j) = m
                                Massivy.HAT(j) = Massivy.HAT(j - 1) + (Massivy.HAT(j + 1) - Massivy.HAT(j - 1)) / l * m
                                Massivy.h(j) = Massivy.h(j - 1) + (Massivy.h(j + 1) - Massivy.h(j - 1)) / l * m
                                Massivy.OKT(j) = Massivy.OKT(j - 1) + Massivy.Ykl(j - 1) * m
                                Massivy.oci(j) = Massivy.OKT(j)

                                Massivy.ont(j) = Massivy.OKT(j)
                                Massivy.Ykl(j) = Massivy.Ykl(j - 1)
                                Massivy.Nse(j) = Massivy.Nse(j - 1)
                                Massivy.IDOR(j) = Massivy.IDOR(j - 1)
                                Massivy.ICTEC(j) = Massivy.ICTEC(j - 1)
                                Massivy.IG(j) = Massivy.IG(j - 1)
                                Massivy.Cka_Tryb(j) = Massivy.Cka_Tryb(j - 1)
                                Massivy.Cka_H(j) = Massivy.Cka_H(j - 1)
                                Massivy.Cka_Hat(j) = Massivy.Cka_Hat(j - 1)
                                Massivy.Pere_Ot(j) = Massivy.Pere_Ot(j - 1)
                                Profil.Otm_O(j) = Profil.Otm_O(j - 1)
                                Profil.Ot_Zemli(j) = Profil.Ot_Zemli(j - 1)
                                Profil.Opora_O(j) = Profil.Opora_O(j - 1)
                                Profil.Ykl_Cka(j) = Profil.Ykl_Cka(j - 1)

                            End If
' metka2 moves on to the next loaded segment.
metka2:
                        Next
' metka3 moves on to the next current segment.
metka3:
                    Loop
                End If
            End If
' metka moves on to the next listed name.
metka:
        Next
        ОпредПривязок()
        Exit Sub
' Reached only from the capacity guard, so the message shows Razmer-6 as the limit, and
' ОпредПривязок is not called on this path.
metka1:
        If Massivy.Nz > Massivy.Razmer - 5 Then
            MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" +
                CStr(Massivy.Razmer - 6) + ")" + vbCrLf +
                "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")

        End If
    End Sub

    ''' <summary>
    ''' Returns OKTr(ii) minus half of a DLOKr column-1 value. The first point uses series ii and
    ''' the last uses ii-1. A middle point uses the larger of the two, except that when DLr(ii-1) is
    ''' below 0.1 series ii is used. Index 0 is treated as 1, and OKTr at or below -100 returns 0.
    ''' For example, values 0.5 and 0.8 with OKTr 100 give 99.6.
    ''' </summary>
    Function RНизТрубыG(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOKr(Nser(ii), 1)
        If ii = Nzr Then Diam = DLOKr(Nser(ii - 1), 1)
        If ii <> 1 And ii <> Nzr Then
            Diam = DLOKr(Nser(ii), 1)
            If DLr(ii - 1) < 0.1 Then GoTo metka
            If DLOKr(Nser(ii), 1) >= DLOKr(Nser(ii - 1), 1) Then GoTo metka
            Diam = DLOKr(Nser(ii - 1), 1)
metka:
        End If
        If OKTr(ii) > -100 Then RНизТрубыG = OKTr(ii) - Diam * 0.5
    End Function
    ''' <summary>
    ''' Chooses the series as RНизТрубыG does but subtracts the whole DLOKr value, so the same
    ''' example gives 99.2.
    ''' </summary>
    Function RНизТрубыK(ByVal Itr As Integer) As Double

        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOKr(Nser(Itr), 1)
        If Itr = Nzr Then Diam = DLOKr(Nser(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nzr Then
            Diam = DLOKr(Nser(Itr), 1)
            If DLr(Itr - 1) < 0.1 Then GoTo metka
            If DLOKr(Nser(Itr), 1) >= DLOKr(Nser(Itr - 1), 1) Then GoTo metka
            Diam = DLOKr(Nser(Itr - 1), 1)
metka:
        End If
        If OKTr(Itr) > -100 Then RНизТрубыK = OKTr(Itr) - Diam

    End Function
    ''' <summary>
    ''' Works exactly as RНизТрубыG: half of the column-1 value is subtracted.
    ''' </summary>
    Function RНизТрубыB(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOKr(Nser(ii), 1)
        If ii = Nzr Then Diam = DLOKr(Nser(ii - 1), 1)
        If ii <> 1 And ii <> Nzr Then
            Diam = DLOKr(Nser(ii), 1)
            If DLr(ii - 1) < 0.1 Then GoTo metka
            If DLOKr(Nser(ii), 1) >= DLOKr(Nser(ii - 1), 1) Then GoTo metka
            Diam = DLOKr(Nser(ii - 1), 1)
metka:
        End If
        If OKTr(ii) > -100 Then RНизТрубыB = OKTr(ii) - Diam * 0.5

    End Function
    ''' <summary>
    ''' Chooses as the others do but reads column 5 and subtracts the whole value.
    ''' </summary>
    Function RНизТрубыT(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOKr(Nser(ii), 5)
        If ii = Nzr Then Diam = DLOKr(Nser(ii - 1), 5)
        If ii <> 1 And ii <> Nzr Then
            Diam = DLOKr(Nser(ii), 5)
            If DLr(ii - 1) < 0.1 Then GoTo metka
            If DLOKr(Nser(ii), 5) >= DLOKr(Nser(ii - 1), 5) Then GoTo metka
            Diam = DLOKr(Nser(ii - 1), 5)
metka:
        End If
        If OKTr(ii) > -100 Then RНизТрубыT = OKTr(ii) - Diam

    End Function
    ''' <summary>
    ''' Reads segment records from SetiSu.txt into the r arrays and inserts their crossings with the
    ''' current segments. Heights come from the record and from server.Klient_Land_Serv.
    ''' ОпредПривязок is called when the scan ends normally.
    ''' </summary>
    Sub IshFlS()
        Dim xww, yww As Object
        Dim k, kklc, n3, n2, n1, nz3, nz2, nz1, nomcb As Integer

        Dim i, j As Integer
        Dim xp, yp As Double
        Dim l, m As Double
        Dim Xp1(110), Yp1(110), nk As Integer
        Dim HAT, rh As Double
        Dim hhh As String
        Dim sp(104) As Double

        nomcb = 0
        Dim znIif(110) As Double
        Dim znOti(110) As Double
        Dim IPerOt, KolPer As Integer
        Dim Str8(9999) As String
1:
        ' File number 1 is closed first so that it can be reopened below even if it was left open.
        FileClose(1)
        ' Clears the arrays this routine fills, so no values from an earlier read2 remain past the
        ' records read.
        For i = 1 To Massivy.Razmer
            Dogr(i) = 0
            KoordXcr(i) = 0
            KoordYcr(i) = 0
            ONTr(i) = 0
            KoordXr(i) = 0
            KoordYr(i) = 0
            OKTr(i) = 0
            zaglr(i) = 0
            Nor(i) = 0
        Next

        i = 0
        FileClose(1)
        FileOpen(1, Nastr.DirR + "SetiSu.txt", OpenMode.Input)

        kklc = LineInput(1)

        For nz2 = 0 To kklc
            Stroka = LineInput(1)
        Next nz2
        ' Any read or conversion error, end of file included, ends the scan at L0. Records read up
        ' to that point are kept.
        On Error GoTo L0
        For nz2 = 1 To 9999
            Stroka = LineInput(1)
            ' A record follows a line starting "___": code (Nor), one skipped line, a text kept in
            ' Str8, Dogr, one skipped line, start X, Y and ONTr, end X, Y and OKTr, then eight
            ' skipped lines. An empty or single-space code line skips the record.
            If Mid(Stroka, 1, 3) = "___" Then
                Stroka = LineInput(1)

                If Stroka <> "" AndAlso Stroka <> " " Then

                    i = i + 1
                    Nor(i) = Int(Stroka)
                    Stroka = LineInput(1)

                    Stroka = LineInput(1)
                    Str8(i) = Stroka

                    Dogr(i) = Val(LineInput(1))

                    Stroka = LineInput(1)
                    KoordXcr(i) = Val(LineInput(1))
                    KoordYcr(i) = Val(LineInput(1))
                    ONTr(i) = Val(LineInput(1))

                    KoordXr(i) = Val(LineInput(1))
                    KoordYr(i) = Val(LineInput(1))
                    OKTr(i) = Val(LineInput(1))
                    For n2 = 12 To 19
                        Stroka = LineInput(1)
                    Next n2

                End If
            End If
        Next nz2
L0:
        FileClose(1)

        ' With no records, nothing is inserted and ОпредПривязок is not called.
        If i <> 0 Then

            ' Leaves at metka9 when j reaches Nz+1. Nz grows with each insert, so the remainder
            ' segments are examined as well.
            For j = 1 To Massivy.Razmer - 5

                If j = Massivy.Nz + 1 Then GoTo metka9

                ' Current segments shorter than 1 unit are skipped.
                If Math.Sqrt(Math.Pow(Massivy.KoordX(j) - Massivy.KoordXc(j), 2) +
                    Math.Pow(Massivy.KoordY(j) - Massivy.KoordYc(j), 2)) < 1 Then GoTo metka11
                For k = 1 To i

                    perec(j, k, xp, yp, pr)

                    If pr <> 0 Then
                        GoTo metka2
                    End If

                    If IPerOt <> 0 Then
                        ' Уже был в коллекции
                        For n2 = 1 To IPerOt
                            If Math.Abs(xp - znIif(n2)) + Math.Abs(yp - znOti(n2)) < 0.01 Then
                                GoTo metka2
                            End If
                        Next n2
                    End If
21:

                    ' This is the same five-slot capacity guard as in IshFl.
                    If Massivy.Nz > Massivy.Razmer - 5 Then GoTo metka1

                    Massivy.Nz = Massivy.Nz + 1

                    bctab(j)


                    Massivy.KoordXc(j) = Massivy.KoordX(j - 1)
                    Massivy.KoordYc(j) = Massivy.KoordY(j - 1)
                    Massivy.KoordX(j) = xp
                    Massivy.KoordY(j) = yp


                    Massivy.KoordXc(j + 1) = xp
                    Massivy.KoordYc(j + 1) = yp

                    ' IZAK 1 and NOMCB values -1, -2 and so on mark points inserted here.
                    Massivy.IZAK(j) = 1

                    Massivy.NOMKOL(j) = 0

                    Massivy.NOMPG(j) = 0
                    nomcb = nomcb - 1

                    Massivy.NOMCB(j) = nomcb
                    ' No and Dog are taken from record k, with Dog values below 0.001 stored as 0.
                    Massivy.No(j) = Nor(k)


                    Massivy.Dog(j) = Dogr(k)
                    If Massivy.Dog(j) < 0.001 Then Massivy.Dog(j) = 0


                    ' Here l is the distance from the record's start to the crossing and m its
                    ' full length. Ho runs from ONTr to OKTr. For example, 10 and 12 with l=10 and
                    ' m=40 give 10.5.
                    l = Math.Sqrt(Math.Pow(KoordXcr(k) - xp, 2) +
                        Math.Pow(KoordYcr(k) - yp, 2))

                    m = Math.Sqrt(Math.Pow(KoordXcr(k) - KoordXr(k), 2) +
                        Math.Pow(KoordYcr(k) - KoordYr(k), 2))

                    Massivy.Ho(j) = ONTr(k) + (OKTr(k) - ONTr(k)) / m * l

                    Massivy.tw1(0) = KoordXcr(k)
                    Massivy.tw1(1) = KoordYcr(k)

                    Massivy.tw2(0) = KoordXr(k)
                    Massivy.tw2(1) = KoordYr(k)

                    ' A temporary line is drawn only to read its Angle into Ygol_Peres(j), and it
                    ' is then deleted.
                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
                    Massivy.Ygol_Peres(j) = Massivy.lineLi.Angle
                    Massivy.lineLi.Delete()


                    ' h(j) is still the copy of point j-1 at this point. A Ho replaced by 0 here
                    ' may still be set again by the W rule below.
                    If Math.Abs(Massivy.h(j) - Massivy.Ho(j)) > 10 Then Massivy.Ho(j) = 0

                    Massivy.DLYS(j) = 0


                    ' l is the length from point j-1 to the crossing, also kept as ADL(j). m is
                    ' the length of the whole original segment up to point j+1.
                    l = Math.Sqrt(Math.Pow(Massivy.KoordXc(j) - Massivy.KoordX(j), 2) +
                        Math.Pow(Massivy.KoordYc(j) - Massivy.KoordY(j), 2))

                    m = Math.Sqrt(Math.Pow(Massivy.KoordXc(j) - Massivy.KoordX(j + 1), 2) +
                          Math.Pow(Massivy.KoordYc(j) - Massivy.KoordY(j + 1), 2))

                    Massivy.ADL(j) = l

                    ' HAT and rh, as they stand after the call, become HAT(j) and h(j).
                    Call server.Klient_Land_Serv(1, xp, yp, HAT, rh)
                    Massivy.HAT(j) = HAT
                    Massivy.h(j) = rh

                    ' When the kept record text starts with W, Ho is HAT minus 0.7, or minus 1.2
                    ' for W3, minus Dog. For example, HAT 150 and Dog 0.3 give 149.0, or 148.5 for
                    ' W3.
                    If Mid(Str8(k), 1, 1) = "W" Then
                        If Mid(Str8(k), 1, 2) <> "W3" Then
                            Massivy.Ho(j) = HAT - 0.7 - Massivy.Dog(j)
                        End If
                        If Mid(Str8(k), 1, 2) = "W3" Then
                            Massivy.Ho(j) = HAT - 1.2 - Massivy.Dog(j)
                        End If
                    End If

312:                If Massivy.HAT(j) < 0.1 Then Massivy.HAT(j) = Massivy.HAT(j - 1) + (Massivy.HAT(j + 1) - Massivy.HAT(j - 1)) / m * l
                    ' Like HAT on the line before, a value below 0.1 is replaced by interpolation
                    ' between points j-1 and j+1 at fraction l/m.
                    If Massivy.h(j) < 0.1 Then Massivy.h(j) = Massivy.h(j - 1) + (Massivy.h(j + 1) - Massivy.h(j - 1)) / m * l

9001:

                    ' OKT is interpolated between the neighbours rather than extended by slope as
                    ' in IshFl. ont keeps the copy from point j-1.
                    Massivy.OKT(j) = Massivy.OKT(j - 1) + (Massivy.OKT(j + 1) - Massivy.OKT(j - 1)) / m * l
                    Massivy.oci(j) = Massivy.OKT(j)

                    Massivy.Ykl(j) = Massivy.Ykl(j - 1)
                    Massivy.Nse(j) = Massivy.Nse(j - 1)
                    Massivy.IDOR(j) = Massivy.IDOR(j - 1)
                    Massivy.ICTEC(j) = Massivy.ICTEC(j - 1)
                    Massivy.IG(j) = Massivy.IG(j - 1)
                    Massivy.Cka_Tryb(j) = Massivy.Cka_Tryb(j - 1)
                    Massivy.Cka_H(j) = Massivy.Cka_H(j - 1)
                    Massivy.Cka_Hat(j) = Massivy.Cka_Hat(j - 1)
                    Massivy.Pere_Ot(j) = Massivy.Pere_Ot(j - 1)
                    Profil.Otm_O(j) = Profil.Otm_O(j - 1)
                    Profil.Ot_Zemli(j) = Profil.Ot_Zemli(j - 1)
                    Profil.Opora_O(j) = Profil.Opora_O(j - 1)
                    Profil.Ykl_Cka(j) = Profil.Ykl_Cka(j - 1)
metka2:
                Next k
metka11:
            Next j
' Reached when the segments run out, and also after the For loop ends.
metka9:
            ОпредПривязок()
            Exit Sub
' Reached only from the capacity guard.
metka1:
            If Massivy.Nz > Massivy.Razmer - 5 Then
                MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" +
                    CStr(Massivy.Razmer - 6) + ")" + vbCrLf +
                        "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Writes each segment as a·x + b·y + c = 0 and solves both equations, with r as the
    ''' determinant. Nearly parallel pairs (|r| &lt; 0.0001) leave pr at -1. Otherwise pr becomes 0
    ''' only if the point lies strictly inside both segments and is more than 0.01 from all four
    ''' endpoints. For example, (0,0)-(10,0) against (5,-5)-(5,5) gives r 100, the point (5,0) and
    ''' pr 0.
    ''' </summary>
    Sub perec(ByVal i As Object, ByVal j As Object, ByRef xp As Object, ByRef yp As Object, ByRef pr As Object)
        pr = -1
        Dim a1, b1, c1, a2, b2, c2, r As Double

        a1 = Massivy.KoordY(i) - Massivy.KoordYc(i)
        b1 = Massivy.KoordXc(i) - Massivy.KoordX(i)
        c1 = Massivy.KoordX(i) * Massivy.KoordYc(i) - Massivy.KoordY(i) * Massivy.KoordXc(i)

        a2 = KoordYr(j) - KoordYcr(j)
        b2 = KoordXcr(j) - KoordXr(j)
        c2 = KoordXr(j) * KoordYcr(j) - KoordYr(j) * KoordXcr(j)

        r = a1 * b2 - a2 * b1
        If Math.Abs(r) < 0.0001 Then Exit Sub
        xp = (b1 * c2 - b2 * c1) / r
        yp = (c1 * a2 - c2 * a1) / r

        ' Being strictly inside means the product of the two differences is positive. The x test
        ' is used unless a segment is vertical, in which case the y test is used.
        If Massivy.KoordX(i) <> Massivy.KoordXc(i) Then
            If (Massivy.KoordX(i) - xp) * (xp - Massivy.KoordXc(i)) <= 0 Then
                Exit Sub
            End If

            If KoordXr(j) <> KoordXcr(j) Then
                If (KoordXr(j) - xp) * (xp - KoordXcr(j)) <= 0 Then Exit Sub

            Else
                If (KoordYr(j) - yp) * (yp - KoordYcr(j)) <= 0 Then Exit Sub
            End If


        Else

            If (Massivy.KoordY(i) - yp) * (yp - Massivy.KoordYc(i)) <= 0 Then
                Exit Sub
            End If
            If KoordXr(j) <> KoordXcr(j) Then
                If (KoordXr(j) - xp) * (xp - KoordXcr(j)) <= 0 Then Exit Sub
            Else
                If (KoordYr(j) - yp) * (yp - KoordYcr(j)) <= 0 Then Exit Sub
            End If

        End If
        pr = 0

        ' A crossing at an existing endpoint is refused, so a point already inserted is not found
        ' again.
        If Math.Sqrt((Massivy.KoordX(i) - xp) ^ 2 + (Massivy.KoordY(i) - yp) ^ 2) < 0.01 Then
            pr = -1
        End If
        If Math.Sqrt((Massivy.KoordXc(i) - xp) ^ 2 + (Massivy.KoordYc(i) - yp) ^ 2) < 0.01 Then
            pr = -1
        End If
        If Math.Sqrt((KoordXr(j) - xp) ^ 2 + (KoordYr(j) - yp) ^ 2) < 0.01 Then
            pr = -1
        End If
        If Math.Sqrt((KoordXcr(j) - xp) ^ 2 + (KoordYcr(j) - yp) ^ 2) < 0.01 Then
            pr = -1
        End If
    End Sub

    ''' <summary>
    ''' Moves every listed per-point array up one place, from Nz down to i25. Going downward means
    ''' each value is copied before it is overwritten. For example, with Nz 6 and i25 3: 6←5, 5←4,
    ''' 4←3, 3←2.
    ''' </summary>
    Sub bctab(ByVal i25)
        For i9 As Integer = Massivy.Nz To i25 Step -1
            Massivy.Ykl(i9) = Massivy.Ykl(i9 - 1)

            Massivy.IZAK(i9) = Massivy.IZAK(i9 - 1)
            Massivy.NOMKOL(i9) = Massivy.NOMKOL(i9 - 1)
            Massivy.NOMPG(i9) = Massivy.NOMPG(i9 - 1)
            Massivy.NOMCB(i9) = Massivy.NOMCB(i9 - 1)
            Massivy.No(i9) = Massivy.No(i9 - 1)
            Massivy.Dog(i9) = Massivy.Dog(i9 - 1)
            Massivy.Ho(i9) = Massivy.Ho(i9 - 1)
            Massivy.DLYS(i9) = Massivy.DLYS(i9 - 1)
            Massivy.ADL(i9) = Massivy.ADL(i9 - 1)
            Massivy.HAT(i9) = Massivy.HAT(i9 - 1)
            Massivy.h(i9) = Massivy.h(i9 - 1)
            Massivy.OKT(i9) = Massivy.OKT(i9 - 1)
            Massivy.ont(i9) = Massivy.ont(i9 - 1)
            Massivy.Nse(i9) = Massivy.Nse(i9 - 1)
            Massivy.IDOR(i9) = Massivy.IDOR(i9 - 1)
            Massivy.ICTEC(i9) = Massivy.ICTEC(i9 - 1)
            Massivy.IG(i9) = Massivy.IG(i9 - 1)
            Massivy.KoordX(i9) = Massivy.KoordX(i9 - 1)
            Massivy.KoordY(i9) = Massivy.KoordY(i9 - 1)
            Massivy.KoordXc(i9) = Massivy.KoordXc(i9 - 1)
            Massivy.KoordYc(i9) = Massivy.KoordYc(i9 - 1)

            Massivy.oci(i9) = Massivy.oci(i9 - 1)
            Massivy.dl(i9) = Massivy.dl(i9 - 1)
            Massivy.zagl(i9) = Massivy.zagl(i9 - 1)
            Massivy.HHT(i9) = Massivy.HHT(i9 - 1)
            Massivy.DDA(i9) = Massivy.DDA(i9 - 1)
            Massivy.G(i9) = Massivy.G(i9 - 1)
            Massivy.ILOT(i9) = Massivy.ILOT(i9 - 1)
            Massivy.hgmin(i9) = Massivy.hgmin(i9 - 1)

            Massivy.Cka_Tryb(i9) = Massivy.Cka_Tryb(i9 - 1)
            Massivy.Cka_H(i9) = Massivy.Cka_H(i9 - 1)
            Massivy.Cka_Hat(i9) = Massivy.Cka_Hat(i9 - 1)
            Massivy.Pere_Ot(i9) = Massivy.Pere_Ot(i9 - 1)
            Massivy.Ygol_Peres(i9) = Massivy.Ygol_Peres(i9 - 1)
            Profil.Otm_O(i9) = Profil.Otm_O(i9 - 1)
            Profil.Ot_Zemli(i9) = Profil.Ot_Zemli(i9 - 1)
            Profil.Opora_O(i9) = Profil.Opora_O(i9 - 1)
            Profil.Ykl_Cka(i9) = Profil.Ykl_Cka(i9 - 1)

        Next i9

    End Sub

    ''' <summary>
    ''' Reads the open file Massivy.nom in a fixed order, which must match the layout of the .fl1
    ''' file. Errors are passed over and reading continues.
    ''' </summary>
    Sub read2()
        Dim i, j, ncp As Integer
        On Error Resume Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, Xbr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, Xhhr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, zaglr(i))
        Next
        Input(Massivy.nom, Nzr)
        Input(Massivy.nom, AXr)
        Input(Massivy.nom, Kprr)
        Input(Massivy.nom, Koltpr)

        Input(Massivy.nom, Ar)
        Input(Massivy.nom, Br)
        Input(Massivy.nom, AAr)
        Input(Massivy.nom, BBr)
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, HHTr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, HATr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, Hr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, ONTr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, OKTr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, DLr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, Ntr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, YKLr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, DLYSr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, Dogr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, DDAr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, ADLr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, PABr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, Nser(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, Hor(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, Nor(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, IDORr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, ICTECr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, NOMKOLr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, NOMPGr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, Gr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, IGr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, IZAKr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, ILOTr(i))
        Next
        ' This ncp is local, so the counting here leaves the module-level counter used by IshFl
        ' unchanged.
        ncp = 0
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, NOMCBr(i))
            If NOMCBr(i) <> 0 Then
                ncp = ncp + 1
            End If
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, hgminr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, NCECr(i))
        Next
        For i = 1 To 10
            For j = 1 To 16
                Input(Massivy.nom, DLOKr(i, j))
            Next
        Next
        Input(Massivy.nom, hgmr)
        Input(Massivy.nom, hbmr)
        ' OKTr is read a second time here, and these values replace those from the earlier block.
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, OKTr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, KoordXcr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, KoordYcr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, KoordXr(i))
        Next
        For i = 1 To Massivy.Razmer
            Input(Massivy.nom, KoordYr(i))
        Next

    End Sub
    ''' <summary>
    ''' Empties the Massivy arrays and counts. OKT ends at -100, because the loop below overwrites
    ''' the -Razmer set in the first loop.
    ''' </summary>
    Sub CleanFl1()
        Massivy.Nz = 0
        Massivy.Kpr = 0
        Massivy.Koltp = 0
        Massivy.A = 0
        Dim i, j As Integer
        Massivy.aa = 0
        Massivy.BB = 0
        For i = 1 To Massivy.Razmer
            Massivy.Xb(i) = 0
            Massivy.Xhh(i) = 0
            Massivy.zagl(i) = 0
            Massivy.HHT(i) = 0
            Massivy.HAT(i) = 0
            Massivy.h(i) = 0
            Massivy.ont(i) = 0
            Massivy.dl(i) = 0
            Massivy.nt(i) = 0
            Massivy.Ykl(i) = 0
            Massivy.DLYS(i) = 0
            Massivy.Dog(i) = 0
            Massivy.DDA(i) = 0
            Massivy.ADL(i) = 0
            Massivy.PAB(i) = 0
            Massivy.Nse(i) = 0
            Massivy.Ho(i) = 0
            Massivy.No(i) = 0
            Massivy.IDOR(i) = 0
            Massivy.ICTEC(i) = 0
            Massivy.NOMKOL(i) = 0
            Massivy.NOMPG(i) = 0
            Massivy.G(i) = 0
            Massivy.IG(i) = 0
            Massivy.IZAK(i) = 0
            Massivy.ILOT(i) = 0
            Massivy.NOMCB(i) = 0
            Massivy.hgmin(i) = 0
            Massivy.NCEC(i) = 0
            Massivy.hgm = 0
            Massivy.hbm = 0

            Massivy.OKT(i) = -Massivy.Razmer
            Massivy.KoordXc(i) = 0
            Massivy.KoordYc(i) = 0
            Massivy.KoordX(i) = 0
            Massivy.KoordY(i) = 0
        Next
        For i = 1 To 10
            For j = 1 To 16
                Massivy.DLOK(i, j) = 0
            Next
        Next
        For i = 1 To Massivy.Razmer
            Massivy.OKT(i) = -100
        Next i
        Exit Sub

    End Sub
    ''' <summary>
    ''' Returns the largest nonzero value of rr(n1..n2), or -211 if every value is zero or the range
    ''' is empty. For example, {0, 3, -2} gives 3.
    ''' </summary>
    Function Maximum(ByVal rr, ByVal n1, ByVal n2)
        Dim rmax As Double = -211
        For i As Integer = n1 To n2
            If rr(i) <> 0 Then
                If rr(i) > rmax Then rmax = rr(i)
            End If
        Next
        Maximum = rmax
    End Function
    ''' <summary>
    ''' Returns the smallest nonzero value, or 11111 if none is found.
    ''' </summary>
    Function Minimum(ByVal rr, ByVal n1, ByVal n2)
        Dim rmin As Double = 11111
        For i As Integer = n1 To n2
            If rr(i) <> 0 Then
                If rr(i) < rmin Then
                    rmin = rr(i)
                End If
            End If
        Next
        Minimum = rmin
    End Function
    ''' <summary>
    ''' Removes point Massivy.nac, which must lie between 1 and Nz because index nac-1 is written.
    ''' Its dl is added to the previous point's, and later points move down. The new point at nac
    ''' then starts where point nac-1 ends.
    ''' </summary>
    Public Sub Удаление_точки()

        Massivy.Nz = Massivy.Nz - 1

        ' This must come before the shift, which overwrites dl(nac). For example, 20 and 15 become
        ' 35.
        Massivy.dl(Massivy.nac - 1) = Massivy.dl(Massivy.nac - 1) + Massivy.dl(Massivy.nac)


        For i6 As Integer = Massivy.nac To Massivy.Nz
            Massivy.zagl(i6) = Massivy.zagl(i6 + 1)
            Massivy.HHT(i6) = Massivy.HHT(i6 + 1)
            Massivy.HAT(i6) = Massivy.HAT(i6 + 1)
            Massivy.h(i6) = Massivy.h(i6 + 1)
            Massivy.ont(i6) = Massivy.ont(i6 + 1)
            Massivy.OKT(i6) = Massivy.OKT(i6 + 1)
            Massivy.HHT(i6) = Massivy.HHT(i6 + 1)
            Massivy.oci(i6) = Massivy.oci(i6 + 1)
            Massivy.nt(i6) = i6
            Massivy.Ykl(i6) = Massivy.Ykl(i6 + 1)
            Massivy.DDA(i6) = Massivy.DDA(i6 + 1)
            Massivy.Dog(i6) = Massivy.Dog(i6 + 1)
            Massivy.Nse(i6) = Massivy.Nse(i6 + 1)
            Massivy.Ho(i6) = Massivy.Ho(i6 + 1)
            Massivy.No(i6) = Massivy.No(i6 + 1)
            Massivy.IDOR(i6) = Massivy.IDOR(i6 + 1)
            Massivy.ICTEC(i6) = Massivy.ICTEC(i6 + 1)
            Massivy.NOMKOL(i6) = Massivy.NOMKOL(i6 + 1)
            Massivy.NOMPG(i6) = Massivy.NOMPG(i6 + 1)
            Massivy.G(i6) = Massivy.G(i6 + 1)
            Massivy.Cka_Tryb(i6) = Massivy.Cka_Tryb(i6 + 1)
            Massivy.IG(i6) = Massivy.IG(i6 + 1)
            Massivy.IZAK(i6) = Massivy.IZAK(i6 + 1)
            Massivy.ILOT(i6) = Massivy.ILOT(i6 + 1)
            Massivy.NOMCB(i6) = Massivy.NOMCB(i6 + 1)
            Massivy.hgmin(i6) = Massivy.hgmin(i6 + 1)
            Massivy.KoordX(i6) = Massivy.KoordX(i6 + 1)
            Massivy.KoordXc(i6) = Massivy.KoordXc(i6 + 1)
            Massivy.KoordY(i6) = Massivy.KoordY(i6 + 1)
            Massivy.KoordYc(i6) = Massivy.KoordYc(i6 + 1)
            Massivy.dl(i6) = Massivy.dl(i6 + 1)
            Massivy.Cka_Tryb(i6) = Massivy.Cka_Tryb(i6 + 1)
            Massivy.Cka_H(i6) = Massivy.Cka_H(i6 + 1)
            Massivy.Cka_Hat(i6) = Massivy.Cka_Hat(i6 + 1)
            Massivy.Pere_Ot(i6) = Massivy.Pere_Ot(i6 + 1)
            Profil.Otm_O(i6) = Profil.Otm_O(i6 + 1)
            Profil.Ot_Zemli(i6) = Profil.Ot_Zemli(i6 + 1)
            Profil.Opora_O(i6) = Profil.Opora_O(i6 + 1)
            Profil.Ykl_Cka(i6) = Profil.Ykl_Cka(i6 + 1)
        Next
        ' Clears the coordinates of the slot that the shift freed.
        Massivy.KoordX(Massivy.Nz + 1) = 0
        Massivy.KoordXc(Massivy.Nz + 1) = 0
        Massivy.KoordY(Massivy.Nz + 1) = 0
        Massivy.KoordYc(Massivy.Nz + 1) = 0

        Massivy.KoordXc(Massivy.nac) = Massivy.KoordX(Massivy.nac - 1)
        Massivy.KoordYc(Massivy.nac) = Massivy.KoordY(Massivy.nac - 1)
        ' Slope is the change in oci over the merged length. For example, 100 and 101.4 over 35
        ' give 0.04.
        Massivy.Ykl(Massivy.nac - 1) = (Massivy.oci(Massivy.nac) - Massivy.oci(Massivy.nac - 1)) / Massivy.dl(Massivy.nac - 1)
        ОпредПривязок()
        ' The new point count is stored in the user settings, and запись is called after it.
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Massivy.Nz))
        запись()

    End Sub


End Module
End Namespace
