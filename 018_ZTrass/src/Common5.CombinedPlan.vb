' Draws network plans into ZWCAD model space from plan files in DirR. Cbod_PlanCeti records the
' model-space entity count, sets Name_plan to "0" and runs Cbod_PlCeti. Cbod_PlCeti reads each
' line name from obekt.pro, loads its .fl1 file through read11 and hands points to YzlPlan_Abt,
' risPlanT and RisPlan_Fyt. The routines share module-level state: T1 and T2 hold the current pair
' of points, Names holds the current line name, and Nz with the Koord, No and Nse arrays hold the
' loaded plan. read12 reloads one plan named by the saved registry settings.
Option Compare Text
Option Strict Off
Option Explicit On

Imports ZWCAD

Partial Module Common5

    ''' <summary>
    ''' Sets T1 to the centre of node nac1 and Ygol to the angle from T1 to T2, which is left 0 when
    ''' the two points coincide.
    ''' </summary>
    Sub YzlPlan_NCI(ByVal nac1 As Object)
        Dim ddd(2) As Double

        ddd(0) = KoordXc(nac1)
        ddd(1) = KoordYc(nac1)
        T1 = ddd
        Ygol = 0

        ' Points count as coincident when they differ by no more than 0.1 in both X and Y. For
        ' example, T1=(5,5) and T2=(5.05,5.08) jump to Nadp and Ygol stays 0.
        If Math.Abs(T1(0) - T2(0)) > 0.1 Then
        Else
            If Math.Abs(T1(1) - T2(1)) > 0.1 Then GoTo Ygl
            GoTo Nadp
        End If
Ygl:
        ' The line is created only to read its Angle and is deleted at once, so no entity stays in
        ' model space.
        lineObj = ThisDrawing.ModelSpace.AddLine(T1, T2)
        Ygol = lineObj.Angle
        lineObj.Delete()
Nadp:
        Stroka = EckPlan(No(nac1))
        If Stroka = "Nol" Then
        Else
            If Stroka = "" Then GoTo Vyxod
            On Error GoTo Vyxod
Prodol:
        End If
Vyxod:

    End Sub

    ''' <summary>
    ''' Sets Dob_y to 1 for node numbers 11 to 20 on names starting with B, and for 1 to 20 on names
    ''' starting with K1 or K2. For example, "K1…" with No=15 gives 1, and with No=25 gives 0.
    ''' </summary>
    Sub GranYzl(ByVal nac1 As Object, ByRef Dob_y As Object)

        Dob_y = 0
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1

        If Mid(Names, 1, 1) = "B" Then
            If No(nac1) = 10 Then
                Dob_y = 0
                GoTo Gran_K1
            End If
            If No(nac1) < 11 Then GoTo Gran_K1
            If No(nac1) > 20 Then GoTo Gran_K1
            Dob_y = 1
        End If
Gran_K1:
        If Mid(Names, 1, 2) = "K1" Then
            If No(nac1) < 1 Then GoTo Gran_K2
            If No(nac1) > 20 Then GoTo Gran_K2
            Dob_y = 1
        End If
Gran_K2:
        If Mid(Names, 1, 2) = "K2" Then
            If No(nac1) < 1 Then Exit Sub
            If No(nac1) > 20 Then Exit Sub
            Dob_y = 1
        End If

    End Sub

    '-------------------Создание слоя ТЕКСТ
    Sub TabText()

        Nastroyka()

        Чтение_OGraw()
        Sloi_Active("ТЕКСТ")

    End Sub

    Sub Clean()

    End Sub

    '-------------------Проверка запись блоков ЦВЕТА СЕТИ
    Sub Cbod_PlanCeti()

        Nastroyka()
        Чтение_OGraw()

        ' The counts taken before and after Cbod_PlCeti bracket the entities it adds.
        SbodPlan_SelObj = ThisDrawing.ModelSpace.Count

        ' "0" makes Cbod_PlCeti process every name in obekt.pro, not only the saved one.
        Name_plan = "0"
        Cbod_PlCeti()

        SbodPlan_SelObj_End = ThisDrawing.ModelSpace.Count
    End Sub


    Sub Cbod_PlCeti()
        Dim k1, i8, i9 As Integer
        Dim i, k2, nk, n1 As Object
        Dim i1, i2, ii, j, kp As Object
        Dim Bekap As String
        Dim ddd(2) As Double
        Dim L As Object

        ' With 1, risPlanT gives multilines the zcLnWt080 lineweight.
        Koef_mas = 1

        If PrizPlan = "План сети" Then
            OpenPodDwg()

        End If

        If PrizPlan = "Сводный план сети" Then

            OpenPodDwg()
        End If
        ' "Расчетная схема" opens its drawing with OpEngNetDwg instead of OpenPodDwg and then
        ' calls RisSuchSet.
        If PrizPlan = "Расчетная схема" Then
            OpEngNetDwg()
        End If
        If PrizPlan = "Расчетная схема" Then
            RisSuchSet()
        End If

        k1 = FreeFile()
        ' The saved name is kept in Bekap and written back after the loop.
        Bekap = GetSetting("ZaldaTra", "Startup", "Names", "")

        FileOpen(k1, DirR & "obekt.pro", OpenMode.Input) 'описание строительства объекта.
        Do While Not EOF(k1)
            Names = LineInput(k1)
            ' When Name_plan is not "0", only the line whose name equals the saved one is drawn.
            If Name_plan = "0" Then
            Else

                If Bekap <> Names Then GoTo Proshe
            End If
            SaveSetting("ZaldaTra", "Startup", "Names", Names)

            cloi(0)

            ЦВЕТ(Names)

            Stroka = Mid(Names, 1, 2)

            nom = FreeFile()
            ' Names without a .fl1 file are skipped, and the loop moves to the next line of
            ' obekt.pro.
            If Dir(DirR & Names & ".fl1") = "" Then
                Continue Do
            Else
                FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input) ' читаю план
                read11()
                Piket() 'расстановка пикетов

                Чтение_OGraw()

                k2 = FreeFile()

                ' Kloto.mpl is rewritten for each name, one record per segment: the start x and y,
                ' the end x and y, n1 and nk.
                FileOpen(k2, DirR & "Kloto.mpl", OpenMode.Output)


                tw1(0) = KoordXc(1)
                tw1(1) = KoordYc(1)

                n1 = 0

                For i = 2 To Nz
                    tw2(0) = KoordX(i)
                    tw2(1) = KoordY(i)

                    n1 = 0

                    ' Points with OprYg near zero are not written, so the pending segment
                    ' stretches over them. For example, if point 3 has OprYg 0.005, the record
                    ' runs from point 2 to point 4.
                    If Math.Abs(OprYg(i)) < 0.01 Then
                    Else

                        If Mid(Names, 1, 1) = "B" Then
                        Else
                            If Mid(Names, 1, 1) = "G" Then GoTo tyt
                            GoTo Tyt1
                        End If

