' Draws the plan of a pipe network into the drawing's model space from shared point arrays:
' coordinates KoordX/KoordY, run ids Nse and point codes No. A_PlanCeti0 reads the settings, takes
' the network code from Nastr.Names, builds the plan and "_V" layer names from it, deletes
' everything on the code, plan and "_V" layers, and makes the plan layer active. Ric_line_T splits
' the points into runs that share one Nse value. It draws each run as a polyline with offset
' outline copies and an aligned dimension on every segment, then places structure symbols at every
' point.
Partial Module Common5
    '###########################################################
    Public Sub Ric_line_T()
        Dim TRassroyka
        cloi(Name_Plan_cet)
        frmSechbb = New frmSechbb0
        frmSechbb.Show()

        Dim ob As Object
        Dim TChislo_Line As Integer, j As Integer, I0 As Integer, I1 As Integer, Изм1 As Integer
        Dim L, AA, Изм0, Izm, Ind, I
        Dim V As Object
        Dim parm As Double, Dlina As Double

        AA = 1
        ' Each pass handles one run of equal Nse; I1 is moved inside the body so that the next
        ' pass starts at the run's closing point, which the next run shares.
        For I1 = AA To Nz - 1
            L = Math.Sqrt((KoordX(I1) - KoordX(I1 + 1)) ^ 2 + (KoordY(I1) - KoordY(I1 + 1)) ^ 2)
            ' A first segment shorter than 0.1 skips only this point, and the loop tries the next
            ' one.
            If L >= 0.1 Then

                ' Изм0 stops on the first point with a different Nse, or at Nz+1 when the run
                ' reaches the end; that point is kept so the polyline joins the next run.
                For Изм0 = I1 + 1 To Nz
                    If Nse(I1) <> Nse(Изм0) Then Exit For
                Next Изм0
                I0 = I1
                Изм1 = Изм0
                I1 = Изм0 - 1
                TChislo_Line = -1 'счетчик линий отрисовки
                ' Clamping keeps Изм1 inside the arrays when the run ends at Nz.
                If Изм1 > Nz Then Изм1 = Nz
                For Izm = I0 To Изм1
                    If No(Izm) < 1000 Then
                        No(Izm) = 1001 'делаем переходные номера больше 1000 чтобы
                        'пришлось строить переходные участки самим
                    End If
                    If No(Izm) > 2999 Then Continue For 'только трубопроводы!
                    ' Starting from -1 and adding 3 per pipe point gives the top index of an x,y,z
                    ' array; 4 points give 11, which means 12 entries.
                    TChislo_Line = TChislo_Line + 3 'кол-во точек чтобы установить массив
                Next Izm
                ' TChislo_Line below 5 means fewer than two pipe points, so no polyline can be
                ' drawn; setting I1 to Изм1-1 makes Next resume the loop at Изм1.
                If TChislo_Line < 5 Then I1 = Изм1 - 1 : Continue For
                ReDim Po_li(TChislo_Line)

                Ind = 0
                For Izm = I0 To Изм1
                    If No(Izm) > 2999 Then Continue For '3001 устаревшее
                    'Note: only pipes - цикл построения отвода/прохода
                    If (Ind * 3 + 2) > TChislo_Line Then GoTo Konec_Ci 'защита от переполнения, для неправильных переходных номеров
                    ' Every vertex gets z = 0, so the plan stays flat.
                    Po_li(Ind * 3) = KoordX(Izm) : Po_li(Ind * 3 + 1) = KoordY(Izm) : Po_li(Ind * 3 + 2) = 0
                    Ind = Ind + 1
