' Draws network plans into the AutoCAD model space from per-network text files. Cbod_PlCeti walks
' the network names listed in obekt.pro and loads each name's .fl1 file with read11. It writes
' simplified segments to Kloto.mpl, then calls risPlanT, RisPlan_Fyt and YzlPlan_Abt point by
' point. The routines share module-level state rather than parameters: the current name in Names,
' the open file number nom, the coordinate and code arrays, and the working points T1 and T2 that
' each call reads. YzlPlan_NCI and GranYzl expect the caller to set T2 before they run.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Partial Module Common5

    ''' <summary>
    ''' Computes Ygol, the direction from point nac1 (taken from KoordXc/KoordYc) to the caller's
    ''' T2, by adding a temporary model-space line, reading its angle and deleting it; T1 is left at
    ''' point nac1. When the two points are within 0.1 in both X and Y, Ygol stays 0 and no line is
    ''' added.
    ''' </summary>
    Sub YzlPlan_NCI(ByVal nac1) 'нижний пикет
        Dim T3(2) As Double
        T3(0) = KoordXc(nac1) : T3(1) = KoordYc(nac1) : T1 = T3
        Ygol = 0
        If Math.Abs(T1(0) - T2(0)) > 0.1 OrElse Math.Abs(T1(1) - T2(1)) > 0.1 Then
1:              lineObj = ThisDrawing.ModelSpace.AddLine(T1, T2)
            Ygol = lineObj.Angle
            lineObj.Delete()
        End If
2:          Stroka = EckPlan(No(nac1))
        If Stroka = "Nol" Then
        ElseIf Stroka = "" Then
        Else
            On Error GoTo 206
209:
        End If
