Imports Autodesk.AutoCAD.ApplicationServices

Namespace Vyxod
Module Profil
    ''' <summary>
    ''' Read_cka fills these four arrays from index 1 to Razmer, in this order, and Write_Cka writes
    ''' them in the same order, so the two routines must change together.
    ''' </summary>
    Public Otm_O(Razmer) As Double
    Public Ot_Zemli(Razmer) As Double
    Public Opora_O(Razmer) As Double
    Public Ykl_Cka(Razmer) As Double
    ''' <summary>
    ''' Added to every elevation before the ×10 drawing scale, which shifts the whole profile
    ''' vertically; no routine in this module assigns it.
    ''' </summary>
    Public dkah As Double
    ''' <summary>
    ''' Scratch value for the pipe-edge functions; those that read it set it first, so nothing
    ''' carries over between calls.
    ''' </summary>
    Dim Diam
    ''' <summary>
    ''' prib and baza are set in Вставка_перелома_земли just before Вставка_точки(0) is called: baza
    ''' is the segment length and prib the distance from the segment start to sample k.
    ''' </summary>
    Public prib As Double
    Public baza As Double
    ''' <summary>
    ''' сооружения_ввод leaves here the index of the last record read, the record count minus one,
    ''' so a file with no records gives -1 and сооружения draws nothing.
    ''' </summary>
    Public Nto_c
    ''' <summary>
    ''' These record arrays hold indexes 0 to 99; сооружения_ввод stores one record per index as the
    ''' strings read, and сооружения converts them when it does arithmetic.
    ''' </summary>
    Public nt_co(99) ' номер точки
    Public Haim_co(99) ' наименование
    Public Kol_co(99) ' количество

    Public Forma_co(99) ' форма
    Public Luk_co(99)  ' ширина
    Public Dl_co(99)  ' длина
    Public Sir_co(99)  ' ширина
    Public Lev_dl_co(99)  ' длина
    Public Lev_sir_co(99)  ' ширина

    Public Glyb_co(99) ' глубина
    ''' <summary>
    ''' When set to 1, Рисование_трубы returns at once without drawing pipes, casings or manholes.
    ''' </summary>
    Public Met_NGB As Integer = 0

    ''' <summary>
    ''' Resolves the active document on each access, so entities go into whichever drawing is active
    ''' at the moment of the call.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.
                DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property


    ' Процедура читает файл цкат +++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Read_cka()
        ' The handle from FreeFile stays in the shared nom; сооружения_ввод and Form_kan_kol later
        ' open their files on whatever value nom then holds.
        nom = FreeFile()
        ' A missing .cKa file returns without touching the arrays, so they keep their earlier
        ' values.
        If Dir(DirR & Names & ".cKa") = "" Then Exit Sub
        FileOpen(nom, DirR & Names & ".cKa", OpenMode.Input)
        ' The file holds four blocks of Razmer values, one block per array; a file with fewer
        ' values raises an end-of-file error at Input.
        For i = 1 To Razmer
            Input(nom, Otm_O(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Ot_Zemli(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Opora_O(i))
        Next i
        For i = 1 To Razmer
            Input(nom, Ykl_Cka(i))
        Next i

        FileClose(nom)
    End Sub
    'Процедура записи файла сКА ++++++++++++++++++++++++++++++++++++++++++++++++++++
    Sub Write_Cka()
        nom = FreeFile()
        ' Output mode replaces any existing file; запR is given each array with 999, in the order
        ' Read_cka reads them back.
        FileOpen(nom, DirR & Names & ".cKa", OpenMode.Output)
        запR(Otm_O, 999)
        запR(Ot_Zemli, 999)
        запR(Opora_O, 999)
        запR(Ykl_Cka, 999)
        FileClose(nom)
    End Sub


    ''' <summary>
    ''' Samples the ground between the two coordinate pairs of each point after NaCris and, at the
    ''' first change of direction in the sampled elevations, calls Вставка_точки(0), sets No(nac) =
    ''' 2001 and calls ОпредПривязок. PAB is then rebuilt for all Nz points, so callers must not
    ''' keep PAB values across this call.
    ''' </summary>
    Sub Вставка_перелома_земли()

        ' Вставка на новой линии, намеченной для повторного нивелирования
        ' перелома профиля земли
        Dim HT As Double, HP As Double, HR As Double, HS As Double, HN As Double
        Dim dobax As Double, Ntek As Integer

        ' Ntek is raised before use, so the first point handled is NaCris + 1; Konris is read
        ' again on each pass, so raising it inside the loop extends the scan.
        Ntek = NaCris
        Do While Ntek < Konris
            Ntek = Ntek + 1
            nac = Ntek
            Dim Length As Double = Math.Pow((KoordX(nac) - KoordXc(nac)) ^ 2 + _
                           (KoordY(nac) - KoordYc(nac)) ^ 2, 0.5)
            ' Example: Length 7.6 gives N = 7 samples spaced 7.6 / 6 ≈ 1.27 apart. Lengths under
            ' 0.1 are skipped, and lengths under 3 keep only the two endpoints, so k never reaches
            ' 2 and no turn can be found there.
            Dim N As Integer = Int(Length)
            If Length < 0.1 Then Continue Do
            If N < 2 Then N = 2

            For k = 0 To N - 1
                Dim NX As Double = KoordXc(nac) + k * (KoordX(nac) - KoordXc(nac)) / (N - 1)
                Dim NY As Double = KoordYc(nac) + k * (KoordY(nac) - KoordYc(nac)) / (N - 1)


                ' HP after each call is taken as the sample elevation; HR, HS and HN hold the last
                ' three samples, decisions start at k = 2, and label 2 shifts that window by one
                ' sample.
                Klient_Land_Serv(5558, NX, NY, HT, HP)
                If k = 0 Then
                    HR = HP
                ElseIf k = 1 Then
                    HS = HP
                Else
                    HN = HP
                    ' HR < HS with HS >= HN is a peak at the middle sample; HR >= HS with HS <=
                    ' HN, including three equal values, is a trough. In both cases prib is
                    ' measured to sample k, the newest of the three; with the 1.27 spacing above,
                    ' k = 2 gives prib ≈ 2.53, which passes, while a turn less than 2 from the
                    ' start is ignored and the search goes on.
                    If HR < HS Then
                        If HS < HN Then GoTo 2
                        baza = Length : prib = Math.Pow((k * (KoordX(nac) - KoordXc(nac)) / (N - 1)) ^ 2 + _
                        (k * (KoordY(nac) - KoordYc(nac)) / (N - 1)) ^ 2, 0.5)

                        If prib < 2 Then GoTo 2
                        nac1 = Ntek
                        Вставка_точки(0)
                        No(nac) = 2001
                        ' The jump to label 1 leaves the sample loop, so the rest of this segment
                        ' is not searched. Raising Konris lets the loop reach the last point too.
                        Konris = Konris + 1
                        GoTo 1
                    End If
                    ' Falling samples (HS > HN) reach the empty Then and continue at label 2 like
                    ' rising ones.
                    If HS > HN Then
                    Else
                        baza = Length : prib = Math.Pow((k * (KoordX(nac) - KoordXc(nac)) / (N - 1)) ^ 2 + _
                       (k * (KoordY(nac) - KoordYc(nac)) / (N - 1)) ^ 2, 0.5)
                        If prib < 2 Then GoTo 2
                        nac1 = Ntek
                        Вставка_точки(0)

                        No(nac) = 2001
                        Konris = Konris + 1
                        GoTo 1
                    End If
2:                  HR = HS
                    HS = HN
                End If
            Next k
            Continue Do

1:          ОпредПривязок()
        Loop

        ' Rebuilds PAB from zero; a segment with dl below 0.01 adds a fixed 5 so points joined by
        ' it still stand apart. Example with AX 0.2: dl values 25 and 0 give PAB 0, 5 and 10.
        PAB(1) = 0
        For i = 2 To Nz
            dobax = 0
            If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next i


    End Sub

    ''' <summary>
    ''' Draws the ground part of the profile: ellipses for paired manhole numbers, two sampled
    ''' surface lines, depth texts with table verticals, then elevation marks and the distance chain
    ''' through other routines, and finally labels, clearance dimensions and crossing ellipses. Cm_x
    ''' and Cm_y are only passed on to Привязка. Dog(k), Ho(k), h(k) and HAT(k) are overwritten
    ''' along the way, and later steps read the new values.
    ''' </summary>
    Sub Рисование_земли(ByVal Cm_x As Double, ByVal Cm_y As Double)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Чтение_OGraw()
        avtomat = 0
        ' Color (green) and Color_GEN (red) set here colour the two ground lines drawn below; the
        ' crossing ellipses change Color_GEN again later.
        Color.SetRGB(0, 250, 0)
        Color_GEN.SetRGB(255, 0, 0)
        Dim PodPrc As Boolean = False
        Dim Koop As Object
        Dim ST() As Double = {0, 0, 0}
        Dim CeVe() As Double = {0, 0, 0}
        Dim Rad As Double
        Dim Galka As Autodesk.AutoCAD.Interop.Common.AcadEllipse
        Dim Dim_k As Autodesk.AutoCAD.Interop.Common.AcadDimRotated
        Dim i As Integer = 0
        Dim k1 As Integer
        Dim NX As Double, NY As Double, BL As Double, RED As Double, R As Double, D As Double

        ' For a point k with a real manhole number, every other point k1 with the same No (not
        ' 2001 or 1001) and the same NOMKOL, other than "0", copies its diameter and pipe bottom
        ' into Dog(k) and Ho(k); when several k1 match, the last one sets the values, and each
        ' match with Dog of at least 0.05 draws its own ellipse.
        For k = 1 To Nz

            If NOMKOL(k) = "0" Then GoTo 2
            If NOMKOL(k) = " " Then GoTo 2
            If NOMKOL(k) = "" Then GoTo 2
            Koop = 1
            For k1 = 1 To Nz
                If k = k1 Then GoTo 301
                If NOMKOL(k1) = "0" Then GoTo 301
                If NOMKOL(k) = " " Then GoTo 301
                If NOMKOL(k) = "" Then GoTo 301

                If NOMKOL(k) = "0" Then GoTo 301
                If NOMKOL(k) = " " Then GoTo 301
                If NOMKOL(k) = "" Then GoTo 301

                If No(k) <> No(k1) Then GoTo 301
                If No(k) = 2001 Then GoTo 301
                If No(k) = 1001 Then GoTo 301

                If NOMKOL(k) <> NOMKOL(k1) Then GoTo 301
                Dog(k) = DLOK(Nse(k1 - 1), 1)

                Ho(k) = НизТрубы(k1)
                If Dog(k) < 0.05 Then GoTo 301
                ' Example: Dog 0.3 gives Rad 2.865; the ellipse has an upright half axis of about
                ' 1.43, ratio 0.5, and its centre 1.43 above the pipe bottom, so its base sits on
                ' Ho(k).
                Rad = Dog(k) * 10 * 0.955
                ST(0) = 0 : ST(1) = Rad * 0.5 : ST(2) = 0
                CeVe(0) = PAB(k) * 10 : CeVe(1) = (Ho(k) + dkah) * 10 + Rad * 0.5 : CeVe(2) = 0
                Koop = 0.5
                Galka = ThisDrawing.ModelSpace.AddEllipse(CeVe, ST, Koop)
                If No(k) > 4000 Then Galka.Lineweight = 40
                If Koop = 1 Then Color_GEN.SetRGB(255, 0, 0) : Koop = Koop + 1
                If Koop = 2 Then Color_GEN.SetRGB(245, 40, 255) : Koop = Koop + 1
                If Koop = 3 Then Color_GEN.SetRGB(245, 40, 90) : Koop = Koop + 1
                Galka.TrueColor = Color_GEN
301:        Next k1
2:      Next k

        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) + dkah) * 10

        For k = NaCris + 1 To Konris
            tw2(0) = PAB(k) * 10
            tw2(1) = (h(k) + dkah) * 10
            If dl(k - 1) < 0.001 Then GoTo 1189

            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
1189:
        Next k

        If Mid(Names, 1, 1) = "G" Then
            For k = NaCris + 1 To Konris
                If No(k) <> 23 Then

                    If No(k) <> 24 Then GoTo 1199
                End If

                tw2(0) = PAB(k) * 10
                tw2(1) = (h(k) + dkah) * 10
                tw1(0) = tw2(0)
                tw1(1) = (OKT(k) - 0.1 + dkah) * 10
                tw2(0) = tw2(0) - 1
                tw2(1) = tw1(1)
                tw1(0) = tw2(0) + 2
                tw3(0) = tw1(0)
1199:
            Next k
        End If

        tw3(0) = 0
        tw3(1) = 0
        tw3(2) = 0
        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) + dkah) * 10


        ' Reloads DirR from the saved Startup settings, replacing whatever value a caller had set.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
2289:
        ' The first segment starts at x 0, the value Вставка_перелома_земли gives PAB(1).
        tw1(0) = 0 : tw1(0) = 0

        ' Each point's h(k) and HAT(k) are refreshed from Klient_Land_Serv here, so the depth
        ' texts and labels below use these sampled values.
        For k = 1 To Nz ' Линия поверхности земли
            Klient_Land_Serv(5558, KoordX(k), KoordY(k), HAT(k), h(k))

            tw2(0) = PAB(k) * 10
            Dim PER As Double = Math.Sqrt((KoordXc(k) - KoordX(k)) ^ 2 + _
                                               (KoordYc(k) - KoordY(k)) ^ 2)
            ' A segment shorter than 0.01 draws nothing, but tw1 still moves to this point so the
            ' next segment starts here.
            If PER < 0.01 Then GoTo 3189
            ' N3 = Int(PER * 10) takes ten samples per unit of plan length, at least 2: PER 3.45
            ' gives 34 samples and 33 steps, with x spread linearly from the previous point's PAB
            ' to this one's. BL_zem and Red_zem collect the samples under one running index i
            ' across all segments, starting at 1.
            Dim N1 As Integer = Int(PER)
            Dim N3 As Integer = Int(PER * 10)
            tw3(0) = tw1(0)
            If N3 < 2 Then N3 = 2
            ' R and D start at the segment's start coordinates and then hold the previous sample,
            ' so each pair of lines joins consecutive samples: BL against R drawn thin in Color,
            ' RED against D heavy in Color_GEN.
            Klient_Land_Serv(5558, KoordXc(k), KoordYc(k), R, D)

            For i1 = 0 To N3 - 1
                NX = KoordXc(k) + i1 * (KoordX(k) - KoordXc(k)) / (N3 - 1)
                NY = KoordYc(k) + i1 * (KoordY(k) - KoordYc(k)) / (N3 - 1)
                Klient_Land_Serv(5558, NX, NY, BL, RED)
                BL_zem(i + 1) = (BL)
                Red_zem(i + 1) = (RED)
                i = i + 1
                tw4(0) = tw1(0) + i1 * (tw2(0) - tw1(0)) / (N3 - 1)
                tw3(1) = (R + dkah) * 10
                tw4(1) = (BL + dkah) * 10
                R = BL
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.Lineweight = 15
                lineLi.TrueColor = Color
                tw3(1) = (D + dkah) * 10
                tw4(1) = (RED + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.Lineweight = 30
                lineLi.TrueColor = Color_GEN

                tw3(0) = tw4(0)
                D = RED
            Next i1
3189:
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
        Next k
99:
        ' вставка таблицы земли и прокладки

        Dim Nsh As Object = 1 'прпверка колодцев
        ' Вычерчивание верхней таблицы
        tw1(1) = Верх_Табл

        ' Each point gets a vertical line from the ground up to Верх_Табл. The depth text |h -
        ' НизТрубы| goes 3 units above the ground, turned by π/2, and moves 3 units right when
        ' |Ykl(k)| exceeds 0.5; points with No above 2000 and a smaller Ykl get the line but no
        ' text.
        For i1 = 0 To 0 'какая то история
            k1 = 0
            For k = 1 To Nz

                tw1(0) = PAB(k) * 10
                tw2(0) = PAB(k) * 10
                tw2(1) = (h(k) + dkah) * 10
                k1 = 0
                If Math.Abs(Ykl(k)) > 0.5 Then
                    k1 = 3
                Else
                    If No(k) > 2000 Then GoTo 1
                End If

                tw1(1) = (h(k) + dkah) * 10 + 3
                tw1(0) = tw1(0) + k1
                Stroka = String.Format("{0:n2}", Math.Abs(h(k) - НизТрубы(k)))

                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                qText.Rotate(tw1, 1.570796326794895)
1:
292981:         tw1(0) = PAB(k) * 10
                tw1(1) = Верх_Табл
345:
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 15
            Next k
        Next

        ' Tpv "8" leaves out the elevation marks of Рисование_otm_pri.
        If Tpv <> "8" Then Рисование_otm_pri()

        Привязка(Cm_x, Cm_y)

        For k = 1 To Nz
            ' With Bv "7", mos_ord writes all labels in one call at k = 1; otherwise each point is
            ' labelled here. The crossing ellipses after label 29298 follow in both cases, except
            ' where the Else branch jumps to 6 because Dog(k) is not above 0.0001.
            If Bv = "7" Then
                If k = 1 Then mos_ord()
            Else
                tw1(0) = PAB(k) * 10 - 1 : tw1(1) = 5
                No_k(No(k))

                Stroka = "  "

                ' On Error Resume Next stays in force for the rest of this Sub, so a failing
                ' lookup or AutoCAD call below is passed over and the loop continues.
                On Error Resume Next
                Stroka = haim(No_i) & " " & NOMKOL(k)
                If NOMKOL(k) = "0" Then Stroka = haim(No_i)

                ' %%C is the AutoCAD diameter-symbol code; the diameter is shown times 1000 with
                ' 0.0001 added before Int, so 0.21999 prints as 220, and Str puts a leading space
                ' before a positive number.
                If Dog(k) > 0.0001 Then Stroka = Stroka & " %%C" & Str(Int((Dog(k) + 0.0001) * 1000))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                qText.Rotate(tw1, 1.570796326794895)

                If Dog(k) > 0.0001 Then
                    Stroka = Stroka & " %%C" & Str(Int((Dog(k) + 0.0001) * 1000))
                    If Tpv = "8" Then Stroka = haim(No_i) & "  %%C" & Str(Int((Dog(k) + 0.0001) * 1000)) & " отм.низа. " & String.Format("{0:n2}", Ho(k))
                    tw2(0) = tw1(0) : tw3(0) = tw1(0) : tw4(0) = tw1(0) + 6
                    ' When the crossing bottom is above the pipe top, the dimension runs from
                    ' Ho(k) down to ВерхТрубы plus DLOK(Nse(k), 4) and turns red when that gap is
                    ' below Xb(No_i). Otherwise it runs from НизТрубы minus DLOK(Nse(k), 3) up to
                    ' the crossing top Ho + Dog, red when that distance exceeds Xhh(No_i). The
                    ' dimension line stands 6 units right of the label point.
                    If Ho(k) > ВерхТрубы(k) Then
                        tw2(1) = (Ho(k) + dkah) * 10
                        tw3(1) = (ВерхТрубы(k) + DLOK(Nse(k), 4) + dkah) * 10
                        tw4(1) = (tw2(1) + tw3(1)) * 0.5
                        Dim_k = ThisDrawing.ModelSpace.AddDimRotated(tw2, tw3, tw4, 1.570796326794895)
                        Dim_k.Arrowhead1Type = Autodesk.AutoCAD.Interop.Common.AcDimArrowheadType.acArrowOblique
                        Dim_k.Arrowhead2Type = Autodesk.AutoCAD.Interop.Common.AcDimArrowheadType.acArrowOblique
                        Dim_k.HorizontalTextPosition = Autodesk.AutoCAD.Interop.Common.AcDimHorizontalJustification.acFirstExtensionLine
                        If Ho(k) - ВерхТрубы(k) - DLOK(Nse(k), 4) < Xb(No_i) Then
                            Dim_k.DimensionLineColor = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
                            Dim_k.TextColor = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
                        Else
                            Dim_k.DimensionLineColor = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acGreen
                            Dim_k.TextColor = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acGreen
                        End If
                        ' LinearScaleFactor 0.1 undoes the ×10 drawing scale, so a gap of 0.80 is
                        ' drawn 8 units long and labelled 0.8.
                        Dim_k.LinearScaleFactor = 0.1
                    Else
                        tw3(1) = (Ho(k) + Dog(k) + dkah) * 10
                        tw2(1) = (НизТрубы(k) - DLOK(Nse(k), 3) + dkah) * 10
                        tw4(1) = (tw2(1) + tw3(1)) * 0.5
                        Dim_k = ThisDrawing.ModelSpace.AddDimRotated(tw2, tw3, tw4, 1.570796326794895)
                        Dim_k.Arrowhead1Type = Autodesk.AutoCAD.Interop.Common.AcDimArrowheadType.acArrowOblique
                        Dim_k.Arrowhead2Type = Autodesk.AutoCAD.Interop.Common.AcDimArrowheadType.acArrowOblique
                        If Ho(k) + Dog(k) - НизТрубы(k) + DLOK(Nse(k), 3) > Xhh(No_i) Then
                            Dim_k.DimensionLineColor = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
                            Dim_k.TextColor = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
                        Else
                            Dim_k.DimensionLineColor = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acGreen
                            Dim_k.TextColor = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acGreen
                            Dim_k.HorizontalTextPosition = Autodesk.AutoCAD.Interop.Common.AcDimHorizontalJustification.acFirstExtensionLine
                        End If
                        Dim_k.LinearScaleFactor = 0.1
                    End If

                Else
                    GoTo 6
                End If
            End If
29298:
            ' Crossings with Dog of at least 0.05 get a blue ellipse with an upright half axis of
            ' Dog × 10 and ratio 0.5, centred Dog × 5 above Ho(k); Dog 0.2 gives a half axis of 2
            ' with its centre 1 unit above that level.
            If Dog(k) < 0.05 Then GoTo 7
            ST(0) = 0 : ST(1) = Dog(k) * 10 : ST(2) = 0
            Koop = 0.5
            CeVe(0) = PAB(k) * 10
            CeVe(1) = (Ho(k) + dkah) * 10 + Dog(k) * 10 * 0.5
            CeVe(2) = 0
            Galka = ThisDrawing.ModelSpace.AddEllipse(CeVe, ST, Koop)
            Galka.Lineweight = 40
            Color_GEN.SetRGB(0, 0, 255)
            Galka.TrueColor = Color_GEN
            If No(k) < 3000 Then
                GoTo 7
            Else
                ' No of 3000 or more adds a second, red ellipse with half axis Dog × 5 + 1,
                ' centred that much less 1 above Ho(k), with cloi and Sloi_Active given
                ' ЗонаПересечек first and cloi given the profile layer name after; Color_GEN
                ' returns to blue.
                cloi("ЗонаПересечек")
                Sloi_Active("ЗонаПересечек")
                Rad = Dog(k) * 10 + 2
                ST(0) = 0 : ST(1) = Rad * 0.5 : ST(2) = 0
                CeVe(0) = PAB(k) * 10
                CeVe(1) = (Ho(k) + dkah) * 10 + Rad * 0.5 - 1
                CeVe(2) = 0
                Galka = ThisDrawing.ModelSpace.AddEllipse(CeVe, ST, Koop)
                Galka.Lineweight = 40
                Color_GEN.SetRGB(250, 0, 0)
                Galka.TrueColor = Color_GEN
                cloi(Names & "_prof")
                Color_GEN.SetRGB(0, 0, 255)
            End If
6:

7:      Next k

    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Sub сооружения_ввод()

        ' Twelve header lines are skipped; each record is then ten lines in the order of the
        ' arrays plus one separator line. Example: twelve header lines and two full records leave
        ' Nto_c = 1.
        FileOpen(nom, DirR & Names & "_сооруж.txt", OpenMode.Input)
        Dim i
        For j = 0 To 11
            LineInput(nom)
        Next j
        i = 0

        ' EOF is tested only before a record, so a record cut short raises an end-of-file error at
        ' LineInput.
        While Not EOF(nom)

            nt_co(i) = LineInput(nom) 'Взял номер колодца
            Haim_co(i) = LineInput(nom) ' наименование
            Kol_co(i) = LineInput(nom) ' количество


            Forma_co(i) = LineInput(nom) ' форма
            Luk_co(i) = LineInput(nom) ' ширина
            Dl_co(i) = LineInput(nom)  ' длина
            Sir_co(i) = LineInput(nom)  ' ширина ?
            Lev_dl_co(i) = LineInput(nom)  ' лев длина
            Lev_sir_co(i) = LineInput(nom)  ' лев ширина
            Glyb_co(i) = LineInput(nom) ' глубина
            i = i + 1
            LineInput(nom)
        End While
        FileClose(nom)
        i = i - 1
        Nto_c = i
    End Sub


    ''' <summary>
    ''' For each record read by сооружения_ввод, draws at point nto1 = nt_co(i) a heavy box from OKT
    ''' - DLOK(Nse, 1) / 2 - 1 up to 0.8 below the ground, fills it with a solid hatch, and adds a
    ''' second box from the ground down 0.8.
    ''' </summary>
    Sub сооружения()
        сооружения_ввод()
        Color.SetRGB(255, 255, 255)
        Dim Hatc As Autodesk.AutoCAD.Interop.Common.AcadHatch
        Dim Nto
        Dim patternName As String
        Dim patternType As Long = 0
        Dim isAssociative As Boolean = True
        Nto = Nto_c
        Dim Objects(3) As Autodesk.AutoCAD.Interop.Common.AcadEntity

        For i = 0 To Nto
            Dim nto1 = nt_co(i)

            ' The box edges come from the record's lengths times 0.001 and AX: PAB 40, Lev_dl 500,
            ' Dl 1500 and AX 0.2 give x 399 on the left and 402 on the right.
            tw1(0) = (PAB(nto1) - (Lev_dl_co(i) * 0.001 * AX)) * 10
            tw1(1) = (OKT(nto1) - DLOK(Nse(nto1), 1) * 0.5 + dkah - 1) * 10

            tw2(0) = tw1(0) : tw2(1) = (h(nto1) - 0.8 + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN
            ' Objects(0) to Objects(3) are separate lines moved 0.1 inward from the four sides;
            ' they form the loop passed to AppendOuterLoop, while the heavy lines stay as the
            ' visible outline.
            tw3(0) = tw1(0) + 0.1 : tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) + 0.1 : tw4(1) = tw2(1) - 0.1
            Objects(0) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

            tw1(0) = (PAB(nto1) + (Dl_co(i) - (Lev_dl_co(i))) * 0.001 * AX) * 10
            tw1(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) - 0.1 : tw3(1) = tw1(1) - 0.1
            tw4(0) = tw2(0) + 0.1 : tw4(1) = tw2(1) - 0.1
            Objects(1) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

            tw2(0) = tw1(0) : tw2(1) = tw1(1)
            tw1(0) = (PAB(nto1) + (Dl_co(i) - (Lev_dl_co(i))) * 0.001 * AX) * 10
            tw1(1) = (OKT(nto1) - DLOK(Nse(nto1), 1) * 0.5 + dkah - 1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) - 0.1 : tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) - 0.1 : tw4(1) = tw2(1) - 0.1
            Objects(2) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

            tw2(0) = (PAB(nto1) - (Lev_dl_co(i) * 0.001 * AX)) * 10
            tw2(1) = (OKT(nto1) - DLOK(Nse(nto1), 1) * 0.5 + dkah - 1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) - 0.1 : tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) + 0.1 : tw4(1) = tw2(1) + 0.1
            Objects(3) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

            ' patternType 0 with the name "Solid" selects the predefined solid fill; the hatch
            ' takes Color, set to white above.
            patternName = "Solid"
            Hatc = (ThisDrawing.ModelSpace.AddHatch(patternType, patternName, isAssociative))
            Hatc.AppendOuterLoop(Objects)
            Hatc.TrueColor = Color

            ' The ground-level box spans PAB ± 0.5 × AX, that is ±5 × AX drawing units (±1 at AX
            ' 0.2), from h down to h - 0.8.
            tw1(0) = (PAB(nto1) - 0.5 * AX) * 10
            tw1(1) = (h(nto1) + dkah) * 10
            tw2(0) = (PAB(nto1) + 0.5 * AX) * 10
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN

            tw1(0) = (PAB(nto1) - 0.5 * AX) * 10
            tw2(0) = tw1(0) : tw2(1) = (h(nto1) - 0.8 + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN

            tw1(0) = (PAB(nto1) + 0.5 * AX) * 10
            tw1(1) = (h(nto1) + dkah) * 10
            tw2(0) = (PAB(nto1) + 0.5 * AX) * 10
            tw2(1) = (h(nto1) - 0.8 + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN

            tw1(0) = (PAB(nto1) - 0.5 * AX) * 10
            tw1(1) = (h(nto1) + dkah - 0.8) * 10
            tw2(1) = (h(nto1) - 0.8 + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN
        Next i
    End Sub

    ' Процедура привязки к расстояниям +++++++++++++++++++++++++++++++++++++++++++
    Sub Привязка(ByVal Cm_x As Double, ByVal Cm_y As Double)

        ' Draws the distance chain Верх_Табл + 55 units up: for each segment from NaCris + 1 with
        ' dl(k - 1) of at least 0.01, a line between the two PAB positions with slanted ticks at
        ' both ends and dl(k - 1) to two decimals near its middle.
        Dim k As Integer
        tw1(0) = PAB(k) * 10


        tw1(1) = (h(k) + dkah) * 10 + 1

        Dim Y1 As Double = Верх_Табл + 55
        Dim Y2 As Double = Y1 + 1
        Dim XP As Double, XL As Double
        Dim Z As Double

        For k = NaCris + 1 To Konris
            XL = PAB(k) * 10

            ' An ADL(k) under 0.1 in size is replaced by the PAB gap times 10, and later in the
            ' loop its absolute value is stored back, so ADL is changed in place for later
            ' callers.
            If Math.Abs(ADL(k)) < 0.1 Then
                ADL(k) = (PAB(k) - PAB(k - 1)) * 10
            End If
            If dl(k - 1) < 0.01 Then Continue For
            XP = PAB(k - 1) * 10
            ' Z is the segment midpoint less 0.3: PAB 10 and 15 give XP 100, XL 150 and Z 124.7.
            ' The text lies flat from Z - 3 when ADL(k) × AX exceeds 1 (ADL 50 with AX 0.2 gives
            ' 10), otherwise it stands upright at Z + 1.
            Z = XP + (PAB(k) - PAB(k - 1)) * 5 - 0.3
            tw1(0) = XP - 1.2 : tw1(1) = Y1 - 1.2
            tw2(0) = XP + 1.2 : tw2(1) = Y1 + 1.2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0

            tw1(0) = XP : tw1(1) = Y1
            tw2(0) = XL : tw2(1) = Y1
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0

            tw1(0) = XL - 1.2 : tw1(1) = Y1 - 1.2
            tw2(0) = XL + 1.2 : tw2(1) = Y1 + 1.2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0

            ADL(k) = Math.Abs(ADL(k))
            Stroka = String.Format("{0:n2}", dl(k - 1))
            If (ADL(k) * AX) > 1 Then
                tw1(0) = Z - 3 : tw1(1) = Y2
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                lineLi.Lineweight = 0
            Else
                tw1(0) = Z + 1 : tw1(1) = Y2
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                lineLi.Lineweight = 0
                qText.Rotate(tw1, 1.570796326794895)
            End If
        Next k
    End Sub

    ''' <summary>
    ''' Draws pipe walls, optional casings and manhole blocks. With D = DLOK(Nse(k - 1), 1), names
    ''' starting with K get walls at OKT and OKT - D and no axis line; other names get a thin red
    ''' axis at OKT and walls at OKT ± D / 2. Each line rises by Ykl(k - 1) × dl(k - 1) from its
    ''' start to its end.
    ''' </summary>
    Sub Рисование_трубы()
        If Met_NGB = 1 Then GoTo 3856
        If Mid(Names, 1, 1) = "B" Then Color_GEN.SetRGB(0, 0, 255)

        If Mid(Names, 1, 1) = "K" Then Color_GEN.SetRGB(165, 41, 0)
        ' K2 is tested after K, so names starting with K2 end up with the second colour; names
        ' with another first letter keep whatever Color_GEN held.
        If Mid(Names, 1, 2) = "K2" Then Color_GEN.SetRGB(0, 191, 255)

        If Mid(Names, 1, 1) = "T" Then Color_GEN.SetRGB(0, 255, 255)

        If Mid(Names, 1, 1) = "W" Then Color_GEN.SetRGB(255, 0, 0)
        If Mid(Names, 1, 1) = "G" Then Color_GEN.SetRGB(255, 255, 0)

        Color.SetRGB(255, 0, 0)
        Dim Dz As Double = 0

        ' Вставка труб
        Dim Dt1 As Double = 0, Dt2 As Double = 0, RL As Double = 0, Z As Double = 0
        Dim Scm
        Dim Gor As Double
        For k = NaCris + 1 To Konris
            If dl(k - 1) < 0.001 Then GoTo 3854
            tw1(0) = PAB(k - 1) * 10
            tw2(0) = PAB(k) * 10
            tw1(1) = (OKT(k - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw1(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 1) * 0.5 + dkah) * 10
            End If


            ' Example for a non-K name: OKT 100, D 0.3, Ykl 0.005 and dl 40 give walls from 100.15
            ' to 100.35 and from 99.85 to 100.05, each then plus dkah and times 10.
            tw2(1) = (OKT(k - 1) + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw2(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 1) * 0.5 + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            End If

            If dl(k - 1) < 0.001 Then GoTo 3854
            If Mid(Names, 1, 1) = "K" Then GoTo 3852

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = 0
            lineLi.TrueColor = Color
3852:

            tw2(0) = PAB(k) * 10
            tw1(1) = (OKT(k - 1) + DLOK(Nse(k - 1), 1) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw1(1) = (OKT(k - 1) + dkah) * 10
            End If


            tw2(1) = (OKT(k - 1) + DLOK(Nse(k - 1), 1) * 0.5 + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw2(1) = (OKT(k - 1) + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            End If

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN

            tw1(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 1) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw1(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 1) + dkah) * 10
            End If

            tw2(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 1) * 0.5 + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw2(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 1) + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            End If

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN

            ' A casing is drawn when DLOK(Nse(k - 1), 9) is at least 0.001: two lines at ± half of
            ' it around the axis (around OKT - D / 2 for K names), with length and diameter texts
            ' 20 units above the ground at the segment start.
            If DLOK(Nse(k - 1), 9) < 0.001 Then GoTo 3854
            tw1(0) = PAB(k - 1) * 10
            tw2(0) = PAB(k) * 10
            tw1(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 9) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw1(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 9) * 0.5 - DLOK(Nse(k - 1), 1) * 0.5 + dkah) * 10
            End If

            tw2(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 9) * 0.5 + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw2(1) = (OKT(k - 1) - DLOK(Nse(k - 1), 9) * 0.5 - DLOK(Nse(k - 1), 1) * 0.5 + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            End If

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN


            tw1(1) = (OKT(k - 1) + DLOK(Nse(k - 1), 9) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw1(1) = (OKT(k - 1) + DLOK(Nse(k - 1), 9) * 0.5 - DLOK(Nse(k - 1), 1) * 0.5 + dkah) * 10
            End If

            tw2(1) = (OKT(k - 1) + DLOK(Nse(k - 1), 9) * 0.5 + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then
                tw2(1) = (OKT(k - 1) + DLOK(Nse(k - 1), 9) * 0.5 - DLOK(Nse(k - 1), 1) * 0.5 + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            End If

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            ' Scm is the casing length in metres along the slope.
            Scm = dl(k - 1) * (1 + Ykl(k - 1) ^ 2) ^ 0.5
            lineLi.Lineweight = 40
            lineLi.TrueColor = Color_GEN
            tw3(1) = (h(k - 1) + dkah) * 10 + 20
            tw3(0) = PAB(k - 1) * 10
            ' Example: dl 40 and Ykl 0.005 give 40 × √1.000025 ≈ 40.0005, printed as "Футляр
            ' L=40.0".
            Stroka = "Футляр L=" & String.Format("{0:n1}", Scm)
            Dim Te_k As Autodesk.AutoCAD.Interop.Common.AcadText
            Te_k = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
            tw3(1) = tw3(1) - 4
            Stroka = " %%C" & Str(Int((DLOK(Nse(k - 1), 9) + 0.0001) * 1000))
            Te_k = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)

3854:
3851:
        Next k

3855:   ' Вставка отметок колодцев
        ' Manhole blocks go to points with No up to 2000 whose EckProf entry is not empty. Non-W
        ' names get KolodS1 at the ground point with x scale 1.5 × AX and y scale Gor, the depth h
        ' - НизТрубы; when Ho is set and the pipe bottom lies above it, Gor is |h - Ho| + 0.15
        ' instead, and it is never below 1. Example: h 120 over a bottom of 117.6 gives 2.4, and
        ' with Ho 117.0 it gives 3.15.
        For k = 1 To Nz
            tw1(0) = PAB(k) * 10
            tw1(1) = (h(k) + dkah) * 10
            If No(k) > 2000 Then GoTo 9
            No_k(No(k))

            If EckProf(No_i) = "" Then GoTo 9

            If Mid(Names, 1, 1) = "W" Then GoTo 4921
            Stroka = Disk & "\san\BAS\блоки\KolodS1.dwg"
            Gor = Math.Abs(h(k) - НизТрубы(k))
            If Math.Abs(Ho(k)) > 0.1 Then
                If НизТрубы(k) > Ho(k) Then

                    Gor = Math.Abs(h(k) - Ho(k)) + 0.15
                End If
            End If
            If Gor < 1 Then Gor = 1
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.3 * AX * 5, Gor, 1)
            NewMBlock.Lineweight = 40
            GoTo 9

4921:       tw5(0) = tw1(0) : tw5(1) = -125

            ' W names get a plan block at y -125 at scale 41, a profile block at the ground point,
            ' and the NOMKOL text at y -110 unless it is empty or "0".
            Stroka = Disk & "\san\BAS\блоки\Kolod_CV_prof_plan.dwg "
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw5, Stroka, 41, 41, 1)
            NewMBlock.Lineweight = 40
            ' вставка колодцев
            Stroka = Disk & "\san\BAS\блоки\Kolod_CV_prof.dwg "

            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.3 * AX * 5, 1, 1)
            NewMBlock.Lineweight = 40

            Stroka = NOMKOL(k)
            If Stroka = "0" Or Stroka = "" Then GoTo 9
            If Mid(Names, 1, 1) = "W" Then tw5(1) = -110
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)

9:      Next k
3856:
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Sub Рисование_канала()

        ' Draws a channel around OKT for each segment whose dl is at least 0.001, then support
        ' blocks and KolodZ wells with elevation marks. The lines pair up symmetrically about OKT,
        ' starting at ± DLOK(Tek, 6) / 2 and widening by column 7 and then column 8, the outermost
        ' pair drawn heavy; Tek is Nse(k - 1).
        Dim otm_t As Object
        otm_t = 0
        Dim Nac As Object, Gor As Object
        Dim DD As Object, Tek As Object, Otst As Object
        For k = NaCris + 1 To Konris
            tw1(0) = PAB(k - 1) * 10
            tw2(0) = PAB(k) * 10
            DD = DLOK(Nse(k - 1), 6) * 0.5 + DLOK(Nse(k - 1), 8)
            otm_t = OKT(k - 1)
            tw1(1) = (otm_t + dkah) * 10
            tw2(1) = (otm_t + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            If dl(k - 1) < 0.001 Then GoTo 2086
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.LinetypeScale = 0.3
            lineLi.Lineweight = 0
            Tek = Nse(k - 1)
            tw1(1) = ((otm_t - DLOK(Tek, 6) * 0.5) + dkah) * 10
            tw2(1) = (otm_t - DLOK(Tek, 6) * 0.5 + Ykl(k - 1) * dl(k - 1) + dkah) * 10

            If dl(k - 1) < 0.001 Then GoTo 2086
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 20

            ' Задаем габарит канала
            tw1(1) = ((otm_t + DLOK(Tek, 6) * 0.5) + dkah) * 10
            tw2(1) = ((otm_t + DLOK(Tek, 6) * 0.5 + Ykl(k - 1) * dl(k - 1)) + dkah) * 10

            If dl(k - 1) < 0.001 Then GoTo 2086
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 20
            tw1(1) = ((otm_t - DLOK(Tek, 6) * 0.5 - DLOK(Tek, 7)) + dkah) * 10
            tw2(1) = ((otm_t - DLOK(Tek, 6) * 0.5 - DLOK(Tek, 7) + Ykl(k - 1) * dl(k - 1)) + dkah) * 10

            If dl(k - 1) < 0.001 Then GoTo 2086

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0

            tw1(1) = (otm_t + DLOK(Tek, 6) * 0.5 + + DLOK(Tek, 7) + dkah) * 10
            tw2(1) = ((otm_t + DLOK(Tek, 6) * 0.5 + DLOK(Tek, 7) + Ykl(k - 1) * dl(k - 1)) + dkah) * 10

            If dl(k - 1) < 0.001 Then GoTo 2086

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0

            ' Задаем габарит канала
            tw1(1) = ((otm_t - DLOK(Tek, 6) * 0.5 - DLOK(Tek, 7) - DLOK(Tek, 8)) + dkah) * 10
            tw2(1) = ((otm_t - DLOK(Tek, 6) * 0.5 - DLOK(Tek, 7) - DLOK(Tek, 8) + Ykl(k - 1) * dl(k - 1)) + dkah) * 10

            If dl(k - 1) < 0.001 Then GoTo 2086
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40

            ' Задаем габарит канала
            tw1(1) = ((otm_t + DLOK(Tek, 6) * 0.5 + DLOK(Tek, 7) + DLOK(Tek, 8)) + dkah) * 10
            tw2(1) = ((otm_t + DLOK(Tek, 6) * 0.5 + DLOK(Tek, 7) + DLOK(Tek, 8) + Ykl(k - 1) * dl(k - 1)) + dkah) * 10

            If dl(k - 1) < 0.001 Then GoTo 2086
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 40

            Otst = 0.8
            If OKT(k) < h(k) Then Otst = 2
            If DLOK(Nse(k), 1) < 0.25 Then Otst = 0.8
            tw1(1) = 79 - Otst - Cm_y
            tw2(1) = tw1(1)
            lineLi.Lineweight = 40
            tw1(1) = 79 + Otst - Cm_y
            tw2(1) = tw1(1)
            lineLi.Lineweight = 40
            tw1(1) = 79 - Cm_y
            tw2(1) = tw1(1)

            ' The line at OKT minus column 5 is drawn for each segment that gets this far; when
            ' the ground at the segment end is below OKT it gets linetype scale 1.2 and the rest
            ' of the segment is skipped.
            tw1(1) = (otm_t - DLOK(Nse(k - 1), 5) + dkah) * 10
            tw2(1) = (otm_t - DLOK(Nse(k - 1), 5) + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            If h(k) < OKT(k) Then lineLi.LinetypeScale = 1.2
            If h(k) < OKT(k) Then GoTo 2086

            ' Lines drawn only where the ground is not below OKT: OKT + column 1 - column 5, that
            ' plus column 4, OKT - column 5 - column 3, and the lower outer band less column 11,
            ' all at linetype scale 0.3.
            tw2(0) = PAB(k) * 10
            tw1(1) = (otm_t + DLOK(Tek, 1) - DLOK(Tek, 5) + dkah) * 10
            tw2(1) = (otm_t + DLOK(Tek, 1) - DLOK(Tek, 5) + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            lineLi.LinetypeScale = 0.3

            tw2(0) = PAB(k) * 10
            tw1(1) = (otm_t + DLOK(Nse(k - 1), 1) - DLOK(Nse(k - 1), 5) + DLOK(Nse(k - 1), 4) + dkah) * 10
            tw2(1) = (otm_t + DLOK(Nse(k - 1), 1) - DLOK(Nse(k - 1), 5) + DLOK(Nse(k - 1), 4) + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.LinetypeScale = 0.3

            tw1(1) = (otm_t - DLOK(Nse(k - 1), 5) - DLOK(Nse(k - 1), 3) + dkah) * 10
            tw2(1) = (otm_t - DLOK(Nse(k - 1), 5) - DLOK(Nse(k - 1), 3) + Ykl(k - 1) * dl(k - 1) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            lineLi.LinetypeScale = 0.3

            tw1(1) = (otm_t - DLOK(Tek, 6) * 0.5 - DLOK(Nse(k - 1), 7) - DLOK(Nse(k - 1), 8) - DLOK(Nse(k - 1), 11) + dkah) * 10
            tw2(1) = (otm_t - DLOK(Tek, 6) * 0.5 - DLOK(Nse(k - 1), 7) - DLOK(Nse(k - 1), 8) + Ykl(k - 1) * dl(k - 1) - DLOK(Nse(k - 1), 11) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            lineLi.LinetypeScale = 0.3

2086:   Next k

        ' Points whose EckProf entry starts with "Opor" and whose ground lies below НизТрубыT -
        ' 0.1 get a KolodZ block at that level with y scale equal to the gap. Example: НизТрубыT
        ' 102.0 and ground 101.0 place it at 101.9 with y scale 0.9.
        For k = NaCris To Konris

            No_k(No(k))
            Stroka = EckProf(No_i)
            Nac = НизТрубыT(k)

            tw1(0) = PAB(k) * 10
            tw1(1) = (h(k) + dkah) * 10
            If Mid(Stroka, 1, 4) <> "Opor" Then GoTo 2092
            Nac = НизТрубыT(k) - 0.1

            tw1(1) = (Nac + dkah) * 10
            If (h(k) - Nac) < 0 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.12 * AX * 5, Math.Abs(h(k) - Nac), 1)
            End If
2092:
        Next k
        For k = NaCris To Konris

            No_k(No(k))
            Stroka = EckProf(No_i)
            Nac = НизТрубыT(k)
            tw1(0) = PAB(k) * 10
            tw1(1) = (h(k) + dkah) * 10

            ' KolodZ wells get at least 2.6, or the depth to НизТрубыT plus 0.5: ground 105 over
            ' 103.3 gives 2.2, so 2.6 and a mark of 102.40. When the ground is below that level
            ' the block is turned by π with height Nac - h and Gor turns negative, so the mark
            ' goes above the ground: ground 100 under 101 marks 101.00.
            If Stroka <> "KolodZ" Then GoTo 2090
            Gor = 2.6
            If h(k) < Nac Then
            Else
                If Math.Abs(h(k) - Nac) + 0.5 > Gor Then Gor = Math.Abs(h(k) - Nac) + 0.5
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.6 * AX * 5, Gor, 1)
                GoTo 2089
            End If
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.3 * AX * 5, (Nac - h(k)), 1, Math.PI)
            Gor = (-Nac) + h(k)
2089:       tw1(0) = PAB(k) * 10 : tw1(1) = ((h(k) + dkah) * 10 - Gor * 10)
            ' The mark is an 11-unit line at the level, a V of two strokes meeting it 5 units
            ' along, a 4-unit stem, and an 11-unit upper shelf with h - Gor written on it.
            tw2(0) = tw1(0) + 11 : tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw2(0) = tw2(0) - 6 : tw1(0) = tw2(0) - 3 : tw1(1) = tw2(1) + 2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw1(0) = tw2(0) + 3 : tw1(1) = tw2(1) + 2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw1(0) = tw2(0) : tw1(1) = tw2(1) + 4
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw2(0) = tw1(0) + 11 : tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 30
            tw1(1) = tw1(1) + 1 : tw1(0) = tw1(0) + 3
            Stroka = String.Format("{0:n2}", (h(k) - Gor))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
2090:
2088:   Next k
    End Sub
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Function НизТрубыG(ByVal ii) As Double
        ' Index 0 is treated as 1. The first point uses the diameter of Nse(1), the last one that
        ' of Nse(Nz - 1), and an interior point the larger of Nse(ii) and Nse(ii - 1), keeping its
        ' own when dl(ii - 1) is below 0.1. The result is OKT less half that value; with OKT at
        ' -100 or lower nothing is assigned and 0 is returned. Example: OKT 100 with 0.2 and 0.3
        ' gives 99.85.
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)

        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dl(ii - 1) < 0.1 Then GoTo 3241

            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
        End If

3241:   If OKT(ii) > -100 Then НизТрубыG = OKT(ii) - Diam * 0.5
    End Function

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Function НизТрубыK(ByVal Itr As Integer) As Double
        ' Same diameter choice as НизТрубыG, but the whole diameter is subtracted: OKT 100 with
        ' 0.2 and 0.3 gives 99.7.
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)

        If Itr <> 1 And Itr <> Nz Then
            Diam = DLOK(Nse(Itr), 1)
            If dl(Itr - 1) < 0.1 Then GoTo 3242

            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)
        End If

3242:   If OKT(Itr) > -100 Then НизТрубыK = OKT(Itr) - Diam

    End Function

    ''' <summary>
    ''' Same rule and result as НизТрубыG; names starting with W reach it through НизТрубы as well.
    ''' </summary>
    Function НизТрубыB(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)

        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dl(ii - 1) < 0.1 Then GoTo 3241

            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
        End If

3241:   If OKT(ii) > -100 Then НизТрубыB = OKT(ii) - Diam * 0.5
    End Function

    ''' <summary>
    ''' Same selection rule, taken from DLOK column 5 instead of 1 and subtracted in full.
    ''' </summary>
    Function НизТрубыT(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 5)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 5)

        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 5)
            If dl(ii - 1) < 0.1 Then GoTo 3241

            If DLOK(Nse(ii), 5) < DLOK(Nse(ii - 1), 5) Then Diam = DLOK(Nse(ii - 1), 5)
        End If

3241:   If OKT(ii) > -100 Then НизТрубыT = OKT(ii) - Diam

    End Function

    'Ø Функция определяет отметку низа трубы в м.

    Function НизТрубы(ByVal i) As Double
        ' Dispatches on the first letter of Names, with W sharing the B formula; a name starting
        ' with another letter returns 0 because nothing is assigned.
        If Mid(Names, 1, 1) = "W" Then НизТрубы = НизТрубыB(i)
        If Mid(Names, 1, 1) = "K" Then НизТрубы = НизТрубыK(i)
        If Mid(Names, 1, 1) = "B" Then НизТрубы = НизТрубыB(i)
        If Mid(Names, 1, 1) = "T" Then НизТрубы = НизТрубыT(i)
        If Mid(Names, 1, 1) = "G" Then НизТрубы = НизТрубыG(i)
    End Function

    'Ø Функция определяет отметку верха трубы в м.

    Function ВерхТрубы(ByVal i) As Double
        ' Same dispatch as НизТрубы; the K variant returns OKT itself.
        If Mid(Names, 1, 1) = "W" Then ВерхТрубы = ВерхТрубыB(i)
        If Mid(Names, 1, 1) = "K" Then ВерхТрубы = ВерхТрубыK(i)
        If Mid(Names, 1, 1) = "B" Then ВерхТрубы = ВерхТрубыB(i)
        If Mid(Names, 1, 1) = "T" Then ВерхТрубы = ВерхТрубыT(i)
        If Mid(Names, 1, 1) = "G" Then ВерхТрубы = ВерхТрубыG(i)
    End Function

    ''' <summary>
    ''' Mirrors НизТрубыG with the half diameter added: OKT 100 with 0.2 and 0.3 gives 100.15.
    ''' </summary>
    Function ВерхТрубыG(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)

        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dl(ii - 1) < 0.1 Then GoTo 3245

            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
        End If

3245:   If OKT(ii) > -100 Then ВерхТрубыG = OKT(ii) + Diam * 0.5
    End Function

    ''' <summary>
    ''' Returns OKT(Itr) directly, without the index-0 mapping or the -100 test of the other
    ''' variants.
    ''' </summary>
    Function ВерхТрубыK(ByVal Itr) As Double
        ВерхТрубыK = OKT(Itr)

    End Function

    ''' <summary>
    ''' Same rule as ВерхТрубыG: OKT plus half the chosen diameter, or 0 when OKT is -100 or lower.
    ''' </summary>
    Function ВерхТрубыB(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)

        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dl(ii - 1) < 0.1 Then GoTo 3245

            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
        End If

3245:   If OKT(ii) > -100 Then ВерхТрубыB = OKT(ii) + Diam * 0.5
    End Function


    ''' <summary>
    ''' At the ends, the height above OKT is D1 - D5 - D4 of the adjoining segment. Interior points
    ''' start from their own D1 - D5 - D4.
    ''' </summary>
    Function ВерхТрубыT(ByVal ii) As Double
        ' When dl(ii - 1) is at least 0.1 the larger of the two offsets wins; an OKT of -100 or
        ' lower returns 0.
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)

        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)
            If dl(ii - 1) < 0.1 Then GoTo 3245

            If (DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)) < (DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)) Then Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)
        End If

