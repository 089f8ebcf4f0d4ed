' These two procedures work on a trench profile held in shared module-level arrays, indexed from 1
' to Nz. запись writes the profile to a text file made from DirR, Names and the extension ".fl1":
' first scalars, then arrays through запR/запi/запs, then the DLOK block. It ends by calling
' Write_Cka. Вставка_точки inserts a point after index nac1 by shifting every array up one slot
' and filling the new slot by copying or by interpolation. It then recomputes segment lengths and
' slopes and calls Profi_v.ОпредПривязок. The order of writes in запись fixes the file layout.
Option Compare Text

Partial Module Common5

    Sub запись()                              'записать профиль границ траншеи точки 6,7,8 в файл 

Dim i1 As Integer

            ' Release whatever file the old handle still holds before FreeFile picks a fresh
            ' number; OpenMode.Output then truncates any existing file.
            FileClose(nom)
            nom = FreeFile()
            FileOpen(nom, DirR & Names & ".fl1", OpenMode.Output)
        ' ГРАНИЦА ТРАНШЕИ ПО ПЛАНУ
            запR(Xb, 999)
            запR(Xhh, 999)
            запR(zagl, 999)

        If Nz = 0 Then Nz = 0
        PrintLine(nom, Nz)
        If AX = 0 Then AX = 0
        PrintLine(nom, AX)

        If Kpr = 0 Then Kpr = 0
        PrintLine(nom, Kpr)

        If Koltp = 0 Then Koltp = 0
        PrintLine(nom, Koltp)
        If A = 0 Then A = 0
        PrintLine(nom, A)
        Dim hmax, hmin As Double
        ' The bounds start at ∓10^12, so the first point sets both. OHT values with magnitude
        ' under 0.1 are skipped by the GoTo, so they count as absent and do not drag hmin to zero.
        hmax = -10 ^ 12
        hmin = -hmax
        For i1 = 1 To Nz
            If hmax < h(i1) Then hmax = h(i1)
            If hmin > h(i1) Then hmin = h(i1)
            If System.Math.Abs(OHT(i1)) < 0.1 Then GoTo 111
            If hmin > OHT(i1) Then hmin = OHT(i1)