206:
    End Sub

    ''' <summary>
    ''' Returns through Dob_y a 0 or 1 value chosen from the network-name prefix and the node code
    ''' No(nac1), and sets tw3 to T2 shifted by 1 in X and Y. For example, a name starting with K1
    ''' and code 5 gives 1, a name starting with B gives 1 only for codes 11 to 20 (so code 10 gives
    ''' 0), and any other prefix gives 0.
    ''' </summary>
    Sub GranYzl(ByVal nac1, ByRef Dob_y) 'нижний пикет
        Dim T3(2) As Double
        Dob_y = 0
        tw3(0) = T2(0) + 1 : tw3(1) = T2(1) + 1
        'ГАЗ
        If Mid(Names, 1, 1) = "B" Then
            If No(nac1) = 10 Then Dob_y = 0
            If No(nac1) >= 11 AndAlso No(nac1) <= 20 Then Dob_y = 1
        End If
        If Mid(Names, 1, 2) = "K1" Then
            If No(nac1) >= 1 AndAlso No(nac1) <= 20 Then Dob_y = 1
        End If
        If Mid(Names, 1, 2) = "K2" Then
            If No(nac1) >= 1 AndAlso No(nac1) <= 20 Then Dob_y = 1
        End If

    End Sub

    Public Sub TabText()
        Nastroyka()
        Чтение_OGraw()

        Sloi_Active("ТЕКСТ")
    End Sub

    Public Sub Clean()


    End Sub


    Public Sub Cbod_PlanCeti()
        Nastroyka()
        Чтение_OGraw()
        ' Name_plan "0" makes Cbod_PlCeti process every network in obekt.pro, and the entity
        ' counts taken before and after bracket the objects the run adds.
        SbodPlan_SelObj = ThisDrawing.ModelSpace.Count : Name_plan = "0"
        Cbod_PlCeti()
        SbodPlan_SelObj_End = ThisDrawing.ModelSpace.Count

    End Sub


    Public Sub Cbod_PlCeti()
        Dim nom1 As Object, tw(2) As Double
        Dim nh As Integer, i As Object, nt As Object, Dob_y As Object, KijOtv As Integer
        Dim klo As Object, Kijm As Object, dl12 As Object, kod As Object
        Dim kk11 As Object, ch3 As Object, kk32 As Integer
        ' Koef_mas 1 selects the 0.80 mm lineweight in risPlanT.
        Koef_mas = 1
        If PrizPlan = "План сети" Then
            OpenPodDwg()
        End If
        If PrizPlan = "Сводный план сети" Then
            OpenPodDwg()
        End If
        If PrizPlan = "Расчетная схема" Then
            OpEngNetDwg()
        End If

        If PrizPlan = "Расчетная схема" Then
            RisSuchSet()
        End If

        nh = FreeFile()
        Dim Shablon_Set As String
        ' Shablon_Set keeps the network selected before the run: when Name_plan is not "0", only
        ' that name is processed, and it is written back to the settings at the end.
        Shablon_Set = GetSetting("ZaldaTra", "Startup", "Names")
        FileOpen(nh, DirR & "obekt.pro", OpenMode.Input)
        Do Until EOF(nh) = True
            Names = LineInput(nh)

            If Name_plan = "0" Then
            ElseIf Shablon_Set <> Names Then

                Continue Do
            End If
            ' While a network is processed, its name is stored in the settings, so code that reads
            ' Names from there, as read12 does, sees this network.
            SaveSetting("ZaldaTra", "Startup", "Names", Names)
            cloi(0)
            ЦВЕТ(Names)
            Stroka = Mid(Names, 1, 2) : nom = FreeFile()
            If Dir$(DirR & Names & ".fl1") = "" Then
                Continue Do
            Else
                FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
                read11() : Piket() : Чтение_OGraw()



                ' Each Kloto.mpl line holds start X, start Y, end X, end Y, kod and nom1. kod is
                ' NOMPG only for B or G networks at code-13 points before the last one, and nom1
                ' is 0 when the preceding length dl is under 0.001.
                klo = FreeFile() : FileOpen(klo, DirR & "Kloto.mpl", OpenMode.Output)

                tw1(0) = KoordXc(1) : tw1(1) = KoordYc(1)
                kod = 0
                For nt = 2 To Nz
                    tw2(0) = KoordX(nt) : tw2(1) = KoordY(nt)
                    kod = 0
                    ' Points with an angle below 0.01 are skipped and tw1 is not
                    ' advanced. A straight run is therefore written as one segment from the
                    ' last kept point.
                    If Math.Abs(CalcAngle(nt)) < 0.01 Then Continue For
                    If Mid(Names, 1, 1) = "B" OrElse Mid(Names, 1, 1) = "G" Then
                        If nt < Nz And No(nt) = 13 Then kod = NOMPG(nt)
                    End If


                    nom1 = 1
                    If dl(nt - 1) < 0.001 Then nom1 = 0
                    PrintLine(klo, tw1(0), tw1(1), tw2(0), tw2(1), kod, nom1)
                    tw1(0) = tw2(0) : tw1(1) = tw2(1)
                    kod = 0
                Next nt
                ' After Next, nt is Nz + 1, so dl(Nz) is tested. This record runs from the last
                ' kept point to point Nz, so the route end is written even when the angle test
                ' skipped it.
                nom1 = 1
                If dl(nt - 1) < 0.001 Then nom1 = 0
                PrintLine(klo, tw1(0), tw1(1), tw2(0), tw2(1), kod, nom1)
                FileClose(klo)
                FileClose(nom)
                ' The file is read again with read11 alone, without Piket and Чтение_OGraw, before
                ' the drawing passes.
                nom = FreeFile()
                FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
                read11()
                FileClose(nom)

                tw(0) = KoordXc(1) : tw(1) = KoordYc(1) : T1 = tw : T2 = T1
                YzlPlan_Abt(1)
                kk11 = 1
                For nt = 2 To Nz
                    tw(0) = KoordX(nt) : tw(1) = KoordY(nt) : T2 = tw : ch3 = T2
                    If Nse(nt) <> Nse(nt - 1) OrElse No(nt) <= 40 Then
                        Dob_y = 0
                        If Mid(Names, 1, 1) = "T" Then Stroka = "T"
                        If Mid(Names, 1, 1) = "G" Then Stroka = "Г" & Mid(Names, 2, 1)
                        T1 = ch3 : T2 = ch3
                    End If
                Next nt
                tw(0) = KoordXc(1) : tw(1) = KoordYc(1) : T1 = tw : T2 = T1
                YzlPlan_Abt(1)
                ' T networks become multilines. A run continues while points keep the same Nse and
                ' dl above 0.01, and it closes at the first point that breaks this. For Nse
                ' 1,1,1,2,2 with large lengths, nt 4 breaks, so points 1 to 4 form one multiline
                ' and the next run starts at 5.
                If Mid(Names, 1, 1) = "T" Then
                    KijOtv = 1
                    For nt = 2 To Nz
                        If dl(nt) > 0.01 And Nse(nt) = Nse(nt - 1) Then Continue For
                        kk32 = nt : risPlanT(KijOtv, kk32) : KijOtv = nt + 1
                    Next nt
                End If
                For nt = 2 To Nz
                    tw(0) = KoordX(nt) : tw(1) = KoordY(nt)
                    T2 = tw : ch3 = T2 : T1 = ch3 : T2 = ch3
                    YzlPlan_Abt(nt)
                Next nt
            End If
            ' The extra passes below run only for the network that was selected before the run.
            If Names = Shablon_Set Then

                If Mid(Names, 1, 1) = "T" Then

                Else
                    ' For a point whose Nse has nonzero DLOK(...,9), the inner loop finds the end
                    ' of its run: point Nz, a code below 21, or another Nse. RisPlan_Fyt gets that
                    ' span unless it is shorter than 0.01. Setting i to Kijm resumes the outer
                    ' loop after the end point. For example, with Nz 5, point 2 coded 25 on the
                    ' same Nse and point 3 coded 10, the span is 1 to 3 and i continues at 4.
                    For i = 1 To Nz - 1
                        If DLOK(Nse(i), 9) = 0 Then Continue For
                        dt3(0) = KoordX(i) : dt3(1) = KoordY(i)
                        T1 = dt3

                        For Kijm = i + 1 To Nz
                            If Kijm = Nz Then
                            ElseIf No(Kijm) >= 21 Then
                                If Nse(i) = Nse(Kijm) Then Continue For
                            End If
                            tw(0) = KoordX(Kijm) : tw(1) = KoordY(Kijm)
                            T2 = tw
                            dl12 = (Math.Sqrt((dt3(0) - tw(0)) ^ 2 + (dt3(1) - tw(1)) ^ 2))
                            If dl12 < 0.01 Then
                            Else
                                T1(0) = dt3(0) : T1(1) = dt3(1)
                                T2(0) = tw(0) : T2(1) = tw(1)
                                RisPlan_Fyt(i)
                            End If
                            i = Kijm
                            Exit For
                        Next Kijm
                    Next i
                End If


                For i = 1 To Nz
                    tw(0) = KoordX(i) : tw(1) = KoordY(i) : T2 = tw : ch3 = T2
                Next i

                ' Records the entity count before the final per-point pass, in which T1 and T2
                ' both hold point i.
                Plan_SelObj_End = ThisDrawing.ModelSpace.Count
                tw(0) = KoordXc(1) : tw(1) = KoordYc(1) : T1 = tw : T2 = T1
                YzlPlan_Abt(1)
                For i = 2 To Nz
                    tw(0) = KoordX(i) : tw(1) = KoordY(i)
                    T2 = tw : ch3 = T2 : T1 = ch3 : T2 = ch3
                    RisPlan_Fyt(i)
                    YzlPlan_Abt(i)
                Next i
            End If
        Loop
        Names = Shablon_Set
        SaveSetting("ZaldaTra", "Startup", "Names", Names)
        FileClose(nh)

    End Sub

    ''' <summary>
    ''' Packs points n_t to ttt into a flat X, Y, 0 array for AddMLine. For n_t 1 and ttt 4 the
    ''' array has 12 entries, and point 3 fills indices 6 to 8.
    ''' </summary>
    Public Sub risPlanT(ByVal n_t As Integer, ByVal ttt As Integer)
        Dim i As Integer, MlineObj As Autodesk.AutoCAD.Interop.Common.AcadMLine, mas(0 To (ttt - n_t + 1) * 3 - 1) As Double
        dt4(0) = KoordX(n_t) : dt4(1) = KoordY(n_t) : T4 = dt4
        For i = n_t To ttt
            mas((i - n_t + 1) * 3 - 3) = KoordX(i)
            mas((i - n_t + 1) * 3 - 2) = KoordY(i)
            mas((i - n_t + 1) * 3 - 1) = 0
        Next i
        ' From here any error ends the routine silently. Koef_mas 3 matches none of the lineweight
        ' tests, so the default lineweight is kept.
        On Error GoTo 991
        MlineObj = ThisDrawing.ModelSpace.AddMLine(mas)
        MlineObj.TrueColor = Color_GEN
        MlineObj.MLineScale = DLOK(Nse(n_t), 2)
        If Koef_mas = 1 Then MlineObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt080
        If Koef_mas = 2 Then MlineObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt158
        If Koef_mas > 3 Then MlineObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt200
        MlineObj.Update()
        Exit Sub
991:
    End Sub

    ''' <summary>
    ''' Takes the folder, name and disk from the ZaldaTra/Startup settings and calls readFl1 while
    ''' the .fl1 file is open on nom. It then copies zmin into B_minProf. Any error closes nom and
    ''' asks the user to open the catalogue, and GoTo 999 skips that handler on success.
    ''' </summary>
    Sub read12()


        On Error GoTo ошибка
        nom = FreeFile()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Names = GetSetting("ZaldaTra", "Startup", "Names")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")

        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        readFl1()
        FileClose(nom)

        B_minProf = zmin
        ReadShechBKTG()

        GoTo 999
ошибка:
        FileClose(nom)
        MsgBox("Выполните открыTие каTалога ")
999:
        Exit Sub
    End Sub

End Module
