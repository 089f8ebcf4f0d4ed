' Entry points for a piping-network drawing tool in nanoCAD. Some only store a mode name in REgim
' and open a form; others edit a picked 3D polyline directly. The direct editors find the polyline
' vertex nearest the pick point in plan, then rebuild the polyline as a new entity with one vertex
' fewer or one more, and all Z values set to 0. TOT and Скелет load vertices into the shared
' KoordX/KoordY arrays and their "previous point" twins KoordXc/KoordYc, with Nz as the running
' point count.
Imports nanoCAD
Module Panel
	''' <summary>
	''' REgim, Rezul and nom_k are String; only P is Object. The Pan_ handlers store a mode name in
	''' REgim before opening a form.
	''' </summary>
	Public P As Object, REgim, Rezul, nom_k As String
	Public N_kol_c As Integer
	Public n_sym As Integer
	Public N_count, N_count_kon As Long
	Public X_Y_k(2000) As Double, K_sym(20) As Double
	Public Sub Pan_Trass()
		frmTraspol.Show()
	End Sub
	Public Sub Pan_РасставитьКолодцы()

		Dim ra1, ra2, ral, ra3, i As Object
		' This local N_count hides the module-level N_count inside this procedure.
		Dim N_count As Long = 0
		Dim N_Name As Integer = 0
		Dim N_ch, i_k, N_adres, N_kol_adr As Object
		Dim L_1, L_2, pik As Object
		Dim Lb As Integer
		Dim pik_p As Object
		Dim X1, Y1, Z1, X2, Y2 As Object
		Dim Coord() As Double
		Dim x, y, L_uz As Double
		Dim N_linia As Long
		Dim HA As Object
		Dim Cir As Object
		Dim qText As Object
		Dim ns, nkol As Object
		ra1 = ThisDrawing
		ra2 = ThisDrawing
		ral = ThisDrawing
		ra3 = ThisDrawing

		Nastroyka()
		frmPoit_x.Show()
9999:
	End Sub

	Public Sub Pan_УдалитьКолодцы()

		Dim Polyl, Punkt, N6, L_uz As Object
		Dim N9, i As Long
		Dim Coord() As Double
		Dim Sk() As Double
		Dim N_Name As Integer

		ThisDrawing = app.ActiveDocument

		ThisDrawing.Utility.GetEntity(Polyl, T1, " Укажите линию ")
		Stroka = Polyl.Layer

		' The picked line must lie on the layer held in Names; otherwise the procedure ends
		' without changes.
		If Names <> Stroka Then
			MsgBox("Пользователь указал линию чужой сети " & Stroka & " ,повторите  ")
			GoTo 999
		End If
		If Polyl.ObjectName <> "AcDb3dPolyline" Then Exit Sub
		Coord = Polyl.Coordinates
		N9 = UBound(Coord)
		tw1(0) = T1(0)
		tw1(1) = T1(1)
		L_uz = 9999999

		' Nearest-vertex search in plan. Because the skip test is a strict "<", a later vertex at
		' an equal distance replaces an earlier one. N_Name holds the flat array index of the
		' nearest vertex's X (0, 3, 6…), not the vertex number.
		For i = 0 To N9 Step 3
			If L_uz < Math.Sqrt(((Coord(i) - tw1(0)) ^ 2 + (Coord(i + 1) - tw1(1)) ^ 2)) Then GoTo 9
			N_Name = i
			L_uz = Math.Sqrt((Coord(i) - tw1(0)) ^ 2 + (Coord(i + 1) - tw1(1)) ^ 2)
9:
		Next i
		' Makes the array one vertex shorter. Example: 4 vertices give 12 coordinates, so N9 = 11
		' and ReDim Sk(8) holds 3 vertices.
		N6 = N9 - 3
		ReDim Sk(N6)

		N6 = 0
		For i = 0 To N9 Step 3
			If i = N_Name Then Continue For
			Sk(N6) = Coord(i)
			Sk(N6 + 1) = Coord(i + 1)
			Sk(N6 + 2) = 0
			N6 = N6 + 3
		Next
		' The original entity is replaced rather than edited, so its other properties do not carry
		' over to the new polyline.
		Polyl.Delete()
		Punkt = ThisDrawing.ModelSpace.Add3DPoly(Sk)
		Call запись()

