' Draws the ground part of a profile into the drawing's model space. A first pass pairs column
' records between NaCris and Konris that have equal No and NOMKOL, so each record gets its
' partner's diameter and pipe-bottom level in Dog and Ho. Each leg is then sampled through
' Server.Klient_Land_Serv and drawn as two chains of short lines, scaled by 10 and shifted by
' dkah. Vertical ticks, optional elevation marks, axis binding by Привязка, rotated labels and
' pipe ellipses follow in that order, and all of them read the Dog and Ho values from the pairing
' pass.
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices


Imports System.Data.Common
Imports OdaX

Partial Module Profil

    '#############################################################################
    '#############################################################################
    '#############################################################################
    Sub Рисование_земли(ByVal Cm_x As Double, ByVal Cm_y As Double)
        '-------------------------------------
        Dim x1 As Double
        Dim y1 As Double
        '----------------------------------------------------------------------
        Dim Kk As Integer                  'Расстояние до конца звена
        Dim kv2 As Integer
        Dim rk As Double
        Dim S_Abs As Integer
        Dim BL1 As Double
        Dim BL2 As Double
        Dim Red1 As Double
        Dim Red2 As Double

        Dim i, j, k, m, NOMER As Integer
        Dim kv1
        '-------------------------------------------------------
        Dim Elli As Object                       'Круг
        Dim Rd
        Dim rd_(2) As Double
        Dim Vec_(2) As Double
        Dim rator As Double
        Dim Flag_Linetype As Boolean  'Переменная определения типа лини
        Dim ob As Object
        '------------------------------------------------------------
        Call Massivy.Чтение_OGraw()
        avtomat = 0
        '------------------------------------------------------------
        Flag_Linetype = False
        Dim Nz_Start As Integer = Nz
        For Each ob In ThisDrawing.Linetypes
            If StrComp(ob.Name, "ACAD_ISO02W100", CompareMethod.Text) = 0 Then
                Flag_Linetype = True
                Exit For
            End If
        Next


        '------------------------------------------------------------
        tw1(0) = PAB(NaCris) * 10
        For j = NaCris To Konris - 1 Step 1

            ' A NOMKOL length of 2 marks a record with no partner, or 3 when the fourth character
            ' of Names is a dash; such records get Dog and Ho cleared.
            NOMER = 2

            If Mid$(Names, 4, 1) = "-" Then
                NOMER = 3
            End If
            k = Len(NOMKOL(j))


            If NOMER = k Then
                Dog(j) = 0
                Ho(j) = 0
            Else
                '--------------------------------
                If No(j) > 2000 Then Continue For
                If NOMKOL(j) = "" Then Continue For
                If NOMKOL(j) = "0" Then Continue For
                If No(j) > 3000 Then Continue For
                If No(j) < 2 Then Continue For

                ' Each side of a matched pair takes the other's diameter from DLOK at the
                ' preceding Nse index and the other's НизТрубы as Ho, so the assignment is
                ' cross-wise; a later match overwrites an earlier one.
                For m = NaCris + 1 To Konris
                    If j <> m Then
                        If No(j) = No(m) Then
                            If NOMKOL(j) = NOMKOL(m) Then
                                Dog(j) = DLOK(Nse(m - 1), 1)
                                Dog(m) = DLOK(Nse(j - 1), 1)
                                Ho(j) = НизТрубы(m)
                                Ho(m) = НизТрубы(j)
                            End If
                        End If
                    End If
                Next
            End If
        Next
        '----------------------------------------------------------
        kv2 = 1
        tw1(0) = PAB(NaCris) * 10
        For j = NaCris + 1 To Konris
            'Ситуация
            '-------------------------------------------------------
            Server.Klient_Land_Serv(5558, KoordX(j), KoordY(j), HAT(j), h(j))
            tw2(0) = PAB(j) * 10
            ' Legs with dl under 0.01 draw nothing, but label 68 still moves tw1 on to this
            ' station.
            If dl(j - 1) < 0.01 Then GoTo 68
            '--------------------------------------------------
            rk = Math.Sqrt((KoordXc(j) - KoordX(j)) ^ 2 + (KoordY(j) - KoordYc(j)) ^ 2)
            S_Abs = Int(rk)
            Kk = Int(rk)

            tw3(0) = tw1(0)
            If Kk < 2 Then Kk = 2
            '-------------------------------------------------------
            Server.Klient_Land_Serv(5558, KoordXc(j), KoordYc(j), BL1, Red1)
            '-------------------------------------------------------

            For i = 0 To Kk - 1

                x1 = KoordXc(j) + i * (KoordX(j) - KoordXc(j)) / (Kk - 1)
                y1 = KoordYc(j) + i * (KoordY(j) - KoordYc(j)) / (Kk - 1)

                Server.Klient_Land_Serv(5558, x1, y1, BL2, Red2)
                BL_zem(kv2) = BL2
                Red_zem(kv2) = Red2
                kv2 = kv2 + 1
                '----------------------------------
                tw4(0) = tw1(0) + i * (tw2(0) - tw1(0)) / (Kk - 1)
                tw3(1) = (BL1 + dkah) * 10
                tw4(1) = (BL2 + dkah) * 10
                BL1 = BL2
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.Lineweight = 15
                lineLi.Color = Color
                '------------------------------------------
                tw3(1) = (Red1 + dkah) * 10
                tw4(1) = (Red2 + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.Lineweight = 30
                lineLi.Color = Color_gen
                ' The x of tw3 and both previous heights roll forward only after both lines are
                ' drawn, because the two segments share one start x.
                tw3(0) = tw4(0)
                Red1 = Red2

            Next i
            '---------------------------------------------------------
68:         tw1(0) = tw2(0)
            tw1(1) = tw2(1)
        Next j
        '-----------------------------------------------------
        ' Пикеты Часа
        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) + dkah) * 10
        For j = NaCris + 1 To Konris

            tw2(0) = PAB(j) * 10
            tw2(1) = (h(j) + dkah) * 10
            If dl(j - 1) < 0.001 Then GoTo 17
            '---------------------------------------

