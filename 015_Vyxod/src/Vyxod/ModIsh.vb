' Inserts the points where other networks cross the current network into the current point arrays.
' IshFl reads a project list, keeps the names whose first two or three characters match a Kod_ogr
' entry of 4000 or more, and loads each such file with read2 into the r-suffixed arrays. perec
' then tests each current segment against each loaded segment, and bctab opens a slot for every
' proper crossing, whose levels are interpolated from both networks. IshFlS does the same with
' segment records read from SetiSu.txt, taking ground heights from Klient_Land_Serv. On normal
' completion both call ОпредПривязок; the remaining helpers compute pipe bottom levels, clear the
' current arrays, find extrema and delete a point.
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.ApplicationServices

Namespace Vyxod
Module ModIsh

    ''' <summary>
    ''' The r-suffixed arrays hold the network loaded by read2 and are indexed 1 to Razmer; segment
    ''' j runs from (KoordXcr(j), KoordYcr(j)) to (KoordXr(j), KoordYr(j)).
    ''' </summary>
    Public Xbr(9999) As Double, Xhhr(9999) As Double, zaglr(9999) As Double, OKTr(9999) As Double, HHTr(9999) As Double, HATr(9999) As Double, Hr(9999) As Double
    Public ONTr(9999) As Double, Ocir(9999) As Double, DLr(9999) As Double, YKLr(9999) As Double, DLYSr(9999) As Double, Dogr(9999) As Double, DDAr(9999) As Double, ADLr(9999) As Double, PABr(9999) As Double, Hor(9999) As Double, Gr(9999) As Double

    Public hgminr(9999) As Double
    ''' <summary>
    ''' Rows are selected by Nser of a point and columns by a property; the RНизТрубы functions read
    ''' column 1 for K, B and G files and column 5 for T files.
    ''' </summary>
    Public DLOKr(10, 16) As Double
    Public Cka_Trybr(9999) As Double, KoordXr(9999) As Double, KoordYr(9999) As Double, KoordXcr(9999) As Double, KoordYcr(9999) As Double
    Public haimr(9999) As String
    ''' <summary>
    ''' Nzr is the point count of the loaded network, so its segments are 2 to Nzr in IshFl.
    ''' </summary>
    Public Nzr As Int32, Ntr(9999) As Int32, Nser(9999) As Int32
    Public Kprr As Int32, Koltpr As Int32, AXr As Double, Ar As Double, Br As Double
    Public Nor(9999) As Int32
    Public IDORr(9999) As Int32, ICTECr(9999) As Int32, NOMKOLr(9999) As String, NOMPGr(9999) As Int32, IGr(9999) As Int32, IZAKr(9999) As Int32, ILOTr(9999) As Int32, NOMCBr(9999) As Int32
    Public AAr As Double, BBr As Double, NCECr(9999) As Int32
    Public hgmr As Double, hbmr As Double
    ''' <summary>
    ''' perec writes the crossing into Xp and Yp. ncp numbers the crossings IshFl inserts across all
    ''' files, and kodcm holds the code of the file being processed.
    ''' </summary>
    Public Xp As Double, Yp As Double, ncp As Int32, kodcm As Int32, nkod As Int32, GlubZalogeniya As Double
    ''' <summary>
    ''' OgrawKod is indexed like cet; a value of 0 means no code matched and the file is skipped.
    ''' </summary>
    Public OgrawKod(9999) As Int32, OgrawS(9999) As String
    ''' <summary>
    ''' cet starts with 51 slots (0 to 50) and grows one slot at a time in IshFl. pr is the perec
    ''' result, where 0 means a proper crossing.
    ''' </summary>
    Private kob As Int32, ce As String, cet(50) As String
    Private cec As String, pr As Int32
    Public Razmer1 As Int32 = 9999

    ''' <summary>
    ''' Returns the COM document of the active drawing; IshFlS draws a temporary line in its
    ''' ModelSpace to read a segment angle.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As AcadDocument
        Get
            Return CType(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument(), AcadDocument)
        End Get
    End Property

    Sub IshFl()


        ' Without the project list nothing is inserted and ОпредПривязок is not called.
        If Dir(Nastr.DirR & "obekt.pro") = "" Then Exit Sub
        nom = FreeFile()
        FileOpen(nom, Nastr.DirR & "obekt.pro", OpenMode.Input)
        kob = 0 : Dim ik As Int32
        While Not EOF(nom)
            ' Names without a matching .fl1 file, and the current network's own name, are not
            ' collected.
            Input(nom, Stroka) : If Dir(Nastr.DirR & Stroka & ".fl1") = "" Then Continue While
            If Stroka = Nastr.Names Then Continue While
            ' Growing by one slot when kob passes the bound keeps cet(kob) addressable after the
            ' first 50 names.
            kob = kob + 1 : If kob > UBound(cet) Then ReDim Preserve cet(kob)
            cet(kob) = Stroka : OgrawKod(kob) = 0
            ' The scan passes over entries below 4000, stops at the first entry with an empty
            ' EckHaim, and takes the first entry equal to the name's first two or three
            ' characters. For example, EckHaim "AB" matches the name "AB5" through the
            ' two-character test.
            For ik = 1 To Razmer
                If Kod_ogr(ik) >= 4000 Then
                Else
                    Continue For
                End If
                If EckHaim(ik) <> "" Then
                    If Mid(Stroka, 1, 2) = EckHaim(ik) Then OgrawKod(kob) = Kod_ogr(ik) : Exit For
                    If Mid(Stroka, 1, 3) = EckHaim(ik) Then OgrawKod(kob) = Kod_ogr(ik) : Exit For
                Else
                    Exit For
                End If
            Next ik
        End While
        FileClose(nom)

        ' The crossing counter ncp restarts at 0, so NOMCB numbers begin at 1 on every run.
        ce = Mid(Nastr.Names, 1, 1) : ncp = 0 : nkod = 0 : Dim k, m As Int32, K1 As Int32
        Dim i, j As Int32

        For k = 1 To kob
            If cet(k) = Nastr.Names Then Continue For

            cec = cet(k) & ".fl1"
            If Dir(Nastr.DirR & cec) = "" Then Continue For
            ' Only files that received a code in the first pass are intersected.
            If OgrawKod(k) = 0 Then Continue For


            kodcm = OgrawKod(k)

            ' read2 reads from the file number in nom, so nom must be opened before the call.
            nom = FreeFile() : FileOpen(nom, Nastr.DirR & cec, OpenMode.Input) : Call read2()
            ' A network with fewer than two points has no segment to intersect.
            FileClose(nom) : If Nzr < 2 Then Continue For

            K1 = 0

            ' The outer loop repeats the scan up to Nzr times. Each pass stops at the first point
            ' whose Nor is 3000 or more and calls Удаление_точкиR with that point in nac.
            For m = 1 To Nzr
                For i = 1 To Nzr


                    nac = i : If Nor(nac) < 3000 Then Continue For

                    Call Удаление_точкиR() : Exit For


                Next i
            Next m

            ' i is incremented before use, so testing starts at point 2. Because While re-reads Nz
            ' on each pass, points inserted during the loop are visited as well.
            i = 1
            While i <= Nz
                i = i + 1
                If i > Nz Then Exit While
                If Math.Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2) < 1 Then Continue While

                For j = 2 To Nzr
                    If Math.Sqrt((KoordXr(j) - KoordXcr(j)) ^ 2 + (KoordYr(j) - KoordYcr(j)) ^ 2) < 1 Then Continue For

                    Call perec(i, j, Xp, Yp, pr)


                    If pr <> 0 Then Continue For
                    ' Five slots are kept spare. On overflow the code jumps to the message and
                    ' leaves without calling ОпредПривязок.
                    If Nz > Razmer - 5 Then GoTo 14

                    ' After bctab, old point i sits at i+1 and slot i becomes the crossing. The
                    ' segment from i-1 is split into i-1 to (Xp, Yp) and (Xp, Yp) to old i, and
                    ' later j values keep testing the first half.
                    Nz = Nz + 1 : Call bctab(i)
                    ncp = ncp + 1
                    KoordXc(i) = KoordX(i - 1)
                    KoordYc(i) = KoordY(i - 1)
                    KoordX(i) = Xp
                    KoordY(i) = Yp
                    KoordXc(i + 1) = Xp
                    KoordYc(i + 1) = Yp

                    ' Crossings from IshFl carry IZAK 0, a positive NOMCB sequence and the file's
                    ' code in No.
                    IZAK(i) = 0 : NOMKOL(i) = 0 : NOMPG(i) = 0 : NOMCB(i) = ncp : No(i) = kodcm
                    Dim dlu, dl2 As Double
                    Dog(i) = DLOKr(Nser(j), 1) : If Dog(i) < 0.001 Then Dog(i) = 0
                    ' dlu is the length of loaded segment j and dl2 is the distance from its start
                    ' to the crossing. For example, bottom levels 10 and 8 over a length of 50,
                    ' with the crossing 20 from the start, give 10 + (8 - 10) / 50 * 20 = 9.2.
                    dlu = Math.Sqrt((KoordXcr(j) - KoordXr(j)) ^ 2 + (KoordYcr(j) - KoordYr(j)) ^ 2)
                    dl2 = Math.Sqrt((KoordXcr(j) - Xp) ^ 2 + (KoordYcr(j) - Yp) ^ 2)

                    ' The first letter of the file name selects the bottom-level function. With
                    ' any other letter, Ho(i) keeps the value bctab copied from point i-1.
                    If Mid(cec, 1, 1) = "K" Then Ho(i) = RНизТрубыK(j - 1) + (RНизТрубыK(j) - RНизТрубыK(j - 1)) / dlu * dl2
                    If Mid(cec, 1, 1) = "B" Then Ho(i) = RНизТрубыB(j - 1) + (RНизТрубыB(j) - RНизТрубыB(j - 1)) / dlu * dl2
                    If Mid(cec, 1, 1) = "G" Then Ho(i) = RНизТрубыG(j - 1) + (RНизТрубыG(j) - RНизТрубыG(j - 1)) / dlu * dl2
                    If Mid(cec, 1, 1) = "T" Then Ho(i) = RНизТрубыT(j - 1) + (RНизТрубыT(j) - RНизТрубыT(j - 1)) / dlu * dl2

                    ' At this point h(i) is still the copy of h(i-1), because h(i) is recomputed
                    ' below. A level more than 10 away from it is set to 0.
                    If Math.Abs(h(i) - Ho(i)) > 10 Then Ho(i) = 0

                    DLYS(i) = 0
                    ' dlu is now the full original segment, from point i-1 (KoordXc(i)) to old
                    ' point i (KoordX(i+1)), and dl2 is the distance to the crossing; HAT and h
                    ' are interpolated linearly between those neighbours.
                    dlu = Math.Sqrt((KoordXc(i) - KoordX(i + 1)) ^ 2 + (KoordYc(i) - KoordY(i + 1)) ^ 2)
                    dl2 = Math.Sqrt((KoordXc(i) - Xp) ^ 2 + (KoordYc(i) - Yp) ^ 2)
                    ADL(i) = dl2
                    HAT(i) = HAT(i - 1) + (HAT(i + 1) - HAT(i - 1)) / dlu * dl2
                    h(i) = h(i - 1) + (h(i + 1) - h(i - 1)) / dlu * dl2
                    ' OKT is extended from point i-1 along its slope Ykl(i-1) over distance dl2,
                    ' and oci and ont take the same value.
                    OKT(i) = OKT(i - 1) + (Ykl(i - 1)) * dl2
                    oci(i) = OKT(i)
                    ont(i) = OKT(i)
                    Ykl(i) = Ykl(i - 1)
                    Nse(i) = Nse(i - 1)
                    IDOR(i) = IDOR(i - 1)
                    ICTEC(i) = ICTEC(i - 1)
                    IG(i) = IG(i - 1)
                    Cka_Tryb(i) = Cka_Tryb(i - 1)
                    Cka_H(i) = Cka_H(i - 1)
                    Cka_Hat(i) = Cka_Hat(i - 1)
                    Pere_Ot(i) = Pere_Ot(i - 1)
                    Profil.Otm_O(i) = Profil.Otm_O(i - 1)
                    Profil.Ot_Zemli(i) = Profil.Ot_Zemli(i - 1)
                    Profil.Opora_O(i) = Profil.Opora_O(i - 1)
                    Profil.Ykl_Cka(i) = Profil.Ykl_Cka(i - 1)

                Next j
            End While
        Next k

        Call ОпредПривязок()
        Exit Sub

14:     If Nz > Razmer - 5 Then MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & vbCrLf & "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")


    End Sub

    ''' <summary>
    ''' Diam is taken at the first point from Nser(ii), at point Nzr from Nser(ii-1), and elsewhere
    ''' as the larger of both rows, unless DLr(ii-1) &lt; 0.1, in which case only Nser(ii) is used.
    ''' Index 0 is treated as 1. The result is OKTr minus half of Diam, for example 12.5 - 0.4 * 0.5
    ''' = 12.3. It is 0 when OKTr is -100 or lower, the value CleanFl1 puts in OKT. Diam is left set
    ''' as a side effect.
    ''' </summary>
    Function RНизТрубыG(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOKr(Nser(ii), 1)
        If ii = Nzr Then Diam = DLOKr(Nser(ii - 1), 1)
        If (ii <> 1 And ii <> Nzr) Then
            Diam = DLOKr(Nser(ii), 1)
            If DLr(ii - 1) < 0.1 Then GoTo 60
            If DLOKr(Nser(ii), 1) < DLOKr(Nser(ii - 1), 1) Then Diam = DLOKr(Nser(ii - 1), 1)
        End If
60:     If OKTr(ii) > -100 Then
            RНизТрубыG = OKTr(ii) - Diam * 0.5
        End If
    End Function
    ''' <summary>
    ''' Chooses Diam by the same rules as RНизТрубыG, but subtracts the whole of Diam from OKTr.
    ''' </summary>
    Function RНизТрубыK(Itr As Int32) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOKr(Nser(Itr), 1)
        If Itr = Nzr Then Diam = DLOKr(Nser(Itr - 1), 1)
        If (Itr <> 1 And Itr <> Nzr) Then
            Diam = DLOKr(Nser(Itr), 1)
            If DLr(Itr - 1) < 0.1 Then GoTo 60
            If DLOKr(Nser(Itr), 1) < DLOKr(Nser(Itr - 1), 1) Then Diam = DLOKr(Nser(Itr - 1), 1)
        End If
60:     If OKTr(Itr) > -100 Then
            RНизТрубыK = OKTr(Itr) - Diam
        End If
    End Function

    ''' <summary>
    ''' Computes the same result as RНизТрубыG: OKTr minus half of the column 1 value.
    ''' </summary>
    Function RНизТрубыB(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOKr(Nser(ii), 1)
        If ii = Nzr Then Diam = DLOKr(Nser(ii - 1), 1)
        If (ii <> 1 And ii <> Nzr) Then
            Diam = DLOKr(Nser(ii), 1)
            If DLr(ii - 1) < 0.1 Then GoTo 60
            If DLOKr(Nser(ii), 1) < DLOKr(Nser(ii - 1), 1) Then Diam = DLOKr(Nser(ii - 1), 1)
        End If
60:     If OKTr(ii) > -100 Then
            RНизТрубыB = OKTr(ii) - Diam * 0.5
        End If
    End Function


    ''' <summary>
    ''' Takes the width from column 5 of DLOKr and subtracts all of it from OKTr.
    ''' </summary>
    Function RНизТрубыT(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOKr(Nser(ii), 5)
        If ii = Nzr Then Diam = DLOKr(Nser(ii - 1), 5)
        If (ii <> 1 And ii <> Nzr) Then
            Diam = DLOKr(Nser(ii), 5)
            If DLr(ii - 1) < 0.1 Then GoTo 60
            If DLOKr(Nser(ii), 5) < DLOKr(Nser(ii - 1), 5) Then Diam = DLOKr(Nser(ii - 1), 5)
        End If
60:     If OKTr(ii) > -100 Then
            RНизТрубыT = OKTr(ii) - Diam
        End If
    End Function


    ''' <summary>
    ''' Reads segment records from SetiSu.txt into the r-suffixed arrays, then inserts their
    ''' crossings with the current network. Each inserted point gets levels from the record and
    ''' ground heights from Klient_Land_Serv.
    ''' </summary>
    Sub IshFlS()
1:      FileClose(1) : Dim i, ik, j, nzt As Int32


        ' The loaded arrays are cleared first, so values from an earlier read2 cannot leak into
        ' these records.
        For i = 1 To Razmer
            Dogr(i) = 0 : KoordXcr(i) = 0 : KoordYcr(i) = 0
            ONTr(i) = 0 : KoordXr(i) = 0 : KoordYr(i) = 0
            OKTr(i) = 0 : zaglr(i) = 0 : Nor(i) = 0
        Next

        Dim massX(111) As Double
        Dim massY(111) As Double
        Dim XE, YE As Double
        Dim nt(9999) As String


        Dim Itoch As Int32 = 0

        ik = 0

        FileClose(1)
        ' The first line holds a count n. The loop then skips n + 1 lines (0 to n) before the
        ' records begin.
        FileOpen(1, Nastr.DirR & "SetiSu.txt", OpenMode.Input)

        Dim nomSu = LineInput(1)
        For i = 0 To nomSu
            Stroka = LineInput(1)
        Next


        ' Any read error, including reaching the end of the file, jumps to 765, which closes the
        ' file with ik records read.
        On Error GoTo 765

        For i = 1 To 9999

            Stroka = LineInput(1)
            ' A record starts after a line beginning with "___", followed by Nor, a skipped line,
            ' the type name, Dogr, a skipped line, the start X and Y, ONTr, the end X and Y, OKTr
            ' and eight more skipped lines.
            If Mid(Stroka, 1, 3) <> "___" Then Continue For

            Stroka = LineInput(1)
            If Stroka = "" Then Continue For
            If Stroka = " " Then Continue For

            ik = ik + 1 : Nor(ik) = Int(Stroka) : Stroka = LineInput(1)
            Stroka = LineInput(1) : nt(ik) = Stroka : Dogr(ik) = Val(LineInput(1))
            Stroka = LineInput(1) : KoordXcr(ik) = Val(LineInput(1)) : KoordYcr(ik) = Val(LineInput(1))
            ONTr(ik) = Val(LineInput(1)) : KoordXr(ik) = Val(LineInput(1)) : KoordYr(ik) = Val(LineInput(1))
            OKTr(ik) = Val(LineInput(1))
            For j = 12 To 19
                Stroka = LineInput(1)
            Next

764:    Next i

765:    FileClose(1) : If ik = 0 Then Exit Sub

        ' The For bound is fixed when the loop starts, but the exit test reads the current Nz, so
        ' inserted points extend the scan.
        For i = 1 To Razmer - 5
            If i = Nz + 1 Then Exit For

            If Math.Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2) < 1 Then Continue For

            For j = 1 To ik

                Call perec(i, j, XE, YE, pr)
                If pr <> 0 Then Continue For

                ' A crossing whose |dx| + |dy| is under 0.01 from one of the first Itoch entries
                ' in massX and massY is not inserted; when Itoch is 0 the check is skipped.
                If Itoch = 0 Then GoTo 21
                For i3 As Int32 = 1 To Itoch
                    If Math.Abs(XE - massX(i3)) + Math.Abs(YE - massY(i3)) < 0.01 Then GoTo 1128
                Next i3

21:             If Nz > Razmer - 5 Then GoTo 333

                Nz = Nz + 1 : Call bctab(i)

                KoordXc(i) = KoordX(i - 1)
                KoordYc(i) = KoordY(i - 1)
                KoordX(i) = XE : KoordY(i) = YE : KoordXc(i + 1) = XE : KoordYc(i + 1) = YE
                ' These crossings get IZAK 1 and NOMCB values -1, -2 and so on, because nzt starts
                ' at 0. No takes the record's Nor.
                IZAK(i) = 1 : NOMKOL(i) = 0 : NOMPG(i) = 0 : nzt = nzt - 1 : NOMCB(i) = nzt : No(i) = Nor(j)
                Dog(i) = Dogr(j) : If Dog(i) < 0.001 Then Dog(i) = 0
                Dim dlu, dl2 As Double
                ' Here dlu is the distance from the record's start to the crossing and dl2 is the
                ' record's length. For example, ONTr 5, OKTr 4, a length of 40 and a distance of
                ' 10 give 5 + (4 - 5) / 40 * 10 = 4.75.
                dlu = Math.Sqrt((KoordXcr(j) - XE) ^ 2 + (KoordYcr(j) - YE) ^ 2)
                dl2 = Math.Sqrt((KoordXcr(j) - KoordXr(j)) ^ 2 + (KoordYcr(j) - KoordYr(j)) ^ 2)

                Ho(i) = ONTr(j) + (OKTr(j) - ONTr(j)) / dl2 * dlu

                ' The temporary model-space line exists only to read its Angle for Ygol_Peres and
                ' is deleted right away.
                tw1(0) = KoordXcr(j) : tw1(1) = KoordYcr(j) : tw2(0) = KoordXr(j) : tw2(1) = KoordYr(j)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                Ygol_Peres(i) = CStr(lineLi.Angle) : lineLi.Delete()

                ' h(i) still holds the copy of h(i-1) from bctab when this tolerance test runs.
                If Math.Abs(h(i) - Ho(i)) > 10 Then Ho(i) = 0

                DLYS(i) = 0

                ' dlu is now the distance from point i-1 to the crossing and dl2 is the full
                ' original segment.
                dlu = Math.Sqrt((KoordXc(i) - KoordX(i)) ^ 2 + (KoordYc(i) - KoordY(i)) ^ 2)
                dl2 = Math.Sqrt((KoordXc(i) - KoordX(i + 1)) ^ 2 + (KoordYc(i) - KoordY(i + 1)) ^ 2)

                ADL(i) = dlu
                Dim hat1, h1 As Double
                ' Heights come from Klient_Land_Serv at the crossing. Values below 0.1 fall back
                ' to linear interpolation between points i-1 and i+1.
                Call Klient_Land_Serv(1, XE, YE, hat1, h1)
                HAT(i) = hat1
                h(i) = h1


                ' For types beginning with "W", Ho is set after the tolerance test: hat1 - 0.7 -
                ' Dog, or 1.2 instead of 0.7 for "W3". For example, 150 - 0.7 - 0.3 = 149.
                If (Mid(nt(j), 1, 1)) = "W" Then
                    If Mid(nt(j), 1, 2) <> "W3" Then Ho(i) = hat1 - 0.7 - Dog(i)
                    If Mid(nt(j), 1, 2) = "W3" Then Ho(i) = hat1 - 1.2 - Dog(i)
                End If


312:            If HAT(i) < 0.1 Then HAT(i) = HAT(i - 1) + (HAT(i + 1) - HAT(i - 1)) / dl2 * dlu
                If h(i) < 0.1 Then h(i) = h(i - 1) + (h(i + 1) - h(i - 1)) / dl2 * dlu


9001:           OKT(i) = OKT(i - 1) + (OKT(i + 1) - OKT(i - 1)) / dl2 * dlu
                ' oci takes the OKT just interpolated between the neighbours by dlu / dl2; slope
                ' and the other attributes are copied from point i-1.
                oci(i) = OKT(i) : Ykl(i) = Ykl(i - 1)
                Nse(i) = Nse(i - 1)
                IDOR(i) = IDOR(i - 1)
                ICTEC(i) = ICTEC(i - 1)
                IG(i) = IG(i - 1)
                Cka_Tryb(i) = Cka_Tryb(i - 1)
                Cka_H(i) = Cka_H(i - 1)
                Cka_Hat(i) = Cka_Hat(i - 1)
                Pere_Ot(i) = Pere_Ot(i - 1)
                Profil.Otm_O(i) = Profil.Otm_O(i - 1)
                Profil.Ot_Zemli(i) = Profil.Ot_Zemli(i - 1)
                Profil.Opora_O(i) = Profil.Opora_O(i - 1)
                Profil.Ykl_Cka(i) = Profil.Ykl_Cka(i - 1)

1128:           Continue For
            Next j
1150:   Next i


99999:  Call ОпредПривязок() : Exit Sub
333:    If Nz > Razmer - 5 Then MsgBox("Количество точек сети после вставки точек взаимных пересечений больше допустимого (" & Razmer - 6 & ")" & vbCrLf & "Вставка точек прекращена. Рекомендуем удалить группу последних точек. Сохранить и запустить программу заново. Удаленные точки построить в отдельном профиле.")
    End Sub

    ''' <summary>
    ''' Writes each segment as A x + B y + C = 0 and solves by determinants, leaving pr at -1 when
    ''' |SU| &lt; 0.0001 (parallel). For example, (0,0)-(10,0) against (5,-5)-(5,5) gives SU 100 and
    ''' the crossing (5,0). pr becomes 0 only when the crossing lies strictly inside both segments
    ''' and is at least 0.01 from every endpoint; xp and yp are written even when pr stays -1.
    ''' </summary>
    Sub perec(ByVal i, ByVal j, ByRef xp, ByRef yp, ByRef pr)
        Dim A2 As Double, B2 As Double, C2 As Double, A4 As Double, B4 As Double, C4 As Double, SU As Double
        pr = -1 : A2 = KoordY(i) - KoordYc(i) : B2 = KoordXc(i) - KoordX(i) : C2 = KoordX(i) * KoordYc(i) - KoordY(i) * KoordXc(i)

        A4 = KoordYr(j) - KoordYcr(j) : B4 = KoordXcr(j) - KoordXr(j) : C4 = KoordXr(j) * KoordYcr(j) - KoordYr(j) * KoordXcr(j)
        SU = A2 * B4 - A4 * B2


        If Math.Abs(SU) < 0.0001 Then Exit Sub
        xp = (B2 * C4 - B4 * C2) / SU : yp = (C2 * A4 - C4 * A2) / SU

        ' The range test uses X, or Y when a segment is vertical, where X would give a zero
        ' product. A product (end - p)(p - start) <= 0 puts the point outside or on an end.
        If KoordX(i) = KoordXc(i) Then GoTo 11

8:      If (KoordX(i) - xp) * (xp - KoordXc(i)) <= 0 Then Exit Sub
        If KoordXr(j) = KoordXcr(j) Then GoTo 12
9:      If (KoordXr(j) - xp) * (xp - KoordXcr(j)) <= 0 Then Exit Sub

        GoTo 1

10:
11:     If (KoordY(i) - yp) * (yp - KoordYc(i)) <= 0 Then Exit Sub
        If KoordXr(j) = KoordXcr(j) Then GoTo 12
        GoTo 9
12:     If (KoordYr(j) - yp) * (yp - KoordYcr(j)) <= 0 Then Exit Sub

1:      pr = 0
        ' Crossings within 0.01 of any endpoint are rejected, so existing points are not
        ' duplicated.
        If Math.Sqrt((KoordX(i) - xp) ^ 2 + (KoordY(i) - yp) ^ 2) < 0.01 Then pr = -1
        If Math.Sqrt((KoordXc(i) - xp) ^ 2 + (KoordYc(i) - yp) ^ 2) < 0.01 Then pr = -1
        If Math.Sqrt((KoordXr(j) - xp) ^ 2 + (KoordYr(j) - yp) ^ 2) < 0.01 Then pr = -1
        If Math.Sqrt((KoordXcr(j) - xp) ^ 2 + (KoordYcr(j) - yp) ^ 2) < 0.01 Then pr = -1

    End Sub

    ''' <summary>
    ''' Opens slot i25 by moving entries i25 to Nz-1 up one place. It works from the top down, so
    ''' nothing is overwritten before it is copied. Nz must already be incremented. Slot i25 keeps a
    ''' copy of i25-1, which callers overwrite. Arrays not listed here, such as Nt, are not
    ''' shifted.
    ''' </summary>
    Sub bctab(ByVal i25 As Object)
        For i As Int32 = Nz To i25 Step -1
            Ykl(i) = Ykl(i - 1)
            IZAK(i) = IZAK(i - 1) : NOMKOL(i) = NOMKOL(i - 1) : NOMPG(i) = NOMPG(i - 1) : NOMCB(i) = NOMCB(i - 1) : No(i) = No(i - 1)
            Dog(i) = Dog(i - 1) : Ho(i) = Ho(i - 1) : DLYS(i) = DLYS(i - 1) : ADL(i) = ADL(i - 1) : HAT(i) = HAT(i - 1) : h(i) = h(i - 1)
            OKT(i) = OKT(i - 1) : ont(i) = ont(i - 1) : Nse(i) = Nse(i - 1) : IDOR(i) = IDOR(i - 1)
            ICTEC(i) = ICTEC(i - 1) : IG(i) = IG(i - 1) : KoordX(i) = KoordX(i - 1) : KoordY(i) = KoordY(i - 1) : KoordXc(i) = KoordXc(i - 1) : KoordYc(i) = KoordYc(i - 1)
            oci(i) = oci(i - 1)
            dl(i) = dl(i - 1) : zagl(i) = zagl(i - 1) : HHT(i) = HHT(i - 1) : DDA(i) = DDA(i - 1) : G(i) = G(i - 1) : ILOT(i) = ILOT(i - 1) : hgmin(i) = hgmin(i - 1)
            Ygol_Peres(i) = Ygol_Peres(i - 1)
            Cka_Tryb(i) = Cka_Tryb(i - 1) : Cka_H(i) = Cka_H(i - 1) : Cka_Hat(i) = Cka_Hat(i - 1) : Pere_Ot(i) = Pere_Ot(i - 1)
            Profil.Otm_O(i) = Profil.Otm_O(i - 1)
            Profil.Ot_Zemli(i) = Profil.Ot_Zemli(i - 1)
            Profil.Opora_O(i) = Profil.Opora_O(i - 1)
            Profil.Ykl_Cka(i) = Profil.Ykl_Cka(i - 1)
        Next
    End Sub
    ''' <summary>
    ''' Reads the file open as nom in a fixed order that must match the file layout. Because of On
    ''' Error Resume Next, a failed read leaves the old value and continues. OKTr is read twice, so
    ''' the later values are the ones kept.
    ''' </summary>
    Sub read2()
        On Error Resume Next

        Dim i, j1, j As Int32

        For i = 1 To Razmer : Input(nom, Xbr(i)) : Next
        For i = 1 To Razmer : Input(nom, Xhhr(i)) : Next
        For i = 1 To Razmer : Input(nom, zaglr(i)) : Next
        Input(nom, Nzr) : Input(nom, AXr) : Input(nom, Kprr) : Input(nom, Koltpr) : Input(nom, Ar) : Input(nom, Br) : Input(nom, AAr) : Input(nom, BBr)
        For i = 1 To Razmer : Input(nom, HHTr(i)) : Next
        For i = 1 To Razmer : Input(nom, HATr(i)) : Next
        For i = 1 To Razmer : Input(nom, Hr(i)) : Next
        For i = 1 To Razmer : Input(nom, ONTr(i)) : Next
        For i = 1 To Razmer : Input(nom, OKTr(i)) : Next
        For i = 1 To Razmer : Input(nom, DLr(i)) : Next
        For i = 1 To Razmer : Input(nom, Ntr(i)) : Next
        For i = 1 To Razmer : Input(nom, YKLr(i)) : Next
        For i = 1 To Razmer : Input(nom, DLYSr(i)) : Next
        For i = 1 To Razmer : Input(nom, Dogr(i)) : Next
        For i = 1 To Razmer : Input(nom, DDAr(i)) : Next
        For i = 1 To Razmer : Input(nom, ADLr(i)) : Next
        For i = 1 To Razmer : Input(nom, PABr(i)) : Next
        For i = 1 To Razmer : Input(nom, Nser(i)) : Next
        For i = 1 To Razmer : Input(nom, Hor(i)) : Next
        For i = 1 To Razmer : Input(nom, Nor(i)) : Next
        For i = 1 To Razmer : Input(nom, IDORr(i)) : Next
        For i = 1 To Razmer : Input(nom, ICTECr(i)) : Next
        For i = 1 To Razmer : Input(nom, NOMKOLr(i)) : Next
        For i = 1 To Razmer : Input(nom, NOMPGr(i)) : Next
        For i = 1 To Razmer : Input(nom, Gr(i)) : Next
        For i = 1 To Razmer : Input(nom, IGr(i)) : Next
        For i = 1 To Razmer : Input(nom, IZAKr(i)) : Next
        For i = 1 To Razmer : Input(nom, ILOTr(i)) : Next
        j1 = 0 : For i = 1 To Razmer : Input(nom, NOMCBr(i)) : If NOMCBr(i) <> 0 Then j1 = j1 + 1
        Next
        For i = 1 To Razmer : Input(nom, hgminr(i)) : Next
        For i = 1 To Razmer : Input(nom, NCECr(i)) : Next
        For i = 1 To 10
            For j = 1 To 16
                Input(nom, DLOKr(i, j))
            Next
        Next
        Input(nom, hgmr) : Input(nom, hbmr)
        For i = 1 To Razmer : Input(nom, OKTr(i)) : Next
        For i = 1 To Razmer : Input(nom, KoordXcr(i)) : Next
        For i = 1 To Razmer : Input(nom, KoordYcr(i)) : Next
        For i = 1 To Razmer : Input(nom, KoordXr(i)) : Next
        For i = 1 To Razmer : Input(nom, KoordYr(i)) : Next
    End Sub

    ''' <summary>
    ''' Resets the current network arrays to zero. OKT ends at -100, because the last loop
    ''' overwrites the -Razmer set in the first.
    ''' </summary>
    Sub CleanFl1()
        Nz = 0 : Kpr = 0 : Koltp = 0 : A = 0 : aa = 0 : BB = 0
        Dim i, j As Int32
        For i = 1 To Razmer
            Xb(i) = 0 : Xhh(i) = 0 : zagl(i) = 0 : HHT(i) = 0 : HAT(i) = 0 : h(i) = 0 : ont(i) = 0 : dl(i) = 0 : Nt(i) = 0 : Ykl(i) = 0 : DLYS(i) = 0 : Dog(i) = 0 : DDA(i) = 0 : ADL(i) = 0 : PAB(i) = 0
            Nse(i) = 0 : Ho(i) = 0 : No(i) = 0 : IDOR(i) = 0 : ICTEC(i) = 0 : NOMKOL(i) = 0 : NOMPG(i) = 0 : G(i) = 0 : IG(i) = 0 : IZAK(i) = 0 : ILOT(i) = 0 : NOMCB(i) = 0 : hgmin(i) = 0 : NCEC(i) = 0
            hgm = 0 : hbm = 0 : OKT(i) = -Razmer : KoordXc(i) = 0 : KoordYc(i) = 0 : KoordX(i) = 0 : KoordY(i) = 0
        Next
        For i = 1 To 10
            For j = 1 To 16
                DLOK(i, j) = 0
            Next
        Next
        For i = 1 To Razmer : OKT(i) = -100 : Next
    End Sub
    ''' <summary>
    ''' Returns the largest nonzero value of rr(n1) to rr(n2), skipping zeros, or -211 when none is
    ''' found. For example, {0, 3, -2} gives 3.
    ''' </summary>
    Public Function Maximum(ByVal rr, ByVal n1, ByVal n2)
        Dim uM As Double = -211
        For i As Int32 = n1 To n2
            If rr(i) = 0 Then Continue For
            If rr(i) > uM Then uM = rr(i)
        Next
        Maximum = uM
    End Function
    ''' <summary>
    ''' Returns the smallest nonzero value in the range, or 11111 when none is found.
    ''' </summary>
    Public Function Minimum(ByVal rr, ByVal n1, ByVal n2)
        Dim uM As Double = 11111
        For i As Int32 = n1 To n2
            If rr(i) = 0 Then Continue For
            If rr(i) < uM Then uM = rr(i)
        Next
        Minimum = uM
    End Function

    ''' <summary>
    ''' Removes point nac. Its length is merged into the previous segment, for example 12 + 8 = 20,
    ''' and the later entries shift down one slot while Nt is renumbered. The freed slot's
    ''' coordinates are cleared, nac's start is joined to nac-1, and Ykl(nac-1) is recomputed, for
    ''' example (99.8 - 100.2) / 20 = -0.02. Finally ОпредПривязок runs, Nz is stored and запись is
    ''' called.
    ''' </summary>
    Sub Удаление_точки()
        Nz = Nz - 1 : dl(nac - 1) = dl(nac - 1) + dl(nac)
        For i As Int32 = nac To Nz
            zagl(i) = zagl(i + 1) : HHT(i) = HHT(i + 1) : HAT(i) = HAT(i + 1) : h(i) = h(i + 1) : ont(i) = ont(i + 1) : OKT(i) = OKT(i + 1) : HHT(i) = HHT(i + 1) : oci(i) = oci(i + 1)
            Nt(i) = i : Ykl(i) = Ykl(i + 1) : DDA(i) = DDA(i + 1) : Dog(i) = Dog(i + 1) : Nse(i) = Nse(i + 1) : Ho(i) = Ho(i + 1) : No(i) = No(i + 1)
            IDOR(i) = IDOR(i + 1) : ICTEC(i) = ICTEC(i + 1) : NOMKOL(i) = NOMKOL(i + 1) : NOMPG(i) = NOMPG(i + 1) : G(i) = G(i + 1) : Cka_Tryb(i) = Cka_Tryb(i + 1)
            IG(i) = IG(i + 1) : IZAK(i) = IZAK(i + 1) : ILOT(i) = ILOT(i + 1) : NOMCB(i) = NOMCB(i + 1) : hgmin(i) = hgmin(i + 1) : KoordX(i) = KoordX(i + 1) : KoordXc(i) = KoordXc(i + 1)
            KoordY(i) = KoordY(i + 1) : KoordYc(i) = KoordYc(i + 1) : dl(i) = dl(i + 1)
            Cka_Tryb(i) = Cka_Tryb(i + 1) : Cka_H(i) = Cka_H(i + 1) : Cka_Hat(i) = Cka_Hat(i + 1) : Pere_Ot(i) = Pere_Ot(i + 1)
            Profil.Otm_O(i) = Profil.Otm_O(i + 1)
            Profil.Ot_Zemli(i) = Profil.Ot_Zemli(i + 1)
            Profil.Opora_O(i) = Profil.Opora_O(i + 1)
            Profil.Ykl_Cka(i) = Profil.Ykl_Cka(i + 1)
        Next : KoordX(Nz + 1) = 0 : KoordXc(Nz + 1) = 0 : KoordY(Nz + 1) = 0 : KoordYc(Nz + 1) = 0
        KoordXc(nac) = KoordX(nac - 1) : KoordYc(nac) = KoordY(nac - 1)
        Ykl(nac - 1) = (oci(nac) - oci(nac - 1)) / dl(nac - 1)

        Call ОпредПривязок()
        ' Stores the new point count as a string in the user's application settings.
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str$(Nz))
        запись()
    End Sub

End Module
End Namespace
