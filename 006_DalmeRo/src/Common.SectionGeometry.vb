' Builds road cross-section data and drawing objects in the AutoCAD model space, keeping its
' numbers in shared module variables. ReadSuSeti loads utility records (name, diameter, two 3D end
' points) from SetiSu.xml into arrays and n_per; perec_Poper_seti later crosses each record with
' the current section line and marks it on the section drawing. KoordPoper turns a station into
' the axis elevation and the edge elevation of every left and right strip, and trims a closing
' strip named Откос where it meets the Z_hat line. RisPovDorogi then draws 3D faces from the
' previous section to the current one and writes the section to file NomR. ШкалаОтметок draws an
' elevation scale from Z_min and Z_max. All of them pass points through the shared tw1–tw4 arrays,
' so one call can overwrite coordinates another left there.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Libraries_ZaldaTra
Imports ACAD_Support
Imports acadDocManagCover
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common


Partial Module Common

    '======================================================
    '   модуль общих переменных
    '======================================================

    'переменные для вывода характеристик подземных инженерных коммуникаций в продольный профиль

    'переменные общего назначения

    'временные переменные

    '___________________________________________________________________________________________________________
    '   Процедура построении шкалы отметок
    '___________________________________________________________________________________________________________
    Sub ШкалаОтметок(ByVal X_so As Double, ByVal Y_so As Double, ByVal X_mash As Double, ByVal Y_mash As Double)
        ' Draws the scale on layer Hkala, which is emptied first so a repeat call replaces the old
        ' scale. Labelled ticks, 5 wide and Y_mash apart, run one per elevation unit from Z_min+5
        ' to Z_max+10. A vertical spine, 0.1-step ticks 1.5 wide and half-unit ticks 3 wide
        ' follow. The z components of tw2–tw4 are not set here and keep whatever the shared arrays
        ' last held.
        Dim XX As Integer
        Color.SetRGB(0, 0, 0)
        Sloi_Active("Hkala")
        layerObj.TrueColor = Color
        ClearChert_Layer("Hkala")


        ' The scale starts 5 elevation units above the given origin. tw3 starts one step lower
        ' because the loop raises it before drawing, so the first tick sits at Y_so.
        Y_so = Y_so + 5 * Y_mash
        tw3(0) = X_so - 5
        tw3(1) = Y_so - 1 * Y_mash
        tw4(0) = X_so
        tw4(1) = tw3(1)
        tw2(0) = X_so - 15
        tw2(1) = tw3(1)

        ' Example: Z_min = 100 and Z_max = 110 give labels 105.00 to 120.00 on 16 ticks, each
        ' label 0.1*Y_mash below its tick and 0.28*Y_mash high.
        For XX = (Z_min + 5) To (Z_max + 10)
            tw3(1) = tw3(1) + 1 * Y_mash
            tw4(1) = tw3(1)
            tw2(1) = tw3(1) - 0.1 * Y_mash
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            Stroka = XX & ".00"
            Dim ATO As AcadText
            ATO = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 0.28 * Y_mash)
        Next XX

        ' tw4 still holds the height of the top labelled tick, so the spine runs from the first
        ' tick to the last.
        tw3(0) = X_so
        tw3(1) = Y_so
        tw4(0) = X_so
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

        tw3(0) = X_so - 1.5
        tw3(1) = Y_so
        tw4(0) = X_so
        tw4(1) = tw3(1)

        ' The count gives ten steps per labelled interval. With Z_min = 100 and Z_max = 110 it is
        ' (110-100-5)*10+100 = 150 tenth steps, covering the 15 units from 105 to 120.
        For XX = 1 To ((Z_max - Z_min - 5) * 10 + 100)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw3(1) = tw3(1) + 0.1 * Y_mash
            tw4(1) = tw3(1)
        Next XX


        tw3(0) = X_so - 3
        tw3(1) = Y_so + 0.5 * Y_mash
        tw4(0) = X_so
        tw4(1) = tw3(1)
        ' This loop has one tick fewer than the labelled ticks and starts half a step up, so each
        ' half-unit tick falls between two labels.
        For XX = Z_min + 5 To Z_max + 9
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw3(1) = tw3(1) + 1 * Y_mash
            tw4(1) = tw3(1)
        Next XX

    End Sub

    '_________________________________________________________________________________________________________
    'процедура чтения информации о подземных коммуникациях
    '_________________________________________________________________________________________________________
    Public Sub ReadSuSeti()
        ' Reads the file line by line with plain text search, not as XML, so each tag and its
        ' value must sit on one line, as in <X1>value</X1>. Records are numbered from 1 in file
        ' order. A missing file returns at once and leaves n_per unchanged.
        Dim Str
        Dim XX
        Dim Nstr As Integer
        Dim n_p As Integer
        Dim Poz1 As Integer
        Dim Poz2 As Integer
        n_p = 0

        If Dir(DirR & "SetiSu.xml") = "" Then Exit Sub

        ' File number 2 is fixed, so it must not already be open elsewhere when this runs.
        FileOpen(2, DirR & "SetiSu.xml", OpenMode.Input)
        Try
        XX = 0
        While Not EOF(2)
            Str = LineInput(2)
            ' A line holding </Proekt> ends reading through the jump to FileClose below. The
            ' search starts at character 2.
            If InStr(2, Str, "</Proekt>") <> 0 Then GoTo 1
            If InStr(Str, "<SetiSu>") <> 0 Then

                ' A field missing from a record leaves that index's array slot with its earlier
                ' value.
                n_p = n_p + 1

                ' At most 25 further lines are read per record. If the file ends first, LineInput
                ' raises, and the Catch closes file 2 and rethrows.
                For Nstr = 1 To 25
                    Str = LineInput(2)
                    If InStr(1, Str, "</SetiSu>") <> 0 Then
                        Exit For
                    Else
                        ' The value is the text between the first '>' and the first '</'. An empty
                        ' element makes both positions equal and is skipped. Val reads a dot as
                        ' the decimal point and returns 0 for text it cannot read.
                        Poz1 = InStr(1, Str, ">") + 1
                        Poz2 = InStr(1, Str, "</")
                        If Poz1 <> Poz2 Then
                            If InStr(1, Str, "<NamR>") <> 0 Then
                                Haim(n_p) = Mid(Str, Poz1, Poz2 - Poz1)
                            ElseIf InStr(1, Str, "<diam_su>") <> 0 Then
                                D_per(n_p) = Val(Mid(Str, Poz1, Poz2 - Poz1))
                            ElseIf InStr(1, Str, "<X1>") <> 0 Then
                                X1_per(n_p) = Val(Mid(Str, Poz1, Poz2 - Poz1))
                            ElseIf InStr(1, Str, "<Y1>") <> 0 Then
                                Y1_per(n_p) = Val(Mid(Str, Poz1, Poz2 - Poz1))
                            ElseIf InStr(1, Str, "<OtmN_kom1>") <> 0 Then
                                Z1_per(n_p) = Val(Mid(Str, Poz1, Poz2 - Poz1))
                            ElseIf InStr(1, Str, "<X2>") <> 0 Then
                                X2_per(n_p) = Val(Mid(Str, Poz1, Poz2 - Poz1))
                            ElseIf InStr(1, Str, "<Y2>") <> 0 Then
                                Y2_per(n_p) = Val(Mid(Str, Poz1, Poz2 - Poz1))
                            ElseIf InStr(1, Str, "<OtmN_kom2>") <> 0 Then
                                Z2_per(n_p) = Val(Mid(Str, Poz1, Poz2 - Poz1))
                            End If
                        End If
                    End If
                Next Nstr

            End If
        End While
        n_per = n_p
        Catch
            FileClose(2)
            Throw
        End Try