3245:   If OKT(ii) > -100 Then ВерхТрубыT = OKT(ii) + Diam

    End Function
    ''' <summary>
    ''' Marks crossing elevations; points with No above 2001 need Dog of at least 0.001 and |Ho| of
    ''' at least 0.1. A crossing whose bottom Ho is not above the pipe bottom is marked at its top
    ''' Ho + Dog with the shelf 6 units below the level; otherwise it is marked at Ho with the shelf
    ''' 5 units above. Both texts give the elevation and the diameter.
    ''' </summary>
    Sub Рисование_otm_pri()

        Dim Ot As Double
        For k = 1 To Nz
            If No(k) < 2001 Then
            Else
                If No(k) = 2001 Then GoTo 9
                If Dog(k) < 0.001 Then GoTo 9
                If Math.Abs(Ho(k)) < 0.1 Then GoTo 9

                Dim Dg As Double = Dog(k)
                If Ho(k) > НизТрубы(k) Then GoTo 514
901:            Ot = Ho(k) + Dog(k)
                Stroka = Disk & "\san\BAS\блоки\Otm_Niz.dwg "
                ' Example: Ho 98.5, Dog 0.4 and dkah 0 give y 989, an arrow tip at x + 6, a shelf
                ' at y 983 from x + 6 to x + 16, and texts 98.90 at y 983.5 and the diameter 400
                ' at 980.9.
                tw1(0) = PAB(k) * 10 : tw1(1) = (dkah + Ot) * 10
                tw2(1) = tw1(1)
                tw2(0) = tw1(0) + 7
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                tw1(0) = tw1(0) + 6
                tw2(0) = tw1(0) - 1 : tw2(1) = tw1(1) - 3
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                tw2(0) = tw1(0) + 1 : tw2(1) = tw1(1) - 3
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                tw2(0) = tw1(0) : tw2(1) = tw1(1) - 6
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                tw1(1) = tw2(1)
                tw2(0) = tw1(0) + 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                tw1(1) = tw1(1) + 0.5
                tw1(0) = tw1(0) + 0.5
                Stroka = String.Format("{0:n2}", (Ho(k) + Dog(k)))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                tw1(1) = tw1(1) - 2.6
                Stroka = " %%C" & Str(Int((Dog(k) + 0.0001) * 1000))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                GoTo 9
            End If
