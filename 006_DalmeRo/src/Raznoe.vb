' Draws a longitudinal ground profile into the model space of the active AutoCAD drawing through
' the COM interface, using arrays and scales shared with other modules. ModZemlY thins the survey
' points (L_pic, Z_pic) into a ground model in Dl_Z/Otm_Z, merges every 50th survey point into it
' and saves it to <name>_ModZemli.dli. RisProfZemli draws the model held in memory with its label
' rows and picket marks. RisProfZemli_Mod reloads the saved file and draws it relative to
' Niz_шапки. The point arrays tw1 to tw4 are overwritten by every routine here, so their contents
' are not kept between calls.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop

Module Raznoe
    ''' <summary>
    ''' Wraps the active managed document as its COM AcadDocument, and each Add call here goes to
    ''' that document's ModelSpace. It is evaluated on every use, so it always targets whichever
    ''' drawing is active.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Interop.AcadDocument
        Get
            Return CType(Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument, Interop.AcadDocument)
        End Get
    End Property
    Public Sub RisProfZemli()
        Dim I As Integer, L0 As Integer
        Dim AtAttribut As Object, Nstr As Object
        Dim AcadText As Autodesk.AutoCAD.Interop.Common.AcadText
        Color.SetRGB(0, 0, 0)
        Sloi_Active("HH")
        layerObj.TrueColor = Color
        ClearChert_Layer("HH")
        ' Each node gets a vertical line from its profile point down to y=0, with y measured as
        ' (Otm_Z - Z_min) * Mass_y. It also gets its elevation rotated at y=-13 and a tick from
        ' y=-15 to -35. From the second node on, it adds the gap to the previous node and a blue
        ' 0.30 segment.
        For I = 1 To Kol_Tzemli
            tw2(0) = Dl_Z(I) * Mass_x
            tw2(1) = (Otm_Z(I) - Z_min) * Mass_y
            tw2(2) = 0
            tw3(0) = tw2(0) : tw3(1) = 0 : tw3(2) = 0
            ZapOtmet(Otm_Z(I), -13, tw2(0))
            If I > 1 Then
                ' Gaps under 8 are written rotated by ZapOtmet. Wider gaps are written
                ' horizontally at y=-30, shifted left from the node by 0.8 of the gap.
                If Dl_Z(I) - Dl_Z(I - 1) < 8 Then
                    ZapOtmet(Dl_Z(I) - Dl_Z(I - 1), -34, tw2(0))
                Else
                    tw1(0) = tw2(0) - (Dl_Z(I) - Dl_Z(I - 1)) * 0.8
                    tw1(1) = -30
                    tw1(2) = 0
                    Nstr = String.Format("{0:n2}", (Dl_Z(I) - Dl_Z(I - 1)))
                    AcadText = ThisDrawing.ModelSpace.AddText(Nstr, tw1, 2.5)
                End If
            End If
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            tw2(0) = Dl_Z(I) * Mass_x : tw2(1) = -15
            tw3(0) = tw2(0) : tw3(1) = -35
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
            If I > 1 Then
                tw2(0) = Dl_Z(I - 1) * Mass_x : tw2(1) = (Otm_Z(I - 1) - Z_min) * Mass_y
                tw3(0) = Dl_Z(I) * Mass_x : tw3(1) = (Otm_Z(I) - Z_min) * Mass_y
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
                Color.SetRGB(17, 23, 197)
                lineLi.TrueColor = Color
            End If
        Next
        ' In the label row, texts sit at y=-40 and ticks run from y=-35 to -37. The start and end
        ' names Ntr and Ktr go at x=0 and at the last node.
        tw1(1) = -40 : tw2(1) = -35 : tw3(1) = -37
        tw3(0) = Dl_Z(Kol_Tzemli) * Mass_x : tw4(0) = tw3(0)
        L0 = 0