tyt:
                        ' On B and G lines, node No 13 before the last point passes NOMPG(i) into
                        ' the record.
                        If i < Nz And No(i) = 13 Then n1 = NOMPG(i)

Tyt1:
                        nk = 1
                        ' nk is 0 when the length dl before this point is under 0.001.
                        If dl(i - 1) < 0.001 Then nk = 0
                        PrintLine(k2, tw1(0), tw1(1), tw2(0), tw2(1), n1, nk)
                        tw1(0) = tw2(0)
                        tw1(1) = tw2(1)
                        n1 = 0
                    End If
                Next i
                ' After the loop, i is Nz+1, so this reads dl(Nz). The last record carries the
                ' pending segment, or has zero length when the last point was already written.
                nk = 1
                If dl(i - 1) < 0.001 Then nk = 0

                PrintLine(k2, tw1(0), tw1(1), tw2(0), tw2(1), n1, nk)

                FileClose(k2)
                nom = FreeFile()

                FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input) ' читаю план
                read11()
                FileClose(nom)
                ddd(0) = KoordXc(1)
                ddd(1) = KoordYc(1)

                T1 = ddd
                T2 = T1
                YzlPlan_Abt(1)

                i2 = 1

                For i = 2 To Nz

                    ddd(0) = KoordX(i)
                    ddd(1) = KoordY(i)

                    T2 = ddd

                    i1 = T2

                    ' Points with No above 40 inside the same Nse group are skipped. Other points
                    ' only update Stroka and T1/T2.
                    If Nse(i) <> Nse(i - 1) Then
                    Else
                        If No(i) > 40 Then GoTo Proyd1
                    End If

                    ii = 0

                    If Mid(Names, 1, 1) = "T" Then Stroka = "T"
                    If Mid(Names, 1, 1) = "G" Then Stroka = "Г" & Mid(Names, 2, 1)

                    T1 = i1
                    T2 = i1

Proyd1:
                Next

                ddd(0) = KoordXc(1)
                ddd(1) = KoordYc(1)

                T1 = ddd
                T2 = T1

                YzlPlan_Abt(1)
                ' On T lines, runs of points are split wherever dl(i) is at most 0.01 or Nse
                ' changes. For example, with Nse 1,1,1,2,2 and every dl above 0.01, i=4 draws
                ' points 1 to 4 and the next run starts at 5.
                If Mid(Names, 1, 1) = "T" Then
                    i8 = 1
                    For i = 2 To Nz

                        If dl(i) > 0.01 And Nse(i) = Nse(i - 1) Then
                        Else
                            i9 = i
                            risPlanT(i8, i9)
                            i8 = i + 1
                        End If
                    Next
                End If

                For i = 2 To Nz
                    ddd(0) = KoordX(i)
                    ddd(1) = KoordY(i)

                    T2 = ddd

                    j = T2

                    T1 = j
                    T2 = j
                    YzlPlan_Abt(i)

                Next
            End If

            ' Segment drawing below happens only for the name equal to the saved one, and T lines
            ' skip to proto.
            If Bekap = Names Then
                If Mid(Names, 1, 1) = "T" Then GoTo proto
                For i = 1 To Nz - 1
                    ' Groups with DLOK(Nse(i),9) equal to 0 get no segment from point i.
                    If DLOK(Nse(i), 9) = 0 Then GoTo tut2
                    dt3(0) = KoordX(i)
                    dt3(1) = KoordY(i)

                    T1 = dt3

                    ' Finds the next point that is the last one, has No under 21, or belongs to
                    ' another Nse group. RisPlan_Fyt then draws from i to that point unless they
                    ' are under 0.01 apart, and setting i=kp continues the outer loop after it.
                    For kp = i + 1 To Nz

                        If kp = Nz Then GoTo Oollo

                        If No(kp) < 21 Then GoTo Oollo

                        If Nse(i) <> Nse(kp) Then GoTo Oollo
                        GoTo tut