514:        Ot = Ho(k)
            tw1(0) = PAB(k) * 10 : tw1(1) = (dkah + Ot) * 10
            tw1(0) = PAB(k) * 10 : tw1(1) = (dkah + Ot) * 10
            tw2(1) = tw1(1)
            tw2(0) = tw1(0) + 7
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            tw1(0) = tw1(0) + 6
            tw2(0) = tw1(0) - 1 : tw2(1) = tw1(1) + 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            tw2(0) = tw1(0) + 1 : tw2(1) = tw1(1) + 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            tw2(0) = tw1(0) : tw2(1) = tw1(1) + 5
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            tw1(1) = tw2(1)
            tw2(0) = tw1(0) + 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = 0
            tw1(1) = tw1(1) + 0.5
            tw1(0) = tw1(0) + 0.5
            Stroka = String.Format("{0:n2}", Ho(k))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
            tw1(1) = tw1(1) - 2.6
            Stroka = " %%C" & Str(Int((Dog(k) + 0.0001) * 1000))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
9:      Next k
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Вычислить()
        ' Recomputes design levels: reads the norms file, clears model space, reads the .fl1 route
        ' file and, if the user agrees, sets OKT from the minimum depths, recomputes Ykl, saves
        ' and calls ChertProf, then zooms. The drawing is cleared before the .fl1 file is checked,
        ' so a missing file returns with empty model space and no zoom.
        Nastroyka()

        Dim mNz As Integer
        Dim Objects() As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim zamena

        nom = FreeFile()
        FileOpen(nom, Disk & "\san\BAS\rus\Normativtxt\ОбщПроф.txt", OpenMode.Input)
        ' The norms file keeps a block per network type, reached by skipping mNz lines: 7 for W
        ' and B, 12 for K, 17 for T, 22 for G; another first letter skips none.
        If Mid(Names, 1, 1) = "W" Then
            mNz = 7
        End If

        If Mid(Names, 1, 1) = "B" Then
            mNz = 7
        End If

        If Mid(Names, 1, 1) = "K" Then
            mNz = 12
        End If

        If Mid(Names, 1, 1) = "T" Then
            mNz = 17
        End If

        If Mid(Names, 1, 1) = "G" Then
            mNz = 22
        End If

        For i = 1 To mNz
            Stroka = LineInput(nom)
        Next i
        Gl_tr = LineInput(nom)
        Gl_kol = LineInput(nom)

        ' The value read becomes 100 / AX: 500, or a 0 replaced by 500, gives 0.2, and 1000 gives
        ' 0.1.
        AX = LineInput(nom)

        If AX = 0 Then AX = 500
        AX = 100 / AX

        FileClose(nom)
        tw1(0) = 0 : tw1(1) = 0
        cloi(Names & "_prof")
        Sloi_Active(Names & "_prof")
        layerObj.color = Autodesk.AutoCAD.Interop.Common.AcColor.acWhite

