' Draws ordinate labels for a profile into the AutoCAD model space, one column per index 1 to Nz
' at x = PAB(ii)*10. Entries with No below 3000 get a rotated name, diameter and slope text near
' the baseline, plus a depth text "H=" above the elevation. Other entries get two stacks of
' coloured vertical segments with text in the gaps. No_k(No(ii)) is called in each pass before
' haim(No_i) and EckPlan(No_i) are read.
Partial Module Profil


	Sub mos_ord()

		Dim LenT As Double = 167
		Dim ii As Integer
		Dim LenStr As Object
		Dim it As Integer

		For ii = 1 To Nz
			tw1(0) = PAB(ii) * 10
			tw3(0) = tw1(0)
			tw4(0) = tw1(0)
			No_k(No(ii))
			If No(ii) < 3000 Then
				'----------------------------------------------------------------------------------------
				Stroka = ""
				LenStr = Len(haim(No_i))
				If LenStr > 2 Then
					Stroka = haim(No_i)
					If Dog(ii) > 0.0001 Then
						' %%C is the AutoCAD diameter code; adding 0.0001 before Int protects
						' against float truncation, e.g. Dog 0.159 gives 159.
						Stroka = Stroka & " %%C" & Str(Int((Dog(ii) + 0.0001) * 1000))
					End If
				End If
				If NOMKOL(ii) <> " " Then Stroka = Stroka & "  " & NOMKOL(ii)
				' Int(x + 0.5) rounds to the nearest whole number, e.g. 44.6 gives 45; %%d prints
				' a degree sign.
				If Ygl_to(ii) <> 0 Then Stroka = Stroka & Str(Int(Ygl_to(ii) + 0.5)) & "%%d"
				tw1(0) = tw1(0) - 0.5
				'---------------------------------------------------------------------------------------------------
				tw1(1) = 1.5
				qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
				qText.Height() = 2
				qText.Rotate(tw1, Math.PI / 2)
				' The depth text sits 3 units above the scaled elevation h + dkah and shows the
				' absolute gap between h and НизТрубы.
				tw1(1) = (h(ii) + dkah) * 10 + 3
				Stroka = "H=" & String.Format("{0:n2}", Math.Abs(h(ii) - НизТрубы(ii)))

				qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
				qText.Height() = 2
				qText.Rotate(tw1, Math.PI / 2)
			Else
				'--------------------------------------------------------------------------------------------------------------
				If Mid$(Names, 1, 1) = "B" Then Color = 5
				If Mid$(Names, 1, 1) = "K" Then Color = 1
				If Mid$(Names, 1, 2) = "K2" Then Color = 6
				If Mid$(Names, 1, 1) = "T" Then Color = 3
				If Mid$(Names, 1, 1) = "G" Then Color = 2
				If Mid$(Names, 1, 1) = "W" Then Color = 1
				'--------------------------------------------------------------------------------------------------------------
				For it = 1 To 2
					If it = 1 Then tw1(1) = 1
					If it = 2 Then tw1(1) = -160
					tw2(0) = tw1(0)
					tw2(1) = tw1(1) + 6.5
					lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
					lineLi.Color = Color
					lineLi.Lineweight() = 100
					tw2(1) = tw2(1) + 1
					Stroka = EckPlan(No_i)
					qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
					qText.Height() = 2
					qText.Rotate(tw2, Math.PI / 2)

					tw1(1) = tw2(1) + 6.5
					tw2(1) = tw1(1) + 10
					lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
					lineLi.Color = Color
					lineLi.Lineweight() = 100

					tw2(1) = tw2(1) + 2
					If Dog(ii) > 0.001 Then
						Stroka = " %%C" & Str(Int((Dog(ii) + 0.0001) * 1000))
						qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
						qText.Height() = 2
						qText.Rotate(tw2, Math.PI / 2)
					End If

					tw1(1) = tw1(1) + 10
					tw2(1) = tw1(1) + 8
					lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
					lineLi.color = Color
					lineLi.Lineweight() = 100

				Next it
			End If
		Next ii



	End Sub

End Module
