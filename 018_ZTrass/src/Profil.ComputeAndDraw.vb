' Builds and draws the longitudinal profile of a network whose type is the first letter of Names,
' compared case-insensitively under Option Compare Text. Both drawing routines read cover depths
' and a horizontal scale from the shared ОбщПроф.txt, load the network's .fl1 data, rebuild
' derived tables with IshFl and IshFlS, save with запись and draw with ChertProf. Вычислить first
' clears the model space and can recompute design levels from ground levels. Нарисовать loads
' settings and the surface, fills missing levels and drops marked points. The two Form_ routines
' write per-well records into Kan_kol.txt in the project folder.
Option Compare Text

Imports System.Drawing.Drawing2D

Partial Module Profil

    Sub Вычислить()
        Dim mm As Integer
        Nastroyka()
        nom = FreeFile()
        FileOpen(nom, Disk & "\san\BAS\rus\Normativtxt\ОбщПроф.txt", OpenMode.Input)
        ' The first letter of Names sets how many lines to skip: 7 for W or B, 12 for K, 17 for T
        ' and 22 for G. Any other letter leaves mm at 0, so reading starts at the top.
        If Mid(Names, 1, 1) = "W" Then
            mm = 7
        End If
        If Mid(Names, 1, 1) = "B" Then
            mm = 7
        End If
        If Mid(Names, 1, 1) = "K" Then
            mm = 12
        End If
        If Mid(Names, 1, 1) = "T" Then
            mm = 17
        End If
        If Mid(Names, 1, 1) = "G" Then
            mm = 22
        End If
        For ij = 1 To mm
            Stroka = LineInput(nom)
        Next
        ' The next three lines hold the trench cover depth, the well cover depth and a scale
        ' denominator. A 0 denominator becomes 500, and ax is then turned into 100/ax, so 500
        ' gives 0.2.
        Gl_tr = LineInput(nom)
        Gl_kol = LineInput(nom)
        ax = LineInput(nom)
        If ax = 0 Then ax = 500
        ax = 100 / ax
        FileClose(nom)
        tw1(0) = 0 :   tw1(1) = 0
        cloi(Names & "_prof")
        Sloi_Active(Names & "_prof")
        layerObj.color = 7
        ' From here on run-time errors are skipped, so a failing drawing call does not stop the
        ' routine.
        On Error Resume Next
        NaCris = 1
        Konris = Nz
        nom = FreeFile()
        B_minProf = 0
        SelObj = ThisDrawing.ModelSpace.Count - 1
        ' With an empty model space, nothing is erased.
        If SelObj < 0 Then GoTo 991
        ' Every model space entity is gathered into a selection set named after the current time,
        ' erased, and the set is then removed.
        Dim myObj(SelObj) As ZWCAD.ZcadEntity
        stroka = TimeOfDay
        ssetObj = ThisDrawing.SelectionSets.Add(stroka)
990:
        For iObj = 0 To SelObj
            myObj(iObj) = ThisDrawing.ModelSpace.Item(iObj)
        Next
        ssetObj.AddItems(myObj)
        ssetObj.Erase()
        ssetObj.Delete()
991:
34442:
        jkonc = 100
        cloi("0")
        Sloi_Active("0")
        layerObj.color = 7
        nom = FreeFile()
        ' Without the network's .fl1 file the routine stops here, before the zoom.
        If Dir(DirR & Names & ".fl1") = "" Then
            Exit Sub
        End If
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        read11()
        FileClose(nom)
        Dim Otv As Object = MsgBox("Если Вы ответите <ДА>" _
            & "- Произойдет запись промежуточного " & _
            "варианта и программа произведет автоматическое вычисление трассы", _
            MsgBoxStyle.Information + MsgBoxStyle.YesNo)
        If Otv = vbYes Then
            For i = 1 To Razmer
                ' Points with No below 2000 take the well depth Gl_kol; all other points take the
                ' trench depth Gl_tr.
                hgmin(i) = Gl_tr
                If No(i) < 2000 Then hgmin(i) = Gl_kol
            Next
            IshFl()
            IshFlS()
            For nd = 1 To Nz
                If No(nd) < 1000 Then No(nd) = 1001
                ' The design level is the ground level minus the cover depth minus the DLOK value
                ' of the point's section.
                oci(nd) = h(nd) - hgmin(nd) - DLOK(Nse(nd), 1)
                OKT(nd) = h(nd) - hgmin(nd) - DLOK(Nse(nd), 1)
                ' For K networks each level is forced at least 0.005 per unit length below the
                ' previous one. With oci(nd-1)=100 and dl=20 the limit is 99.9, so 99.95 becomes
                ' 99.9 while 99.8 stays. The first point and spans shorter than 0.01 are left
                ' alone.
                If Mid(Names, 1, 1) <> "K" Then GoTo 801
                If nd = 1 Then GoTo 800
                If dl(nd - 1) < 0.01 Then GoTo 800
                If oci(nd) < oci(nd - 1) - dl(nd - 1) * 0.005 Then GoTo 800
                oci(nd) = oci(nd - 1) - dl(nd - 1) * 0.005
                OKT(nd) = oci(nd)