299999:
        ' On Error Resume Next covers the rest of this Sub, so errors in the erase, the file
        ' reading and the recomputation are passed over.
        On Error Resume Next
        NaCris = 1
        Konris = Nz
        nom = FreeFile()
        B_minProf = 0
        SelObj = ThisDrawing.ModelSpace.Count - 1

        ' Model space is cleared before redrawing whenever it holds an entity. The selection set
        ' takes the time of day as its name and is deleted after the erase.
        If SelObj < 0 Then GoTo 991
        ReDim Objects(SelObj)
        Stroka = TimeOfDay
        ssetObj = ThisDrawing.SelectionSets.Add(Stroka)
990:    For i = 0 To SelObj
            Objects(i) = ThisDrawing.ModelSpace.Item(i)
        Next i
        With ssetObj
            .AddItems(Objects)
        End With
        ssetObj.Erase()
        ssetObj.Delete()
991:


99978:  Jkonc = 100

        cloi("0")
        Sloi_Active("0")
        layerObj.color = Autodesk.AutoCAD.Interop.Common.AcColor.acWhite
        nom = FreeFile()

        If Dir(DirR & Names & ".fl1", FileAttribute.Normal) = "" Then Exit Sub

        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        read11()
        FileClose(nom)
        zamena = MsgBox("Если Вы ответите <ДА>- Произойдет запись промежуточного варианта и программа произведет автоматическое вычисление трассы", MsgBoxStyle.Information + MsgBoxStyle.YesNo)

        If zamena = MsgBoxResult.Yes Then

            ' hgmin is Gl_kol for points with No below 2000 and Gl_tr for the others, over all
            ' Razmer slots.
            For i = 1 To Razmer
                hgmin(i) = Gl_tr
                If No(i) < 2000 Then hgmin(i) = Gl_kol
            Next i

            IshFl()
            IshFlS()

            For k = 1 To Nz
                ' Points with No below 1000 become 2001; OKT is h less hgmin less the diameter
                ' DLOK(Nse(k), 1).
                If No(k) < 1000 Then No(k) = 2001
                oci(k) = h(k) - hgmin(k) - DLOK(Nse(k), 1)
                OKT(k) = h(k) - hgmin(k) - DLOK(Nse(k), 1)
                ' For K names a point must lie at least 0.005 × dl below the previous one: a
                ' previous 100 and dl 40 cap it at 99.8, so 99.9 drops to 99.8 while 99.5 stays.
                ' The first point and segments under 0.01 are exempt.
                If Mid(Names, 1, 1) <> "K" Then GoTo 800

                If k = 1 Then GoTo 800
                If dl(k - 1) < 0.01 Then GoTo 800
                If oci(k) < oci(k - 1) - dl(k - 1) * 0.005 Then GoTo 800
                oci(k) = oci(k - 1) - dl(k - 1) * 0.005
                OKT(k) = oci(k)