1:      FileClose(2)
        n_per = n_p
    End Sub

    '___________________________________________________________________________________________
    '   Функция возвращает координаты точки по известной длине
    '___________________________________________________________________________________________
    Public Sub KoordPoper(ByVal Sech_Np, ByVal Sech_Dl)
        '
        'Расчет точек левой и правой осей (толщиной 1м) поперечника  
        'по заданной длине от начального пикета для построения основной дорожной одежды
        '
        Dim Th As Double
        ' Computes Z_Osi at station Sech_Np, then the edge elevation of each strip into Z_P
        ' (right, 1..K_Polos_P) and Z_L (left, 1..K_Polos_l). The profile is the point list
        ' L_R/Z_R, 1..Jmm. Sech_Dl only selects the end cases and scales the strip terms; the
        ' interpolation uses Sech_Np alone.
        Dim I7 As Integer
        Dim I11 As Integer
        Dim Zno As Double
        Dim Xno As Double
        Dim x1, y1, a, b, c, d, e, f, dt As Double
        '-------------------------------------------------------------
        '   Расчет координат точки оси поперечника на прямом дижении
        '       При этом используется только один отрезок 
        '       железной линии
        '-------------------------------------------------------------
        If Sech_Np + Sech_Dl = 0 Then
            ' At the start of the route, and at its end (Dlin_B within 0.001), the first or last
            ' profile elevation is taken directly.
            Z_Osi = Z_R(1)
            GoTo metkaZL
        ElseIf Abs(Sech_Np + Sech_Dl - Dlin_B) < 0.001 Then
            Z_Osi = Z_R(Jmm)
            GoTo metkaZL
        Else
            ' Copying Z_R(1) into slot 0 makes segment 0, between L_R(0) and L_R(1), interpolate
            ' from the starting elevation.
            Z_R(0) = Z_R(1)

            For I11 = 0 To Jmm - 1
                If Sech_Np >= L_R(I11) And Sech_Np <= L_R(I11 + 1) Then GoTo metka1730
            Next I11

            ' When no segment contains the station, a message is shown and Z_Osi, Z_P and Z_L keep
            ' their previous values.
            Th = MsgBox("Некорректно спроектирован продольный профиль", MsgBoxStyle.Critical, "ИНЖКАД Дороги")
            Exit Sub