999:
	End Sub

	Public Sub Pan_ВставитьКолодцы()

		Dim Polyl, Punkt, L_uz As Object
		Dim N9, i As Long
		Dim Coord() As Double
		Dim Sk() As Double
		Dim N_Name As Integer
		Dim tw3, tw4, tw5 As Object
		Dim can As Object
		Dim ca As String = 0
		Dim snt As Object
		ThisDrawing = app.ActiveDocument

		ThisDrawing.Utility.GetEntity(Polyl, T1, " Укажите линию ")
		If Polyl.ObjectName <> "AcDb3dPolyline" Then Exit Sub
		Coord = Polyl.Coordinates
		With Polyl
			.color = Color
			.Update()
		End With
		N9 = UBound(Coord)
		tw1(0) = T1(0)
		tw1(1) = T1(1)
		L_uz = 9999999

		' The same nearest-vertex search as in the delete routine; N_Name is the flat index of the
		' closest vertex.
		For i = 0 To N9 Step 3
			If L_uz < Math.Sqrt(((Coord(i) - tw1(0)) ^ 2 + (Coord(i + 1) - tw1(1)) ^ 2)) Then GoTo 1
			N_Name = i
			L_uz = Math.Sqrt((Coord(i) - tw1(0)) ^ 2 + (Coord(i + 1) - tw1(1)) ^ 2)
1:
		Next i
		' can = -1 inserts the pick point before the nearest vertex, and can = 1 inserts it after.
		' When the first vertex is nearest, there is no previous segment, so the point always goes
		' after it.
		can = -1
		If N_Name <= 0 Then
			can = 1
			GoTo 3
		End If
		'..See  if near
		tw3 = Math.Sqrt((Coord(N_Name - 3) - tw1(0)) ^ 2 + (Coord(N_Name - 2) - tw1(1)) ^ 2)
		tw4 = Math.Sqrt((Coord(N_Name) - tw1(0)) ^ 2 + (Coord(N_Name + 1) - tw1(1)) ^ 2)
		tw5 = Math.Sqrt((Coord(N_Name - 3) - Coord(N_Name)) ^ 2 + (Coord(N_Name - 2) - Coord(N_Name + 1)) ^ 2)
		If Math.Abs((tw5 - tw3 - tw4)) > 0.1 Then can = 1
3:
		' One extra vertex: N9 + 3 is the last index after the insertion.
		ReDim Sk(N9 + 3)
		snt = 0
		For i = 0 To N9 Step 3
			If i <> N_Name Then GoTo 2
			If can = -1 Then
				Sk(snt) = tw1(0)
				Sk(snt + 1) = tw1(1)
				Sk(snt + 2) = 0
				snt = snt + 3
				Sk(snt) = Coord(i)
				Sk(snt + 1) = Coord(i + 1)
				Sk(snt + 2) = 0
				snt = snt + 3
			Else
				Sk(snt) = Coord(i)
				Sk(snt + 1) = Coord(i + 1)
				Sk(snt + 2) = 0
				snt = snt + 3
				Sk(snt) = tw1(0)
				Sk(snt + 1) = tw1(1)
				Sk(snt + 2) = 0
				snt = snt + 3

			End If
			GoTo 4
2:
			Sk(snt) = Coord(i)
			Sk(snt + 1) = Coord(i + 1)
			Sk(snt + 2) = 0
			snt = snt + 3