800:
            Next k
            ' Ykl becomes the slope between consecutive oci values; segments with dl up to 0.01
            ' keep their old Ykl.
            For k = 2 To Nz
                If dl(k - 1) <= 0.01 Then GoTo 988
                Ykl(k - 1) = (oci(k) - oci(k - 1)) / dl(k - 1)

988:        Next k
            запись()
            ChertProf()
        Else
        End If


99:
        tw1(0) = -100 : tw1(1) = -200

        tw2(0) = PAB(Nz) + 100 : tw2(1) = 500
        ThisDrawing.Application.ZoomWindow(tw1, tw2)
    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Нарисовать()
        ' Full redraw: reads Disk, DirR and Names from the saved Startup settings, sets default
        ' drawing flags and calls ReadPodPrf, optionally copies a T network's route file for
        ' drainage, inserts the EngM frame, reads the route, fills missing ground values, finds
        ' the lowest level, calls Удаление_точки for points with No of 3000 or more, saves, reads
        ' the scale and calls ChertProf.
        Dim T_str, Dren_k

        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Names = GetSetting("ZaldaTra", "Startup", "Names")
        Чтение_OGraw()
        ' nom is fixed at 1 here rather than taken from FreeFile, and every later FileOpen in this
        ' Sub reuses it after the previous FileClose.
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

        Dim b As String
        Dim mNz As Integer
        ReadPodPrf()
        If Mid(Names, 1, 1) <> "K" Then GoTo 3

        ' For K names with Kv "TD" the user may choose a T network among the lines of obekt.pro;
        ' on the first accepted name its .fl1 file is copied over this route's .fl1. A MsgBox
        ' result of 7 is No, and GoTo 559 returns to the EOF test like a continue.
        If Kv = "TD" Then
            b = MsgBox("Надо читать сеть теплотрассы ", MsgBoxStyle.Information + MsgBoxStyle.YesNo)
            If b = 7 Then GoTo 3
            FileOpen(nom, DirR & "obekt.pro", OpenMode.Input)
