Partial Module Common5
	Public Stroi_nse(99) ' массив стройки нумерация по строкам
	Public Stroi_Priv(99)
	Public Stroi_Shir(99)
	Public tryb_nse(99) ' массив стройки нумерация по строкам
	Public tryb_Priv(99)
	Public tryb_Dia(99)
	Public Stroi_Nctr ' номер активной строки
	Public n_Ctol As Integer = 0 ' номер строки стройки
	Public Cto_iz(100, 20) ' строки для расчета заднего угла по стройке
	Public Razmo_Tr(100, 2)
	Public TRyb(200, 10)
	Public n_Str As Integer = 0 ' счетчик строк стройки
	Public tryb_Nctr ' номер активной строки
	Public Xod_b ' возвращает итерацию по базовому ходу
	Public n_te As Integer = 0  ' строка для теодолита
	Public n_tryb As Integer = 0 ' строка режима заднего угла
	Public N_Poit_XY As Integer 'число точек в файле Т,Т>0 координаты XY
	Public N_Poit_OBS As Integer 'число точек в файле Т,Т<0 для привязки
	Public Name_Row(55) As String ' имя строки
	Public Poit_X(999) As Double  ' массив точек Х
	Public Poit_Y(999) As Double  ' массив точек Y
	Public Napr_yklon(999) As Integer ' массив

	Public Ярус_X(10) As Integer    ' X координаты стенок яруса
	Public Ярус_Y(10) As Integer    ' Y координаты стенок яруса

	Public Mas_yzla ' массив координат узлов

	Public frmTraspol, frmPoit_x, frmYzel, frmTab
	Public FrmGeoCloi, frmTran, frmzem, frmNapr
	Public frmVidISH, frmSechbb

	Public PrizPlan As String
	Public Po_li() As Double

	Public Kol_L&
	Public Name_Plan_cet$
	Public Name_Plan_cet_vun$
	Public Stroka1$
	Public Risovat% ' признак рисования
	Public Met_Xap_toc% ' метод определения сторон,углов на точке хода

	Public Sub trian()
		Nastroyka()
		Names = "C"
		cloi(1)
	End Sub
	Public Sub Dom()
		Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
		DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
		Sloi_Active("Визуализация объектов")
		layerObj.color = 4
		Call Server.Load_Surface()
	End Sub

	Public Sub Htamp11()
		DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
		ThisDrawing.Application.Documents.Open(DirR & "ShtampPrav.dwg")
	End Sub

	Sub russ()
		DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
		nom = FreeFile()
		' The language choice goes both to the registry and to the file SSSR., replacing its
		' contents.
		SaveSetting("ZaldaTra", "Startup", "Rus", "rus")
		FileOpen(nom, DirR & "SSSR.", OpenMode.Output)
		PrintLine(nom, "rus")
		FileClose(nom)
	End Sub
	Sub ukrain()
		DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
		nom = FreeFile()
		SaveSetting("ZaldaTra", "Startup", "Rus", "ukr")
		FileOpen(nom, DirR & "SSSR.", OpenMode.Output)
		PrintLine(nom, "ukr")
		FileClose(nom)
	End Sub
	Public Sub VybPodPRF()
		frmPodpr.Show()
	End Sub

	Public Sub geo()
		Nastroyka()
		nom = FreeFile()
		Dim s$ = Dir(DirR & Names & ".fl1")
		If s = "" Then Exit Sub
		' The file stays open on nom when read11 is called.
		FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
		read11()

	End Sub
	Public Sub Razm()

		Call OpenPodDwg()
		Sloi_Active("Разметка")
		layerObj.color = 2
		' The model space count after the template opens marks where the markup objects start.
		Razm_SelObj = ThisDrawing.ModelSpace.Count
	End Sub
	Public Sub OpEngDwg()
		Nastroyka()
		Dim pr
		pr = GetSetting("ZaldaTra", "Startup", "VidAcad", "")
		' The template is copied only when zaldatra.dwg is missing, so an existing drawing is never
		' overwritten.
		If Dir(DirR & "zaldatra.dwg") = "" Then
			FileCopy(Disk + "\San\bas\acad\EngM.dwg", DirR & "zaldatra.dwg")
		End If
		' An error while opening is ignored.
		On Error GoTo met
		ThisDrawing.Application.Documents.Open(DirR & "zaldatra.dwg")
met:
	End Sub
	' Закантовка файла S12
	Sub запR(ByVal r12() As Double, ByVal n%)
		Dim nz
		For nz = 1 To n
			If r12(nz) = Nothing Then r12(nz) = 0
			PrintLine(nom, Str(r12(nz)))
		Next
	End Sub

	Sub запi(ByVal r12() As Integer, ByVal n%)
		Dim nz
		For nz = 1 To n
			If r12(nz) = Nothing Then r12(nz) = 0
			PrintLine(nom, Str(r12(nz)))
		Next
	End Sub

	Sub запs(ByVal r12() As String, ByVal n%)
		Dim nz
		For nz = 1 To n
			Stroka = r12(nz) & " "
			PrintLine(nom, Stroka)
		Next
	End Sub
	Public Sub Pererisovka(ByVal nac1)
		Dim n As Integer
		SelObj = GetSetting("ZaldaTra", "Startup", "SelObj", "")
		' Objects from index SelObj to the end of model space are erased and earlier ones are
		' kept.
		If (ThisDrawing.ModelSpace.Count - 1 - SelObj) >= 0 Then
			Dim psel(ThisDrawing.ModelSpace.Count - 1 - SelObj) As Object
			' The time of day names the selection set, so separate calls use different names.
			Stroka = TimeOfDay
			ssetObj = ThisDrawing.SelectionSets.Add(Stroka)
			For l As Integer = 0 To ThisDrawing.ModelSpace.Count - 1 - SelObj
				psel(l) = ThisDrawing.ModelSpace.Item(l + SelObj)
			Next
			ssetObj.AddItems(psel)
			ssetObj.Erase()
			ssetObj.Delete()
		End If

		' The first point with a zero X or Y ends the list.
		For n = 1 To Nz
			If KoordX(n) = 0 Or KoordY(n) = 0 Then Exit For
			Dim Tn(2) As Double
			Tn(0) = KoordX(n) : Tn(1) = KoordY(n) : Tn(2) = 0
			T2(0) = Tn(0) : T2(1) = Tn(1) : T2(2) = Tn(2)
			' With no centre coordinates, T1 equals T2, so the point is its own start.
			If KoordXc(n) = 0 Or KoordYc(n) = 0 Then
				T1(0) = T2(0) : T1(1) = T2(1) : T1(2) = T2(2)
			Else
				Dim Tc(2) As Double
				Tc(0) = KoordXc(n) : Tc(1) = KoordYc(n) : Tc(2) = 0
				T1(0) = Tc(0) : T1(1) = Tc(1) : T1(2) = Tc(2)
			End If

			RisPlan(n)
			Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 0.2)
			Ccir.Lineweight = 30
			Ccir.color = 1

			Call grafor.LinPer(n, 0.6, 1)

			qText = ThisDrawing.ModelSpace.AddText(n, tw4, 0.5)
			qText.color = 1
			qText.Lineweight = 30
		Next
		' T1 is left at the centre of the last point handled. If Nz = 5 and the loop runs through,
		' n is 6 and point 5 is used.
		If n > 1 Then
			Dim T3(2) As Double
			T3(0) = KoordXc(n - 1) : T3(1) = KoordYc(n - 1) : T3(2) = 0
			T1 = T3
		End If
	End Sub

End Module