Konec_Ci:
                Next Izm

                ob = ThisDrawing.ModelSpace.AddPolyline(Po_li)
                ob.Lineweight = 40
                ob.Color = Color
                'Note: to down is pipe line. start

                TRassroyka = Nse(I0)
                If TRassroyka < 1 Then TRassroyka = 1
                parm = 0.4
                ' Each structure row matching this run yields offset copies at Priv and Priv+Shir,
                ' scaled by 0.001; Priv 500 and Shir 1000 give offsets 0.5 and 1.5. An offset
                ' below 0.001 is skipped.
                For I = 0 To Stroi_Nctr
                    If Nse(I1) <> Stroi_nse(I) Then Continue For
                    parm = Stroi_Priv(I) * 0.001 ' Tolshina
                    'Note: straight line
                    If Math.Abs(parm) >= 0.001 Then ob.Offset(parm) : ob.Color = Color : ob.Lineweight = 70
                    'Note: side line
                    parm = (Val(Stroi_Priv(I)) + Val(Stroi_Shir(I))) * 0.001 ' Tolshina
                    If Math.Abs(parm) < 0.001 Then Continue For
                    ob.Offset(parm) : ob.Color = Color : ob.Lineweight = 70
                Next I


                ' Each pipe row yields a centre copy at Priv and edge copies at Priv+Dia and
                ' Priv-Dia; with Priv 0 and Dia 250 the centre is skipped and the edges fall at
                ' +0.25 and -0.25.
                For I = 0 To tryb_Nctr

                    If Nse(I1) <> tryb_nse(I) Then Continue For
                    'Note: straight line in middle
                    parm = Val(tryb_Priv(I)) * 0.001 ' Tolshina
                    If Math.Abs(parm) >= 0.001 Then ob.Offset(parm) : ob.Color = Color : ob.Lineweight = 30

                    'Note: left wide line in middle
                    parm = (Val(tryb_Priv(I)) + Val(tryb_Dia(I))) * 0.001 ' Tolshina
                    If Math.Abs(parm) >= 0.001 Then ob.Offset(parm) : ob.Color = Color_gen : ob.Lineweight = 5

                    'Note: right wide line in middle
                    parm = (Val(tryb_Priv(I)) - Val(tryb_Dia(I))) * 0.001 ' Tolshina
                    If Math.Abs(parm) < 0.001 Then Continue For
                    ob.Offset(parm) : ob.Color = Color_gen : ob.Lineweight = 5
                Next I
                'Note: to up is pipe line. end
                For I = 0 To (TChislo_Line - 5) Step 3 'N*3-6 т.к. тут строим блок Tw1(i) -> TW2(i)
                    Tw1(0) = Po_li(I) : Tw1(1) = Po_li(I + 1)
                    Tw2(0) = Po_li(I + 3) : Tw2(1) = Po_li(I + 4)
                    ' Two equal points give no dimension.
                    If Tw1(0) = Tw2(0) Then If Tw1(1) = Tw2(1) Then GoTo Sled_I1
                    ' A temporary line supplies the segment angle and is deleted at once so it
                    ' leaves nothing in the drawing.
                    lineObj = ThisDrawing.ModelSpace.AddLine(Tw1, Tw2)
                    Ygol = lineObj.Angle
                    Dlina = lineObj.length
                    lineObj.Delete()
                    ' The dimension line passes 10 units from the segment midpoint, in the
                    ' direction of the segment angle plus 45 degrees.
                    TW3(0) = (Tw1(0) + Tw2(0)) * 0.5 + 10 * Math.Cos(Ygol + 3.14159265358979 / 4)
                    TW3(1) = (Tw1(1) + Tw2(1)) * 0.5 + 10 * Math.Sin(Ygol + 3.14159265358979 / 4)

                    V = ThisDrawing.ModelSpace.AddDimAligned(Tw1, Tw2, TW3)
                    V.TextHeight = 2
                    V.Lineweight = 20
                    V.TextRotation = Ygol
                    V.Color = Color