111:
        Next i1
        ' Example: h = 100 and 105, OHT = 0 and 98 give hmax 105 and hmin 98, then hmin 83,
        ' B_minProf 84 and BB 22.
        hmin = hmin - 15
        B_minProf = hmin + 1
        BB = hmax - hmin
        ' aa is the last point's PAB plus a margin of 23.
        aa = PAB(Nz) + 23
        If B_minProf = 0 Then B_minProf = 0
        PrintLine(nom, B_minProf)
        If aa = 0 Then aa = 0
        PrintLine(nom, aa)
        If BB = 0 Then BB = 0
        PrintLine(nom, BB)
        запR(HHT, 999)
        запR(HAT, 999)
        запR(h, 999)
        запR(ont, 999)
        запR(OKT, 999)
        запR(dl, 999)

        запi(nt, 999)
        запR(Ykl, 999)
        запR(DLYS, 999)
        запR(Dog, 999)
        запR(DDA, 999)
        запR(ADL, 999)
        запR(PAB, 999)
        запi(Nse, 999)

        запR(Ho, 999)
        Dim j As Integer
        ' Before writing, No values below 1 are raised to 1, and zero first elements of IG, ICTEC,
        ' IDOR and NCEC become 1.
        For j = 1 To Nz
            If No(j) < 1 Then No(j) = 1
        Next j
        If IG(1) = 0 Then IG(1) = 1
        If ICTEC(1) = 0 Then ICTEC(1) = 1
        If IDOR(1) = 0 Then IDOR(1) = 1
        If NCEC(1) = 0 Then NCEC(1) = 1
        запi(No, 999)
        запi(IDOR, 999)
        запi(ICTEC, 999)
        запs(NOMKOL, 999)
        запi(NOMPG, 999)
        запR(G, 999)
        запi(IG, 999)
        запi(IZAK, 999)
        запi(ILOT, 999)
        запi(NOMCB, 999)
        запR(hgmin, 999)
        запi(NCEC, 999)

        Dim i As Object
        Dim k As Integer

        ' DLOK is written as a 10×16 block, row by row, one Str$ value per line.
        For i = 1 To 10
            For k = 1 To 16
                If DLOK(i, k) = 0 Then DLOK(i, k) = 0
                PrintLine(nom, Str$(DLOK(i, k)))
            Next k
            Next i
        PrintLine(nom, hgm)
        PrintLine(nom, hbm)
        запR(oci, 999)
        запR(KoordXc, 999)
        запR(KoordYc, 999)
            запR(KoordX, 999)
            запR(KoordY, 999)

        запR(Cka_Tryb, 999)
        запR(Cka_H, 999)
        запR(Cka_Hat, 999)
        запR(Pere_Ot, 999)
        ' The file is closed before Write_Cka runs.
        FileClose(nom)
        Write_Cka()
    End Sub

    Sub Вставка_точки(ByVal metH As Integer)
        'metH = 0-Обычная вставка, 1-планировка, 2-кювет, 3-осевая, 4-кавальер, 5-резерв, 6-автотранспорт, 7-резерв по оси, 9-Резерв из Реки, 14-удаление точки, 15-новая вставка точки
        Dim kr As Object
        Dim j As Integer

        ' The new point goes into slot nac+1, and Nz grows by one.
        nac = nac1
        Nz = Nz + 1
        ' The loop runs downward so each value moves before its source slot is overwritten.
        ' Example: Nz 5→6 with nac 3 copies slots 5,4,3 into 6,5,4, so slot 4 starts as a copy of
        ' point 3.
        For kr = Nz To nac + 1 Step -1
            zagl(kr) = zagl(kr - 1) 'наименование точки
            HHT(kr) = HHT(kr - 1) 'Высотная отметка Исходная
            HAT(kr) = HAT(kr - 1) 'Высотная отметка _A: Предыдущая вычисленная или присвоенная 
            h(kr) = h(kr - 1) 'Проектная Высотная отметка 
            ont(kr) = ont(kr - 1) 'проектный уклон
            OKT(kr) = OKT(kr - 1)
            oci(kr) = oci(kr - 1)
            nt(kr) = nt(kr - 1)
            Ykl(kr) = Ykl(kr - 1)
            DDA(kr) = DDA(kr - 1) 'Расстояние Расчетная величина, накапливается по мере обработки точки от начальной точки до конечной
            PAB(kr) = PAB(kr - 1)
            p1(kr) = p1(kr - 1)
            Nse(kr) = Nse(kr - 1)
            Ho(kr) = Ho(kr - 1)
            No(kr) = No(kr - 1)
            Dog(kr) = Dog(kr - 1)
            IDOR(kr) = IDOR(kr - 1)
            ICTEC(kr) = ICTEC(kr - 1)
            Cka_Tryb(kr) = Cka_Tryb(kr - 1)
            Cka_H(kr) = Cka_H(kr - 1)
            NOMKOL(kr) = NOMKOL(kr - 1)
            NOMPG(kr) = NOMPG(kr - 1)
            G(kr) = G(kr - 1)
            IG(kr) = IG(kr - 1)
            IZAK(kr) = IZAK(kr - 1)
            ILOT(kr) = ILOT(kr - 1)
            NOMCB(kr) = NOMCB(kr - 1)
            hgmin(kr) = hgmin(kr - 1)
            NCEC(kr) = NCEC(kr - 1)
            KoordXc(kr) = KoordXc(kr - 1)
            KoordX(kr) = KoordX(kr - 1)
            KoordYc(kr) = KoordYc(kr - 1)
            KoordY(kr) = KoordY(kr - 1)
            Otm_O(kr) = Otm_O(kr - 1)
            Ot_Zemli(kr) = Ot_Zemli(kr - 1)
            Opora_O(kr) = Opora_O(kr - 1)
            Ykl_Cka(kr) = Ykl_Cka(kr - 1)
        Next kr

        ' Mode 5 puts the last point 0.02 from its predecessor along angle ygol1. The Xc/Yc arrays
        ' hold each segment's start coordinates.
        If metH = 5 Then
            KoordX(Nz) = KoordX(Nz - 1) + 0.02 * Math.Cos(ygol1)
            KoordXc(Nz) = KoordX(Nz - 1)
            KoordYc(Nz) = KoordY(Nz - 1)
            KoordY(Nz) = KoordY(Nz - 1) + 0.02 * Math.Sin(ygol1)
            KoordYc(Nz + 1) = KoordY(Nz - 1)
        Else

            ' Other modes clear the new slot's identifiers and copy its attributes from the
            ' following point, which is the one originally at nac+1.
            kr = nac + 1  ' обнуление и освежение новой вставки точки
            zagl(kr) = 0 'наименование точки
            Ykl(kr) = Ykl(kr + 1)
            DDA(kr) = 0 'Расстояние Расчетная величина, накапливается по мере обработки точки от начальной точки до конечной
            Ho(kr) = 0
            No(kr) = 1
            IDOR(kr) = IDOR(kr + 1)
            ICTEC(kr) = ICTEC(kr + 1)
            Cka_Tryb(kr) = Cka_Tryb(kr + 1)
            Cka_H(kr) = Cka_H(kr + 1)
            NOMKOL(kr) = "0"
            NOMPG(kr) = 0
            G(kr) = G(kr + 1)
            IG(kr) = IG(kr + 1)
            IZAK(kr) = IZAK(kr + 1)
            ILOT(kr) = 0
            NOMCB(kr) = 0
            hgmin(kr) = hgmin(kr + 1)
            NCEC(kr) = NCEC(kr + 1)


            ' Mode 0 keeps the current prib. Mode 15 uses Priv_dob, and the other modes use half
            ' of baza.
            If metH = 0 Then
            Else
                If metH <> 15 Then prib = baza * 0.5
                If metH = 15 Then prib = Priv_dob
            End If
            'Вставка точки
            nac = nac + 1
            ' Linear interpolation at fraction prib/baza. Example: neighbours 100 and 110, baza
            ' 20, prib 10 give 105.
            h(nac) = h(nac - 1) + (h(nac + 1) - h(nac - 1)) / baza * prib
            HHT(nac) = HHT(nac - 1) + (HHT(nac + 1) - HHT(nac - 1)) / baza * prib
            HAT(nac) = HAT(nac - 1) + (HAT(nac + 1) - HAT(nac - 1)) / baza * prib
            ont(nac) = ont(nac - 1) + (ont(nac + 1) - ont(nac - 1)) / baza * prib
            OKT(nac) = OKT(nac - 1) + (OKT(nac + 1) - OKT(nac - 1)) / baza * prib
            oci(nac) = oci(nac - 1) + (oci(nac + 1) - oci(nac - 1)) / baza * prib
            Ykl(nac) = Ykl(nac - 1)
            ' The new point starts where the previous one ends, and the next segment now starts at
            ' the new point.
            KoordXc(nac) = KoordX(nac - 1)
            KoordX(nac) = KoordXc(nac) + (KoordX(nac + 1) - KoordXc(nac)) * prib / baza
            KoordXc(nac + 1) = KoordX(nac)
            KoordYc(nac) = KoordY(nac - 1)
            KoordY(nac) = KoordYc(nac) + (KoordY(nac + 1) - KoordYc(nac)) * prib / baza
            KoordYc(nac + 1) = KoordY(nac)
        End If

        ' Only lengths under 0.01 are recomputed from their segment's endpoints. dl(j-1) belongs
        ' to point j.
        For j = 2 To Nz

            If dl(j - 1) < 0.01 Then dl(j - 1) = Math.Sqrt((KoordX(j) - KoordXc(j)) ^ 2 + (KoordY(j) - KoordYc(j)) ^ 2)
        Next j
        For j = 2 To Nz
            ' Example: oci going from 10 to 12 over dl 40 gives slope 0.05. Segments shorter than
            ' 0.01 keep their old slope.
            If dl(j - 1) >= 0.01 Then Ykl(j - 1) = (oci(j) - oci(j - 1)) / dl(j - 1)
        Next j
        ' Called only after all arrays and slopes are consistent again.
        Profi_v.ОпредПривязок()
    End Sub

End Module
