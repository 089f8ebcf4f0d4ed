' Builds and redraws a route's longitudinal profile, and for collector networks exports a per-well
' table. Вычислить reads the norm depths, clears the drawing, loads the .fl1 route file, sets
' design marks (enforcing a minimum fall on collectors), computes segment slopes, saves and draws.
' Нарисовать reloads settings and the route, fills zero ground marks by interpolation, finds the
' lowest drawing level, drops points coded 3000 and above, then saves and draws. Both rely on
' shared module state (Names, Nz, h, No and others) set by earlier calls.
Imports System.Math
Imports Microsoft.VisualBasic.FileSystem

Partial Module Profil
    '=============  Формирование профиля трассы по нормативам  ===============
    Sub Вычислить()
        Dim i, I1, I2 As Integer
        Dim IP As Double
        Dim [In] As Integer
        Dim j As Long
        Dim otv

        Call Nastroyka()

        nom = FreeFile()
        FileOpen(nom, Disk & "\san\BAS\rus\Normativtxt\ОбщПроф.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' The first letter of Names picks how many norm lines to skip before this network's three
        ' values; for any other letter IP stays 0 and nothing is skipped.
        If Mid(Names, 1, 1) = "W" Then IP = 7
        If Mid(Names, 1, 1) = "B" Then IP = 7
        If Mid(Names, 1, 1) = "K" Then IP = 12
        If Mid(Names, 1, 1) = "T" Then IP = 17
        If Mid(Names, 1, 1) = "G" Then IP = 22
        For i = 1 To IP
            Stroka = LineInput(nom)
        Next i
        Gl_tr = LineInput(nom)
        Gl_kol = LineInput(nom)
        AX = LineInput(nom)
        ' A zero scale falls back to 500, so AX becomes 100/500 = 0.2.
        If AX = 0 Then AX = 500
        AX = 100 / AX
        FileClose(nom)
        tw1(0) = 0
        tw1(1) = 0
        cloi(Names & "_prof")
        Sloi_Active(Names & "_prof")
        ' From here on, run-time errors are silently skipped, so failed reads or drawing calls do
        ' not stop the procedure.
        On Error Resume Next
        NaCris = 1
        Konris = Nz
        nom = FreeFile()
        B_minProf = 0 ' Расчет минимального размера над нулевой точкой
        SelObj = ThisDrawing.ModelSpace.Count - 1
        ' Existing entities are erased whenever model space holds at least one of them.
        If SelObj >= 0 Then
            Dim ent(0 To SelObj) As Object
            Stroka = CStr(TimeOfDay)
            ' The selection set is named by the current time to keep the name unique between runs.
            ssetObj = ThisDrawing.SelectionSets.Add(Stroka)
990:        For j = 0 To SelObj
                ent(j) = ThisDrawing.ModelSpace.Item(j)
            Next j
            ssetObj.AddItems(ent)
            ssetObj.Erase()
            ssetObj.Delete()
        End If
991:
        '=== Начальное разбиение участка
34442:  jkonc = 100

        cloi("0")
        Sloi_Active("0")

        nom = FreeFile()
        ' Without the route file there is nothing to compute, so the procedure ends here.
        If Dir(DirR & Names & ".fl1") = "" Then Exit Sub
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        read11()
        FileClose(nom)
        otv = MsgBox("Если Вы ответите <ДА>- Произойдет запись промежуточного варианта и программа произведет автоматическое вычисление трассы", MsgBoxStyle.YesNo + MsgBoxStyle.Information)
        If otv <> MsgBoxResult.Yes Then Exit Sub
        For I1 = 1 To Razmer
            hgmin(I1) = gl_tr
            ' Points coded below 2000 take the Gl_kol depth; all others keep Gl_tr.
            If No(I1) < 2000 Then hgmin(I1) = gl_kol
        Next I1

        Call IshFl()
        Call IshFlS()

        For I2 = 1 To Nz
            ' Codes below 1000 are raised to 1001, so each point is treated as coded at least
            ' 1001.
            If No(I2) < 1000 Then No(I2) = 1001
            oci(I2) = h(I2) - hgmin(I2) - DLOK(Nse(I2), 1)
            OKT(I2) = h(I2) - hgmin(I2) - DLOK(Nse(I2), 1)
            If Mid(Names, 1, 1) <> "K" Then GoTo 801 ' пропускаем, если не коллектор
            If I2 = 1 Then GoTo 801
            If Dl(I2 - 1) < 0.01 Then GoTo 801
            ' Collectors must fall at least 0.005 per unit length: with the previous mark 100 and
            ' Dl 20, this mark may be at most 99.9, and a higher value is pulled down to it.
            If oci(I2) < oci(I2 - 1) - Dl(I2 - 1) * 0.005 Then GoTo 801
            oci(I2) = oci(I2 - 1) - Dl(I2 - 1) * 0.005
            OKT(I2) = oci(I2)
801:    Next I2

        For [In] = 2 To Nz
            ' Slope is drop over length, and segments of 0.01 or shorter keep their old slope to
            ' avoid dividing by near zero.
            If Dl([In] - 1) > 0.01 Then Ykl([In] - 1) = ((oci([In] - 1) - oci([In])) / Dl([In] - 1))
        Next [In]

        запись()
        Call ChertProf()


    End Sub
    '=============  Перечерчивание существующего профиля  ===============
    Sub Нарисовать()
        Dim I As Integer
        Dim IP As Integer
        Dim j As Integer
        Dim L1, L2 As Double

        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")


        Чтение_OGraw()
        nom = 1
        Bv = "1"
        Kv = "1"
        Gpv = "1P"
        Gnv = "1"
        Tpv = "1"
        Tnv = "1"
        Y_cher = 420
        Komp_St = "1"
        Koef_mas = 1
        Call ReadPodPrf()

        Dim Tbb As String
        If Mid(Names, 1, 1) <> "K" Then GoTo 360
        If Kv <> "TD" Then GoTo 360
        ' MsgBox returns 7 for No, so a No answer skips reading the heating network.
        Tbb = CStr(CInt(MsgBox("Надо читать сеть теплотрассы ", MsgBoxStyle.YesNo + MsgBoxStyle.Information)))
        If Tbb = 7 Then GoTo 360
        FileOpen(1, DirR & "obekt.pro", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Do While EOF(1) <> True
            T_str = LineInput(1)
            If Mid(T_str, 1, 1) <> "T" Then GoTo 101
            Tbb = CStr(CInt(MsgBox("Вы проектируете дренаж к сети " & T_str, MsgBoxStyle.YesNo + MsgBoxStyle.Information)))
            If Tbb = 7 Then GoTo 101
            ' On Yes, that network's route file overwrites the current one, and the drain flag is
            ' set.
            FileCopy(DirR + T_str & ".fl1", DirR + Names & ".fl1")
            Dren_k = 1
            GoTo 360
101:    Loop
360:

        FileClose(1)

        Stroka = Disk & "\San\bas\acad\EngM.dwg"

        tw1(0) = 0
        tw1(1) = 0


        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Call readFl1()
        FileClose(nom)

        Call Nastroyka()

        '====Определить все нулевые элементы==========
        Call Server.Load_Surface()

        FileOpen(1, Disk & "\san\BAS\rus\NormativTxt\ОбщПроф.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        LineInput(1)
        LineInput(1)
        FileClose(1)
        AX = 0.2
        For i = 1 To Nz
            If Abs(HAT(i)) < 0.1 Then
                ' L1 and L2 are plan distances to the neighbouring points; a zero mark becomes a
                ' linear blend, e.g. L1=30, L2=10, h 100 and 104 give 100 + 4/40·30 = 103.
                L1 = (((KoordX(i) - KoordX(i - 1)) ^ 2) + ((KoordY(i) - KoordY(i - 1)) ^ 2)) ^ 0.5
                L2 = (((KoordX(i + 1) - KoordX(i)) ^ 2) + ((KoordY(i + 1) - KoordY(i)) ^ 2)) ^ 0.5
                h(i) = h(i - 1) + ((h(i + 1) - h(i - 1)) / (L1 + L2)) * L1
                HAT(i) = HAT(i - 1) + ((HAT(i + 1) - HAT(i - 1)) / (L1 + L2)) * L1
            End If
        Next i
        ' поиск минимального размера вниз

        B_minProf = 111111
        For i = NaCris To Konris
            If Abs(h(i)) < 0.1 Then Continue For
            ' Each mark found below the running minimum lowers it to that mark minus 5; zero marks
            ' are ignored. With h=100 it becomes 95, and a HAT of 97 leaves it unchanged.
            If h(i) < B_minProf Then B_minProf = h(i) - 5
            If HAT(i) < B_minProf Then B_minProf = HAT(i) - 5
            If Abs(Ho(i)) < 0.1 Then Continue For
            If Ho(i) < B_minProf Then B_minProf = Ho(i) - 5
        Next

        ' Three more units of margin, then truncation: 95 gives 92.
        B_minProf = Int(B_minProf - 3)

        ' Each outer pass removes at most the first point coded 3000 or above, so Nz passes are
        ' enough to clear them all.
        For j = 1 To Nz
            For i = 1 To Nz
                If No(i) < 3000 Then Continue For
                nac = i
                Call Удаление_точки()
                Exit For
            Next i
        Next j

        Call IshFlS()
        Call IshFl()
        запись()
        Call ReadShechBKTG()

        FileOpen(nom, Disk & "\san\BAS\rus\Normativtxt\ОбщПроф.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Mid(Names, 1, 1) = "W" Then IP = 7
        If Mid(Names, 1, 1) = "B" Then IP = 7
        If Mid(Names, 1, 1) = "K" Then IP = 12
        If Mid(Names, 1, 1) = "T" Then IP = 17
        If Mid(Names, 1, 1) = "G" Then IP = 22

        For i = 1 To IP
            Stroka = LineInput(nom)
        Next i
        Gl_tr = LineInput(nom)
        Gl_kol = LineInput(nom)
        ' These norm values replace the temporary AX of 0.2 set earlier.
        AX = LineInput(nom)
        If AX = 0 Then AX = 500
        AX = 100 / AX

        FileClose(nom)

        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))

        Call ChertProf()

        If Mid(Names, 1, 1) = "K" Then Form_kan_kol()


    End Sub

    ''' <summary>
    ''' Copies a template table and appends one block per point coded 2000 or below: name, two
    ''' indices, depth from ground to pipe bottom, three DLOK depths, NOMPG, ground mark and a
    ''' separator line.
    ''' </summary>
    Sub Form_kan_kol()
        Dim hi, hi1, hi2 As Double
        Dim i As Integer

        FileCopy(Disk & "\san\bas\Kan_kol.txt", DirR & "Kan_kol.txt")
        FileOpen(1, DirR & "Kan_kol.txt", OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
        For i = 1 To Nz
            If No(i) > 2000 Then Continue For
            PrintLine(1, NOMKOL(i))
            PrintLine(1, Str(IG(i)))
            PrintLine(1, Str(IDOR(i)))
            PrintLine(1, Str(h(i) - НизТрубыK(i)))
            hi = DLOK(Nse(i - 1), 1)
            hi1 = DLOK(Nse(i - 1), 1)
            hi2 = DLOK(Nse(i), 1)
            ' A depth under 0.1 is taken from the other side of the point, so hi and hi2 fall back
            ' on each other; hi1 is written unadjusted.
            If hi < 0.1 Then hi = hi2
            If hi2 < 0.1 Then hi2 = hi
            PrintLine(1, Str(hi))
            PrintLine(1, Str(hi1))
            PrintLine(1, Str(hi2))

            PrintLine(1, Str(NOMPG(i)))
            Stroka = String.Format("{0:n3}", h(i))
            PrintLine(1, Stroka)
            PrintLine(1, "____________")
        Next i
        FileClose(1)
    End Sub

End Module