10:
        L0 = 0
        tw1(0) = -18
        AcadText = ThisDrawing.ModelSpace.AddText(Ntr, tw1, 2.5)
        tw2(0) = 0 : tw3(0) = 0
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw1(0) = Dl_Z(Kol_Tzemli) * Mass_x : AcadText = ThisDrawing.ModelSpace.AddText(Ktr, tw1, 2.5)
        ' Picket ticks step 100 units from the first full picket. With Rast 30 and Mass_x 1,
        ' AtAttribut is 69, so ticks fall at x=70, 170 and so on. Labels use L0+Npic, e.g. "ПК
        ' 5+00" when Npic is 4, because Str adds a leading space.
        AtAttribut = (100 - Rast) * Mass_x - 1
        For I = 1 To N_pic + 100 Step 100
            L0 = L0 + 1
            Nstr = "ПК" & Str(L0 + Npic) & "+00"
            tw1(0) = -8 + (I + AtAttribut)
            AcadText = ThisDrawing.ModelSpace.AddText(Nstr, tw1, 2.5)
            tw2(0) = I + AtAttribut : tw3(0) = I + AtAttribut
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        Next
        ' A half-picket comes before the first full picket only when the offset is under 50. Later
        ' half-pickets sit 50 units after each full picket, e.g. x=120 for Rast 30.
        If Rast < 50 Then
            tw1(0) = -3 + (50 - Rast) * Mass_x
            AcadText = ThisDrawing.ModelSpace.AddText("+50", tw1, 2.5)
            tw2(0) = (50 - Rast) * Mass_x : tw3(0) = (50 - Rast) * Mass_x
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        End If
        For I = 50 To N_pic + 100 Step 100
            Nstr = "+50"
            tw1(0) = -3 + I + 1 + AtAttribut
            AcadText = ThisDrawing.ModelSpace.AddText(Nstr, tw1, 2.5)
            tw2(0) = I + 1 + AtAttribut : tw3(0) = I + 1 + AtAttribut
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        Next
        ' The band's border lines at y=0, -15 and -35 span the whole profile length.
        tw1(0) = 0 : tw2(0) = Dl_Z(Kol_Tzemli) * Mass_x
        tw1(1) = 0 : tw2(1) = 0
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        tw1(1) = -15 : tw2(1) = -15
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        tw1(1) = -35 : tw2(1) = -35
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
    End Sub

    ''' <summary>
    ''' Rebuilds Dl_Z/Otm_Z from the survey arrays and sets Kol_Tzemli. The first survey point is
    ''' always node 1, and the last is always kept.
    ''' </summary>
    Public Sub ModZemlY()
        Dim i As Integer, Nom As Object
        Dim Dlina As Object, Dlina1 As Object, L0 As Double, L1 As Double
        Dim Zvev As Integer

        Nom = 1
        Otm_Z(Nom) = Z_pic(1)
        Dl_Z(Nom) = L_pic(1)
        Z1 = Z_pic(1)
        Dlina1 = L_pic(1)
        i = 1
        Do While i < N_pic
            i = i + 1
            Zvev = 0
            Z2 = Z_pic(i)
            Dlina = L_pic(i)
            ' Поиск изменения категории уклона
            If i <> N_pic Then
                L0 = Z_pic(i - 1) * 2
                L1 = Z_pic(i) * 2
                If Int(L0) = Int(L1) Then GoTo 20
                Z2 = Int(L1) / 2
                If L0 > L1 Then Z2 = Int(L0) / 2
                Dlina = L_pic(i - 1) + (Z2 - Z_pic(i - 1)) / (Z_pic(i) - Z_pic(i - 1)) * (L_pic(i) - L_pic(i - 1))
            End If
            Zvev = 1
