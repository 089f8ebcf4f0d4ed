' Draws profile tables under a drawing in AutoCAD model space. Each routine inserts a template
' block at (-5, Верх_Табл) and then fills one column per point from NaCris to Konris, with rows
' placed at negative offsets. Before its helpers are called, each column's x position,
' PAB(njc)*10, is written into tw1(0). TEP_Kan works out a channel's top and bottom elevations
' from the DLOK row of the point's section and writes them together with the depths derived from
' them. The ZapTabT_4 routines first read per-point text pairs from a .abl file.
Option Strict Off
Option Explicit On

Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common


Namespace Vyxod
Partial Module ris
	
	''' <summary>
	''' Hold the top and bottom last computed by TEP_Kan; they are public, so the values remain
	''' after the call.
	''' </summary>
	Public POT1 As Object
	Public POl1 As Object

	
	
	''' <summary>
	''' Each argument is a row offset. The top and bottom rows are always written. The axis and
	''' depth rows are written only when their offset is negative, and the pecok row only when its
	''' offset is nonzero, so passing 0 skips that row.
	''' </summary>
	Public Sub TEP_Kan(ByVal Pot_ka As Double, ByVal pol_ka As Double, ByVal Oci_ka As Double, ByVal pecok_ka As Double, ByVal Pot_Hat As Double, ByVal Pot_H As Double, ByVal Pol_Hat As Double, ByVal Pol_H As Double)
		Dim oci0 As Object

		oci0 = oci(njc)
		' With oci0=100 and DLOK columns 6=1.2, 7=0.1, 8=0.2, 11=0.3, the bottom is
		' 100-0.6-0.1-0.2-0.3=98.8. Section types 3 and 4 (column 16) replace this with columns 3
		' and 5.
		POl1 = oci0 - DLOK(Nse(njc), 6) / 2 - DLOK(Nse(njc), 7) - DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)
		If DLOK(Nse(njc), 16) = 3 Then POl1 = oci0 - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
		If DLOK(Nse(njc), 16) = 4 Then
			POl1 = oci0 - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
		End If
		' The top mirrors the bottom, 100+0.6+0.1+0.2=100.9 for the same numbers, but column 11 is
		' not added.
		POT1 = oci0 + DLOK(Nse(njc), 6) / 2 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)
		If DLOK(Nse(njc), 16) = 3 Then POT1 = oci0 + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
		If DLOK(Nse(njc), 16) = 4 Then
			POT1 = oci0 + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
		End If

		ZapOtmet(POT1, Pot_ka, 20, 0, ox43)
		ZapOtmet(POl1, pol_ka, 20, 0, ox44)

		' Depths are HAT or h minus the computed elevation, for example 102-98.8=3.2.
		If Pol_Hat < 0 Then ZapOtmet(HAT(njc) - POl1, Pol_Hat, 20, 0, ox43)
		If Pol_H < 0 Then ZapOtmet(h(njc) - POl1, Pol_H, 20, 0, ox43)
		If Pot_Hat < 0 Then ZapOtmet(HAT(njc) - POT1, Pot_Hat, 20, 0, ox43)
		If Pot_H < 0 Then ZapOtmet(h(njc) - POT1, Pot_H, 20, 0, ox43)
		If pecok_ka <> 0 Then
			' Column 11 is scaled by 1000 for the label, so 0.3 becomes 300; values of 0.001 or
			' less are not written.
			If DLOK(Nse(njc), 11) > 0.001 Then
				ZapOtmet(DLOK(Nse(njc), 11) * 1000, pecok_ka, 20, 0, 0)
			End If
		End If
		If Oci_ka < 0 Then ZapOtmet(oci0, Oci_ka, 20, 0, ox43)
        ' A second set of values is drawn only when the point is not the first, dl is at least
        ' 0.01 and the section differs from the previous point's. That set uses OKT and the
        ' previous section's DLOK row.
        If njc = 1 Then Exit Sub
        If dl(njc) < 0.01 Then Exit Sub
        If Nse(njc) = Nse(njc - 1) Then Exit Sub

        oci0 = OKT(njc)
        Dim wtw1 As Object
        wtw1 = tw1(0)
        ' Moves the column x left by 3 so the second set sits beside the first; the saved value is
        ' put back before the routine returns.
        tw1(0) = tw1(0) - 3
		POl1 = oci0 - DLOK(Nse(njc - 1), 6) / 2 - DLOK(Nse(njc - 1), 7) - DLOK(Nse(njc - 1), 8) - DLOK(Nse(njc - 1), 11)

		If DLOK(Nse(njc - 1), 16) = 3 Then POl1 = oci0 - DLOK(Nse(njc - 1), 5) - DLOK(Nse(njc - 1), 3)
		If DLOK(Nse(njc - 1), 16) = 4 Then
			POl1 = oci0 - DLOK(Nse(njc - 1), 5) - DLOK(Nse(njc - 1), 3)
		End If

		POT1 = oci0 + DLOK(Nse(njc - 1), 6) / 2 + DLOK(Nse(njc - 1), 7) + DLOK(Nse(njc - 1), 8)

		If DLOK(Nse(njc - 1), 16) = 3 Then POT1 = oci0 + DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc - 1), 5) + DLOK(Nse(njc - 1), 4)

		If DLOK(Nse(njc - 1), 16) = 4 Then
			POT1 = oci0 + DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc - 1), 5) + DLOK(Nse(njc - 1), 4)
		End If

		ZapOtmet(POl1, pol_ka, 20, 0, ox44)
		ZapOtmet(POT1, Pot_ka, 20, 0, ox43)

		If Pol_Hat < 0 Then ZapOtmet(HAT(njc) - POl1, Pol_Hat, 20, 0, ox43)
		If Pol_H < 0 Then ZapOtmet(h(njc) - POl1, Pol_H, 20, 0, ox43)
		If Pot_Hat < 0 Then ZapOtmet(HAT(njc) - POT1, Pot_Hat, 20, 0, ox43)
		If Pot_H < 0 Then ZapOtmet(h(njc) - POT1, Pot_H, 20, 0, ox43)
		If pecok_ka <> 0 Then
			If DLOK(Nse(njc - 1), 11) > 0.001 Then
				ZapOtmet(DLOK(Nse(njc - 1), 11) * 1000, pecok_ka, 20, 0, 0)
			End If
		End If
		tw1(0) = wtw1
		tw1(0) = wtw1
	End Sub
	
	''' <summary>
	''' Razph is passed ByVal, so setting it has no effect for the caller. The plan marks at row
	''' -110 are drawn for all columns before the main loop fills the rows.
	''' </summary>
	Public Sub ZapTabT_2(ByVal Razph As Object)

		Razph = 110
		tw1(0) = -5
		tw1(1) = Верх_Табл
		tw1(2) = 0
		Pas_t = 0
		Dli_t = 0
		Stroka = Disk & "\san\BAS\" & ru & "\Tp_2.dwg"
		NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

		For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10
			Call ZapPlanOTR(-110)
		Next njc

		For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10

			Call LinePazm(0)
			' The h row is written only when it differs from HAT by more than 0.1.
			If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
			Call LinePazm(-15)

			Call ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
			' Only the top (-45) and bottom (-60) rows are filled; zero offsets skip the rest.
			Call TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)
			Call ZapNomToch(-90, 20)
			Call ZapDlina(-75, 15)
			' Vertical separators are skipped after the last column.
			If njc <> Konris Then
				Call LinePazm(-60)
				Call LinePazm(-75)
				Call LinePazm(-90)
				Call LinePazm(-110)
			End If

			Call ZapUgol(-110)
			Call ZapPlan(-110)
		Next njc

		Call ZapEeCH(-90)

	End Sub
	''' <summary>
	''' Same layout as ZapTabT_2, but it uses the Tp_3 template and adds the Подпись_Футляра label
	''' over rows -5 to -110 after the plan marks.
	''' </summary>
	Public Sub ZapTabT_3(ByVal Razph As Object)


		Razph = 110
		tw1(0) = -5
		tw1(1) = Верх_Табл
		tw1(2) = 0
		Pas_t = 0
		Dli_t = 0
		Stroka = Disk & "\san\BAS\" & ru & "\Tp_3.dwg"
		NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

		For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10
			Call ZapPlanOTR(-110)
		Next njc
		Call Подпись_Футляра(-5, -110)
		For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10

			Call LinePazm(0)
			If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
			Call LinePazm(-15)

			Call ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
			Call TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)
			Call ZapNomToch(-90, 20)
			Call ZapDlina(-75, 15)
			If njc <> Konris Then
				Call LinePazm(-60)
				Call LinePazm(-75)
				Call LinePazm(-90)
				Call LinePazm(-110)
			End If

			Call ZapUgol(-110)
			Call ZapPlan(-110)
		Next njc

		Call ZapEeCH(-90)

	End Sub
	
	Public Sub ZapTabT_4ддд(ByVal Razph As Object)
		Dim ss As Object
		' The file holds Razmer pairs in the order Abris_to, Osnov_to. If it is absent, both
		' arrays keep their earlier contents.
		If Dir(DirR & Names & ".abl", FileAttribute.Normal) <> "" Then
			ss = FreeFile()
			FileOpen(CInt(ss), DirR & Names & ".abl", OpenMode.Input)
			' Finally closes the file number even when an Input call fails.
			Try
				For i As Integer = 1 To Razmer
					Input(CInt(ss), Abris_to(i))
					Input(CInt(ss), Osnov_to(i))
				Next i
			Finally
				FileClose(CInt(ss))
			End Try
		End If
		
		Razph = 210
		tw1(0) = -5
		tw1(1) = Верх_Табл
		tw1(2) = 0
		Pas_t = 0
		Dli_t = 0
		Stroka = Disk & "\san\BAS\" & ru & "\Tp_4.dwg"
        ' The template is inserted only if the file exists.
        If Dir(Stroka, FileAttribute.Normal) <> "" Then
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        End If

		For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10
		Next njc
		Dim ttw1 As Object
		Dim ttw0 As Object

        For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10
			
			Call LinePazm(0)
			If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -25, 20, Cka_H(njc), ox51)
			Call LinePazm(-25)
			
			Call ZapOtmet(HAT(njc), -40, 20, Cka_Hat(njc), ox42)

			' Elevations are computed here without TEP_Kan: with OKT=50, column 6=1.0 and column
			' 8=0.2, ttw1=49.3 and ttw0=50.7.
			ttw1 = OKT(njc) - DLOK(Nse(njc), 6) / 2 - DLOK(Nse(njc), 8)
			ttw0 = OKT(njc) + DLOK(Nse(njc), 6) / 2 + DLOK(Nse(njc), 8)
			
			Call ZapOtmet(ttw0, -55, 20, 0, ox43)
			Call ZapOtmet(OKT(njc), -70, 20, 0, ox44)
			Call ZapOtmet(ttw1, -85, 20, 0, ox44)
			Call ZapOtmet(HAT(njc) - ttw1, -100, 20, 0, ox44)
			' Adds DLOK column 12 to the depth below ttw1.
			Call ZapOtmet(HAT(njc) - ttw1 + DLOK(Nse(njc), 12), -115, 20, 0, ox44)
			Call ZapDlina(-160, 15)
			Call ZapRassto(-170, 20)
			tw5(0) = PAB(njc) * 10
			tw5(1) = Верх_Табл - 195
			' Text is skipped when it is empty or a single space.
			If Abris_to(njc) <> vbNullString Then
				If Abris_to(njc) <> " " Then
					qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)
				End If
			End If
			tw5(1) = Верх_Табл - 135
			If Osnov_to(njc) <> vbNullString Then
				If Osnov_to(njc) <> " " Then
					Text = ThisDrawing.ModelSpace.AddText(Osnov_to(njc), tw5, 2.3)
				End If
			End If
			
			If njc <> Konris Then
				Call LinePazm(-10)
				Call LinePazm(-25)
				Call LinePazm(-40)
				Call LinePazm(-55)
				Call LinePazm(-70)
				Call LinePazm(-85)
				Call LinePazm(-100)
				Call LinePazm(-115)
				Call LinePazm(-130)
				Call LinePazm(-145)
				Call LinePazm(-160)
				Call LinePazm(-170)
				Call LinePazm(-190)
				Call LinePazm(-200)
			End If
			Call ZapPlanOTR(-190)
		Next njc
		
		Call Подпись_Футляра(-5, -190)

		Dim vot2 As Integer
		vot2 = 0
		For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10
			Call ZapPlan(-190)
			' Points with No above 3000 get a plan mark but no number, so the numbers stay
			' consecutive over the rest. Each number is placed at y=-5, 2 units left of the column
			' x.
			If No(njc) > 3000 Then Continue For
			vot2 = vot2 + 1
			tw1(1) = -5
			tw1(0) = PAB(njc) * 10 - 2
			qText = ThisDrawing.ModelSpace.AddText(Str(vot2), tw1, 2.8)
		Next njc
		
	End Sub
	
	''' <summary>
	''' TEP_Kan gets all eight rows here: top -55, axis -70, bottom -85, pecok -100, bottom depths
	''' -115 and -130, top depths -145 and -160.
	''' </summary>
	Public Sub ZapTabT_4(ByVal Razph As Object)
		Dim ss As Object
		

		If Dir(DirR & Names & ".abl", FileAttribute.Normal) <> "" Then
			ss = FreeFile()
			FileOpen(CInt(ss), DirR & Names & ".abl", OpenMode.Input)
			Try
				For i As Integer = 1 To Razmer
					Input(CInt(ss), Abris_to(i))
					Input(CInt(ss), Osnov_to(i))
				Next i
			Finally
				FileClose(CInt(ss))
			End Try
		End If
		
		' Razph is ByVal, so this assignment stays local.
		Razph = -260
		tw1(0) = -5
		tw1(1) = Верх_Табл
		tw1(2) = 0
		Pas_t = 0
		Dli_t = 0
		Stroka = Disk & "\san\BAS\" & ru & "\Tp_4.dwg"
		If Dir(Stroka, FileAttribute.Normal) <> "" Then
			NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
		End If
		
		For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10
		Next njc
		
		For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10
			
			Call LinePazm(0)
			If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -25, 20, Cka_H(njc), ox51)
			Call LinePazm(-25)
			
			Call ZapOtmet(HAT(njc), -40, 20, Cka_Hat(njc), ox42)
			Call TEP_Kan(-55, -85, -70, -100, -145, -160, -115, -130)
			Call ZapDlina(-205, 15)
			Call ZapRassto(-215, 20)
			tw5(0) = PAB(njc) * 10
			' The abris text goes 240 below the table top and the osnov text 180 below it.
			tw5(1) = Верх_Табл - 240
			If Abris_to(njc) <> vbNullString Then
				If Abris_to(njc) <> " " Then
					qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)
				End If
			End If
			tw5(1) = Верх_Табл - 180
			If Osnov_to(njc) <> vbNullString Then
				If Osnov_to(njc) <> " " Then
					Text = ThisDrawing.ModelSpace.AddText(Osnov_to(njc), tw5, 2.3)
				End If
			End If
			
			If njc <> Konris Then
				Call LinePazm(-10)
				Call LinePazm(-25)
				Call LinePazm(-40)
				Call LinePazm(-55)
				Call LinePazm(-70)
				Call LinePazm(-85)
				Call LinePazm(-100)
				Call LinePazm(-115)
				Call LinePazm(-130)
				Call LinePazm(-145)
				Call LinePazm(-160)
				Call LinePazm(-175)
				Call LinePazm(-190)
				Call LinePazm(-205)
				Call LinePazm(-215)
				Call LinePazm(-235)
				Call LinePazm(-245)
			End If
			Call ZapPlanOTR(-235)
			
		Next njc

		Dim vot2 As Integer
		vot2 = 0
		For njc = NaCris To Konris
			tw1(0) = PAB(njc) * 10
			Call ZapPlan(-235)
			If No(njc) > 3000 Then Continue For
			vot2 = vot2 + 1
			tw1(1) = -5
			tw1(0) = PAB(njc) * 10 - 2
			qText = ThisDrawing.ModelSpace.AddText(Str(vot2), tw1, 2.8)
		Next njc
		' Called once, after all columns are drawn.
		Call ZapEeCH(-175)
	End Sub

End Module
End Namespace
