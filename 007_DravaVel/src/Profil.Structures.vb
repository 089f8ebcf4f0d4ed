' Draws structures and a dimension chain onto a profile in the drawing's model space. сооружения
' first calls сооружения_ввод, which fills the parallel *_co arrays and Nto_c from a text file.
' Each record is then drawn as an outlined, solid-hatched rectangle tied to a row K of the shared
' PAB, OKT, h and DLOK arrays, plus a small marker box at that row. Привязка separately walks rows
' NaCris+1 to Konris and draws tick-marked segments labelled with dl. Drawing coordinates are
' profile values multiplied by 10.
Option Strict Off
Option Explicit On

Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Colors
Imports Teigha.Geometry
Imports System.Math
Imports OdaX
Partial Module Profil
	
	Public Sub сооружения_ввод()
		Dim k As Object, i As Integer
		' A missing file skips reading, so k stays unset and Nto_c ends as -1, which makes the
		' drawing loop run no times.
		If Dir(DirR & Names & "_сооруж.txt") = "" Then
		Else
			FileOpen(1, DirR & Names & "_сооруж.txt", OpenMode.Input)
			
			For i = 0 To 11	 'пропустить заголовки
				LineInput(1)
			Next i
			k = 0
			' Each record is ten value lines followed by one separator line, stored at the same
			' index k in every *_co array.
			Do While EOF(1) = False
				nt_co(k) = LineInput(1)
				Haim_co(k) = LineInput(1)
				Kol_co(k) = LineInput(1)
				Forma_co(k) = LineInput(1)
				Luk_co(k) = LineInput(1)
				Dl_co(k) = LineInput(1)
				Sir_co(k) = LineInput(1)
				Lev_dl_co(k) = LineInput(1)
				Lev_sir_co(k) = LineInput(1)
				Glyb_co(k) = LineInput(1)
				k = k + 1
				LineInput(1)
			Loop
			FileClose(1)
		End If
		' Nto_c holds the last filled index, not the count, because k was already advanced past
		' the final record.
		k = k - 1
		Nto_c = k
	End Sub
	Public Sub сооружения()
	'Glyb - глубина от уровня земли до верха начального отверстия 
	'Forma 1 - прямоугольное отверстие
	
	'Haim - высоты перекрытия от начала стройплощадки (от столбика с меткой) 
	'Kol - количество пролетов начальное 
	'Sir - ширина пролетов 
	'dl - длина участка
		Call сооружения_ввод()
		Dim nt, Hb3, Nk, K, d() As Object
		Dim patternType As Long, isAssociative As Boolean
		patternType = 0
		isAssociative = True
	
		Nk = Nto_c
		ReDim d(3)
		For nt = 0 To Nk
			K = nt_co(nt)	 'Номер строки вдоль трубы
			' The left edge sits Lev_dl_co*0.001*AX before the row position. For example, PAB=100,
			' Lev_dl_co=500, Dl_co=2000, AX=1 gives a left x of 995 here and a right x of 1015
			' below.
			Tw1(0) = (PAB(K) - Lev_dl_co(nt) * 0.001 * AX) * 10
			Tw1(1) = (OKT(K) - DLOK(Nse(K), 1) * 0.5 + dkah - 1) * 10  'Интерполяция высоты от глядь
			Tw2(0) = Tw1(0)
			Tw2(1) = (h(K) - 0.8 + dkah) * 10
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 40
			lineLi.Color = Color_gen
	'Сплошная прямоугольная труба
			tw3(0) = Tw1(0) + 0.1
			tw3(1) = Tw1(1) +0.1
			tw4(0) = Tw2(0) + 0.1
			tw4(1) = Tw2(1) -0.1
			d(0) =ThisDrawing.ModelSpace.AddLine(tw3, tw4)
			Tw1(0) = (PAB(K) + (Dl_co(nt) - Lev_dl_co(nt)) * 0.001 * AX) * 10
			Tw1(1) = Tw2(1)
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 40
			lineLi.Color = Color_gen
			tw3(0) = Tw1(0) - 0.1
			tw3(1) = Tw1(1) - 0.1
			tw4(0) = Tw2(0) + 0.1
			tw4(1) = Tw2(1) - 0.1
			d(1) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
			Tw2(0) = Tw1(0)
			Tw2(1) = Tw1(1)
			Tw1(0) = (PAB(K) + (Dl_co(nt) - Lev_dl_co(nt)) * 0.001 * AX) * 10
			Tw1(1) = (OKT(K) - DLOK(Nse(K), 1) * 0.5 + dkah - 1) * 10 'Интерполяция высоты от глядь
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 40
			lineLi.Color = Color_gen
			tw3(0) = Tw1(0) - 0.1
			tw3(1) = Tw1(1) + 0.1
			tw4(0) = Tw2(0) - 0.1
			tw4(1) = Tw2(1) - 0.1
			d(2) =ThisDrawing.ModelSpace.AddLine(tw3, tw4)
			Tw2(0) = (PAB(K) - Lev_dl_co(nt) * 0.001 * AX) * 10
			Tw2(1) = (OKT(K) - DLOK(Nse(K), 1) * 0.5 + dkah - 1) * 10
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 40
			lineLi.Color = Color_gen
			tw3(0) = Tw1(0) - 0.1
			tw3(1) = Tw1(1) + 0.1
			tw4(0) = Tw2(0) + 0.1
			tw4(1) = Tw2(1) + 0.1
			d(3) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
			' The hatch takes Color while the outline lines take Color_gen.
			Hb3 = ThisDrawing.ModelSpace.AddHatch(patternType, "Solid", isAssociative)
			Hb3.AppendOuterLoop(d)
			Hb3.Color = Color
			' This draws a box AX wide, centred on PAB(K), from h(K)+dkah down 0.8.
			Tw1(0) = (PAB(K) - 0.5 * AX) * 10
			Tw1(1) = (h(K) + dkah) * 10
			Tw2(0) = (PAB(K) + 0.5 * AX) * 10
			Tw2(1) = Tw1(1)
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 40
			lineLi.Color = Color_gen
			Tw1(0) = (PAB(K) - 0.5 * AX) * 10
			Tw2(0) = Tw1(0)
			Tw2(1) = (h(K) - 0.8 + dkah) * 10
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 40
			lineLi.Color = Color_gen
			Tw1(0) = (PAB(K) + 0.5 * AX) * 10
			Tw1(1) = (h(K) + dkah) * 10
			Tw2(0) = (PAB(K) + 0.5 * AX) * 10
			Tw2(1) = (h(K) - 0.8 + dkah) * 10
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 40
			lineLi.Color = Color_gen
			Tw1(0) = (PAB(K) - 0.5 * AX) * 10
			Tw1(1) = (h(K) + dkah -0.8) * 10
			' Tw2(0) still holds the right edge from above, so this line closes the box along its
			' bottom.
			Tw2(1) = (h(K) - 0.8 + dkah) * 10
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 40
			lineLi.Color = Color_gen
		Next nt
	End Sub
	Public Sub Привязка( ByVal Cm_x As Double, ByVal Cm_y As Double)
		Dim xt As Integer, xk As Double
		Dim yt, yt1, yr, xr As Double
		Tw1(0) = (PAB(xt) * 10)
		Tw1(1) = ((h(xt) + dkah) * 10) + 1
		yr = Верх_Табл + 55
		yt = yr+ 1
		For xt = NaCris + 1 To Konris
			xk = (PAB(xt)) * 10
			' A near-zero ADL is replaced by ten times the spacing to the previous row. That value
			' later chooses how the label is placed.
			If Math.Abs(ADL(xt)) < 0.1 Then ADL(xt) = (PAB(xt) - PAB(xt-1)) * 10
		If dl(xt - 1) < 0.01 Then Continue For
			yt1 = PAB(xt - 1) * 10
			' xr is the middle of the segment, less 0.3. For example, PAB 10 and 12 give 100 and
			' 120 for the ends and 109.7 for xr.
			xr = yt1 + ((PAB(xt) - PAB(xt - 1)) * 5) - 0.3
			Tw1(0) = yt1 - 1.2 : Tw1(1) = yr - 1.2
			Tw2(0) = yt1 + 1.2 : Tw2(1) = yr + 1.2
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 0
			Tw1(0) = (yt1) : Tw1(1) = (yr)
			Tw2(0) = xk : Tw2(1) = yr
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 0
			Tw1(0) = xk - 1.2 : Tw1(1) = yr - 1.2
			Tw2(0) = xk + 1.2 : Tw2(1) = yr + 1.2
			lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw1)
			lineLi.Lineweight = 0
			ADL(xt) = Math.Abs(ADL(xt))
			Stroka = String.Format("{0:n2}", dl(xt - 1))
			' A short interval, where ADL*AX is 1 or less, gets the label turned a quarter turn
			' (pi/2). Otherwise the label stays horizontal and shifts 3 units left to sit near the
			' middle.
			If Not (ADL(xt) * AX > 1) Then
				Tw1(0) = xr + 1 : Tw1(1) = yt
				qText = ThisDrawing.ModelSpace.AddText(Stroka, Tw1, 2)
				lineLi.Lineweight = 0
				qText.Rotate(Tw1, 1.570796326794895)
			Else
				Tw1(0) = xr - 3 : Tw1(1) = yt
				qText = ThisDrawing.ModelSpace.AddText(Stroka, Tw1, 2)
				lineLi.Lineweight = 0
			End If
		Next
	End Sub
End Module