' Linear interpolation in the segment found: L_R = 0 and 100, Z_R = 10 and 12 and Sech_Np = 25
' give 10 + 0.02*25 = 10.5.
metka1730:
            '   Расчет по уклону и расстоянию
            Z_Osi = Z_R(I11) + ((Z_R(I11 + 1) - Z_R(I11)) / (L_R(I11 + 1) - L_R(I11))) * (Sech_Np - L_R(I11))
        End If
metkaZL:
        ' Each strip adds its cross slope times its width to the previous point. Both terms are
        ' scaled by (1 - Sech_Dl), so Sech_Dl = 1 leaves only the vertical steps. Example: Z_Osi =
        ' 100, Dor_Uklon_P(1) = -0.02, Ugol_P(1) = 0, PrivyazkiP(1) = 3.5, Dl_P(1) = 0 and Sech_Dl
        ' = 0 give Z_P(1) = 99.93. Dl is per metre past N_pic1, as PiketTrassy widens the strips.
        Z_P(1) = Z_Osi + ((Dor_Uklon_P(1) + (Ugol_P(1) * (1 - Sech_Dl))) * (PrivyazkiP(1) + Dl_P(1) * (Sech_Np - N_pic1)) * (1 - Sech_Dl))
        ' Each further strip starts from the previous edge plus that strip's Dor_VertRazm_P, then
        ' adds its own slope term.
        For I7 = 2 To K_Polos_P
            Z_P(I7) = Z_P(I7 - 1) + Dor_VertRazm_P(I7 - 1) + ((Dor_Uklon_P(I7) + (Ugol_P(I7) * (1 - Sech_Dl))) * (PrivyazkiP(I7) + Dl_P(I7) * (Sech_Np - N_pic1)) * (1 - Sech_Dl))
        Next I7
        ' A closing strip named Откос is recomputed. It drops by |slope|*width when the previous
        ' edge plus its step lies above Z_hat_P at that index, and rises otherwise. Example: edge
        ' 100, Z_hat_P 98, slope 0.5 and width 4 give 98. K_Polos_P must be at least 2 for this.
        I7 = K_Polos_P
        If Dor_Haim_P(I7) = "Откос" Then
            If Z_P(I7 - 1) + Dor_VertRazm_P(I7 - 1) > Z_hat_P(I7 - 1) Then
                Z_P(I7) = Z_P(I7 - 1) + Dor_VertRazm_P(I7 - 1) - Math.Abs(Dor_Uklon_P(I7)) * PrivyazkiP(I7)
            Else
                Z_P(I7) = Z_P(I7 - 1) + Dor_VertRazm_P(I7 - 1) + Math.Abs(Dor_Uklon_P(I7)) * PrivyazkiP(I7)
            End If
        End If
        '
        'Левая сторона -------------------------------------------
        'Начисление склонов ----------------------------------------
        '
        Z_L(1) = Z_Osi + ((Dor_Uklon_L(1) + (Ugol_L(1) * (1 - Sech_Dl))) * (PrivyazkiL(1) + Dl_L(1) * (Sech_Np - N_pic1)) * (1 - Sech_Dl))
        ' Same rule as the right side; only the order of the summed terms differs.
        For I7 = 2 To K_Polos_l
            Z_L(I7) = Z_L(I7 - 1) + ((Dor_Uklon_L(I7) + (Ugol_L(I7) * (1 - Sech_Dl))) * (PrivyazkiL(I7) + Dl_L(I7) * (Sech_Np - N_pic1)) * (1 - Sech_Dl)) + Dor_VertRazm_L(I7 - 1)
        Next I7
        ' The left closing slope uses the same up-or-down rule against Z_hat_L.
        I7 = K_Polos_l
        If Dor_Haim_L(I7) = "Откос" Then
            If Z_L(I7 - 1) + Dor_VertRazm_L(I7 - 1) > Z_hat_L(I7 - 1) Then
                Z_L(I7) = Z_L(I7 - 1) + Dor_VertRazm_L(I7 - 1) - Math.Abs(Dor_Uklon_L(I7)) * PrivyazkiL(I7)
            Else
                Z_L(I7) = Z_L(I7 - 1) + Dor_VertRazm_L(I7 - 1) + Math.Abs(Dor_Uklon_L(I7)) * PrivyazkiL(I7)
            End If
        End If
        '
        'Находим точки пересечения ограничивающих полос с откосами----------------
        '
        If Dor_Haim_L(K_Polos_l) = "Откос" Then
            ' Horizontal x is negative to the left. The slope line passes through (0, edge) and
            ' (-1, Z_L(K_Polos_l)), and Z_hat_L(K_Polos_l-1+k) sits at x = -k, one unit apart.
            ' Both lines are kept as a*x + c*z + e = 0 and b*x + d*z + f = 0 and solved by
            ' Cramer's rule.
            x1 = 0
            y1 = -1
            a = (Z_L(K_Polos_l - 1) + Dor_VertRazm_L(K_Polos_l - 1)) - Z_L(K_Polos_l)
            c = -1
            e = Z_L(K_Polos_l - 1) + Dor_VertRazm_L(K_Polos_l - 1)

            ' Up to 41 Z_hat_L segments are tried outward, so Z_hat_L must reach index
            ' K_Polos_l+40. A parallel pair (dt = 0) is passed over.
            For I7 = K_Polos_l - 1 To K_Polos_l - 1 + 40
                b = Z_hat_L(I7) - Z_hat_L(I7 + 1)
                d = -1
                f = x1 * Z_hat_L(I7 + 1) - Z_hat_L(I7) * y1
                dt = a * d - c * b
                If dt = 0.0 Then
                Else
                    Xno = (c * f - d * e) / dt
                    Zno = (e * b - f * a) / dt
                    ' A crossing is accepted only when Xno lies strictly inside the current
                    ' segment. Example: edge 100, Z_L 99 and a flat Z_hat_L of 98.5 give Xno =
                    ' -1.5. This is rejected for 0..-1 and accepted for -1..-2.
                    If (x1 - Xno) * (y1 - Xno) < 0 Then GoTo metka1
                End If
                x1 = y1
                y1 = y1 - 1
            Next I7
            ' With no crossing found, the slope keeps the elevation computed above and the right
            ' side is still processed.
            dt = 1
            GoTo metka2