Sled_I1:
                Next I

                ' Once Next adds one, I1 equals Изм1, the transition point where the following run
                ' begins.
                I0 = Изм1 : I1 = I0 - 1
            End If
        Next I1

        'Note: draw sooruzheniya
        Call Profil.сооружения_ввод()
        ' Each point gets the angle of the segment leading to the next point; the last point keeps
        ' the previous segment's Ygol.
        For j = 1 To Nz
            If j = Nz Then
                Tw0(0) = KoordX(j) : Tw0(1) = KoordY(j)
            Else
                Tw1(0) = KoordX(j) : Tw1(1) = KoordY(j)
                Tw2(0) = KoordX(j + 1) : Tw2(1) = KoordY(j + 1)
                Tw0(0) = Tw1(0) : Tw0(1) = Tw1(1)

                lineObj = ThisDrawing.ModelSpace.AddLine(Tw1, Tw2)
                Ygol = lineObj.Angle
                lineObj.Delete()
            End If
            Нарисовать_СООРУЖЕНИЯ(Ygol, j)
        Next j


    End Sub
    '###########################################################################
    Sub A_PlanCeti0()
        Nastr.Nastroyka()
        read12()
        Sloi_Active("0")
        ' The code is the first two characters, or three when the fourth is "_", so "K12_..."
        ' gives "K12".
        Name_Plan_cet = Mid(Nastr.Names, 1, 2)
        If Mid(Nastr.Names, 4, 1) = "_" Then Name_Plan_cet = Mid(Nastr.Names, 1, 3)
        Dim name1 As String = Name_Plan_cet
        Чтение_OGraw()
        ' The "K1" test also matches K12 and K13; the three-character tests below override it, so
        ' their order matters. A prefix that is not listed leaves the code as the layer name.
        If Mid(Nastr.Names, 1, 2) = "K1" Then Name_Plan_cet = "_ПР_Канализация_бытовая " & Name_Plan_cet
        If Mid(Nastr.Names, 1, 3) = "K12" Then Name_Plan_cet = "_ПР_Канализация_ОС " & name1
        If Mid(Nastr.Names, 1, 3) = "K13" Then Name_Plan_cet = "_ПР_ Канализация_дренаж " & name1
        If Mid(Nastr.Names, 1, 2) = "K2" Then Name_Plan_cet = "_ПР_ Канализация_ливневая " & Name_Plan_cet
        If Mid(Nastr.Names, 1, 2) = "B1" Then Name_Plan_cet = "_ПР_ Водопровод " & Name_Plan_cet
        If Mid(Nastr.Names, 1, 2) = "B2" Then Name_Plan_cet = "_ПР_ Водопровод_Н " & Name_Plan_cet
        If Mid(Nastr.Names, 1, 2) = "G1" Then Name_Plan_cet = "_ПР_ Газопровод_НД " & Name_Plan_cet
        If Mid(Nastr.Names, 1, 2) = "G2" Then Name_Plan_cet = "_ПР_ Газопровод_СД " & Name_Plan_cet
        If Mid(Nastr.Names, 1, 2) = "G3" Then Name_Plan_cet = "_ПР_ Газопровод_ВД1 " & Name_Plan_cet
        If Mid(Nastr.Names, 1, 2) = "G4" Then Name_Plan_cet = "_ПР_ Газопровод_ВД2 " & Name_Plan_cet
        If Mid(Nastr.Names, 1, 1) = "T" Then Name_Plan_cet = "_ПР_ Теплосеть " & Name_Plan_cet
        If Mid(Nastr.Names, 1, 1) = "W" Then Name_Plan_cet = "Слаботочная канализация " & Name_Plan_cet

        ' If no prefix matches, Name_Plan_cet_vun keeps the value it held before.
        If Mid(Nastr.Names, 1, 2) = "K1" Then Name_Plan_cet_vun = "_ПР_Канализация_бытовая_V " & name1
        If Mid(Nastr.Names, 1, 3) = "K12" Then Name_Plan_cet_vun = "_ПР_Канализация_ОС_V " & name1
        If Mid(Nastr.Names, 1, 3) = "K13" Then Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_V " & name1
        If Mid(Nastr.Names, 1, 2) = "K2" Then Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_V " & name1
        If Mid(Nastr.Names, 1, 2) = "B1" Then Name_Plan_cet_vun = "_ПР_ Водопровод_V " & name1
        If Mid(Nastr.Names, 1, 2) = "B2" Then Name_Plan_cet_vun = "_ПР_ Водопровод_Н_V " & name1
        If Mid(Nastr.Names, 1, 2) = "G1" Then Name_Plan_cet_vun = "_ПР_ Газопровод_НД_V " & name1
        If Mid(Nastr.Names, 1, 2) = "G2" Then Name_Plan_cet_vun = "_ПР_ Газопровод_СД_V " & name1
        If Mid(Nastr.Names, 1, 2) = "G3" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_V " & name1
        If Mid(Nastr.Names, 1, 2) = "G4" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_V " & name1
        If Mid(Nastr.Names, 1, 1) = "T" Then Name_Plan_cet_vun = "_ПР_ Теплосеть_V " & name1
        If Mid(Nastr.Names, 1, 1) = "W" Then Name_Plan_cet_vun = "Слаботочная канализация_V " & name1


        ModSP = ThisDrawing.ModelSpace()
        Dim ob As Object
        ' Objects on the bare code layer, the plan layer or the "_V" layer are deleted, so each
        ' redraw starts empty.
        For Each ob In ModSP
            If ob.Layer = name1 Then ob.Delete() : Continue For
            If ob.Layer = Name_Plan_cet Then ob.Delete() : Continue For
            If ob.Layer = Name_Plan_cet_vun Then ob.Delete() : Continue For

        Next
        Чистка_PlanCeti()
        ' The plan layer is made active after cleaning, so that Ric_line_T draws on it.
        Sloi_Active(Name_Plan_cet)
        Sloi_Active(Name_Plan_cet)
        frmSechbb = New frmSechbb0
        frmSechbb.Show()
    End Sub
End Module