559:        While Not EOF(nom)
                T_str = LineInput(nom)

                If Mid(T_str, 1, 1) <> "T" Then GoTo 559
                b = MsgBox("Вы проектируете дренаж к сети " & T_str, MsgBoxStyle.Information + MsgBoxStyle.YesNo)
                If b = 7 Then GoTo 559
                FileCopy(DirR & T_str & ".fl1", DirR & Names & ".fl1") ' исходный файл

                Dren_k = 1
                GoTo 3

            End While
        End If
3:      FileClose(nom)

        Stroka = Disk & "\San\bas\acad\EngM.dwg"

        tw1(0) = 0 : tw1(1) = 0

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, rotationAngle)

        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        readFl1()
        FileClose(nom)

        Nastroyka()
        Load_Surface()
        FileOpen(nom, Disk & "\san\BAS\rus\NormativTxt\ОбщПроф.txt", OpenMode.Input)
        LineInput(nom) : LineInput(nom)
        FileClose(nom)

        For i = 1 To Nz
            ' Points whose HAT is under 0.1 in size get h and HAT interpolated by plan distance
            ' between neighbours i - 1 and i + 1: distances 30 and 10 with h 100 and 104 give 103.
            ' At i = 1 and i = Nz the slots 0 and Nz + 1 are read.
            If Math.Abs(HAT(i)) >= 0.1 Then GoTo 5000
            Dim SI As Double = Math.Pow((KoordX(i) - KoordX(i - 1)) ^ 2 + _
                        (KoordY(i) - KoordY(i - 1)) ^ 2, 0.5)

            Dim S2 As Double = Math.Pow((KoordX(i + 1) - KoordX(i)) ^ 2 + _
                        (KoordY(i + 1) - KoordY(i)) ^ 2, 0.5)

            h(i) = h(i - 1) + (h(i + 1) - h(i - 1)) / (SI + S2) * SI
            HAT(i) = HAT(i - 1) + (HAT(i + 1) - HAT(i - 1)) / (SI + S2) * SI