800:
801:
            Next nd
            ' Slopes are stored only for spans longer than 0.01; shorter spans keep their previous
            ' Ykl.
            For nd = 2 To Nz
                If dl(nd - 1) <= 0.01 Then
                Else : Ykl(nd - 1) = (oci(nd) - oci(nd - 1)) / dl(nd - 1)
                End If
            Next nd
            запись()
            ChertProf()
        Else
            GoTo 30
        End If
30:
        tw1(0) = -100 : tw1(1) = -100
        tw2(0) = 1600 : tw2(1) = 600
        ThisDrawing.Application.ZoomWindow(tw1, tw2)

    End Sub
Sub Нарисовать()
    Dim mm As Integer
    Dim Otv As String
    Dim Dl1, DL2 As Double
    ' The project disk, folder and network name come from the ZaldaTra registry settings, and the
    ' type codes below are set to defaults before ReadPodPrf runs.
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
    If Mid(Names, 1, 1) <> "K" Then : GoTo 1
    End If
    ' For a K network with Kv equal to TD, the user may pick a heat network from the T lines of
    ' obekt.pro; its .fl1 is then copied over this network's .fl1. Answer 7 is No, and the loop
    ' checks EOF before each read.
    If Kv = "TD" Then
        Otv = MsgBox("Надо читать сеть теплотрассы ", vbInformation + vbYesNo)
        If Otv = 7 Then GoTo 1
        FileOpen(1, DirR & "obekt.pro", OpenMode.Input)
        GoTo 3
2:
        T_str = LineInput(1)
        If Mid(T_str, 1, 1) <> "T" Then GoTo 3
        Otv = MsgBox("Вы проектируете дренаж к сети " & T_str, vbInformation + vbYesNo)
        If Otv = 7 Then GoTo 3
        FileCopy(DirR & T_str & ".fl1", DirR & Names & ".fl1")
        Dren_k = 1
        GoTo 1
3:
        If Not EOF(1) Then GoTo 2
    End If
1:
    FileClose(1) 'Чтение параметров вставляемых подсчетов
    Stroka = Disk & "\San\bas\acad\EngM.dwg"
    tw1(0) = 0 : tw1(1) = 0
    NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0#, 1.0#, 1.0#, rotationAngle, 1, 1, 1, 1)
    FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
    readFl1()
    FileClose(nom)
    Call Nastroyka()   ' на случай если пользователь за это время проверку сети переключился в mainf.
    Call Load_Surface()       ' на случай если лишнии точки
    ' Two lines are read and discarded here; the values that are used are read again after
    ' ReadShechBKTG.
    FileOpen(1, Disk & "\san\BAS\rus\NormativTxt\ОбщПроф.txt", OpenMode.Input)
    LineInput(1)
    LineInput(1)
    FileClose(1)
    For i = 1 To Nz
        ' A point with HAT near zero gets h and HAT interpolated by plan distance between its
        ' neighbours: Dl1=30, DL2=10, h(i-1)=100 and h(i+1)=104 give 103. Indexes 0 and Nz+1 are
        ' read, so the arrays must hold them.
        If Math.Abs(HAT(i)) < 0.1 Then
            Dl1 = (KoordX(i) - KoordX(i - 1)) ^ 2 + (KoordY(i) - KoordY(i - 1)) ^ 2
            Dl1 = Dl1 ^ 0.5
            DL2 = (KoordX(i + 1) - KoordX(i)) ^ 2 + (KoordY(i + 1) - KoordY(i)) ^ 2
            DL2 = DL2 ^ 0.5
            h(i) = h(i - 1) + (h(i + 1) - h(i - 1)) / (Dl1 + DL2) * Dl1
            HAT(i) = HAT(i - 1) + (HAT(i + 1) - HAT(i - 1)) / (Dl1 + DL2) * Dl1
        End If
    Next
    ' This finds the bottom of the profile. Each h, HAT or Ho below the current bound moves it 5
    ' below that value, and points with h or Ho near zero are skipped. Int(x-3) then lowers it
    ' further, so a single low of 120.4 gives 112.
    B_minProf = 111111
    For i = NaCris To Konris
        If Math.Abs(h(i)) < 0.1 Then GoTo 13
        If h(i) < B_minProf Then B_minProf = h(i) - 5
        If HAT(i) < B_minProf Then B_minProf = HAT(i) - 5
        If Math.Abs(Ho(i)) < 0.1 Then GoTo 13
        If Ho(i) < B_minProf Then B_minProf = Ho(i) - 5