metka1:
            ' The slope now ends on the Z_hat_L line. Its width becomes the horizontal distance to
            ' the crossing, and its Z_hat_L entry is set to the same elevation.
            Z_L(K_Polos_l) = Zno
            PrivyazkiL(K_Polos_l) = Math.Abs(Xno)
            Z_hat_L(K_Polos_l) = Zno
        End If
metka2:
        ' Mirror of the left case, with x growing to the right. The slope passes through (1,
        ' Z_P(K_Polos_P)), Z_hat_P(K_Polos_P-1+k) sits at x = k, and Z_hat_P must reach index
        ' K_Polos_P+40.
        If Dor_Haim_P(K_Polos_P) = "Откос" Then
            x1 = 0
            y1 = 1
            a = (Z_P(K_Polos_P - 1) + Dor_VertRazm_P(K_Polos_P - 1)) - Z_P(K_Polos_P)
            c = 1
            e = -(Z_P(K_Polos_P - 1) + Dor_VertRazm_P(K_Polos_P - 1))

            For I7 = K_Polos_P - 1 To K_Polos_P - 1 + 40
                b = Z_hat_P(I7) - Z_hat_P(I7 + 1)
                d = 1
                f = x1 * Z_hat_P(I7 + 1) - Z_hat_P(I7) * y1
                dt = a * d - c * b
                If dt = 0.0 Then
                Else
                    Xno = (c * f - d * e) / dt
                    Zno = (e * b - f * a) / dt
                    If (x1 - Xno) * (y1 - Xno) < 0 Then GoTo metka3
                End If
                x1 = y1
                y1 = y1 + 1
            Next I7

            ' With no crossing, Z_P keeps the slope elevation computed above.
            dt = 1
            Exit Sub