20:
            If Zvev = 1 Then
                Nom = Nom + 1
                Dl_Z(Nom) = Dlina
                Otm_Z(Nom) = Z2
            End If
            Z1 = Z2
            Dlina1 = Dlina
        Loop
        Kol_Tzemli = Nom
        ' Survey points 1, 51, 101 and so on are merged so those stations keep their surveyed
        ' elevation. Each merge also draws a red marker line.
        For Nom = 1 To N_pic Step 50
            VstakaTochekChernoyZemli(L_pic(Nom), Z_pic(Nom))
        Next
        Dim NumF As Object : NumF = FreeFile()
        ' The file holds the node count on the first line, then one station and elevation pair per
        ' line with three decimals, as RisProfZemli_Mod reads them back.
        FileOpen(1, DirR & Names & "_ModZemli.dli", OpenMode.Output)
        PrintLine(1, Kol_Tzemli)
        For Nom = 1 To Kol_Tzemli
            PrintLine(1, String.Format("{0:f3}", Dl_Z(Nom)), String.Format("{0:f3}", Otm_Z(Nom)))
        Next
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Expects Dl_Z in ascending order, and a zero elevation is ignored. A node within 0.01 of L
    ''' only has its elevation replaced. Otherwise the arrays grow by one and elements shift up from
    ''' the end until L fits between its neighbours, so the order is kept.
    ''' </summary>
    Public Sub VstakaTochekChernoyZemli(ByVal L As Object, Otmetka As Object)
        Dim I As Integer
        Dim L0 As Object
        If Otmetka = 0 Then Exit Sub
        For I = 1 To Kol_Tzemli
            If Math.Abs(Dl_Z(I) - L) < 0.01 Then
                Otm_Z(I) = Otmetka
                I = I + 1
                GoTo 10
            End If
        Next
        Kol_Tzemli = Kol_Tzemli + 1
        For I = Kol_Tzemli To 2 Step -1
            Dl_Z(I) = Dl_Z(I - 1)
            Otm_Z(I) = Otm_Z(I - 1)
            If L < Dl_Z(I) And L > Dl_Z(I - 2) Then
                Dl_Z(I - 1) = L
                Otm_Z(I - 1) = Otmetka
                Exit For
            End If
        Next
10:
        L0 = I - 1
        If L0 < 0 Then L0 = 1
        tw2(0) = Dl_Z(L0) * Mass_x
        tw2(1) = (Otm_Z(L0) - Z_min) * Mass_y
        tw3(0) = tw2(0) : tw3(1) = 0
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        Color.SetRGB(235, 0, 0)
        lineLi.TrueColor = Color
    End Sub

    ''' <summary>
    ''' Needs ModZemlY to have saved the model first, and replaces the in-memory model with the file
    ''' contents.
    ''' </summary>
    Public Sub RisProfZemli_Mod()
        Dim I As Integer
        Dim AcadText As Autodesk.AutoCAD.Interop.Common.AcadText
        Dim DLina As Double

        If Dir(DirR & Names & "_ModZemli.dli") = "" Then MsgBox("Нет модели земли", MsgBoxStyle.Information, "ИНЖКАД") : Exit Sub
        FileOpen(1, DirR & Names & "_ModZemli.dli", OpenMode.Input)
        Input(1, Kol_Tzemli)
        For I = 1 To Kol_Tzemli
            Input(1, Dl_Z(I))
            Input(1, Otm_Z(I))
        Next
        FileClose(1)
        For I = 1 To Kol_Tzemli
            ZapOtmet(Otm_Z(I), Niz_шапки - 53, Dl_Z(I) * Mass_x)
            If I <> 1 Then
                DLina = Dl_Z(I) - Dl_Z(I - 1)
                Stroka = String.Format("{0:n2}", DLina)
                ' Len*0.75 roughly centres text of height 2.5 on the gap's midpoint. A scaled gap
                ' under 9 is too narrow, so its text goes vertical, 2 units right of the midpoint.
                ' For example, a gap of 4.25 at Mass_x 1 is rotated.
                tw1(0) = (Dl_Z(I - 1) + DLina / 2) * Mass_x - Len(Stroka) * 0.75
                If DLina * Mass_x < 9 Then
                    tw1(0) = (Dl_Z(I - 1) + DLina / 2) * Mass_x + 2
                    tw1(1) = Niz_шапки - 63
                    AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.5)
                    AcadText.Rotate(tw1, Pi0 / 2)
                Else
                    tw1(1) = Niz_шапки - 61
                    AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.5)
                End If
            End If
            tw2(0) = Dl_Z(I) * Mass_x : tw2(1) = Niz_шапки - 65 : tw2(2) = 0
            tw3(0) = tw2(0) : tw3(1) = Niz_шапки - 55 : tw3(2) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020

            tw2(0) = Dl_Z(I) * Mass_x : tw2(1) = (Otm_Z(I) - Z_min) * Mass_y
            tw3(0) = tw2(0) : tw3(1) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
            If I <> 1 Then
                tw3(0) = Dl_Z(I - 1) * Mass_x : tw3(1) = (Otm_Z(I - 1) - Z_min) * Mass_y
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the value with two decimals at (Vel_cka, Y_kor) and rotates it 90° about its
    ''' insertion point. A zero value leaves no label.
    ''' </summary>
    Public Sub ZapOtmet(ByVal Vel_Ot As Object, ByVal Y_kor As Object, ByVal Vel_cka As Object)
        Dim Nstr As String
        Dim AcadText As Autodesk.AutoCAD.Interop.Common.AcadText
        If Vel_Ot = 0 Then Exit Sub
        tw1(0) = Vel_cka
        tw1(1) = Y_kor
        tw1(2) = 0
        Nstr = String.Format("{0:n2}", Vel_Ot)
        AcadText = ThisDrawing.ModelSpace.AddText(Nstr, tw1, 2.5)
        AcadText.Rotate(tw1, Pi0 / 2)
    End Sub

End Module
