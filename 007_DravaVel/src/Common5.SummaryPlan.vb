Partial Module Common5

    ''' <summary>
    ''' Opens the drawing chosen by PrizPlan, then loops over obekt.pro. When Name_plan is "0",
    ''' every listed plan gets its Kloto.mpl export and node and multiline drawing; otherwise only
    ''' the plan equal to the saved name is processed.
    ''' </summary>
    Public Sub Cbod_PlCeti()
        Dim Fnpf As Integer
        Dim DirPlan As String
        Dim T_MLnew, T_MLend As Integer
        Dim Jdl, i, j1 As Object
        Dim tol, ToPodz, FnGT, ColLin, LengthLin, NomT, Tt As Object
        Dim T(2) As Double
        Koef_mas = 1

        If PrizPlan = "План сети" Then OpenPodDwg()
        If PrizPlan = "Сводный план сети" Then OpenPodDwg()

        If PrizPlan = "Расчетная схема" Then OpEngNetDwg()
        If PrizPlan = "Расчетная схема" Then RisSuchSet()

        Fnpf = FreeFile()
        ' Read before the loop because the key is overwritten for every plan below and written
        ' back after the loop.
        DirPlan = GetSetting("ZaldaTra", "Startup", "Names", "")
        FileOpen(Fnpf, DirR + "obekt.pro", OpenMode.Input)
        While Not EOF(Fnpf)
            Names = LineInput(Fnpf)  'Входной файл
            If Name_plan = "0" Then
                'Если 0, то обрабатываются все планы из списка
            Else
                If DirPlan <> Names Then GoTo metka2
            End If

            SaveSetting("ZaldaTra", "Startup", "Names", Names)
            cloi(0)
            ЦВЕТ(Names)
            Stroka = Mid(Names, 1, 2)
            nom = FreeFile()
            ' Plans without a .fl1 file in DirR are skipped entirely.
            If Dir$(DirR + Names + ".fl1") = "" Then GoTo metka2
            FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
            read11()  'Входной файл
            FileClose(nom)
            Piket()
            Чтение_OGraw()
            FnGT = FreeFile()

            FileOpen(FnGT, DirR + "Kloto.mpl", OpenMode.Output)
            tw1(0) = KoordXc(1)
            tw1(1) = KoordYc(1)
            tol = 0

            ' Each record is a segment from the last written point to the current one, so a point
            ' whose OprYg is near zero is merged into the next segment instead of starting one.
            For Jdl = 2 To Nz
                tw2(0) = KoordX(Jdl)
                tw2(1) = KoordY(Jdl)
                tol = 0

                If Math.Abs(OprYg(Jdl)) < 0.01 Then GoTo pp

                ' For names starting with B or G, a point with No = 13 other than the last carries
                ' NOMPG into the record; every other record gets 0.
                If Mid(Names, 1, 1) = "B" OrElse Mid(Names, 1, 1) = "G" Then
                    If Jdl < Nz And No(Jdl) = 13 Then
                        tol = NOMPG(Jdl)
                    End If
                End If

                ToPodz = 1
                If dl(Jdl - 1) < 0.001 Then ToPodz = 0
                PrintLine(FnGT, tw1(0), tw1(1), tw2(0), tw2(1), tol, ToPodz)
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                tol = 0
pp:         Next Jdl

            ' After the loop Jdl is Nz + 1, so this tests dl(Nz). The extra record closes the
            ' route when the last point was skipped; when the last point was written, tw1 equals
            ' tw2 and the segment has zero length.
            ToPodz = 1
            If dl(Jdl - 1) < 0.001 Then ToPodz = 0
            PrintLine(FnGT, tw1(0), tw1(1), tw2(0), tw2(1), tol, ToPodz)

            FileClose(FnGT)
            nom = FreeFile()
            FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
            read11()  'Входной файл
            FileClose(nom)

            T(0) = KoordXc(1)
            T(1) = KoordYc(1)

            T1 = T
            T2 = T1
            YzlPlan_Abt(1)
            NomT = 1
            '----------------------ЧТЕНИЕ КООРДИНАТ -----------------------------
            For Jdl = 2 To Nz
                T(0) = KoordX(Jdl)
                T(1) = KoordY(Jdl)
                T2 = T
                Tt = T2
                ' T1 and T2 move to the current point on a section change, or within a section
                ' when No is 40 or less.
                If Nse(Jdl) <> Nse(Jdl - 1) Then GoTo metka42 'условие рисования объекта
                If No(Jdl) > 40 Then GoTo metka41 'Если это оборудование, то пропускаем
metka42:
                ColLin = 0

                If Mid(Names, 1, 1) = "T" Then Stroka = "T"
                If Mid(Names, 1, 1) = "G" Then Stroka = "Г" + Mid(Names, 2, 1)

                T1 = Tt
                T2 = Tt
metka41:
            Next Jdl

            T(0) = KoordXc(1)
            T(1) = KoordYc(1)
            T1 = T
            T2 = T1
            YzlPlan_Abt(1)

            ' For T plans a multiline run closes at the first point whose dl is 0.01 or less or
            ' whose section differs from the previous one, and that point is included. For
            ' example, with Nse = 1,1,1,2 and all dl large, points 1 to 4 are drawn and the next
            ' run starts at 5.
            If Mid(Names, 1, 1) = "T" Then
                T_MLnew = 1
                For Jdl = 2 To Nz
                    If dl(Jdl) > 0.01 And Nse(Jdl) = Nse(Jdl - 1) Then GoTo metka54
                    T_MLend = Jdl
                    risPlanT(T_MLnew, T_MLend)
                    T_MLnew = Jdl + 1
metka54:        Next Jdl
            End If

            For Jdl = 2 To Nz
                T(0) = KoordX(Jdl)
                T(1) = KoordY(Jdl)
                T2 = T
                Tt = T2
                T1 = Tt
                T2 = Tt
                YzlPlan_Abt(Jdl)
            Next Jdl
metka3:
            ' Section lines are drawn only for the plan matching the saved name, and never for T
            ' plans.
            If DirPlan <> Names Then GoTo metka2
            If Mid(Names, 1, 1) = "T" Then GoTo metka833

            For i = 1 To Nz - 1
                If DLOK(Nse(i), 9) = 0 Then GoTo metka831
                dt3(0) = KoordX(i)
                dt3(1) = KoordY(i)
                T1 = dt3
                ' Scans forward to the last point, to a point with No below 21, or to a section
                ' change, and draws from i to that point unless it is shorter than 0.01. For
                ' example, with i = 1, No(2) = 25 and No(3) = 10, the line runs 1 to 3 and
                ' scanning resumes at 4.
                For j1 = i + 1 To Nz
                    If j1 = Nz Then GoTo metka832
                    If No(j1) < 21 Then GoTo metka832
                    If Nse(i) <> Nse(j1) Then GoTo metka832
                    GoTo metka841
metka832:
                    T(0) = KoordX(j1)
                    T(1) = KoordY(j1)
                    T2 = T
                    LengthLin = Math.Sqrt((dt3(0) - T(0)) ^ 2 + (dt3(1) - T(1)) ^ 2)
                    If LengthLin < 0.01 Then GoTo metka834
                    T1(0) = dt3(0)
                    T1(1) = dt3(1)
                    T2(0) = T(0)
                    T2(1) = T(1)

                    RisPlan_Fyt(i)
metka834:
                    i = j1
                    GoTo metka831
metka841:
                Next j1
metka831:
            Next i
metka833:
            For i = 1 To Nz
                T(0) = KoordX(i)
                T(1) = KoordY(i)
                T2 = T
                Tt = T2
            Next i

            ' Records the model-space object count before the final node pass.
            Plan_SelObj_End = ThisDrawing.ModelSpace.Count

            T(0) = KoordXc(1)
            T(1) = KoordYc(1)
            T1 = T
            T2 = T1
            YzlPlan_Abt(1)

            For i = 2 To Nz
                T(0) = KoordX(i)
                T(1) = KoordY(i)
                T2 = T
                Tt = T2
                T1 = Tt
                T2 = Tt
                RisPlan_Fyt(i)
                YzlPlan_Abt(i)
            Next i

metka2:
        End While
        Names = DirPlan
        SaveSetting("ZaldaTra", "Startup", "Names", Names)

        FileClose(Fnpf)

    End Sub

    ''' <summary>
    ''' Draws one multiline through points n_t to ttt inclusive. Wpoint holds x, y, 0 per point: for
    ''' 3 to 5 it has 9 entries, and point 4 fills indices 3 to 5.
    ''' </summary>
    Sub risPlanT(ByVal n_t As Integer, ByVal ttt As Integer)
        Dim Wpoint(0 To (ttt - n_t + 1) * 3 - 1) As Double
        dt4(0) = KoordX(n_t)
        dt4(1) = KoordY(n_t)
        T4 = dt4    ' Координаты точки
        Dim i As Integer = n_t
        Dim j As Integer = ttt
        For i = i To j
            Wpoint((i - n_t + 1) * 3 - 3) = KoordX(i)
            Wpoint((i - n_t + 1) * 3 - 2) = KoordY(i)
            Wpoint((i - n_t + 1) * 3 - 1) = 0
        Next i

        On Error GoTo j5

        Dim MlineObj As Object = ThisDrawing.ModelSpace.AddMLine(Wpoint)
        MlineObj.Color = Color_gen
        ' The scale comes from DLOK column 2 of the first point's section. Lineweight is in
        ' hundredths of a millimetre, and a Koef_mas of 3 keeps the default.
        MlineObj.MLineScale = DLOK(Nse(n_t), 2)
        If Koef_mas = 1 Then MlineObj.Lineweight = 80
        If Koef_mas = 2 Then MlineObj.Lineweight = 158
        If Koef_mas > 3 Then MlineObj.Lineweight = 200

        MlineObj.Update()
j5:
    End Sub


    ''' <summary>
    ''' Reads the plan's .fl1 using DirR and Names from the registry through the shared file number
    ''' nom, and sets B_minProf 10 below zmin.
    ''' </summary>
    Public Sub read12()
        On Error GoTo metka2
        nom = FreeFile()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
        readFl1()
        FileClose(nom)
        B_minProf = zmin - 10
        ReadShechBKTG()
metka2:

        ' Reached on both paths, so ReadShechBKTG runs twice after a successful read and once
        ' after an error.
        ReadShechBKTG()

    End Sub

End Module