metka3:
            Z_P(K_Polos_P) = Zno
            PrivyazkiP(K_Polos_P) = Math.Abs(Xno)
            Z_hat_P(K_Polos_P) = Zno
        End If
    End Sub
    '_______________________________________________________________________________________________
    '   процедура рисования 3D-граней дорожной одежды
    '   и записи координат поперечника в выходной файл
    '_______________________________________________________________________________________________
    Public Sub RisPovDorogi(ByVal Pri As Integer)
        ' Draws the surface between the previous section (X0_*, Y0_*, Z0_* and X0_osi) and the
        ' current one. It then stores the current section as the previous one and writes it to
        ' file NomR. Pri = 0 only stores and writes, which lets a first section seed the previous
        ' arrays.
        Dim I7 As Integer
        Dim I11 As Integer
        Dim tw5(2), tw6(2), tw7(2), tw(2) As Double
        Dim stroka4 As String ' строка для обратного связи
        Dim ObjFace As Acad3DFace

        If Pri <> 0 Then
            tw3(0) = tw1(0) - PrivyazkiL(1) * Mash_x 'основная дорожная одежда
            tw4(0) = tw3(0) + (tw1(0) - tw3(0)) * 0.4

            tw5(0) = X_osi
            tw5(1) = Y_osi
            tw5(2) = Z_Osi
            tw6(0) = X0_osi
            tw6(1) = Y0_osi
            tw6(2) = Z0_Osi
            tw7(0) = X0_L(1)
            tw7(1) = Y0_L(1)
            tw7(2) = Z0_L(1)
            tw(0) = X_L(1)
            tw(1) = Y_L(1)
            tw(2) = Z_L(1)

            ' Corners are current inner, previous inner, previous outer and current outer point,
            ' so each face spans one strip between the two sections. The first left face runs from
            ' the axis to left point 1.
            ObjFace = ThisDrawing.ModelSpace.Add3DFace(tw5, tw6, tw7, tw)
            ' The red colour set here is reused for every later face in this call.
            Color.SetRGB(192, 0, 0)
            ObjFace.TrueColor = Color
            ObjFace.Lineweight = ACAD_LWEIGHT.acLnWt040

            ' Left strips 2..K_Polos_l each get a face between points I11-1 and I11 of both
            ' sections.
            For I11 = 2 To K_Polos_l
                tw5(0) = X_L(I11 - 1)
                tw5(1) = Y_L(I11 - 1)
                tw5(2) = Z_L(I11 - 1)
                tw6(0) = X0_L(I11 - 1)
                tw6(1) = Y0_L(I11 - 1)
                tw6(2) = Z0_L(I11 - 1)
                tw7(0) = X0_L(I11)
                tw7(1) = Y0_L(I11)
                tw7(2) = Z0_L(I11)
                tw(0) = X_L(I11)
                tw(1) = Y_L(I11)
                tw(2) = Z_L(I11)

                ObjFace = ThisDrawing.ModelSpace.Add3DFace(tw5, tw6, tw7, tw)

                ObjFace.TrueColor = Color
                ObjFace.Lineweight = ACAD_LWEIGHT.acLnWt040
            Next I11

            'рисование правого крыла основной дорожной одежды
            tw5(0) = X_osi
            tw5(1) = Y_osi
            tw5(2) = Z_Osi
            tw6(0) = X0_osi
            tw6(1) = Y0_osi
            tw6(2) = Z0_Osi
            tw7(0) = X0_P(1)
            tw7(1) = Y0_P(1)
            tw7(2) = Z0_P(1)
            tw(0) = X_P(1)
            tw(1) = Y_P(1)
            tw(2) = Z_P(1)

            ObjFace = ThisDrawing.ModelSpace.Add3DFace(tw5, tw6, tw7, tw)

            ObjFace.TrueColor = Color
            ObjFace.Lineweight = ACAD_LWEIGHT.acLnWt040

            For I11 = 2 To K_Polos_P
                tw5(0) = X_P(I11 - 1)
                tw5(1) = Y_P(I11 - 1)
                tw5(2) = Z_P(I11 - 1)
                tw6(0) = X0_P(I11 - 1)
                tw6(1) = Y0_P(I11 - 1)
                tw6(2) = Z0_P(I11 - 1)
                tw7(0) = X0_P(I11)
                tw7(1) = Y0_P(I11)
                tw7(2) = Z0_P(I11)
                tw(0) = X_P(I11)
                tw(1) = Y_P(I11)
                tw(2) = Z_P(I11)
                ObjFace = ThisDrawing.ModelSpace.Add3DFace(tw5, tw6, tw7, tw)

                ObjFace.TrueColor = Color
                ObjFace.Lineweight = ACAD_LWEIGHT.acLnWt040
            Next I11
        End If

        ' The copy must follow the drawing, because the next call draws from these saved points to
        ' its own new section.
        For I7 = 1 To K_Polos_P
            X0_P(I7) = X_P(I7)
            Y0_P(I7) = Y_P(I7)
            Z0_P(I7) = Z_P(I7)
        Next I7
        X0_osi = X_osi
        Y0_osi = Y_osi
        Z0_Osi = Z_Osi

        For I7 = 1 To K_Polos_l
            X0_L(I7) = X_L(I7)
            Y0_L(I7) = Y_L(I7)
            Z0_L(I7) = Z_L(I7)
        Next I7

        ' Each section is written as the axis x,y,z, the left count, one x,y,z line per left
        ' point, the right count, then one x,y,z line per right point. Doubles become text in the
        ' current culture.
        stroka4 = X_osi & "," & Y_osi & "," & Z_Osi 'запись координат и отметок на лев.ось

        PrintLine(NomR, stroka4)
        PrintLine(NomR, K_Polos_l)
        For I7 = 1 To K_Polos_l
            PrintLine(NomR, X_L(I7) & "," & Y_L(I7) & "," & Z_L(I7)) 'запись координат и отметок на лев.к. лев.полосы
        Next I7
        PrintLine(NomR, K_Polos_P)
        For I7 = 1 To K_Polos_P
            PrintLine(NomR, X_P(I7) & "," & Y_P(I7) & "," & Z_P(I7)) 'запись координат и отметок на прав.к. прав.полосы
        Next I7
    End Sub

    '___________________________________________________________________________________________
    '   Вывод информации о коммуникациях на поперечных профилях продольного профиля
    '___________________________________________________________________________________________
    Sub perec_Poper_seti()
        ' Marks each utility whose plan segment crosses the section line between the outermost
        ' left and right points. Nothing is drawn when n_per is 0.
        Dim X_peresechenia As Double
        Dim Y_peresechenia As Double
        Dim Z_peresechenia As Double
        Dim aa As Double
        Dim bb As Double
        Dim cc As Double
        Dim dd As Double
        Dim ee As Double
        Dim I7 As Integer
        Dim a1, c1 As Double
        Dim L1_osi As Double
        Dim L1_cur As Double
        Dim pnt2d(), pnt1d() As Double
        Dim ACD As AcadEllipse
        Dim len_poper, len_cur As Double

        If n_per = 0 Then Exit Sub
        ' The section line is held as aa*x + cc*y + ee = 0 and each utility as bb*x + dd*y + a1 =
        ' 0, with c1 as their determinant. c1 = 0 means the lines are parallel, and the utility is
        ' skipped.
        aa = Y_L(K_Polos_l) - Y_P(K_Polos_P)
        cc = X_P(K_Polos_P) - X_L(K_Polos_l)
        ee = X_L(K_Polos_l) * Y_P(K_Polos_P) - X_P(K_Polos_P) * Y_L(K_Polos_l)
        For I7 = 1 To n_per
            bb = Y1_per(I7) - Y2_per(I7)
            dd = X2_per(I7) - X1_per(I7)
            a1 = X1_per(I7) * Y2_per(I7) - Y1_per(I7) * X2_per(I7)
            c1 = aa * dd - cc * bb
            If c1 = 0.0 Then
            Else
                X_peresechenia = (cc * a1 - dd * ee) / c1
                Y_peresechenia = (ee * bb - a1 * aa) / c1

                'проверки на принадлежность точек отрезкам
                If (X_L(K_Polos_l) - X_peresechenia) * (X_P(K_Polos_P) - X_peresechenia) + (Y_L(K_Polos_l) - Y_peresechenia) * (Y_P(K_Polos_P) - Y_peresechenia) >= 0 Then GoTo m_per
                ' With the test above: the dot product of the vectors from the crossing to both
                ' ends is negative only when the crossing lies strictly between them. A crossing
                ' at or beyond an end of either segment is skipped.
                If (X1_per(I7) - X_peresechenia) * (X2_per(I7) - X_peresechenia) + (Y1_per(I7) - Y_peresechenia) * (Y2_per(I7) - Y_peresechenia) >= 0 Then GoTo m_per

                'вычисляем расстояния
                len_poper = Math.Sqrt((X_L(K_Polos_l) - X_P(K_Polos_P)) ^ 2 + (Y_L(K_Polos_l) - Y_P(K_Polos_P)) ^ 2)
                len_cur = Math.Sqrt((X_L(K_Polos_l) - X_peresechenia) ^ 2 + (Y_L(K_Polos_l) - Y_peresechenia) ^ 2)
                L1_osi = Math.Sqrt((X_L(K_Polos_l) - X_osi) ^ 2 + (Y_L(K_Polos_l) - Y_osi) ^ 2)
                L1_cur = Math.Sqrt((X_peresechenia - X_osi) ^ 2 + (Y_peresechenia - Y_osi) ^ 2)

                ' The elevation is interpolated by plan distance from the utility's first end.
                ' Ends at 10 and 12 on a segment 50 long, with the crossing 20 from the first end,
                ' give 10.8.
                Z_peresechenia = Z1_per(I7) + ((Z2_per(I7) - Z1_per(I7)) * Math.Sqrt((X_peresechenia - X1_per(I7)) ^ 2 + (Y_peresechenia - Y1_per(I7)) ^ 2) / Math.Sqrt((X2_per(I7) - X1_per(I7)) ^ 2 + (Y2_per(I7) - Y1_per(I7)) ^ 2))
                ' The offset is negative on the left. Example: left end (0,0), right end (20,0),
                ' axis (10,0) and crossing (4,0) give L1_osi = 10, len_cur = 4 and an offset of
                ' -6, drawn at X_oci_poper - 6*Mash_x.
                If L1_osi > len_cur Then L1_cur = -L1_cur
                ' The offset is scaled by Mash_x from X_oci_poper and the elevation above Z_min by
                ' Mash_y. The line then drops to y = 0.
                tw2(0) = L1_cur * Mash_x + X_oci_poper
                tw2(1) = (Z_peresechenia - Z_min) * Mash_y
                tw2(2) = 0

                tw3(0) = tw2(0)
                tw3(1) = 0
                tw3(2) = 0
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt015
                'вывод текстовой информации о коммуникации
                tw1(0) = tw2(0)
                tw1(1) = 5
                ' The label goes at y = 5, turned 90 degrees about its insertion point. It holds
                ' the name, the elevation to two decimals, the %%C diameter code and D_per*1000
                ' with no decimals, so 0.3 prints as 300.
                ThisDrawing.ModelSpace.AddText(Haim(I7) & String.Format("{0:n2}", Z_peresechenia) & " %%C" & String.Format("{0:n0}", D_per(I7) * 1000), tw1, 2.5).Rotate(tw1, 1.570796326794895)

                'рисование кружка в точке коммуникации
                ReDim pnt2d(2), pnt1d(2)
                ' The circle is an ellipse with ratio 1 and a major-axis vector of length 1, so
                ' its radius is 1. Its centre is 0.5 above the top of the vertical line.
                pnt1d(0) = tw1(0)
                pnt1d(1) = (Z_peresechenia - Z_min) * Mash_y + 0.5
                pnt1d(2) = 0
                pnt2d(0) = 0
                pnt2d(1) = 1
                pnt2d(2) = 0
                Dim radiusRatio As Double = 1
                ACD = ThisDrawing.ModelSpace.AddEllipse(pnt1d, pnt2d, radiusRatio)
            End If
m_per:
        Next I7
    End Sub

End Module
