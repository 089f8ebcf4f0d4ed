' Inserts one point into a set of parallel per-point arrays at index nac1+1, shifting later points
' up by one and raising the count Nz. In most modes the new point takes fixed defaults or copies
' from its right neighbour, and its heights and coordinates are linearly interpolated at distance
' prib along a segment of length baza. Mode 5 instead places point Nz 0.02 away from the previous
' point in direction ygol1. Segment lengths and slopes are then refreshed, and ОпредПривязок is
' called last.
Namespace Z_Vyxod
Partial Module Common5
    Public Sub Вставка_точки(ByVal metH As Integer)
        Dim uu

        nac = nac1
        Nz = Nz + 1

        ' Runs downward so each element is copied before its slot is overwritten; when nac1+1
        ' equals the new Nz, nothing is shifted.
        For uu = Nz To nac + 1 Step -1

            zagl(uu) = zagl(uu - 1)
            HHT(uu) = HHT(uu - 1)
            HAT(uu) = HAT(uu - 1)
            h(uu) = h(uu - 1)
            ont(uu) = ont(uu - 1)
            OKT(uu) = OKT(uu - 1)
            oci(uu) = oci(uu - 1)
            nt(uu) = nt(uu - 1)
            Ykl(uu) = Ykl(uu - 1)
            DDA(uu) = DDA(uu - 1)
            PAB(uu) = PAB(uu - 1)
            p1(uu) = p1(uu - 1)
            Nse(uu) = Nse(uu - 1)
            Ho(uu) = Ho(uu - 1)
            No(uu) = No(uu - 1)
            Dog(uu) = Dog(uu - 1)
            IDOR(uu) = IDOR(uu - 1)
            ICTEC(uu) = ICTEC(uu - 1)
            Cka_Tryb(uu) = Cka_Tryb(uu - 1)
            Cka_H(uu) = Cka_H(uu - 1)
            NOMKOL(uu) = NOMKOL(uu - 1)
            NOMPG(uu) = NOMPG(uu - 1)
            G(uu) = G(uu - 1)
            IG(uu) = IG(uu - 1)
            IZAK(uu) = IZAK(uu - 1)
            ILOT(uu) = ILOT(uu - 1)
            NOMCB(uu) = NOMCB(uu - 1)
            hgmin(uu) = hgmin(uu - 1)
            NCEC(uu) = NCEC(uu - 1)
            KoordXc(uu) = KoordXc(uu - 1)
            KoordX(uu) = KoordX(uu - 1)
            KoordYc(uu) = KoordYc(uu - 1)
            KoordY(uu) = KoordY(uu - 1)

            '-------------Профиль русла
            Otm_O(uu) = Otm_O(uu - 1)
            Ot_Zemli(uu) = Ot_Zemli(uu - 1)
            Opora_O(uu) = Opora_O(uu - 1)
            Ykl_Cka(uu) = Ykl_Cka(uu - 1)

        Next
        ' .................................................
        If metH <> 5 Then
            ' Index uu+1 now holds the point that used to stand at this index, so the copied
            ' fields come from the point just after the gap.
            uu = nac + 1
            zagl(uu) = 0.0
            Ykl(uu) = Ykl(uu + 1)
            DDA(uu) = 0.0
            Ho(uu) = 0.0
            No(uu) = 2001
            IDOR(uu) = IDOR(uu + 1)
            ICTEC(uu) = ICTEC(uu + 1)
            Cka_Tryb(uu) = Cka_Tryb(uu + 1)
            Cka_H(uu) = Cka_H(uu + 1)
            NOMKOL(uu) = "0"
            NOMPG(uu) = 0
            G(uu) = G(uu + 1)
            IG(uu) = IG(uu + 1)
            IZAK(uu) = IZAK(uu + 1)
            ILOT(uu) = 0
            NOMCB(uu) = 0
            hgmin(uu) = hgmin(uu + 1)
            NCEC(uu) = NCEC(uu + 1)

            ' ..........................................................
            Select Case metH
                Case 0
                Case 15

                Case Else
                    prib = baza / 2
            End Select

            If metH = 15 Then prib = Priv_dob
            ' .................................................
            nac = nac + 1

            ' This is linear interpolation at the fraction prib/baza: with baza 10, prib 5,
            ' h(nac-1) 100 and h(nac+1) 110, h(nac) becomes 105.
            h(nac) = h(nac - 1) + (h(nac + 1) - h(nac - 1)) / baza * prib
            HHT(nac) = HHT(nac - 1) + (HHT(nac + 1) - HHT(nac - 1)) / baza * prib
            HAT(nac) = HAT(nac - 1) + (HAT(nac + 1) - HAT(nac - 1)) / baza * prib
            ont(nac) = ont(nac - 1) + (ont(nac + 1) - ont(nac - 1)) / baza * prib
            OKT(nac) = OKT(nac - 1) + (OKT(nac + 1) - OKT(nac - 1)) / baza * prib
            oci(nac) = oci(nac - 1) + (oci(nac + 1) - oci(nac - 1)) / baza * prib
            Ykl(nac) = Ykl(nac - 1)
            ' The c-suffixed arrays hold a segment's start point, so the new segment starts where
            ' the previous one ends, and the following segment now starts at the new point.
            KoordXc(nac) = KoordX(nac - 1)
            KoordX(nac) = KoordXc(nac) + (KoordX(nac + 1) - KoordXc(nac)) * prib / baza
            KoordXc(nac + 1) = KoordX(nac)
            KoordYc(nac) = KoordY(nac - 1)
            KoordY(nac) = KoordYc(nac) + (KoordY(nac + 1) - KoordYc(nac)) * prib / baza
            KoordYc(nac + 1) = KoordY(nac)

        Else

            ' This branch sets only coordinates; no other field of point Nz is assigned here.
            KoordX(Nz) = KoordX(Nz - 1) + 0.02 * Math.Cos(ygol1)
            KoordXc(Nz) = KoordX(Nz - 1)
            KoordYc(Nz) = KoordY(Nz - 1)
            KoordY(Nz) = KoordY(Nz - 1) + 0.02 * Math.Sin(ygol1)
            KoordYc(Nz + 1) = KoordY(Nz - 1)
        End If

        ' .................................................

        For ss = 2 To Nz
            ' A length under 0.01 is treated as not yet known and is recomputed as the distance
            ' between the segment's start and end coordinates.
            If dl(ss - 1) < 0.01 Then dl(ss - 1) = Math.Sqrt((KoordX(ss) - KoordXc(ss)) ^ 2 +
                                                          (KoordY(ss) - KoordYc(ss)) ^ 2)
        Next


        ' Slope is the rise of oci divided by segment length; segments still shorter than 0.01
        ' keep their earlier Ykl, which avoids dividing by zero.
        For ss = 2 To Nz
            If dl(ss - 1) >= 0.01 Then Ykl(ss - 1) = (oci(ss) - oci(ss - 1)) / dl(ss - 1)
        Next

        ОпредПривязок()


    End Sub

End Module
End Namespace