4:
		Next
		Polyl.Delete()
		Punkt = ThisDrawing.ModelSpace.Add3DPoly(Sk)
	End Sub

	''' <summary>
	''' REgim marks the mode before the surface and the form are loaded. The existing-networks layer
	''' is made active before frmPoit_x opens.
	''' </summary>
	Public Sub Pan_ЗадатьХарТочек()
		REgim = "ЗадатьХарТочек"
		Чтение_OGraw()
		For i = 1 To Razmer
		Next i
		Call Load_Surface()
		Sloi_Active("СуществующиеСети")
		frmPoit_x.Show()
	End Sub

	Public Sub Pan_Подключения()
		REgim = "Подключения"
		Nastroyka()
		' Panel1 and Panel2 are repositioned and Panel1 is made visible before the form is shown.
		frmPoit_x.Panel2.top = 600
		frmPoit_x.Panel2.Left = 5
		frmPoit_x.Panel1.top = 10
		frmPoit_x.Panel1.Left = 5
		frmPoit_x.Panel1.Visible = True
		frmPoit_x.Show()
	End Sub
	''' <summary>
	''' This handler and the five after it differ only in the string stored in REgim before frmLinex
	''' is shown.
	''' </summary>
	Public Sub Pan_ДиапазонСечений()
		REgim = "ДиапазонСечений"
		Nastroyka()
		frmLinex.Show()
	End Sub
	Public Sub Pan_Грунт()
		REgim = "Грунт"
		Nastroyka()
		frmLinex.Show()
	End Sub
	Public Sub Pan_ДорожнаяНагрузка()
		REgim = "ДорожнаяНагрузка"
		Nastroyka()
		frmLinex.Show()
	End Sub

	Public Sub Pan_СтесненныеУСловия()
		REgim = "СтесненныеУСловия"
		Nastroyka()
		frmLinex.Show()
	End Sub
	Public Sub Pan_Основание()
		REgim = "Основание"
		Nastroyka()
		frmLinex.Show()
	End Sub
	Public Sub Pan_Абрис()
		REgim = "Абрис"
		Nastroyka()
		frmLinex.Show()
	End Sub
	''' <summary>
	''' Nastroyka runs both before and after the work on layer "C".
	''' </summary>
	Public Sub Pan_ВертСкачки()
		Nastroyka()
		OpenPodDwg()
		Names = "C"
		cloi(1)
		Nastroyka()

	End Sub


	Public Sub TOT()
		Prompt = vbCrLf & "Укажите точку 1   :"
		T1 = ThisDrawing.Utility.GetPoint(, Prompt)
		tw1(0) = T1(0)
		tw1(1) = T1(1)

		Dim coord(), I_Lay, N1_obj, isv(), N_vertex, H1, H_min, I_min, i, ii As Object
		Dim punkt As String
		Dim Pr As Integer = 0
		Dim nOBJECTS As Long
		Dim i_layer As Long
		Dim Object2 As Object
		Dim N_vertex_end As Long
		punkt = " "
		Dim Layer2 As String
		Dim i_vertex As Long
		Layer2 = "V_Красная_RED-CNT-MIN"
		' Each pass overwrites isv, so only the coordinates of the last matching lightweight
		' polyline remain. Those coordinates are flat X,Y pairs, hence Step 2. Pr only counts
		' vertices across all matches.
		nOBJECTS = ThisDrawing.ModelSpace.Count
		For i_layer = 1 To nOBJECTS
			Stroka = ThisDrawing.ModelSpace.Item(i_layer - 1).Layer
			If Layer2 <> Stroka Then Continue For
			Stroka = ThisDrawing.ModelSpace.Item(i_layer - 1).Layer
			If Layer2 <> Stroka Then Continue For
			Object2 = ThisDrawing.ModelSpace.Item(i_layer - 1).ObjectName
			If Object2 <> "AcDbPolyline" Then Continue For

			isv = ThisDrawing.ModelSpace.Item(i_layer - 1).Coordinates
			N_vertex_end = UBound(isv)

			For i_vertex = 0 To N_vertex_end Step 2
				Pr = Pr + 1
			Next i_vertex
		Next i_layer
		If isv Is Nothing Then Exit Sub
		i = 0
		H1 = 9999999
		H_min = 0
		' I_min gets the 1-based number of the vertex nearest the picked point.
		For i_vertex = 0 To N_vertex_end Step 2
			i = i + 1
			If H1 < Math.Sqrt(((isv(i_vertex) - tw1(0)) ^ 2 + (isv(i_vertex + 1) - tw1(1)) ^ 2)) Then Continue For
			H_min = i
			H1 = Math.Sqrt(((isv(i_vertex) - tw1(0)) ^ 2 + (isv(i_vertex + 1) - tw1(1)) ^ 2))
		Next i_vertex

		I_min = H_min

		' Vertex count, e.g. 6 coordinates give N_vertex_end = 5 and Nz = 3.
		Nz = Int((N_vertex_end + 1) / 2)
		ii = 1
		For i_vertex = 0 To N_vertex_end Step 2
			KoordX(ii) = isv(i_vertex)
			KoordY(ii) = isv(i_vertex + 1)
			KoordXc(ii) = KoordX(ii)
			KoordYc(ii) = KoordY(ii)
			' KoordXc/KoordYc store the previous vertex, so each point also knows the start of its
			' incoming segment. The first point stores itself.
			If ii <> 1 Then
				KoordXc(ii) = KoordX(ii - 1)
				KoordYc(ii) = KoordY(ii - 1)
			End If
			ii = ii + 1
		Next i_vertex

	End Sub

	Public Sub Скелет(ByVal N_l As Integer)

		Dim punkt_T4, TG2, Tg3, Line_Dim As Object
		Dim coord() As Double
		Dim Punkt4() As Double
		Dim Sk() As Double
		Dim i, L_kol_t As Object
		Dim N_vert As Long
		Dim polyl, Punkt, Punkt4_1 As Object
		Dim L_uz As Double
		Dim Ok As Object
		Dim Polyl_skel As Object
		Dim Stroka_z As String
		Dim i_2 As Long
		Dim NN_ych As Object
		Dim L_kol As Long
		Dim I_V As Integer, Near()
		Dim N_ugol_m90 As Long
		Dim i_v1 As Long
		Dim n_vert_pov_points As Long
		Dim i1 As Object
		Dim H2_p As Object
		Dim i_1 As Object
		Dim Ygla2 As Object
		Dim N_ugol As Long
		Dim N_v_p As Long
		Dim N2 As Object
		Dim i_n As Object

		ThisDrawing = app.ActiveDocument

		ThisDrawing = app.ActiveDocument
		' Holds up to 701 coordinates, that is 233 vertices.
		ReDim Punkt4(700)
		' Any runtime error ends the procedure without a message.
		On Error GoTo 999
		polyl = ThisDrawing
		ThisDrawing.Utility.GetEntity(polyl, T1, " Укажите линию ")
		If polyl.ObjectName <> "AcDb3dPolyline" Then
			Ok = MsgBox(polyl.ObjectName + "   Это полилиния?", vbYesNo, "ИНЖКАД")
			If Ok = vbNo Then GoTo 999
		End If
1:
		coord = polyl.Coordinates
		N_vert = UBound(coord)
		I_V = 0
		N_v_p = 2
		Punkt4(0) = coord(0)
		Punkt4(1) = coord(1)
		Punkt4(2) = coord(2)

		' Drops a vertex lying within 0.1 in plan of the original preceding vertex. N_v_p stays
		' the index of the last filled element, starting at 2 after the first vertex.
		For i = 3 To N_vert Step 3
			L_uz = Math.Sqrt((coord(i) - coord(i - 3)) ^ 2 + (coord(i + 1) - coord(i - 2)) ^ 2)
			If L_uz > 0.1 Then
				Punkt4(N_v_p + 1) = coord(i)
				Punkt4(N_v_p + 2) = coord(i + 1)
				Punkt4(N_v_p + 3) = coord(i + 2)
				N_v_p = N_v_p + 3
			End If
		Next i
		Stroka = " "
		n_ugol_m90 = 1
		' With only two vertices (N_vert = 5) there is no interior angle to check.
		If N_vert = 5 Then GoTo 99

		For i = 3 To N_vert - 3 Step 3
			tw1(0) = coord(i - 3)
			tw1(1) = coord(i - 2)
			tw2(0) = coord(i)
			tw2(1) = coord(i + 1)
			tw3(0) = coord(i + 3)
			tw3(1) = coord(i + 4)
			tw4(0) = (tw1(0) + tw3(0)) * 0.5
			tw4(1) = (tw1(1) + tw3(1)) * 0.5
			n_ugol_m90 = n_ugol_m90 + 1
			' A temporary angular dimension at vertex tw2 measures the angle between its
			' neighbours, with the arc through their midpoint. The measurement in radians becomes
			' whole degrees, and the dimension is deleted.
			Line_Dim = ThisDrawing.ModelSpace.AddDimAngular(tw2, tw1, tw3, tw4)
			Ygolgr = Int(57.29577951308238 * Line_Dim.Measurement)
			Line_Dim.Delete()
			If Ygolgr < 90 Then Stroka = Stroka & ": Точка-" & Str(n_ugol_m90) & ": угол-" & Str(Ygolgr)

		Next i
		If Stroka = " " Then GoTo 99
		MsgBox(" Углы меньше 90 " & Stroka)
		Ok = MsgBox(" Углы меньше 90 " & Stroka & " Будем изменять положение узлов РУЧКАМИ", vbYesNo, "ИНЖКАД")
		' Yes ends the procedure so nodes can be moved by hand; No keeps the sharp angles and
		' continues.
		If Ok = vbYes Then
			Exit Sub
		End If

99:

		' N_l = 1 starts a fresh point list; otherwise the new section's points are appended after
		' the existing Nz points.
		If N_l = 1 Then Nz = 0
		Ok = MsgBox("Ранее идентифицировано на участках  " & Str(Nz) & " точек." _
			& vbCrLf & "Отмечен участок, состоящий из " & Str((N_v_p + 1) \ 3) & " точек" _
			& vbCrLf & "Зафиксировать в ИНЖКАД?", vbYesNo + vbInformation, "ИНЖКАД")
		If Ok = vbNo Then
			Exit Sub
		End If

		N_Ych = N_Ych + 1

		nac = Nz + 1
		' Example: N_v_p = 8 gives (8 + 1) \ 3 = 3 new points.
		Nz = Nz + (N_v_p + 1) \ 3
		For i_v = 0 To N_v_p Step 3
			If N_L = 0 Then NOMKOL(nac) = " "
			If N_L = 0 Then No(nac) = 1
			KoordX(nac) = Punkt4(i_v)
			KoordY(nac) = Punkt4(i_v + 1)
			' A section's first point gets itself as its previous point, so no segment joins it to
			' the preceding section.
			If i_v = 0 Then
				KoordXc(nac) = KoordX(nac)
				KoordYc(nac) = KoordY(nac)
			Else
				KoordXc(nac) = KoordX(nac - 1)
				KoordYc(nac) = KoordY(nac - 1)
			End If
			Klient_Land_Serv(5558, Punkt4(i_v), Punkt4(i_v + 1), HAT(nac), H(nac))
			If i_v > 0 Then
				' The length of the segment ending at nac is stored at the index of its start
				' point.
				dl(nac - 1) = Math.Sqrt((KoordX(nac) - KoordXc(nac)) ^ 2 + (KoordY(nac) - KoordYc(nac)) ^ 2)
			End If
			' Point identifiers encode the section, e.g. section 2 point 5 gives 2005.
			nt(nac) = nac + N_Ych * 1000
			nac = nac + 1
		Next i_v
		ReDim Sk(N_v_p)
		For i_1 = 0 To N_v_p
			Sk(i_1) = Punkt4(i_1)
		Next
		Polyl_skel = ThisDrawing.ModelSpace.Add3DPoly(Sk)
		With Polyl_skel
			.Lineweight = 30
			.Color = Color
		End With
		' Markers and numbers are drawn for every stored point, 1 to Nz, not only the new section.
		For i_n = 1 To Nz
			tw1(0) = KoordX(i_n)
			tw1(1) = KoordY(i_n)
			Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
			Cir.Color = Color
			Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
			Cir.Color = Color
			Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
			Cir.Color = Color
			qText = ThisDrawing.ModelSpace.AddText(Str(i_n), tw1, 2)
			qText.Color = Color
			qText.Lineweight = 30
		Next i_n
		Call запись()

999:
	End Sub
End Module