17:         tw1(0) = tw2(0)
            tw1(1) = tw2(1)

        Next j
        '----------------------------------
        'Пики
        If Mid$(Names, 1, 1) <> "G" Then GoTo 25

        For j = NaCris + 1 To Konris
            If No(j) = 23 Then GoTo 15
            If No(j) = 24 Then GoTo 15
            GoTo 16
15:         tw2(0) = PAB(j) * 10
            tw2(1) = (h(j) + dkah) * 10
            tw1(0) = tw2(0)
            tw1(1) = (OKT(j) - 0.1 + dkah) * 10
            tw2(0) = tw2(0) - 1

            tw2(1) = tw1(1)
            tw1(0) = tw2(0) + 2
16:
        Next j

25:
        '-------------------------------------------------------
        tw3(0) = 0
        tw3(1) = 0
        tw3(2) = 0
        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) + dkah) * 10
        ' DirR is read from the stored application settings, with an empty default.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        kv1 = 1
        tw1(1) = Верх_Табл
        '-------------------------------------------------------
        For j = 1 To Nz

            tw1(0) = PAB(j) * 10
            tw2(0) = PAB(j) * 10
            tw2(1) = (h(j) + dkah) * 10
            If j = 1 Then GoTo 503
            If j = Nz Then GoTo 503
            If Dog(j) < 0.01 Then GoTo 503
            '------------------------------------------------------------------
            If Math.Abs((h(j) - Ho(j))) < 10 Then
                tw2(1) = (Ho(j) + dkah) * 10

            End If
503:
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 15
            '-----------------------------------------------------------
        Next j
        If Tpv <> "8" Then
            Call Рисование_otm_pri()
        End If
        Call Привязка(Cm_x, Cm_y)       'Сделать привязку по осям
        ' Обвыска******************************************
        For j = 1 To Nz Step 1
            ' With Bv = "7", the labels are replaced by one mos_ord call at the first station, and
            ' only the pipe ellipses are drawn.
            If Bv = "7" Then
                If j = 1 Then Call mos_ord()
                GoTo 4027
            End If
            '*****************************************************
            tw1(0) = PAB(j) * 10
            tw1(1) = 5
            Call No_k(No(j))
            ' haim is indexed by No_i, read right after No_k(No(j)). The %%C code gives the
            ' diameter sign, and Dog is shown in thousandths with no decimals, so Dog = 0.159
            ' gives "%%C159".
            Stroka = haim(No_i) & " " & NOMKOL(j)
            If Dog(j) > 0.0001 Then
                Stroka = Stroka & " %%C" & String.Format("{0:n0}", Dog(j) * 1000)
            End If
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
            ' A rotation of pi/2 about the insertion point makes the label read vertically at its
            ' station.
            qText.Rotate(tw1, 1.570796326794895)
            ' Records with No above 2000 get no depth label. The depth is the absolute gap between
            ' h and НизТрубы, placed 3 units above the drawn ground.
            If No(j) > 2000 Then GoTo 4027
            '*****************************************************
            tw1(1) = (h(j) + dkah) * 10 + 3
            Stroka = "H=" & String.Format("{0:n2}", Math.Abs(h(j) - НизТрубы(j)))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
            ' и поворачиваем Текст
            qText.Rotate(tw1, 1.570796326794895)


4027:       '*****************************************************
            ' Only diameters of at least 0.05 get a pipe section; smaller ones go straight to the
            ' next station.
            If Dog(j) >= 0.05 Then GoTo 4028
            '*****************************************************
            GoTo 3029


            '*****************************************************
            '*****************************************************
            'трубы газопровод
4028:       Rd = Dog(j) * 10
            rd_(0) = 0
            rd_(1) = Rd * 0.5
            rd_(2) = 0
            rator = 0.5
            Vec_(0) = PAB(j) * 10
            Vec_(1) = (Ho(j) + dkah) * 10 + Rd * 0.5
            Vec_(2) = 0
            Elli = ThisDrawing.ModelSpace.AddEllipse(Vec_, rd_, rator)
            Elli.Lineweight = 25

3029:   Next j
        Exit Sub

    End Sub

End Module
