' Writes the current profile to a text file and inserts a new point into the set of parallel
' per-point arrays. запись closes and reopens the handle in nom, then writes arrays, scalars and
' the DLOK table in a fixed order. Along the way it derives B_minProf, aa and BB from h, OHT and
' PAB, then closes the file and calls Write_Cka. Вставка_точки shifts the per-point arrays up one
' slot after position nac1 and fills the new slot, either by interpolation or, for metH 5, by
' stepping 0.02 from the previous point. It then recomputes short segment lengths in dl and the
' slopes in Ykl.
Partial Module Common5
    Sub запись()
        Dim I As Integer
        Dim J As Object

        ' Releases whatever handle nom held, so the following FreeFile call can hand out a fresh
        ' number for the output file.
        FileClose(nom)
        nom = FreeFile()

        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Output)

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
        ' hmax starts at -1e12 and hmin at +1e12, so the first h value replaces both extremes.
        Dim hmax As Double = -1000000000000.0#
        Dim hmin As Double = -hmax
        For I = 1 To Nz
            If hmax < h(I) Then hmax = h(I)
            If hmin > h(I) Then hmin = h(I)
            ' OHT values within 0.1 of zero count as unset and are skipped; other values can only
            ' lower hmin.
            If Math.Abs(OHT(I)) < 0.1 Then Continue For
            If hmin > OHT(I) Then hmin = OHT(I)
        Next
        ' Example: a lowest level of 100 gives hmin 85, B_minProf 86, and BB equal to hmax minus
        ' 85.
        hmin = hmin - 15.0#
        B_minProf = hmin + 1.0#
        BB = hmax - hmin
        aa = (PAB(Nz) + 23.0#)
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
        ' No entries below 1, and zero first entries of IG, ICTEC, IDOR and NCEC, are raised to 1
        ' before writing.
        For I=1 to Nz
        If No(I) < 1 Then No(I)=1 
        Next
        if IG(1) = 0 then IG(1) = 1 
        if ICTEC(1) = 0 then ICTEC(1) = 1 
        if IDOR(1) = 0 then IDOR(1) = 1 
        if NCEC(1) = 0 then NCEC(1) = 1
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

        ' Writes all 160 DLOK cells one per line, with the second index varying fastest; Str puts
        ' a leading space before non-negative numbers.
        For J  = 1 to 10
        For I = 1 to 16
        If DLOK(J, I) = 0 Then DLOK(J, I) = 0 
        PrintLine(nom, Str(DLOK(J, I)) )
        next
        next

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


        FileClose(nom)
        Write_Cka()
    End Sub

    ''' <summary>
    ''' metH selects the fill: 5 places a new point 0.02 from the previous one, 15 uses Priv_dob as
    ''' the offset, and 0 keeps the current prib. Any other value uses half of baza.
    ''' </summary>
    Sub Вставка_точки(metH%)
        Dim I%
        nac = nac1


        Nz = Nz + 1
        ' Copies run from the top index downward so that no value is overwritten before it is
        ' moved. Example: nac 3 with Nz 5 becoming 6 copies 5→6, 4→5, 3→4.
        For I = Nz To nac + 1 Step -1
            zagl(I) = zagl(I - 1)
            HHT(I) = HHT(I - 1)
            HAT(I) = HAT(I - 1)
            h(I) = h(I - 1)
            ont(I) = ont(I - 1)
            OKT(I) = OKT(I - 1)
            oci(I) = oci(I - 1)
            nt(I) = nt(I - 1)
            Ykl(I) = Ykl(I - 1)
            DDA(I) = DDA(I - 1)
            PAB(I) = PAB(I - 1)
            p1(I) = p1(I - 1)
            Nse(I) = Nse(I - 1)
            Ho(I) = Ho(I - 1)
            No(I) = No(I - 1)
            Dog(I) = Dog(I - 1)
            IDOR(I) = IDOR(I - 1)
            ICTEC(I) = ICTEC(I - 1)
            Cka_Tryb(I) = Cka_Tryb(I - 1)
            Cka_H(I) = Cka_H(I - 1)
            NOMKOL(I) = NOMKOL(I - 1)
            NOMPG(I) = NOMPG(I - 1)
            G(I) = G(I - 1)
            IG(I) = IG(I - 1)
            IZAK(I) = IZAK(I - 1)
            ILOT(I) = ILOT(I - 1)
            NOMCB(I) = NOMCB(I - 1)
            hgmin(I) = hgmin(I - 1)
            NCEC(I) = NCEC(I - 1)
            KoordXc(I) = KoordXc(I - 1)
            KoordX(I) = KoordX(I - 1)
            KoordYc(I) = KoordYc(I - 1)
            KoordY(I) = KoordY(I - 1)
            Otm_O(I) = Otm_O(I - 1)
            Ot_Zemli(I) = Ot_Zemli(I - 1)
            Opora_O(I) = Opora_O(I - 1)
            Ykl_Cka(I) = Ykl_Cka(I - 1)
        Next

        If metH = 5 Then
            GoTo 80
        End If

        ' The new slot sits just after nac. Some attributes come from its successor, which is the
        ' old next point; the others are reset to 0 or 1.
        I = nac + 1
        zagl(I) = 0.0#
        Ykl(I) = Ykl(I + 1)
        DDA(I) = 0.0#
        Ho(I) = 0.0#
        No(I) = 1
        IDOR(I) = IDOR(I + 1)
        ICTEC(I) = ICTEC(I + 1)
        Cka_Tryb(I) = Cka_Tryb(I + 1)
        Cka_H(I) = Cka_H(I + 1)
        NOMKOL(I) = 0
        NOMPG(I) = 0
        G(I) = G(I + 1)
        IG(I) = IG(I + 1)
        IZAK(I) = IZAK(I + 1)
        ILOT(I) = 0
        NOMCB(I) = 0
        hgmin(I) = hgmin(I + 1)
        NCEC(I) = NCEC(I + 1)


        If metH = 0 Then
        ElseIf metH <> 15 Then
            prib = baza * 0.5
        ElseIf metH = 15 Then
            prib = Priv_dob
        End If


        nac = nac + 1

        ' Linear interpolation between the neighbours nac-1 and nac+1 by the fraction prib/baza.
        ' Example: neighbours 100 and 110 with prib 5 and baza 10 give 105.
        h(nac) = h(nac - 1) + (h(nac + 1) - h(nac - 1)) / baza * prib
        HHT(nac) = HHT(nac - 1) + (HHT(nac + 1) - HHT(nac - 1)) / baza * prib
        HAT(nac) = HAT(nac - 1) + (HAT(nac + 1) - HAT(nac - 1)) / baza * prib
        ont(nac) = ont(nac - 1) + (ont(nac + 1) - ont(nac - 1)) / baza * prib
        OKT(nac) = OKT(nac - 1) + (OKT(nac + 1) - OKT(nac - 1)) / baza * prib
        oci(nac) = oci(nac - 1) + (oci(nac + 1) - oci(nac - 1)) / baza * prib
        Ykl(nac) = Ykl(nac - 1)
        ' Each point's KoordXc/KoordYc holds its predecessor's coordinates, so the new point and
        ' its successor are relinked here.
        KoordXc(nac) = KoordX(nac - 1)
        KoordX(nac) = KoordX(nac - 1) + (KoordX(nac + 1) - KoordX(nac - 1)) * prib / baza
        KoordXc(nac + 1) = KoordX(nac)
        KoordYc(nac) = KoordY(nac - 1)
        KoordY(nac) = KoordY(nac - 1) + (KoordY(nac + 1) - KoordY(nac - 1)) * prib / baza
        KoordYc(nac + 1) = KoordY(nac)

        GoTo 90


80:     '===== метод = 5
        ' ygol1 is used in radians by Math.Cos and Math.Sin.
        KoordX(Nz) = KoordX(Nz - 1) + 0.02 * Math.Cos(ygol1)
        KoordXc(Nz) = KoordX(Nz - 1)
        KoordYc(Nz) = KoordY(Nz - 1)
        KoordY(Nz) = KoordY(Nz - 1) + 0.02 * Math.Sin(ygol1)
        KoordYc(Nz + 1) = KoordY(Nz - 1)


90:     For I = 2 To Nz
            ' Lengths under 0.01 are treated as unset and rebuilt from the point and its stored
            ' predecessor coordinates. Example: (3,4) from (0,0) gives 5.
            If dl(I - 1) < 0.01 Then
                dl(I - 1) = Math.Sqrt((KoordX(I) - KoordXc(I)) ^ 2 + (KoordY(I) - KoordYc(I)) ^ 2)
            End If
        Next

        For I = 2 To Nz    'определяем уклоны участков
            ' Segments still shorter than 0.01 keep their old slope, so a zero length is never
            ' divided by.
            If dl(I - 1) >= 0.01 Then
                Ykl(I - 1) = (oci(I) - oci(I - 1)) / dl(I - 1)
            End If
        Next I

    End Sub

End Module
