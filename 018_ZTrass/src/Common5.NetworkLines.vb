' Draws a utility network plan in ZWCAD model space from shared point arrays (KoordX, KoordY, No,
' Nse) that are filled elsewhere in Common5. A_PlanCeti0 loads the data, builds the layer names
' Name_Plan_cet and Name_Plan_cet_vun from the prefix of Names, and clears those layers.
' Ric_line_T then draws one polyline per run of equal Nse, with offset lines and aligned
' dimensions. Ric_line_T_Vun writes a rotated text label for each segment on the second layer.
' None of the routines take parameters; they pass everything through module-level state, so the
' drawing routines depend on the layer names built beforehand.
Option Compare Text

Imports ZWCAD
Imports System.Math


Partial Module Common5

    ''' <summary>
    ''' Walks the points in runs that share one Nse value. Each run becomes one blue polyline, plus
    ''' offset lines for matching Stroi and tryb entries and one aligned dimension per segment.
    ''' Afterwards every point is passed with its segment angle to Нарисовать_СООРУЖЕНИЯ.
    ''' </summary>
    Sub Ric_line_T()
        Dim Per_el As Double
        Dim K, K2, K1 As Integer
        Dim Ugol1 As Object
        Dim S_col As Integer
        Dim K4 As Object
        Dim K44 As Integer
        Dim DimA As ZcadDimAligned
        Dim Visot_ras As Double
        Dim OffLine As ZcadEntity
        Dim K3 As Object
        Dim K5 As Object
        Dim Bl As Object

        Massivy.Color.SetRGB(0, 0, 255)
        Cloi(Name_Plan_cet)

        For K = 1 To Nz - 1   'Массив в подпрограмме

            ' A step shorter than 0.1 units between point K and K+1 is skipped, so a duplicated
            ' point does not start a run.
            Bl = Sqrt((KoordX(K) - KoordX(K + 1)) ^ 2 + (KoordY(K) - KoordY(K + 1)) ^ 2)

            If Bl < 0.1 Then

            Else

                ' K4 stops on the first point with a different Nse, or at Nz+1 if the run reaches
                ' the end. That first point of the next run is kept as the last vertex, so
                ' adjacent polylines join.
                For K4 = K + 1 To Nz
                    If Nse(K) <> Nse(K4) Then Exit For
                Next
                K1 = K
                K2 = K4
                ' Example: points 1-3 have Nse 5 and point 4 has Nse 6, giving K1=1, K2=4 and K=3.
                ' The loop's own increment then makes point 4 the start of the next run.
                K = K4 - 1
                S_col = -1

                If K2 > Nz Then K2 = Nz


                ' S_col ends as three times the vertex count minus one, which is the upper index
                ' of an x,y,z array. Points with No above 2999 are not vertices. No values under
                ' 1000 are rewritten to 1001 in the shared array and stay changed for later
                ' readers.
                For K4 = K1 To K2
                    If No(K4) < 1000 Then No(K4) = 1001
                    If No(K4) > 2999 Then

                    Else
                        S_col = S_col + 3
                    End If
                Next
                ' Fewer than two vertices (S_col below 5) cannot form a polyline, so the run is
                ' skipped.
                If S_col < 5 Then K = K2 - 1 : Continue For

                ReDim Po_li(0 To S_col)
                Ugol1 = 0


                For K4 = K1 To K2
                    If No(K4) > 2999 Then
                    Else
                        ' This guard keeps the writes inside Po_li, whose size was fixed by the
                        ' counting pass.
                        If Ugol1 * 3 + 2 > S_col Then Continue For      'Нужно для вывода текста

                        Po_li(Ugol1 * 3) = KoordX(K4)
                        Po_li(Ugol1 * 3 + 1) = KoordY(K4)
                        Po_li(Ugol1 * 3 + 2) = 0

                        Ugol1 = Ugol1 + 1
                    End If
                Next


                ' POLYLINe is module state and is the source for every Offset below.
                POLYLINe = ThisDrawing.ModelSpace.AddPolyline(Po_li)
                POLYLINe.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                POLYLINe.TrueColor = Massivy.Color 'Само
                Dim Per As Object = Nse(K1)
                If Per < 1 Then Per = 1

                Massivy.Color_GEN.SetRGB(0, 0, 255)
                Massivy.Color.SetRGB(255, 0, 0)

                Visot_ras = 0.4   'Цикл по существующим трубам 
                ' K now points at the last point of the run, which has the same Nse as K1. Each
                ' matching Stroi entry gives offsets at Stroi_Priv and at Stroi_Priv+Stroi_Shir,
                ' both scaled by 0.001. A distance under 0.001 in magnitude is skipped, so a zero
                ' value draws nothing. Offset returns an array, and only its first entity is kept.
                For K3 = 0 To Stroi_Nctr
                    If Nse(K) <> Stroi_nse(K3) Then Continue For
                    Visot_ras = Stroi_Priv(K3) * 0.001
                    If Abs(Visot_ras) < 0.001 Then
                    Else
                        OffLine = CType(POLYLINe.Offset(Visot_ras), Object())(0)
                        OffLine.TrueColor = Massivy.Color
                        OffLine.Lineweight = ZCAD_LWEIGHT.zcLnWt070
                    End If
                    Visot_ras = (Val(Stroi_Priv(K3)) + Val(Stroi_Shir(K3))) * 0.001
                    If Abs(Visot_ras) < 0.001 Then Continue For
                    OffLine = CType(POLYLINe.Offset(Visot_ras), Object())(0)
                    OffLine.TrueColor = Massivy.Color
                    OffLine.Lineweight = ZCAD_LWEIGHT.zcLnWt070
                Next

                Massivy.Color.SetRGB(255, 0, 255)
                ' The magenta setting is replaced at once, so the tryb lines drawn at tryb_Priv
                ' come out blue.
                Massivy.Color.SetRGB(0, 0, 255)
                ' Each tryb entry with this Nse gives a line at tryb_Priv and two thin cyan lines
                ' at tryb_Priv plus and minus tryb_Dia, all multiplied by 0.001. Example: Priv
                ' 1500 and Dia 200 give offsets of 1.5, 1.7 and 1.3.
                For K5 = 0 To tryb_Nctr

                    If Nse(K) <> tryb_nse(K5) Then Continue For
                    Visot_ras = Val(tryb_Priv(K5)) * 0.001
                    If Abs(Visot_ras) < 0.001 Then
                    Else
                        OffLine = CType(POLYLINe.Offset(Visot_ras), Object())(0)
                        OffLine.TrueColor = Massivy.Color
                        OffLine.Lineweight = ZCAD_LWEIGHT.zcLnWt030
                    End If
                    Massivy.Color_GEN.SetRGB(0, 255, 255)
                    Visot_ras = (Val(tryb_Priv(K5)) + Val(tryb_Dia(K5))) * 0.001
                    If Abs(Visot_ras) < 0.001 Then
                    Else
                        OffLine = CType(POLYLINe.Offset(Visot_ras), Object())(0)
                        OffLine.TrueColor = Massivy.Color_GEN
                        OffLine.Lineweight = ZCAD_LWEIGHT.zcLnWt005
                    End If
                    Visot_ras = (Val(tryb_Priv(K5)) - Val(tryb_Dia(K5))) * 0.001
                    If Abs(Visot_ras) < 0.001 Then Continue For
                    OffLine = CType(POLYLINe.Offset(Visot_ras), Object())(0)
                    OffLine.TrueColor = Massivy.Color_GEN
                    OffLine.Lineweight = ZCAD_LWEIGHT.zcLnWt005
                Next

                Massivy.Color.SetRGB(255, 0, 0)
                ' Stepping by 3 through Po_li visits each consecutive vertex pair. The last start
                ' index is S_col-5, whose pair ends at S_col-2. Identical vertices are skipped
                ' because they give no angle.
                For K4 = 0 To S_col - 5 Step 3
                    tw1(0) = Po_li(K4)
                    tw1(1) = Po_li(K4 + 1)
                    tw2(0) = Po_li(K4 + 3)
                    tw2(1) = Po_li(K4 + 4)
                    If tw1(0) = tw2(0) AndAlso tw1(1) = tw2(1) Then Continue For
                    ' A temporary line supplies the segment angle and is deleted at once. The
                    ' dimension text point lies 10 units from the midpoint in the direction
                    ' Ygol+Pi0*0.25.
                    lineObj = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Ygol = lineObj.Angle
                    Per_el = lineObj.length        'Длина 
                    lineObj.Delete()
                    tw3(0) = (tw1(0) + tw2(0)) * 0.5 + 10 * Cos(Ygol + Pi0 * 0.25)    'Текст у вытаскиваний
                    tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 10 * Sin(Ygol + Pi0 * 0.25)


                    DimA = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                    DimA.TextHeight = 2
                    DimA.Lineweight = ZCAD_LWEIGHT.zcLnWt020
                    DimA.Arrowhead1Type = ZcDimArrowheadType.zcArrowArchTick
                    DimA.Arrowhead2Type = ZcDimArrowheadType.zcArrowArchTick
                    DimA.TextRotation = Ygol

                    DimA.PrimaryUnitsPrecision = ZcDimPrecision.zcDimPrecisionOne
                    DimA.TrueColor = Massivy.Color

                Next
                ' Setting K to K2-1, followed by the loop increment, restarts the walk at the
                ' shared boundary point K2.
                K1 = K2
                K = K2 - 1
            End If
        Next
        сооружения_ввод()

        ' For every point except the last, Ygol comes from the segment to the next point. The last
        ' point reuses the angle left over from the previous segment.
        For K44 = 1 To Nz        'Основная рисовка Трубопроводы
            If K44 = Nz Then
                tw0(0) = KoordX(K44)
                tw0(1) = KoordY(K44)

            Else
                tw1(0) = KoordX(K44)
                tw1(1) = KoordY(K44)
                tw2(0) = KoordX(K44 + 1)
                tw2(1) = KoordY(K44 + 1)
                tw0(0) = tw1(0)
                tw0(1) = tw1(1)

                lineObj = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                Ygol = lineObj.Angle
                lineObj.Delete()

            End If
            Нарисовать_СООРУЖЕНИЯ(Ygol, K44)
        Next

    End Sub

    ''' <summary>
    ''' Reads settings and data, builds the layer names from Names, and deletes everything already
    ''' on those layers so the plan is drawn again from nothing.
    ''' </summary>
    Sub A_PlanCeti0() ' Этап_подготовка_данных()

        Dim Mt As ZcadModelSpace
        Dim Ob As ZcadObject
        Nastroyka()
        read12()
        Sloi_Active("0")
        ' The short code is the first two characters of Names, or the first three when the fourth
        ' is an underscore. Example: K12_A gives K12, while B1_A gives B1.
        Name_Plan_cet = Mid(Names, 1, 2)

        If Mid(Names, 4, 1) = "_" Then Name_Plan_cet = Mid(Names, 1, 3)

        Dim Nam As String = Name_Plan_cet
        Чтение_OGraw()

        ' Option Compare Text makes these prefix tests case-insensitive. A K12 or K13 name also
        ' matches the K1 test, but the later tests rebuild the name from Nam, so the K1 prefix
        ' does not remain. A name with no listed prefix keeps the bare code and leaves
        ' Name_Plan_cet_vun unchanged.
        If Mid(Names, 1, 2) = "K1" Then
            Name_Plan_cet = "_ПР_Канализация_бытовая " + Name_Plan_cet
        End If

        If Mid(Names, 1, 3) = "K12" Then
            Name_Plan_cet = "_ПР_Канализация_ОС " + Nam
        End If
        If Mid(Names, 1, 3) = "K13" Then
            Name_Plan_cet = "_ПР_ Канализация_дренаж " + Nam
        End If

        If Mid(Names, 1, 2) = "K2" Then
            Name_Plan_cet = "_ПР_ Канализация_ливневая " + Name_Plan_cet
        End If

        If Mid(Names, 1, 2) = "B1" Then
            Name_Plan_cet = "_ПР_ Водопровод " + Name_Plan_cet
        End If

        If Mid(Names, 1, 2) = "B2" Then
            Name_Plan_cet = "_ПР_ Водопровод_Н " + Name_Plan_cet
        End If

        If Mid(Names, 1, 2) = "G1" Then
            Name_Plan_cet = "_ПР_ Газопровод_НД " + Name_Plan_cet
        End If

        If Mid(Names, 1, 2) = "G2" Then
            Name_Plan_cet = "_ПР_ Газопровод_СД " + Name_Plan_cet
        End If
        If Mid(Names, 1, 2) = "G3" Then
            Name_Plan_cet = "_ПР_ Газопровод_ВД1 " + Name_Plan_cet
        End If

        If Mid(Names, 1, 2) = "G4" Then
            Name_Plan_cet = "_ПР_ Газопровод_ВД2 " + Name_Plan_cet
        End If


        If Mid(Names, 1, 1) = "T" Then
            Name_Plan_cet = "_ПР_ Теплосеть " + Name_Plan_cet
        End If

        If Mid(Names, 1, 1) = "W" Then
            Name_Plan_cet = "Слаботочная канализация " + Name_Plan_cet
        End If

        ' The _V names are the layer where Ric_line_T_Vun draws its text labels.
        If Mid(Names, 1, 2) = "K1" Then
            Name_Plan_cet_vun = "_ПР_Канализация_бытовая_V " + Nam
        End If

        If Mid(Names, 1, 3) = "K12" Then
            Name_Plan_cet_vun = "_ПР_Канализация_ОС_V " + Nam
        End If
        If Mid(Names, 1, 3) = "K13" Then
            Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_V " + Nam
        End If

        If Mid(Names, 1, 2) = "K2" Then
            Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_V " + Nam
        End If

        If Mid(Names, 1, 2) = "B1" Then
            Name_Plan_cet_vun = "_ПР_ Водопровод_V " + Nam
        End If

        If Mid(Names, 1, 2) = "B2" Then
            Name_Plan_cet_vun = "_ПР_ Водопровод_Н_V " + Nam
        End If

        If Mid(Names, 1, 2) = "G1" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_НД_V " + Nam
        End If

        If Mid(Names, 1, 2) = "G2" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_СД_V " + Nam
        End If
        If Mid(Names, 1, 2) = "G3" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_V " + Nam
        End If

        If Mid(Names, 1, 2) = "G4" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_V " + Nam
        End If


        If Mid(Names, 1, 1) = "T" Then
            Name_Plan_cet_vun = "_ПР_ Теплосеть_V " + Nam
        End If

        If Mid(Names, 1, 1) = "W" Then
            Name_Plan_cet_vun = "Слаботочная канализация_V " + Nam
        End If


        Mt = ThisDrawing.ModelSpace

        ' Entities on the bare code layer and on both derived layers are all removed.
        For Each Ob In Mt
            If Ob.Layer = Nam Then
                Ob.Delete()
                Continue For
            End If

            If Ob.Layer = Name_Plan_cet Then
                Ob.Delete()
                Continue For
            End If
            If Ob.Layer = Name_Plan_cet_vun Then
                Ob.Delete()
                Continue For
            End If

        Next


        Чистка_PlanCeti()  '    Удаляет линии вне чертежа
        Sloi_Active(Name_Plan_cet)
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
        Sloi_Active(Name_Plan_cet)
    End Sub

    ''' <summary>
    ''' Labels each segment between successive points whose No is at most 2500. Each label is an
    ''' MText on the Name_Plan_cet_vun layer showing the Nse number, the section size from DLOK and
    ''' the segment length.
    ''' </summary>
    Sub Ric_line_T_Vun()

        Dim Per_el As Double
        Dim K As Integer
        Dim K2 As Integer
        Dim KAt As ZcadMText

        Cloi(Name_Plan_cet_vun)

        Massivy.Color.SetRGB(255, 0, 0)

        For K = 1 To Nz - 1

            tw1(0) = KoordX(K)
            tw1(1) = KoordY(K)

            For K2 = K + 1 To Nz

                tw2(0) = KoordX(K2)
                tw2(1) = KoordY(K2)
                ' Points with No above 2500 are passed over, so a segment runs from K to the next
                ' qualifying point.
                If No(K2) > 2500 Then Continue For

                ' The temporary line always starts at the point with the smaller X, so the label
                ' is oriented the same way whichever end comes first.
                If tw1(0) < tw2(0) Then
                    lineObj = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Ygol = lineObj.Angle
                    Per_el = lineObj.length        'Длина 
                    If Mid(Names, 1, 1) = "T" Then
                        lineObj.TrueColor = Massivy.Color

                    End If
                End If


                ' The label point sits 14.25 units from the segment midpoint, along the normal
                ' (-sin, cos) of Ygol.
                If tw1(0) < tw2(0) Then tw3(0) = (tw1(0) + tw2(0)) * 0.5 - 14.25 * Sin(Ygol)
                If tw1(0) < tw2(0) Then tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 14.25 * Cos(Ygol)



                If tw1(0) >= tw2(0) Then
                    lineObj = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    If Mid(Names, 1, 1) = "T" Then
                        lineObj.TrueColor = Massivy.Color

                    End If
                    Ygol = lineObj.Angle
                    Per_el = lineObj.length


                End If
                If tw1(0) >= tw2(0) Then tw3(0) = (tw1(0) + tw2(0)) * 0.5 - 14.25 * Sin(Ygol)
                If tw1(0) >= tw2(0) Then tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 14.25 * Cos(Ygol)



                ' The line was needed only for its angle and length, so the colour set on it for T
                ' networks does not last.
                lineObj.Delete() 'Уничтожение ненужной линии

                ' Example: Nse 3, DLOK(3,2)=0.6, DLOK(3,1)=0.4 and a length of 25.37 give 3-3,
                ' 600xH400 and L=25.4. Str adds a leading space before each positive number.
                Stroka = "     " + Str(Nse(K)) + "-" + Str(Nse(K)) + " -------- "
                Stroka = Stroka + String.Format("{0:n0}", DLOK(Nse(K), 2) * 1000) + "xH" + String.Format("{0:n0}", DLOK(Nse(K), 1) * 1000)

                Stroka = Stroka + "  L=" + String.Format("{0:n1}", Per_el)

                KAt = ThisDrawing.ModelSpace.AddMText(tw3, 6, Stroka)
                KAt.Rotate(tw3, Ygol)
                KAt.Height = 1
                KAt.AttachmentPoint = ZcAttachmentPoint.zcAttachmentPointMiddleCenter
                KAt.TrueColor = Massivy.Color
                KAt.Lineweight = ZCAD_LWEIGHT.zcLnWt000

                ' Setting K to K2-1 and leaving the inner loop makes the next label start at K2.
                ' If no later point qualifies, nothing is drawn for K.
                K = K2 - 1
                Exit For   'Выход К2 цикла

            Next


        Next
    End Sub

End Module
