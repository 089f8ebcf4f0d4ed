' Inserts a point after index nac1 into the parallel per-point arrays, shifting later entries up
' one slot and increasing Nz. Unless metH is 5, the new point's elevations and coordinates are
' interpolated linearly between its neighbours, at the midpoint or at distance Priv_dob when metH
' is 15. With metH 5, the last point is instead placed 0.02 units along angle ygol1 from the point
' before it.
Option Strict Off
Option Explicit On

Partial Module Common5
    Public Sub Вставка_точки(ByVal metH)

        '*** ПРОВЕРЕНО

        Dim Length As Double
        Dim tochn As Double
        Dim i, n As Object

        ' Length is taken before shifting, between points nac and nac+1, and is the divisor below,
        ' so these points must not coincide.
        Massivy.nac = nac1

        'Определение длины линии между ближайшими точками до вставки новой

        Length = Math.Sqrt((KoordX(nac) - KoordX(nac + 1)) ^ 2 + (KoordY(nac) - KoordY(nac + 1)) ^ 2)

        Nz = Nz + 1 ''Увеличение количества точек

        'Создание дополнительного места для новой точки

        For i = 0 To Nz - (nac + 1)

            ' n runs from Nz down to nac+1, so each value is moved before it is overwritten.
            ' Afterwards slot nac+1 duplicates point nac and the old point nac+1 sits at nac+2.
            n = Nz - i

            zagl(n) = zagl(n - 1)
            HHT(n) = HHT(n - 1)
            HAT(n) = HAT(n - 1)

            h(n) = h(n - 1)
            ont(n) = ont(n - 1)
            OKT(n) = OKT(n - 1)
            oci(n) = oci(n - 1)
            ' Point numbers are set to the new index rather than copied.
            nt(n) = n
            Ykl(n) = Ykl(n - 1)
            DDA(n) = DDA(n - 1)
            PAB(n) = PAB(n - 1)
            p1(n) = p1(n - 1)
            NSE(n) = NSE(n - 1)
            Ho(n) = Ho(n - 1)
            No(n) = No(n - 1)
            DOG(n) = DOG(n - 1)
            IDOR(n) = IDOR(n - 1)
            ICTEC(n) = ICTEC(n - 1)
            Cka_Tryb(n) = Cka_Tryb(n - 1)
            Cka_H(n) = Cka_H(n - 1)
            NOMKOL(n) = NOMKOL(n - 1)
            NOMPG(n) = NOMPG(n - 1)
            G(n) = G(n - 1)
            IG(n) = IG(n - 1)
            IZAK(n) = IZAK(n - 1)
            ILOT(n) = ILOT(n - 1)
            NOMCB(n) = NOMCB(n - 1)
            hgmin(n) = hgmin(n - 1)
            NCEC(n) = NCEC(n - 1)
            KoordXc(n) = KoordXc(n - 1)
            KoordX(n) = KoordX(n - 1)
            KoordYc(n) = KoordYc(n - 1)
            KoordY(n) = KoordY(n - 1)
            Otm_O(n) = Otm_O(n - 1)
            Ot_Zemli(n) = Ot_Zemli(n - 1)
            Opora_O(n) = Opora_O(n - 1)
            Ykl_Cka(n) = Ykl_Cka(n - 1)
        Next
        ' Mode 5 keeps the shifted copies and only sets end coordinates.
        If metH = 5 Then ''Расчет отметок новой точки
        Else
            ' Fields are reset or taken from the following point, the old nac+1.
            n = nac + 1 ''Новая точка

            zagl(n) = 0 ''Явно
            Ykl(n) = Ykl(n + 1) ''Явно
            DDA(n) = 0 ''Явно
            Ho(n) = 0   ''Начальные значения - ноль
            No(n) = 1  ''Начальные значения - 1
            IDOR(n) = IDOR(n + 1) ''Явно
            ICTEC(n) = ICTEC(n + 1) ''Явно
            Cka_Tryb(n) = Cka_Tryb(n + 1) ''Явно
            Cka_H(n) = Cka_H(n + 1) ''Явно
            NOMKOL(n) = 0 ''Начальные значения - ноль
            NOMPG(n) = 0 ''Начальные значения - ноль
            G(n) = G(n + 1) ''Явно
            IG(n) = IG(n + 1) ''Явно
            IZAK(n) = IZAK(n + 1) ''Явно
            ILOT(n) = 0 ''Начальные значения - ноль
            NOMCB(n) = 0 ''Начальные значения - ноль
            hgmin(n) = hgmin(n + 1) ''Явно
            NCEC(n) = NCEC(n + 1) ''Явно


            ' tochn is the distance from the previous point along the segment.
            If metH <> 15 Then tochn = Length / 2
            If metH = 15 Then tochn = Priv_dob

            nac = nac + 1

            ' Example: with Length 10, tochn 5, h 100 before and 104 after, h becomes 100 + 4/10*5
            ' = 102.
            h(nac) = h(nac - 1) + (h(nac + 1) - h(nac - 1)) / Length * tochn
            HHT(nac) = HHT(nac - 1) + (HHT(nac + 1) - HHT(nac - 1)) / Length * tochn
            HAT(nac) = HAT(nac - 1) + (HAT(nac + 1) - HAT(nac - 1)) / Length * tochn
            ont(nac) = ont(nac - 1) + (ont(nac + 1) - ont(nac - 1)) / Length * tochn
            h(nac) = h(nac - 1) + (h(nac + 1) - h(nac - 1)) / Length * tochn
            h(nac) = h(nac - 1) + (h(nac + 1) - h(nac - 1)) / Length * tochn
            OKT(nac) = OKT(nac - 1) + (OKT(nac + 1) - OKT(nac - 1)) / Length * tochn
            oci(nac) = oci(nac - 1) + (oci(nac + 1) - oci(nac - 1)) / Length * tochn

            Ykl(nac) = Ykl(nac - 1)

            ' A point's Xc and Yc hold the previous point's coordinates, so the following point is
            ' updated too.
            KoordXc(nac) = KoordX(nac - 1)

            KoordX(nac) = KoordX(nac - 1) + (KoordX(nac + 1) - KoordX(nac - 1)) * tochn / Length
            KoordXc(nac + 1) = KoordX(nac)

            KoordYc(nac) = KoordY(nac - 1)
            KoordY(nac) = KoordY(nac - 1) + (KoordY(nac + 1) - KoordY(nac - 1)) * tochn / Length
            KoordYc(nac + 1) = KoordY(nac)
            Exit Sub
        End If
        KoordX(Nz) = KoordX(Nz - 1) + 0.02 * Math.Cos(ygol1)
        KoordXc(Nz) = KoordX(Nz - 1)
        KoordYc(Nz) = KoordY(Nz - 1)
        KoordY(Nz) = KoordY(Nz - 1) + 0.02 * Math.Sin(ygol1)
        KoordYc(Nz + 1) = KoordY(Nz - 1)
    End Sub

End Module