5000:
        Next i

500000: B_minProf = 111111

        ' B_minProf becomes a value less 5 whenever h, HAT or Ho, each ignored when under 0.1 in
        ' size, falls below the current bound; 3 more is taken off at the end and Int applied.
        ' Example: h 120 then 118 with HAT 119 set 115 once and end at 112.
        For i = NaCris To Konris

            If Math.Abs(h(i)) < 0.1 Then
                GoTo 5336661
            End If

            If h(i) < B_minProf Then B_minProf = h(i) - 5
            If HAT(i) < B_minProf Then B_minProf = HAT(i) - 5

            If Math.Abs(Ho(i)) < 0.1 Then GoTo 5336661
            If Ho(i) < B_minProf Then B_minProf = Ho(i) - 5
5336661:
        Next i

        B_minProf = Int(B_minProf - 3)

        ' Each outer pass sets nac to the first point with No of 3000 or more, calls
        ' Удаление_точки and leaves the inner loop, so there are up to Nz such calls.
        For kk = 1 To Nz
            For i = 1 To Nz
                If No(i) < 3000 Then GoTo 544
                nac = i
                Удаление_точки()
                Exit For
544:        Next i
        Next kk
        IshFlS()
        IshFl()
        запись()
        ReadShechBKTG()

        FileOpen(nom, Disk & "\san\BAS\rus\Normativtxt\ОбщПроф.txt", OpenMode.Input)
        If Mid(Names, 1, 1) = "W" Then mNz = 7
        If Mid(Names, 1, 1) = "B" Then mNz = 7
        If Mid(Names, 1, 1) = "K" Then mNz = 12
        If Mid(Names, 1, 1) = "T" Then mNz = 17
        If Mid(Names, 1, 1) = "G" Then mNz = 22
        For i = 1 To mNz
            Stroka = LineInput(nom)
        Next i
        Gl_tr = LineInput(nom)
        Gl_kol = LineInput(nom)

        AX = LineInput(nom)

        If AX = 0 Then AX = 500
        AX = 100 / AX

        FileClose(nom)
        ' Nz is saved under Nom_Rac through Str, which adds a leading space.
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))
        ChertProf()

        tw1(0) = -100 : tw1(1) = -200
        tw2(0) = PAB(Nz) + 100 : tw2(1) = 500
        ThisDrawing.Application.ZoomWindow(tw1, tw2)

    End Sub
    ' Создает файл канализационных колодцев +++++++++++++++++++++++++++++++++++++++
    Sub Form_kan_kol()


        ' Writes Kan_kol.txt in Output mode, replacing any existing file, with one record per
        ' point that has a manhole number (not "", " " or "0") and No up to 1999: number, IG,
        ' IDOR, depth h - НизТрубыK, the diameter twice, "0", NOMPG, "0", "0" and a separator.
        ' Zero IG, IDOR and NOMPG become 1, 1 and 2 in the arrays themselves before writing.
        FileOpen(nom, DirR & "Kan_kol.txt", OpenMode.Output)
        For i = 1 To Nz
            If NOMKOL(i) = "" Then GoTo 442
            If NOMKOL(i) = " " Then GoTo 442
            If NOMKOL(i) = "0" Then GoTo 442

            If No(i) > 1999 Then GoTo 442

            PrintLine(nom, NOMKOL(i))
            If IG(i) = 0 Then IG(i) = 1
