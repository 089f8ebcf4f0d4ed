' Draws a pipe-network plan in the active ZWCAD drawing and holds the module-wide state that the
' drawing, file and settings routines share. ПЛАН_сетей walks the node arrays KoordX/KoordY in
' order. It first draws paired offset lines for each segment, then splits the nodes into runs and
' draws each run as polylines with labels and aligned dimensions, and last places a structure at
' every node. The smaller routines read folder paths from the ZaldaTra Startup settings, open
' drawings, switch layers and record the language choice. Option Compare Text makes string
' comparisons in the file case-insensitive, and запR, запi and запs write to whatever file is
' currently open on the shared number nom.
Option Compare Text
Imports System.Math
Imports EvnoTec.ZaldeLix.ApplicationServices.Application
Imports EvnoTec.Zwcad.DatabaseServices
Imports EvnoTec.Zwcad.EditorInput
Imports EvnoTec.Zwcad.Geometry
Imports Microsoft.VisualBasic
Imports ZWCAD

Partial Module Common5
    Public POLYLINe As ZcadPolyline
    ''' <summary>
    ''' Looked up on every access, so it refers to whichever document is active at that moment
    ''' rather than one cached earlier.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As ZcadDocument
        Get
            ThisDrawing = DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    Public Stroi_nse(99), Stroi_Priv(99), Stroi_Shir(99), tryb_nse(99), tryb_Priv(99), tryb_Dia(99) As Object
    Public Stroi_Nctr, tryb_Nctr As Object
    Public n_Ctol As Integer = 0

    Public Cto_iz(100, 20), Razmo_Tr(100, 2) As Object
    Public TRyb(200, 10) As Object
    Public n_Str, n_te, n_tryb As Integer
    Public Xod_b, frmSechbb0, Mas_yzla As Object
    Public frmTraspol, frmPoit_x, frmYzel, frmTab, FrmGeoCloi, frmTran, frmzem, frmNapr, frmVidISH, frmSechbb As Object
    Public PrizPlan As String
    ''' <summary>
    ''' Flat vertex list for AddPolyline, with three values (x, y, z=0) per vertex; ПЛАН_сетей
    ''' resizes and refills it for each run, and the dimension loop reads it back.
    ''' </summary>
    Public Po_li() As Double
    Public Risovat As Integer
    Public Met_Xap_toc As Integer

    Public Name_Row(55) As String

    Public Ярус_X(10), Ярус_Y(10) As Integer

    Sub ПЛАН_сетей()
        'Рисунок сетей.
        On Error Resume Next 'обход ошибок чтобы исключить вылет программы
        cloi(Name_Plan_cet)
        Dim LL As ZcadLine
        Dim i2, i As Integer
        Dim k, k1, k2, k3, kol, kol1, l As Integer
        Dim y, y1 As Double
        Dim Mtex As ZcadMText
        Dim Размер1 As ZcadDimAligned
        Dim Рис_круг As Integer
        Рис_круг = 1

        Color.SetRGB(165, 0, 165)
        ' First pass: each segment k1→k1+1 becomes two lines offset by y1, one to either side; the
        ' base line is deleted after each Offset, so only the offset copies remain.
        For k1 = 1 To Nz - 1
            tw1(0) = KoordX(k1)
            tw2(0) = KoordX(k1 + 1)
            tw1(1) = KoordY(k1)
            tw2(1) = KoordY(k1 + 1)
            ' Comparing squared distances with 0.0001 skips segments shorter than 0.01, and
            ' segments whose end node lies within 0.01 of its KoordXc/KoordYc point.
            If ((tw1(0) - tw2(0)) ^ 2 + (tw1(1) - tw2(1)) ^ 2) < 0.0001 Then Continue For
            If ((KoordX(k1 + 1) - KoordXc(k1 + 1)) ^ 2 + (KoordY(k1 + 1) - KoordYc(k1 + 1)) ^ 2) < 0.0001 Then Continue For

            LL = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            If LL.Length < 0.01 Then LL.Delete() : Continue For
            If LL.Length > 200 Then LL.Delete() : Continue For
            ' No offset lines are drawn where DLOK column 1 plus 0.1 exceeds column 9; e.g. 0.5
            ' and 0.55 are skipped because 0.6 > 0.55.
            If DLOK(Nse(k1), 1) + 0.1 > DLOK(Nse(k1), 9) Then LL.Delete() : Continue For
            y1 = DLOK(Nse(k1), 9)
            If y1 < 0.6 Then y1 = 0.6
            LL.TrueColor = Color
            LL.Lineweight = ZCAD_LWEIGHT.zcLnWt070
            LL.Offset(y1)
            LL.Delete()
            LL = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            LL.TrueColor = Color
            LL.Lineweight = ZCAD_LWEIGHT.zcLnWt070
            LL.Offset(-y1)
            LL.Delete()
3911:
        Next k1

        'основная линия
        k = 1
        ' Second pass: a run ends at Nz, or at the node just before any node whose KoordX/KoordY
        ' exactly equals KoordXc/KoordYc; other nodes only extend the pending run through GoTo
        ' 2011. That equal node then starts the next run.
        For k1 = 2 To Nz
            If k1 = Nz Then
                k2 = Nz
            Else
                If Sqrt((KoordX(k1) - KoordXc(k1)) ^ 2 + (KoordY(k1) - KoordYc(k1)) ^ 2) = 0 Then
                    k2 = k1 - 1
                Else
                    GoTo 2011
                End If

            End If
1:
                i2 = -1
                Color.SetRGB(165, 0, 165)
                If k2 > Nz Then k2 = Nz
                For i = k To k2
                    ' No values below 1002 are normalised to 1001 in place. Nodes with No of 2001
                    ' or above 2999 add no vertex, so i2 ends as three times the counted nodes
                    ' minus one, the last index of Po_li; e.g. four counted nodes give i2 = 11.
                    If No(i) < 1002 Then No(i) = 1001
                    If No(i) <> 2001 Then If No(i) <= 2999 Then i2 = i2 + 3
3011:
                Next i
                ReDim Po_li(i2)
                kol1 = 0
                l = 0
                l = 0

                For i = k To k2
                    ' The run's first node always becomes a vertex, even when its No would exclude
                    ' it; the kol1*3+2 check then stops later nodes from writing past the end of
                    ' Po_li.
                    If i = k Then GoTo 2003
                    If No(i) > 2999 Then GoTo 2022
                    If No(i) = 2001 Then GoTo 2022
                    If kol1 * 3 + 2 > i2 Then GoTo 2022
2003:
                    Po_li(kol1 * 3) = KoordX(i)
                    Po_li(kol1 * 3 + 1) = KoordY(i)
                    Po_li(kol1 * 3 + 2) = 0
                    kol1 = kol1 + 1

                    ' l tells whether tw1 already holds a vertex: the first vertex only stores
                    ' tw1, and each later vertex labels the segment from tw1 and then becomes the
                    ' new tw1.
                    If l = 0 Then
                        tw1(0) = KoordX(i)
                        tw1(1) = KoordY(i)
                        l = 1
                        GoTo 2022
                    Else
                        tw2(0) = KoordX(i)
                        tw2(1) = KoordY(i)
                        LL = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                        Ygol = LL.Angle
                        LL.Delete()
                        y1 = (((tw1(0) - tw2(0)) ^ 2 + (tw1(1) - tw2(1)) ^ 2) ^ 0.5)
                        ' For a right-to-left segment the angle is taken from the reversed line,
                        ' so the label reads left to right; the label sits 1.75 units off the
                        ' midpoint, perpendicular to that angle.
                        If tw1(0) > tw2(0) Then
                            LL = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

                            Ygol = LL.Angle
                            LL.Delete()
                        End If
                        tw3(0) = (tw1(0) + tw2(0)) / 2 - 1.75 * Sin(Ygol)
                        tw3(1) = (tw1(1) + tw2(1)) / 2 + 1.75 * Cos(Ygol)
                        ' %%c is the CAD code for the diameter sign; e.g. a length of 12.34 and a
                        ' DLOK column-1 value of 0.15 give "L=12.3 %%c=150".
                        Stroka = "L=" & String.Format("{0:n1}", y1) & " %%c=" & String.Format("{0:n0}", DLOK(Nse(i), 1) * 1000)
                        Mtex = ThisDrawing.ModelSpace.AddMText(tw3, 5, Stroka)
                        Mtex.Rotate(tw3, Ygol)
                        Mtex.Height = 1
                        Mtex.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                        Mtex.LineSpacingDistance = 2.2
                        Mtex.TrueColor = Color
                        tw1(0) = tw2(0)
                        tw1(1) = tw2(1)
                        l = 1
                    End If
2022:
                Next i

                ' Po_li feeds three polylines: a thin one through the nodes, then two heavier ones
                ' that are offset by y and by -y.
                POLYLINe = ThisDrawing.ModelSpace.AddPolyline(Po_li)
                POLYLINe.Lineweight = ZCAD_LWEIGHT.zcLnWt020
                POLYLINe.TrueColor = Color
                ' The half-width comes from the last node of the run.
                y = DLOK(Nse(k2), 1) * 0.5
                ' Half-widths under 0.2 become 0.1: a column-1 value of 0.3 gives 0.15, which
                ' turns into 0.1, while 0.5 keeps 0.25.
                If y < 0.2 Then y = 0.1
                POLYLINe = ThisDrawing.ModelSpace.AddPolyline(Po_li)
                POLYLINe.TrueColor = Color
                POLYLINe.Lineweight = ZCAD_LWEIGHT.zcLnWt090
                POLYLINe.Offset(y)
                POLYLINe = ThisDrawing.ModelSpace.AddPolyline(Po_li)
                POLYLINe.TrueColor = Color
                POLYLINe.Lineweight = ZCAD_LWEIGHT.zcLnWt090
                POLYLINe.Offset(-y)
4099:
            Color.SetRGB(0, 0, 255)        'размер глубины
            k3 = 0
            ' Walks consecutive vertex pairs three values apart; with i2 = 11 it visits 0, 3 and
            ' 6, the three segments of four vertices. A run with a single vertex (i2 = 2) gets no
            ' dimension.
            For i = 0 To i2 - 5 Step 3
                tw1(0) = Po_li(i)
                tw1(1) = Po_li(i + 1)
                tw2(0) = Po_li(i + 3)
                tw2(1) = Po_li(i + 4)

                ' The endpoints are swapped so that tw1 is the left point, which keeps the angle
                ' and the dimension text reading left to right.
                If tw1(0) > tw2(0) Then
                    tw3(0) = tw1(0)
                    tw3(1) = tw1(1)
                    tw1(0) = tw2(0)
                    tw1(1) = tw2(1)
                    tw2(0) = tw3(0)
                    tw2(1) = tw3(1)
                End If
                If tw1(0) = tw2(0) Then If tw1(1) = tw2(1) Then Continue For
                LL = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                Ygol = LL.Angle
                y = LL.Length
                LL.Delete()
                ' A segment under 0.5 or over 150 gets no dimension. The run still advances.
                If y < 0.5 Then Continue For
                If y > 150 Then Continue For
                ' The dimension line is placed 10 units from the segment midpoint, in the
                ' direction Ygol plus π/4 (45 degrees).
                tw3(0) = (tw1(0) + tw2(0)) / 2 + 10 * Cos(Ygol + 0.7853981633974475)
                tw3(1) = (tw1(1) + tw2(1)) / 2 + 10 * Sin(Ygol + 0.7853981633974475)
                ' When met_cb_pl is 1, no dimension is drawn, although the length and position are
                ' still computed.
                If met_cb_pl = 1 Then Continue For
                Размер1 = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                Размер1.TextHeight = 1
                Размер1.Lineweight = ZCAD_LWEIGHT.zcLnWt020
                Размер1.ScaleFactor = 1
                Размер1.Arrowhead1Type = ZcDimArrowheadType.zcArrowArchTick
                Размер1.Arrowhead2Type = ZcDimArrowheadType.zcArrowArchTick
                Размер1.TextRotation = Ygol
                Размер1.PrimaryUnitsPrecision = ZcDimPrecision.zcDimPrecisionOne
                Размер1.TrueColor = Color
20001:
            Next i
            ' The next run starts right after this run's end node.
            k = k2 + 1
2011:
        Next k1

9966:
        '=== Сооружения ===
        сооружения_ввод()

        ' Each node gets its structure drawn at the angle of the segment leaving it; the last node
        ' has no such segment, so it reuses Ygol from the previous node. tw0 is set to the node
        ' position before each call.
        For kol = 1 To Nz
            If kol = Nz Then
                tw0(0) = KoordX(kol)
                tw0(1) = KoordY(kol)
            Else
                tw1(0) = KoordX(kol)
                tw1(1) = KoordY(kol)
                tw2(0) = KoordX(kol + 1)
                tw2(1) = KoordY(kol + 1)
                tw0(0) = tw1(0)
                tw0(1) = tw1(1)
                LL = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                Ygol = LL.Angle
                LL.Delete()
            End If
202:
            Нарисовать_СООРУЖЕНИЯ(Ygol, NOMKOL(kol))
201:
        Next kol
19199:
        ' Records ReZ_pri = "1" in the ZaldaTra Startup settings once all passes have run.
        SaveSetting("ZaldaTra", "Startup", "ReZ_pri", "1")
    End Sub

    Sub trian()
        Nastroyka()
        Names = "C"
        cloi(1)
    End Sub

    Sub Dom()
        'Визуализация объектов
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' The layer is activated and coloured blue before Load_Surface runs.
        Sloi_Active("Визуализация объектов")
        layerObj.color = ZcColor.zcBlue
        Load_Surface()
    End Sub

    Sub Htamp11()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' DirR is joined to the file name with no separator, so the stored path must already end
        ' with one.
        ThisDrawing.Application.Documents.Open(DirR & "ShtampPrav.dwg")
    End Sub

    Sub russ()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' Output mode replaces any existing SSSR. file, so both the file and the Rus setting hold
        ' only the latest choice.
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "rus")
        FileOpen(nom, DirR & "SSSR.", OpenMode.Output) ' Открывая на запись
        PrintLine(nom, "rus") 'записываем информацию
        FileClose(nom)
    End Sub

    Sub ukrain()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "ukr")
        FileOpen(nom, DirR & "SSSR.", OpenMode.Output) ' Открывая на запись
        PrintLine(nom, "ukr") 'записываем информацию
        FileClose(nom)
    End Sub

    Sub VybPodPRF()
        '=== Выбор формы подпрофильного пространства ===
        frmPodpr.Show()
    End Sub

    Sub geo()
        '===================Считывание данных о геоданных (rixtu)=============
        Nastroyka()
        nom = FreeFile()
        ' Returns before anything is opened when the .fl1 file for Names is missing; otherwise the
        ' file stays open on nom for read11.
        If Dir(DirR & Names & ".fl1") = "" Then Exit Sub 'проверка наличия файла *.fl1
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        read11()
    End Sub

    Sub Razm()
        '=== Отметки труб ===
        OpenPodDwg()
        Sloi_Active("Разметка")
        layerObj.color = ZcColor.zcYellow
        ' Records how many model-space entities exist once the layer is set.
        Razm_SelObj = ThisDrawing.ModelSpace.Count
    End Sub

    Sub OpEngDwg()
        Dim ByAutoCad As Object
        Nastroyka()
        ByAutoCad = GetSetting("ZaldaTra", "Startup", "VidAcad", "") 'чтение из реестра режима версий
        ' The template is copied only when zaldatra.dwg is absent, so an existing copy is kept.
        If Dir(DirR & "zaldatra.dwg") = "" Then FileCopy(Disk & "\San\bas\acad\EngM.dwg", DirR & "zaldatra.dwg")
        ' A failed open jumps to label 202, and the sub ends without reporting it.
        On Error GoTo 202
        ThisDrawing.Application.Documents.Open(DirR & "zaldatra.dwg")

202:
    End Sub

    Sub запR(ByVal r12() As Double, ByVal n As Integer)
        'запись дробных чисел
        Dim k As Object
        ' Writes elements 1 to n, one per line, to the file open on nom; element 0 is never
        ' written, and n = 0 writes nothing. Str puts a leading space before non-negative numbers.
        For k = 1 To n
            If r12(k) = 0 Then r12(k) = 0
            PrintLine(nom, Str(r12(k)))
        Next
    End Sub

    Sub запi(ByVal r12() As Integer, ByVal n As Integer)
        'запись целых чисел
        Dim k As Object
        ' Same layout as запR but for integers: indexes 1 to n, one Str value per line.
        For k = 1 To n
            If r12(k) = 0 Then r12(k) = 0
            PrintLine(nom, Str(r12(k)))
        Next
    End Sub

    Sub запs(ByVal r12() As String, ByVal n As Integer)
        'запись строковых чисел
        Dim k As Object
        For k = 1 To n
            ' Each string is written with one trailing space added.
            Stroka = r12(k) & " "
            PrintLine(nom, Stroka)
        Next
    End Sub

End Module