13:
    Next
    B_minProf = Int(B_minProf - 3)
    ' Each pass removes the first point with No of 3000 or more and rescans from the start, for at
    ' most Nz removals.
    For i = 1 To Nz
        For j = 1 To Nz
            If No(j) < 3000 Then GoTo 12
            nac = j
            Call Удаление_точки()
            GoTo 14
12:
        Next
14:
    Next

    Call IshFlS()
    Call IshFl()
    запись()
    ReadShechBKTG()
    FileOpen(nom, Disk & "\san\BAS\rus\Normativtxt\ОбщПроф.txt", OpenMode.Input)
    If Mid(Names, 1, 1) = "W" Then
        mm = 7
    End If
    If Mid(Names, 1, 1) = "B" Then
        mm = 7
    End If
    If Mid(Names, 1, 1) = "K" Then
        mm = 12
    End If
    If Mid(Names, 1, 1) = "T" Then
        mm = 17
    End If
    If Mid(Names, 1, 1) = "G" Then
        mm = 22
    End If
    For i = 1 To mm
        Stroka = LineInput(nom)
    Next
    Gl_tr = LineInput(nom)
    Gl_kol = LineInput(nom)
    ax = LineInput(nom)
    If ax = 0 Then ax = 500
    ax = 100 / ax
    FileClose(nom)
    ' The point count is saved to the registry as Nom_Rac before drawing.
    SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))
    ChertProf()
End Sub
''' <summary>
''' Overwrites Kan_kol.txt with one record per well. Points with an empty, blank or "0" NOMKOL, or
''' with No above 1999, are skipped.
''' </summary>
Sub Form_kan_kol()
    FileOpen(1, DirR & "Kan_kol.txt", OpenMode.Output)
    For i = 1 To Nz
        If NOMKOL(i) = "" Then GoTo 4
        If NOMKOL(i) = " " Then GoTo 4
        If NOMKOL(i) = "0" Then GoTo 4
        If No(i) > 1999 Then GoTo 4
        PrintLine(1, NOMKOL(i))
        ' Zero IG, IDOR and NOMPG values are replaced by 1, 1 and 2, both in the file and in the
        ' arrays.
        If IG(i) = 0 Then IG(i) = 1
        If IDOR(i) = 0 Then IDOR(i) = 1
        PrintLine(1, Str(IG(i)))
        PrintLine(1, Str(IDOR(i)))
        ' Depth is the ground level minus the pipe bottom, and the section's DLOK value is written
        ' twice.
        PrintLine(1, Str(h(i) - НизТрубыK(i)))
        PrintLine(1, Str(DLOK(Nse(i), 1)))
        PrintLine(1, Str(DLOK(Nse(i), 1)))
        PrintLine(1, "0")
        If NOMPG(i) = 0 Then NOMPG(i) = 2
        PrintLine(1, NOMPG(i))
        PrintLine(1, "0")
        PrintLine(1, "0")
        PrintLine(1, "_______________")
4:
    Next i
    FileClose(1)
End Sub
Sub Form_kan_kol123()
    ' Starts from the template Kan_kol.txt on the program disk and appends a record for each point
    ' with No up to 2000.
    FileCopy(Disk & "\san\bas\Kan_kol.txt", DirR & "Kan_kol.txt")
    FileOpen(1, DirR & "Kan_kol.txt", OpenMode.Append)
    Dim Dok, DO1, DO3 As Double
    For i = 1 To Nz
        If No(i) > 2000 Then GoTo 7
        PrintLine(1, NOMKOL(i))
        PrintLine(1, Str(IG(i)))
        PrintLine(1, Str(IDOR(i)))
        PrintLine(1, Str(h(i) - НизТрубыK(i)))
        ' DO1 and Dok come from the section before the point and DO3 from its own section; only
        ' DO1 and DO3 fall back to each other when below 0.1. At i=1 this reads Nse(0).
        Dok = DLOK(Nse(i - 1), 1) : DO1 = DLOK(Nse(i - 1), 1)
        DO3 = DLOK(Nse(i), 1)

        If DO1 < 0.1 Then DO1 = DO3
        If DO3 < 0.1 Then DO3 = DO1

        PrintLine(1, Str(DO1))
        PrintLine(1, Str(Dok))  'Расчет до обрыва
        PrintLine(1, Str(DO3))
        PrintLine(1, Str(NOMPG(i)))
        ' The ground level is written with three decimals in the culture's number format.
        Stroka = String.Format("{0:n3}", h(i))
        PrintLine(1, Stroka)
        PrintLine(1, "____________")

7:
    Next
    FileClose(1)
End Sub
End Module
