' Draws the network plan into the active AutoCAD drawing from per-object point files. Cbod_PlCeti
' reads object names from obekt.pro and loads each object's .fl1 file. It writes that object's
' segments to Kloto.mpl, then places graphics through YzlPlan_Abt, RisPlan_Fyt and risPlanT, which
' share the module-level coordinate arrays and the T1/T2 points. The name being processed is
' stored in the registry under ZaldaTra/Startup/Names and the saved name is put back at the end.
' read12 loads one object's file using the folder and name stored in the registry.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Namespace Vyxod
Partial Module Common5

    Sub Cbod_PlCeti()
        Dim k
        'Проходит по всему ФЛ и рисует все линии указанного объекта
        Dim nom_pro As Integer
        Dim T9(2) As Double
        Koef_mas = 1
        ' The drawing set-up depends on PrizPlan; for the calculated scheme RisSuchSet also runs
        ' after OpEngNetDwg.
        If PrizPlan = "План сети" Then OpenPodDwg()
        If PrizPlan = "Сводный план сети" Then OpenPodDwg()
        If PrizPlan = "Расчетная схема" Then OpEngNetDwg()
        If PrizPlan = "Расчетная схема" Then RisSuchSet()

        nom_pro = FreeFile()
        Dim Names_sav As String
        ' The saved name both filters which objects are drawn and is restored in the registry and
        ' in Nastr.Names after the loop.
        Names_sav = GetSetting("ZaldaTra", "Startup", "Names", "")
        FileOpen(nom_pro, DirR & "obekt.pro", OpenMode.Input)
        Do While Not EOF(nom_pro)
            Names = LineInput(nom_pro)
            ' When Name_plan is "0", every name in obekt.pro is processed; otherwise only the line
            ' equal to the saved name goes on.
            If Name_plan = "0" Then
            ElseIf Names_sav <> Names Then
                Continue Do
            End If
            ' The current name goes into the registry so that routines reading this setting work
            ' on the object being drawn.
            SaveSetting("ZaldaTra", "Startup", "Names", Names)
            cloi(0)
            ЦВЕТ(Names)
            Stroka = Mid(Names, 1, 2)

            nom = FreeFile()
            Dim i, nom2, kl, T10
            ' An object without a .fl1 file is skipped through the Else branch.
            If Dir(DirR & Names & ".fl1", FileAttribute.Normal) <> "" Then 'проверка существования файла
                Dim NP

                FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
                read11()
                Piket()
                Чтение_OGraw()
                nom2 = FreeFile()
                FileOpen(nom2, DirR & "Kloto.mpl", OpenMode.Output)
                ' Each record starts at the first contour point. tw1 moves only after a record is
                ' written, so a point with |OprYg| under 0.01 is bridged, and the next segment
                ' runs from the last written point.
                tw1(0) = KoordXc(1)
                tw1(1) = KoordYc(1)
                i = 0
                For k = 2 To Nz                        'Запись Kloto.mpl
                    tw2(0) = KoordX(k)
                    tw2(1) = KoordY(k)
                    i = 0
                    If Math.Abs(OprYg(k)) < 0.01 Then Continue For
                    ' Only for names starting with B or G does a point with No = 13 that is not
                    ' the last point put NOMPG(k) into the record; otherwise the record holds 0.
                    If Mid(Names, 1, 1) = "B" OrElse Mid(Names, 1, 1) = "G" Then
                        If k < Nz And No(k) = 13 Then i = NOMPG(k)
                    End If
                    kl = 1
                    ' kl is 0 when the preceding dl value is under 0.001, otherwise 1.
                    If dl(k - 1) < 0.001 Then kl = 0
                    PrintLine(nom2, tw1(0), tw1(1), tw2(0), tw2(1), i, kl)
                    tw1(0) = tw2(0)
                    tw1(1) = tw2(1)
                    i = 0
                Next k
                ' After the loop k equals Nz + 1, so this closing record takes kl from dl(Nz).
                kl = 1
                If dl(k - 1) < 0.001 Then kl = 0

                PrintLine(nom2, tw1(0), tw1(1), tw2(0), tw2(1), i, kl)
                FileClose(nom2)
                nom = FreeFile()
                FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
                read11()
                FileClose(nom)
                Dim K_n
                T9(0) = KoordXc(1)                               'Первая точка контура здания
                T9(1) = KoordYc(1)
                T1 = T9
                T2 = T1
                YzlPlan_Abt(1)

                K_n = 1
                For k = 2 To Nz
                    T9(0) = KoordX(k)
                    T9(1) = KoordY(k)
                    T2 = T9
                    T10 = T2                                  'уз10
                    ' A point passes when its section Nse differs from the previous point's, or,
                    ' within the same section, when No is 40 or less.
                    If Nse(k) <> Nse(k - 1) Then
                    ElseIf No(k) > 40 Then
                        Continue For
                    End If
                    NP = 0
                    If Mid(Names, 1, 1) = "T" Then
                        Stroka = "T"
                    ElseIf Mid(Names, 1, 1) = "G" Then
                        ' For names starting with G, Stroka becomes Г followed by the second
                        ' character of the name.
                        Stroka = "Г" & Mid(Names, 2, 1)
                    End If
                    T1 = T10                                   'уз1
                    T2 = T1
                Next k

                T9(0) = KoordXc(1)                             'Первая точка контура здания
                T9(1) = KoordYc(1)
                T1 = T9
                T2 = T1
                YzlPlan_Abt(1)
                ' Points are grouped into runs that end where dl is 0.01 or less or the section
                ' changes. With dl(2)=1 and dl(3)=0 in one section, the first run is points 1 to 3
                ' and the next starts at 4.
                If Mid(Names, 1, 1) = "T" Then 'соединение фильтров
                    Dim n_t1 As Integer
                    n_t1 = 1
                    For k = 2 To Nz
                        If dl(k) > 0.01 And Nse(k) = Nse(k - 1) Then
                            Continue For
                        End If
                        Dim T As Integer
                        T = k
                        risPlanT(n_t1, T)
                        n_t1 = k + 1
                    Next k
                End If

                For k = 2 To Nz
                    T9(0) = KoordX(k)
                    T9(1) = KoordY(k)
                    T10 = T9
                    T1 = T10
                    T2 = T1
                    YzlPlan_Abt(k)
                Next k
            Else
                Continue Do
            End If
            ' Pipe and node drawing below happens only for the object matching the saved name.
            If Names_sav = Names Then

                If Mid(Names, 1, 1) = "T" Then
                Else
                    For m = 1 To Nz - 1
                        ' A point is skipped when column 9 of DLOK for its section is zero.
                        If DLOK(Nse(m), 9) = 0 Then Continue For
                        dt3(0) = KoordX(m)
                        dt3(1) = KoordY(m)
                        T1 = dt3
                        For j = m + 1 To Nz
                            ' The search for the end point j passes over points with No of 21 or
                            ' more in the same section; the last point always stops the search.
                            If j = Nz Then
                            ElseIf No(j) >= 21 Then
                                If Nse(m) = Nse(j) Then Continue For
                            End If
                            T9(0) = KoordX(j)
                            T9(1) = KoordY(j)
                            T2 = T9
                            Dim RR
                            RR = Math.Sqrt((dt3(0) - T9(0)) ^ 2 + (dt3(1) - T9(1)) ^ 2)
                            ' Points closer than 0.01 draw nothing but still advance m.
                            If RR < 0.01 Then
                            Else
                                T1(0) = dt3(0)
                                T1(1) = dt3(1)
                                T2(0) = T9(0)
                                T2(1) = T9(1)
                                RisPlan_Fyt(m)
                            End If
                            ' Setting m to j makes the outer loop resume at j + 1. With No(2)=25
                            ' in the same section and No(3)=10, point 1 joins point 3 and the loop
                            ' continues at 4.
                            m = j
                            Exit For
                        Next j
                    Next m
                End If

                For m = 1 To Nz
                    T9(0) = KoordX(m)
                    T9(1) = KoordY(m)
                    T10 = T9
                    T2 = T10
                Next m
                ' Stores the model-space entity count reached at this step.
                Plan_SelObj_End = ThisDrawing.ModelSpace.Count

                T9(0) = KoordXc(1)                                     'Первая точка контура здания
                T9(1) = KoordYc(1)
                T1 = T9
                T2 = T1
                YzlPlan_Abt(1)
                For m = 2 To Nz
                    T9(0) = KoordX(m)
                    T9(1) = KoordY(m)
                    T10 = T9
                    T1 = T10
                    T2 = T1
                    RisPlan_Fyt(m)
                    YzlPlan_Abt(m)
                Next m
            End If
        Loop
        Nastr.Names = Names_sav
        SaveSetting("ZaldaTra", "Startup", "Names", Names_sav)
        FileClose(nom_pro)
    End Sub
    Sub risPlanT(n_t As Integer, ttt As Integer)
        ' Holds x, y, z for each point from n_t to ttt. For n_t=1 and ttt=3, that gives 9
        ' elements.
        Dim ar_1(0 To (ttt - n_t + 1) * 3 - 1) As Double, k As Integer
        dt4(0) = KoordX(n_t)
        dt4(1) = KoordY(n_t)
        T4 = dt4
        Dim MlineObj As AcadMLine
        For k = n_t To ttt
            ar_1((k - n_t + 1) * 3 - 3) = KoordX(k)
            ar_1((k - n_t + 1) * 3 - 2) = KoordY(k)
            ar_1((k - n_t + 1) * 3 - 1) = 0
        Next k
        ' Any failure from AddMLine onward jumps to the end, skipping the remaining property
        ' settings.
        On Error GoTo 991
        MlineObj = ThisDrawing.ModelSpace.AddMLine(ar_1)
        MlineObj.TrueColor = Color_GEN
        MlineObj.MLineScale = DLOK(Nse(n_t), 2)
        ' A Koef_mas of 3 matches none of these tests and keeps the default lineweight.
        If Koef_mas = 1 Then MlineObj.Lineweight = ACAD_LWEIGHT.acLnWt080
        If Koef_mas = 2 Then MlineObj.Lineweight = ACAD_LWEIGHT.acLnWt158
        If Koef_mas > 3 Then MlineObj.Lineweight = ACAD_LWEIGHT.acLnWt200
        MlineObj.Update()
991:
    End Sub
    Sub read12()
        On Error GoTo 999
        nom = FreeFile()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        readFl1()
        ' B_minProf is set 10 below the zmin read from the file.
        B_minProf = zmin - 10
        ReadShechBKTG()
        Exit Sub
999:
        ReadShechBKTG()
    End Sub
End Module
End Namespace