Oollo:


                        ddd(0) = KoordX(kp)
                        ddd(1) = KoordY(kp)

                        T2 = ddd

                        L = System.Math.Sqrt(((dt3(0) - ddd(0)) ^ 2) + ((dt3(1) - ddd(1)) ^ 2))

                        If L < 0.01 Then
                        Else
                            T1(0) = dt3(0)

                            T1(1) = dt3(1)

                            T2(0) = ddd(0)

                            T2(1) = ddd(1)

                            RisPlan_Fyt(i)
                        End If

                        i = kp

                        Exit For
tut:

                    Next
tut2:
                Next

proto:

                For i = 1 To Nz
                    ddd(0) = KoordX(i)
                    ddd(1) = KoordY(i)
                    T2 = ddd
                    j = T2
                Next
                Plan_SelObj_End = ThisDrawing.ModelSpace.Count

                ddd(0) = KoordXc(1)
                ddd(1) = KoordYc(1)

                T1 = ddd
                T2 = T1
                YzlPlan_Abt(1)

                ' Every point from 2 on goes to both RisPlan_Fyt and YzlPlan_Abt with T1 and T2
                ' set to that point.
                For i = 2 To Nz
                    ddd(0) = KoordX(i)
                    ddd(1) = KoordY(i)
                    T2 = ddd
                    j = T2
                    T1 = j
                    T2 = j
                    RisPlan_Fyt(i)
                    YzlPlan_Abt(i)

                Next i

            End If

Proshe:
        Loop

        Names = Bekap
        SaveSetting("ZaldaTra", "Startup", "Names", Names)
        FileClose(k1)

    End Sub


    ''' <summary>
    ''' Draws one multiline through points n_t to ttt, scaled by DLOK of the first point's Nse
    ''' group.
    ''' </summary>
    Sub risPlanT(ByVal n_t As Integer, ByVal ttt As Integer)

        Dim MlineObj As ZcadMLine
        Dim dDataPoints(Nz - 1) As Double

        Dim i As Integer


        ' Each point takes three doubles (x, y, 0). For example, n_t=3 and ttt=5 give 9 entries,
        ' and point 4 sits at indexes 3 to 5.
        ReDim dDataPoints((ttt - n_t + 1) * 3 - 1)

        dt4(0) = KoordX(n_t)
        dt4(1) = KoordY(n_t)

        T4 = dt4

        For i = n_t To ttt
            dDataPoints((i - n_t + 1) * 3 - 3) = KoordX(i)
            dDataPoints((i - n_t + 1) * 3 - 2) = KoordY(i)
            dDataPoints((i - n_t + 1) * 3 - 1) = 0
        Next

        ' Any failure while creating or styling the multiline ends the routine silently.
        On Error GoTo tqq
        MlineObj = ThisDrawing.ModelSpace.AddMLine(dDataPoints)
        MlineObj.TrueColor = Color_GEN

        CObj(MlineObj).MLineScale = DLOK(Nse(n_t), 2)

        ' Koef_mas 1 maps to zcLnWt080, 2 to zcLnWt158, and above 3 to zcLnWt200. A value of 3
        ' keeps the default lineweight.
        If Koef_mas = 1 Then MlineObj.Lineweight = ZCAD_LWEIGHT.zcLnWt080

        If Koef_mas = 2 Then MlineObj.Lineweight = ZCAD_LWEIGHT.zcLnWt158

        If Koef_mas > 3 Then MlineObj.Lineweight = ZCAD_LWEIGHT.zcLnWt200

        MlineObj.Update()

tqq:

    End Sub

    ''' <summary>
    ''' Reloads the plan of the saved line name through readFl1 and sets B_minProf 10 below zmin.
    ''' </summary>
    Sub read12()

        On Error GoTo Vyxod
        nom = FreeFile()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")

        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        Application.DoEvents()

        readFl1()

        FileClose(nom)
        B_minProf = zmin - 10

        ReadShechBKTG() ' читаю характеристикилинии B
' Vyxod is reached both after an error and after the normal path, so this close and read run in
' either case.
Vyxod:
        FileClose(nom)
        ReadShechBKTG() ' читаю характеристикилинии B

    End Sub

End Module
