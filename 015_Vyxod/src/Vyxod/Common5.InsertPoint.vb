' Inserts one point into the route held in parallel module-level arrays and fills in its data. The
' point count Nz grows, and every array is shifted up by one from index nac1+1. Except for method
' 5, the new point is placed between its neighbours at distance prib out of baza, and its values
' are interpolated linearly. For method 5, a short final point is added instead. Segment lengths
' and slopes are then refreshed before ОпредПривязок runs.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors

Imports System.Math

Namespace Vyxod
Partial Module Common5

	Public Sub Вставка_точки(metH As Integer)
		Dim i
		' Nz is incremented first so that the shift loop starts at the new last index.
		nac = nac1 : Nz += 1
		'Сдвигаем массивы, освобождая место для новой точки
		For i = Nz To nac + 1 Step -1
			' Moving from the top down means each element is read before it is overwritten. Slot
			' nac+1 ends up as a copy of point nac until it is filled below.
			zagl(i) = zagl(i - 1)
			HHT(i) = HHT(i - 1)
			HAT(i) = HAT(i - 1)
			h(i) = h(i - 1)
			ont(i) = ont(i - 1)
			OKT(i) = OKT(i - 1)
			oci(i) = oci(i - 1)
			nt(i) = nt(i - 1)
			Ykl(i) = Ykl(i - 1)
			DDA(i) = DDA(i - 1)
			PAB(i) = PAB(i - 1)
			p1(i) = p1(i - 1)
			Nse(i) = Nse(i - 1)
			Ho(i) = Ho(i - 1)
			No(i) = No(i - 1)
			Dog(i) = Dog(i - 1)
			IDOR(i) = IDOR(i - 1)
			ICTEC(i) = ICTEC(i - 1)
			Cka_Tryb(i) = Cka_Tryb(i - 1)
			Cka_H(i) = Cka_H(i - 1)
			NOMKOL(i) = NOMKOL(i - 1)
			NOMPG(i) = NOMPG(i - 1)
			G(i) = G(i - 1)
			IG(i) = IG(i - 1)
			IZAK(i) = IZAK(i - 1)
			ILOT(i) = ILOT(i - 1)
			NOMCB(i) = NOMCB(i - 1)
			hgmin(i) = hgmin(i - 1)
			NCEC(i) = NCEC(i - 1)
			KoordXc(i) = KoordXc(i - 1)
			KoordX(i) = KoordX(i - 1)
			KoordYc(i) = KoordYc(i - 1)
			KoordY(i) = KoordY(i - 1)
			Otm_O(i) = Otm_O(i - 1)
			Ot_Zemli(i) = Ot_Zemli(i - 1)
			Opora_O(i) = Opora_O(i - 1)
			Ykl_Cka(i) = Ykl_Cka(i - 1)
		Next i
		'Задаем параметры вставленной точки
		If metH <> 5 Then 'Если метод не 5 
			' Values taken from i+1 come from the point that followed the insertion place before
			' the shift.
			i = nac + 1
			zagl(i) = 0
			Ykl(i) = Ykl(i + 1)
			DDA(i) = 0
			Ho(i) = 0
			No(i) = 2001
			IDOR(i) = IDOR(i + 1)
			ICTEC(i) = ICTEC(i + 1)
			Cka_Tryb(i) = Cka_Tryb(i + 1)
			Cka_H(i) = Cka_H(i + 1)
			NOMKOL(i) = 0
			NOMPG(i) = 0
			G(i) = G(i + 1)
			IG(i) = IG(i + 1)
			IZAK(i) = IZAK(i + 1)
			ILOT(i) = 0
			NOMCB(i) = 0
			hgmin(i) = hgmin(i + 1)
			NCEC(i) = NCEC(i + 1)

			'Устанавливаем новые координаты и характеристики для добавленной точки
			If metH <> 0 Then

				' prib is the offset from the previous point. When metH is 0, prib keeps its
				' current value.
				If metH <> 15 Then prib = baza * 0.5
				If metH = 15 Then prib = Priv_dob

			End If
			' nac now addresses the new point, so nac-1 and nac+1 are its neighbours.
			nac += 1

			'Интерполируем характеристики и координаты новой точки
			h(nac) = h(nac - 1) + (h(nac + 1) - h(nac - 1)) / baza * prib
			' For example, with neighbours of 10 and 14, baza 20 and prib 10, the result is 10 +
			' 4/20*10 = 12.
			HHT(nac) = HHT(nac - 1) + (HHT(nac + 1) - HHT(nac - 1)) / baza * prib
			HAT(nac) = HAT(nac - 1) + (HAT(nac + 1) - HAT(nac - 1)) / baza * prib
			ont(nac) = ont(nac - 1) + (ont(nac + 1) - ont(nac - 1)) / baza * prib
			OKT(nac) = OKT(nac - 1) + (OKT(nac + 1) - OKT(nac - 1)) / baza * prib
			oci(nac) = oci(nac - 1) + (oci(nac + 1) - oci(nac - 1)) / baza * prib
			Ykl(nac) = Ykl(nac - 1)
			' The Xc and Yc arrays hold each point's segment start. Rewriting the next point's
			' start keeps both segments chained through the new point.
			KoordXc(nac) = KoordX(nac - 1)
			KoordX(nac) = KoordXc(nac) + (KoordX(nac + 1) - KoordXc(nac)) * prib / baza
			KoordXc(nac + 1) = KoordX(nac)
			KoordYc(nac) = KoordY(nac - 1)
			KoordY(nac) = KoordYc(nac) + (KoordY(nac + 1) - KoordYc(nac)) * prib / baza
			KoordYc(nac + 1) = KoordY(nac)

		Else
			'Если ведется обработка по методу 5 новая последняя точка добавляется
			KoordX(Nz) = KoordX(Nz - 1) + 0.02 * Cos(ygol1)
			' The new last point lies 0.02 along angle ygol1 from point Nz-1.
			KoordXc(Nz) = KoordX(Nz - 1)
			KoordYc(Nz) = KoordY(Nz - 1)
			KoordY(Nz) = KoordY(Nz - 1) + 0.02 * Sin(ygol1)
			KoordYc(Nz + 1) = KoordY(Nz - 1)
		End If

		For j = 2 To Nz
			' Any length under 0.01 is recomputed as the distance from the segment start to the
			' point.
			If dl(j - 1) < 0.01 Then dl(j - 1) = Sqrt((KoordX(j) - KoordXc(j)) ^ 2 + (KoordY(j) - KoordYc(j)) ^ 2)
		Next
		For j = 2 To Nz
			' Segments still shorter than 0.01 keep their old Ykl, which avoids a near-zero
			' divisor.
			If dl(j - 1) >= 0.01 Then Ykl(j - 1) = (oci(j) - oci(j - 1)) / dl(j - 1)
		Next
		ОпредПривязок()
	End Sub
End Module
End Namespace