10007:      If IDOR(i) = 0 Then IDOR(i) = 1
            PrintLine(nom, Str(IG(i)))
            PrintLine(nom, Str(IDOR(i)))
            PrintLine(nom, Str(h(i) - НизТрубыK(i)))
            PrintLine(nom, Str(DLOK(Nse(i), 1)))

            PrintLine(nom, Str(DLOK(Nse(i), 1)))
            PrintLine(nom, "0")

            If NOMPG(i) = 0 Then NOMPG(i) = 2
            PrintLine(nom, NOMPG(i))
            PrintLine(nom, "0")
            PrintLine(nom, "0")

            PrintLine(nom, "_______________")
442:
        Next i

        FileClose(nom)


    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Sub Form_kan_kol123()
        ' Starts from a copy of the template Kan_kol.txt under Disk and appends a record for each
        ' point with No up to 2000, without the manhole-number filter of Form_kan_kol. Dlin1 comes
        ' from Nse(i - 1) and Dlin2 from Nse(i), each replaced by the other when under 0.1, while
        ' Dlin3 keeps Nse(i - 1); at i = 1 slot Nse(0) is read. Example: 0.05 and 0.2 are written
        ' as 0.2, 0.05, 0.2.
        FileCopy(Disk & "\san\bas\Kan_kol.txt", DirR & "Kan_kol.txt")
        FileOpen(nom, DirR & "Kan_kol.txt", OpenMode.Append)
        For i = 1 To Nz
            If No(i) > 2000 Then GoTo 445
            PrintLine(nom, NOMKOL(i))
            PrintLine(nom, Str(IG(i)))
            PrintLine(nom, Str(IDOR(i)))
            PrintLine(nom, Str(h(i) - НизТрубыK(i)))
            Dim Dlin1 As Double = DLOK(Nse(i - 1), 1)
            Dim Dlin3 As Double = DLOK(Nse(i - 1), 1)
            Dim Dlin2 As Double = DLOK(Nse(i), 1)
            If Dlin1 < 0.1 Then Dlin1 = Dlin2
            If Dlin2 < 0.1 Then Dlin2 = Dlin1

            PrintLine(nom, Str(Dlin1))
            PrintLine(nom, Str(Dlin3))
            PrintLine(nom, Str(Dlin2))
            PrintLine(nom, Str(NOMPG(i)))
            Stroka = String.Format("{0:n3}", h(i))
            PrintLine(nom, Stroka)
            PrintLine(nom, "____________")
445:
        Next i
        FileClose(nom)

    End Sub
    ''' <summary>
    ''' Writes the point labels used when Bv is "7". A point with No below 3000 gets one upright
    ''' text at y 1.5, made of its haim entry when longer than 2 characters with the diameter, then
    ''' NOMKOL unless " ", then Ygl_to rounded with the %%d degree code, plus an H= depth text 3
    ''' units above the ground.
    ''' </summary>
    Public Sub mos_ord()

        Dim otm_mat As Double = 167
        For k = 1 To Nz
            tw1(0) = PAB(k) * 10
            tw3(0) = tw1(0)
            tw4(0) = tw1(0)
            No_k(No(k))
            If No(k) < 3000 Then
                Stroka = ""
                Dim Nhg As Object = Len(haim(No_i))
                If Nhg > 2 Then
                    Stroka = haim(No_i)
                    If Dog(k) > 0.0001 Then Stroka = Stroka & " %%C" & Str(Int((Dog(k) + 0.0001) * 1000))
                End If
                If NOMKOL(k) <> " " Then Stroka = Stroka & "  " & NOMKOL(k)
                If Ygl_to(k) <> 0 Then Stroka = Stroka & Str(Int(Ygl_to(k) + 0.5)) & "%%d"
                tw1(0) = tw1(0) - 0.5 : tw1(1) = 1.5
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                qText.Height = 2
                qText.Rotate(tw1, 1.570796326794895)
                tw1(1) = (h(k) + dkah) * 10 + 3
                Stroka = "H=" & String.Format("{0:n2}", Math.Abs(h(k) - НизТрубы(k)))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                qText.Height = 2
                qText.Rotate(tw1, 1.570796326794895)

            Else
                ' Points with No of 3000 or more are coloured by the first letter of their EckPlan
                ' entry, K2 after K, and the colour stays in Color for later callers. A strip is
                ' drawn twice, based at y 1 and y -160: heavy lines from base to base + 6.5 and
                ' from base + 14 to base + 32, EckPlan written at base + 7.5 and the diameter at
                ' base + 26.
                If Mid(EckPlan(No_i), 1, 1) = "B" Then Color.SetRGB(0, 0, 255)

                If Mid(EckPlan(No_i), 1, 1) = "K" Then Color.SetRGB(165, 41, 0)
                If Mid(EckPlan(No_i), 1, 2) = "K2" Then Color.SetRGB(0, 191, 255)

                If Mid(EckPlan(No_i), 1, 1) = "T" Then Color.SetRGB(0, 255, 255)

                If Mid(EckPlan(No_i), 1, 1) = "W" Then Color.SetRGB(255, 0, 0)
                If Mid(EckPlan(No_i), 1, 1) = "G" Then Color.SetRGB(255, 255, 0)

                For kk = 1 To 2
                    If kk = 1 Then tw1(1) = 1
                    If kk = 2 Then tw1(1) = -160
                    tw2(0) = tw1(0) : tw2(1) = tw1(1) + 6.5
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.TrueColor = Color
                    lineLi.Lineweight = 100
                    tw2(1) = tw2(1) + 1
                    Stroka = EckPlan(No_i)
                    qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
                    qText.Height = 2
                    qText.Rotate(tw2, 1.570796326794895)

                    tw1(1) = tw2(1) + 6.5
                    tw2(1) = tw1(1) + 10
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.TrueColor = Color
                    lineLi.Lineweight = 100
                    tw2(1) = tw2(1) + 2
                    If Dog(k) > 0.001 Then
                        Stroka = " %%C" & Str(Int((Dog(k) + 0.0001) * 1000))

                        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
                        qText.Height = 2
                        qText.Rotate(tw2, 1.570796326794895)
                    End If

                    tw1(1) = tw1(1) + 10
                    tw2(1) = tw1(1) + 8
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.TrueColor = Color
                    lineLi.Lineweight = 100
                Next kk

            End If
        Next k
    End Sub


End Module
End Namespace
