' Drives an AutoCAD form that draws a longitudinal road profile and lets the user edit its design
' grade as a chain of straight segments joined by vertical curves. On load it clears layers R1 and
' R28 and draws the elevation scale, header table, crossing utility lines and the stored grade.
' Segment starts live in KoordXc/KoordYc and ends in KoordX/KoordY, with the _isx arrays keeping
' the values as typed. Button3 writes them to _Vert.mpl and readVert reads them back, snapping the
' ends and computing vertices. Button4 samples the grade into _Profi_Kr_Zemlya.dli, which Nasyp
' later reads to label cut and fill, and every drawing routine reuses shared scratch points
' tw1..tw6, Stroka and lineLi, so any call may overwrite them.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

''' <summary>
''' Form behind the profile editor; all edits go through shared arrays indexed by segment number
''' 1..N_tras, with N_tec as the segment being edited.
''' </summary>
Public Class frmProfil
    ''' <summary>
    ''' Ground points filled by RisProfZemli_Mod from _ModZemli.dli: Dl_Z holds stations, Otm_Z
    ''' elevations and Kol_Tzemli their count. The readers start at index 1, so at most 1000 points
    ''' fit. Nasyp compares these against the stored grade.
    ''' </summary>
    Dim Dl_Z(1000) As Double, Otm_Z(1000) As Double, Kol_Tzemli As Integer
    Dim Izlomy() As Double
    ''' <summary>
    ''' Niz_шапки is the y of the top of the header table; every header row is placed at a fixed
    ''' offset below it, so changing it moves the whole table. Jm_rab keeps jm across PodProfOsi
    ''' during load.
    ''' </summary>
    Dim Niz_шапки As Double, Jm_rab As Integer

    ''' <summary>
    ''' Returns the COM AcadDocument of the active AutoCAD document, so each use reads whichever
    ''' drawing is active at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return Application.DocumentManager.MdiActiveDocument.GetAcadDocument
        End Get
    End Property

    ''' <summary>
    ''' Load order matters: old R1/R28 entities are removed first, then the scale and header are
    ''' drawn, then the stored grade is read by readVert before anything that needs N_tras or the
    ''' vertex arrays. Niz_шапки must be set before any header drawing, since every row is offset
    ''' from it.
    ''' </summary>
    Private Sub frmProfil_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim cell, ws As Object, ny As String

        ny = " "
        Me.Text = "Красный профиль " & Names
        'Массшаб рисунка( Все отметки и расстояния в метрах)
        Mas_type = 1
        Niz_шапки = 15
        Hag_Z = 0.5
        Server.Load_Surface()

        'Удаляем  старый профиль и красного низа земляного полотна
        Color_Gen.SetRGB(255, 0, 0)
        ' Walks every entity in model space and deletes those on layers R1 and R28, so reopening
        ' the form does not stack a second profile on the first.
        ws = ThisDrawing.ModelSpace
        For Each cell In ws
            If cell.Layer = "R1" Or cell.Layer = "R28" Then cell.Delete()
        Next
        Color.SetRGB(0, 0, 0)
        ' New entities from here on go to layer R1 in black until the layer is switched to R28
        ' further down.
        Sloi_Active("R1")
        layerObj.TrueColor = Color

        'Считываем продольный профиль в dor
        ReadDor()
        'Строим шкалу отметок от до длина трассы
        PiketTrassy("Zmin")
        ШкалаОтметок(-20, 0, Mass_x, Mass_y)
        Pas = 1
        PiketTrassy("KPL")
        'Переменая для восстановления числа точек продольного профиля
        Jm_rab = jm
        ' jm is saved here and restored after PodProfOsi, so perec_Osi_seti loops over the same
        ' point count as before PodProfOsi ran.
        ny = N_pic
        'Вставляем пересекаемые коммуникации, прочтение уклонов
        PodProfOsi()
        'Восстановление начальнеого числа точек профиля для вычисления точек пересечения сетей
        jm = Jm_rab
        'Пересечение точек имеющихся сетей с осевой линией трассы
        perec_Osi_seti()
        'Восстановление точек земляного полотна из памяти
        readVert()

        ' The grade and its annotations go to R28 in Color_Gen, which is the layer that Button4,
        ' Button5 and Button6 clear before redrawing.
        Sloi_Active("R28")
        layerObj.TrueColor = Color_Gen
        ' N_tras is kept at least 1, so the loops over segments and NastrTextBox always have
        ' segment 1 to show.
        If N_tras = 0 Then N_tras = 1
        ' The grade is drawn only when at least two segments exist; the last segment is given
        ' radius 0 because no curve follows it.
        If N_tras > 1 Then
            Radius(N_tras) = 0
            RisOci_V()
        End If
        ' Fills the segment list and shows segment 1 and segment 2 in the edit boxes.
        NastrTextBox(1)

        ComboBox1.Text = 1
        TextBox3.Enabled = True
        N_tec = 1

        ThisDrawing.Application.ZoomAll()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' With fewer than two segments there is nothing to pick from, so the click is ignored and
        ' the form stays visible.
        If N_tras < 2 Then Exit Sub
        Me.Hide()

        Prompt = Chr(13) & Chr(10) & "Укажите точку отрезка:" : T1 = ThisDrawing.Utility.GetPoint(, Prompt)

        '* * * * * * * * * * * * * * * * * * *
        'Проверяем привязку к трассе
        '* * * * * * * * * * * * * * * * * * *

        Dim xx As Double, yy As Double
        Dim most As Double, ik As Integer, Rasst_rab As Double
        Dim I As Object, a As Double, b As Double, c As Double
        ' Converts the picked drawing point back to profile units. For example, with Mass_x = 1,
        ' Mass_y = 10 and Z_min = 100, a pick at (250, 42) gives station 250 and elevation 104.2.
        xx = T1(0) / Mass_x
        yy = T1(1) / Mass_y + Z_min
        most = 99999999
        For I = 1 To N_tras

            ' For each segment, a is its length and b, c are the distances from the pick to its
            ' two ends. By the triangle inequality b + c is never below a and equals it only on
            ' the segment, so |a - b - c| is 0 there and grows with distance. For a segment from
            ' (0,100) to (100,110) and a pick at (50,105), a = b + c and the measure is 0.
            a = Math.Sqrt((KoordX(I) - KoordXc(I)) ^ 2 + (KoordY(I) - KoordYc(I)) ^ 2)
            b = Math.Sqrt((KoordX(I) - xx) ^ 2 + (KoordY(I) - yy) ^ 2)
            c = Math.Sqrt((KoordXc(I) - xx) ^ 2 + (KoordYc(I) - yy) ^ 2)
            Rasst_rab = Math.Abs(a - b - c)
            If most > Rasst_rab Then
                most = Rasst_rab
                ik = I
            End If
        Next
        ' The segment with the smallest measure becomes the current one; if several tie, the first
        ' wins because the comparison is strict.
        N_tec = ik
        ComboBox1.Text = N_tec
        NastrTextBox(N_tec)
        ComboBox1.Text = N_tec
        Me.Show()

    End Sub
    ''' <summary>
    ''' Rebuilds the segment list 1..N_tras and shows segment iii and segment iii + 1 from the _isx
    ''' arrays. Those hold the values as entered, not the snapped values that readVert leaves in
    ''' KoordX and the other working arrays, so the boxes always show what the user typed.
    ''' </summary>
    Private Sub NastrTextBox(ByVal iii)
        Dim i
        ComboBox1.Items.Clear()
        For i = 1 To N_tras
            ComboBox1.Items.Add(i)
        Next

        TextBox5.Text = String.Format("{0:0.00}", KoordXc_isx(iii))
        TextBox6.Text = String.Format("{0:0.00}", KoordYc_isx(iii))
        TextBox7.Text = String.Format("{0:0.00}", KoordX_isx(iii))
        TextBox8.Text = String.Format("{0:0.00}", KoordY_isx(iii))
        TextBox3.Text = String.Format("{0:0.00}", Radius(iii))

        'Второй отрезок
        TextBox55.Text = String.Format("{0:0.00}", KoordXc_isx(iii + 1))
        TextBox66.Text = String.Format("{0:0.00}", KoordYc_isx(iii + 1))
        TextBox77.Text = String.Format("{0:0.00}", KoordX_isx(iii + 1))
        TextBox88.Text = String.Format("{0:0.00}", KoordY_isx(iii + 1))

    End Sub

    ''' <summary>
    ''' Starts over: deletes _Vert.mpl and zeroes the first 80 slots of both the working and the
    ''' _isx coordinate arrays, so a later readVert finds no file and leaves a single empty segment.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If Dir(DirR & Names & "_Vert.mpl") <> "" Then Kill(DirR & Names & "_Vert.mpl")

        For I = 1 To 80

            KoordXc(I) = 0
            KoordYc(I) = 0
            KoordX(I) = 0
            KoordY(I) = 0
            Radius(I) = 0

            KoordXc_isx(I) = 0
            KoordYc_isx(I) = 0
            KoordX_isx(I) = 0
            KoordY_isx(I) = 0
        Next
        ' After the reset, segment 1 is current and the only one, and the boxes show zeros.
        N_tec = 1
        N_tras = 1
        ComboBox1.Text = 1
        NastrTextBox(1)

        ClearChert(1)
    End Sub

    ''' <summary>
    ''' Stores the segment selected in ComboBox1 and the start of the following segment from the
    ''' text boxes, then rewrites the whole _Vert.mpl file. Each check below stops with a message on
    ''' a zero value, and values already assigned before the stop stay in the arrays.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        N_tec = Val(ComboBox1.Text)

        KoordXc(N_tec) = Val(TextBox5.Text) : KoordYc(N_tec) = Val(TextBox6.Text)
        ' Zero is used as the "not entered" marker, so an elevation or station of exactly 0 cannot
        ' be saved this way. The start station is not checked, so a segment can begin at station
        ' 0.
        If KoordYc(N_tec) = 0 Then MsgBox("Проверьте отметки и длины") : Exit Sub

        KoordX(N_tec) = Val(TextBox7.Text)
        If KoordX(N_tec) = 0 Then MsgBox("Проверьте отметки и длины") : Exit Sub

        KoordY(N_tec) = Val(TextBox8.Text)
        If KoordY(N_tec) = 0 Then MsgBox("Проверьте отметки и длины") : Exit Sub

        Radius(N_tec) = Val(TextBox3.Text)

        ' Only after the first four checks pass are the values copied to the _isx arrays that
        ' readVert's caller and the edit boxes show.
        KoordXc_isx(N_tec) = KoordXc(N_tec)
        KoordYc_isx(N_tec) = KoordYc(N_tec)
        KoordX_isx(N_tec) = KoordX(N_tec)
        KoordY_isx(N_tec) = KoordY(N_tec)

        ' Editing beyond the last segment extends the chain.
        If N_tec > N_tras Then N_tras = N_tec

        'Записываем радиус текущей и координаты следующей точки
        KoordXc(N_tec + 1) = Val(TextBox55.Text)
        If KoordXc(N_tec + 1) = 0 Then MsgBox("Проверьте отметки и длины") : Exit Sub

        KoordYc(N_tec + 1) = Val(TextBox66.Text)
        If KoordYc(N_tec + 1) = 0 Then MsgBox("Проверьте отметки и длины") : Exit Sub

        KoordX(N_tec + 1) = Val(TextBox77.Text)
        ' A zero end station is rejected. A next-segment end within 0.1 of Dlin_V or beyond it is
        ' snapped to Dlin_V, and its radius and the radius box are set to 0. For example, with
        ' Dlin_V = 1500, an entry of 1499.95 becomes 1500 and ends the grade.
        If KoordX(N_tec + 1) = 0 Then MsgBox("Проверьте отметки и длины") : Exit Sub

        'Если следующий отрезок за конец трассы( делаем его равным концу трассы и радиус текущей сопряжения равным нулю)
        If KoordX(N_tec + 1) > Dlin_V - 0.1 Then KoordX(N_tec + 1) = Dlin_V : Radius(N_tec + 1) = 0 : TextBox3.Text = 0

        KoordY(N_tec + 1) = Val(TextBox88.Text)
        If KoordY(N_tec + 1) = 0 Then MsgBox("Проверьте отметки и длины") : Exit Sub

        KoordXc_isx(N_tec + 1) = KoordXc(N_tec + 1)
        KoordYc_isx(N_tec + 1) = KoordYc(N_tec + 1)
        KoordX_isx(N_tec + 1) = KoordX(N_tec + 1)
        KoordY_isx(N_tec + 1) = KoordY(N_tec + 1)
        Dim ssk
        'Если следующий  отрезок  конец трассы
        If KoordX(N_tec + 1) = Dlin_V Then
            ssk = MsgBox("Задана последняя точка красного профиля", vbInformation, "ИНЖКАД")
            N_tras = N_tec + 1
        Else
            N_tec = N_tec + 1
            If N_tec > N_tras Then N_tras = N_tec
        End If

        'Записываем в текстовой файл
        FileOpen(2, DirR & Names & "_Vert.mpl", OpenMode.Output)
        For I = 1 To N_tras
            PrintLine(2, String.Format("{0:0.000}", KoordXc_isx(I)), String.Format("{0:0.000}", KoordYc_isx(I)), String.Format("{0:0.000}", KoordX_isx(I)), String.Format("{0:0.000}", KoordY_isx(I)), String.Format("{0:0.000}", LL1(I)), String.Format("{0:0.000}", LL2(I)), String.Format("{0:0.000}", Radius(I)))
        Next
        FileClose(2)

        ' The list is rebuilt and the boxes reloaded for the new current segment, so a second
        ' press of the button saves the next segment.
        ComboBox1.Text = N_tec
        ComboBox1.Items.Clear()
        For I = 1 To N_tras : ComboBox1.Items.Add(I) : Next

        'Первый отрезок
        TextBox5.Text = String.Format("{0:0.00}", KoordXc_isx(N_tec))
        TextBox6.Text = String.Format("{0:0.00}", KoordYc_isx(N_tec))
        TextBox7.Text = String.Format("{0:0.00}", KoordX_isx(N_tec))
        TextBox8.Text = String.Format("{0:0.00}", KoordY_isx(N_tec))

        'Второй отрезок
        TextBox55.Text = String.Format("{0:0.00}", KoordXc_isx(N_tec + 1))
        TextBox66.Text = String.Format("{0:0.00}", KoordYc_isx(N_tec + 1))
        TextBox77.Text = String.Format("{0:0.00}", KoordX_isx(N_tec + 1))
        TextBox88.Text = String.Format("{0:0.00}", KoordY_isx(N_tec + 1))

    End Sub

    ''' <summary>
    ''' Reads the saved segments, redraws the grade on R28 and writes the sampled grade to
    ''' _Profi_Kr_Zemlya.dli. Nasyp can label cut and fill only after this file exists.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        'Читаем координаты
        readVert()

        ClearChert_Layer("R28")
        Radius(N_tras) = 0
        RisOci_V()
        Pas = 1
        PiketTrassy("KPL_Profi")

        'Запоминаем продольный профиль
        FileOpen(1, DirR & Names & "_Profi_Kr_Zemlya.dli", OpenMode.Output)
        ' The file begins with the count jm followed by jm pairs of X_pic, Y_pic. Nasyp reads the
        ' count to size its arrays and then reads pairs until the end of the file.
        PrintLine(1, jm)

        For I = 1 To jm
            PrintLine(1, String.Format("{0:0.000}", X_pic(I)), String.Format("{0:0.000}", Y_pic(I)))
        Next
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Draws the grade with vertical curves: slope labels, grade elevations in the header, curve
    ''' brackets with radius and length, and finally the cut/fill labels from Nasyp.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ClearChert_Layer("R28")
        If N_tras <= 1 Then Dim ss = MsgBox("Выполните прокладку трассы", vbInformation, "ИНЖКАД") : Exit Sub

        ШкалаОтметок(-20, 0, Mass_x, Mass_y)
        ' The radius typed for the current segment is applied before drawing, while the last
        ' segment is forced to radius 0 since no curve follows it.
        Radius(N_tec) = Val(TextBox3.Text)    ' последнему отрезку присваиваем значение текущего радиуса
        'Вырисовыем оси текущего (ZapKurs_ter) и следующего (KursObj) отрезков
        Radius(N_tras) = 0
        RisOci_V()
        'Делаем шаг для проверки под шапку
        Pas = 0.1
        PiketTrassy("KPL_Profi")

        'Подписываем уклоны
        '*****************************
        PodpisYklonov()
        'Подписываем Отметки красного профиля по шапке
        PodpKrasnZemi()
        'Рисуем шапку
        Sloi_Active("R28")
        layerObj.TrueColor = Color_Gen
        Dim i As Integer, s As Object, zk As Integer
        'Подписываем радиусы и тангенс
        For i = 1 To N_tras
            ' Straight joins with radius under 0.001 and the last segment get no curve bracket.
            ' Ecstrim is still run for the others and sets Xklo, Yklo and zk, but only Xklo and
            ' Yklo are used below.
            If Radius(i) < 0.001 Or i = N_tras Then GoTo lllb
            ' After this call Yklo holds the grade value at the first turning point found, or at
            ' the segment end if none was found.
            Ecstrim(i, zk)

            'Вырисовываем невидимый линии и подписываем заголовок
            tw1(0) = KoordXc(i + 1) * Mass_x
            tw2(0) = tw1(0)

            'Обвязка
            tw1(1) = Niz_шапки - 10 - 5
            tw2(1) = Niz_шапки - 10 - 15
            tw2(0) = KoordX(i) * Mass_x + 2 * 2
            tw3(0) = KoordXc(i + 1) * Mass_x - 2 * 2
            tw2(1) = Niz_шапки - 24
            tw3(1) = tw2(1)
            ' When the curve is narrower than 15 drawing units, the bracket ends are centred on
            ' the vertex at ±7 instead of following the tangent points.
            If (KoordXc(i + 1) - KoordX(i)) * Mass_x < 15 Then
                tw2(0) = Xp(i) * Mass_x - 7
                tw3(0) = Xp(i) * Mass_x + 7
            End If
            'Обвязка

            If Yp(i) < Yklo Then
                ' When the vertex lies below Yklo, the bracket ends sit at Niz_шапки - 17.5 above
                ' a middle point at Niz_шапки - 20. The other branch puts the ends 2.5 below the
                ' middle instead, so the two shapes point opposite ways.
                tw5(0) = KoordX(i) * Mass_x : tw5(1) = Niz_шапки - 17.5
                tw6(0) = KoordX(i) * Mass_x + 5 : tw6(1) = Niz_шапки - 10 - 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw6)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020

                tw5(0) = KoordXc(i + 1) * Mass_x - 5 : tw5(1) = Niz_шапки - 10 - 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw6)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020


                tw6(0) = KoordXc(i + 1) * Mass_x : tw6(1) = Niz_шапки - 17.5
                lineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw6)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020

            Else
                tw5(0) = KoordX(i) * Mass_x : tw5(1) = Niz_шапки - 10 - 10 - 2.5
                tw6(0) = KoordX(i) * Mass_x + 5 : tw6(1) = Niz_шапки - 10 - 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw6)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020

                tw5(0) = KoordXc(i + 1) * Mass_x - 5 : tw5(1) = Niz_шапки - 10 - 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw6)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020

                tw6(0) = KoordXc(i + 1) * Mass_x : tw6(1) = Niz_шапки - 10 - 10 - 2.5
                lineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw6)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020


            End If

            ' The label shows the radius with no decimals and the curve length LLokr with two, for
            ' example "R=3,000 K=45.20" (the grouping separator follows the current culture).
            Stroka = "R=" & String.Format("{0:n0}", Radius(i)) & " " & "K=" & String.Format("{0:n2}", LLokr(i))


            ' Text width s is passed through MIN with the curve's station span plus 3 and an
            ' estimate of 2.5 units per character. The text is then centred on the vertex, or
            ' pushed 3 units right of the segment end if it would start left of the bracket.
            s = MIN(KoordXc(i + 1) - KoordX(i) + 2 * 1.5, Len(Stroka) * 2.5)
            tw5(0) = Xp(i) * Mass_x - s * 0.5
            If tw5(0) < tw2(0) Then tw5(0) = KoordX(i) * Mass_x + 3
            tw5(1) = Niz_шапки - 10 - 7
            Dim MT As AcadMText = ThisDrawing.ModelSpace.AddMText(tw5, s, Stroka)
            MT.Height = 2.5
lllb:
        Next

        Color_Gen.SetRGB(250, 0, 0)
        Color.SetRGB(0, 0, 0)
        'Нанесение земляного полотна 
        Nasyp()
        ThisDrawing.Regen(AcRegenType.acAllViewports)

    End Sub

    ''' <summary>
    ''' Draws the grade as tangent lines meeting at vertices Xp/Yp, with a dashed vertical at each
    ''' curve's reference point, corner blocks at the tangent points and a text line giving R, Δi,
    ''' T, K and Б.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If N_tras <= 1 Then Dim ss1 = MsgBox("Выполните прокладку трассы", vbInformation, "ИНЖКАД") : Exit Sub

        ClearChert_Layer("R28")
        'Делаем шаг для проверки под шапку
        Pas = 0.1
        PiketTrassy("KPL_Profi")

        'Рисуем шкалу отметок
        ШкалаОтметок(-20, 0, Mass_x, Mass_y)
        Radius(N_tec) = Val(TextBox3.Text)    ' последнему отрезку присваиваем значение текущего радиуса
        'Вырисовыем оси текущего (ZapKurs_ter) и следующего (KursObj) отрезков

        Radius(N_tras) = 0
        RisOci_Otrezki_V()

        'Подписываем уклоны
        PodpisYklonov_Tangens()
        'Подписываем Отметки красного профиля по шапке
        PodpKrasnZemi_Tangens()

        Sloi_Active("R28")
        layerObj.TrueColor = Color_Gen

        Dim i As Integer, s As Object, Yp_max As Double
        Dim xx, yy, zz

        ''''''' Находим максимальное Yp поворотных точек
        Yp_max = Yp(1)
        ' Yp_max becomes the highest vertex elevation from 1 to N_tras - 1 and is converted to
        ' drawing y, so every curve marker rises to the same height.
        For i = 2 To N_tras - 1
            If Yp_max < Yp(i) Then Yp_max = Yp(i)
        Next
        Yp_max = (Yp_max - Z_min) * Mass_y

        Dim zk As Integer
        'Подписываем радиусы и тангенс
        For i = 1 To N_tras
            ' Curves with radius under 0.01 are skipped, including the last segment, whose radius
            ' was set to 0 above.
            If Radius(i) < 0.01 Then GoTo lpr1

            Ecstrim(i, zk)

            'Вырисовываем фигурку
            If zk > 0 Then Xklo = Xp(i)

            ' When Ecstrim finds no turning point (zk = 7), Xklo falls back to the vertex station
            ' Xp(i). The dashed line then runs from y = 0 to 30 units above Yp_max.
            tw2(0) = Xklo * Mass_x : tw2(1) = Yp_max
            tw1(0) = tw2(0) : tw1(1) = 0
            tw2(1) = tw2(1) + 30
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.LinetypeScale = 5
            lineLi.TrueColor = Color_Gen

            tw2(0) = KoordX(i) * Mass_x + 3
            tw3(0) = KoordXc(i + 1) * Mass_x - 3
            tw3(1) = tw2(1)
            ' Below 20 drawing units of curve width, the corner blocks are placed ±8 around the
            ' vertex instead of 3 inside the tangent points.
            If (KoordXc(i + 1) - KoordX(i)) * Mass_x < 20 Then
                tw2(0) = Xp(i) * Mass_x - 8
                tw3(0) = Xp(i) * Mass_x + 8
            End If

            ' The block files are chosen by comparing the vertex with Yklo: vertices above it use
            ' the _n variants. The path is built from Disk and Ru, so both must point at an
            ' existing folder.
            Stroka = Disk & "\Dorogi\bas\" & Ru & "\Koryto_l.dwg"
            If Yp(i) > Yklo Then
                Stroka = Disk & "\Dorogi\bas\" & Ru & "\Koryto_l_n.dwg"
            End If
            Dim bLandLt = ThisDrawing.ModelSpace.AddMInsertBlock(tw2, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
            Stroka = Disk & "\Dorogi\bas\" & Ru & "\Koryto_P.dwg"
            If Yp(i) > Yklo Then
                Stroka = Disk & "\Dorogi\bas\" & Ru & "\Koryto_P_n.dwg"
            End If
            Dim bLandLt1 = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw2)

            tw5(0) = tw2(0) : tw5(1) = tw2(1) + 5
            If Yp(i) > Yklo Then tw2(1) = tw2(1) - 6.4
            ' Stations are split into hundreds. For example, KoordX = 1234.5 with Rast = 20 gives
            ' s = Int(1214.5 / 100) = 12, so the label reads "ПК-" followed by 12 + Npic, then
            ' "+14.50".
            s = Int((KoordX(i) - Rast) / 100)
            Stroka = "ПК-" & s + Npic & "+" & String.Format("{0:n2}", KoordX(i) - Rast - s * 100)

            tw2(0) = tw2(0) - 2 * 2
            Dim DL = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            DL.Rotate(tw2, 1.570796326794895)

            s = Int((KoordXc(i + 1) - Rast) / 100)
            Stroka = "ПК-" & s + Npic & "+" & String.Format("{0:n2}", KoordXc(i + 1) - Rast - s * 100)
            tw3(0) = tw3(0) + 7 : tw3(1) = tw2(1)
            DL = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
            DL.Rotate(tw3, 1.570796326794895)


            ' Δi is the absolute difference of the two tangent slopes times 1000. For example,
            ' slopes 0.02 and -0.01 give 30.00. Б is the distance from (Xokr, Yokr) to the vertex
            ' minus the radius. T is the distance from the incoming segment's end to the vertex.
            s = (Yp(i) - KoordY(i)) / (Xp(i) - KoordX(i))
            zz = (KoordYc(i + 1) - Yp(i)) / (KoordXc(i + 1) - Xp(i))
            s = Math.Abs(s - zz) * 1000
            yy = Math.Sqrt((Xokr(i) - Xp(i)) ^ 2 + (Yokr(i) - Yp(i)) ^ 2) - Radius(i)
            xx = Math.Sqrt((KoordX(i) - Xp(i)) ^ 2 + (KoordY(i) - Yp(i)) ^ 2)

            Stroka = "R=" & String.Format("{0:n0}", Radius(i)) & "    \U+0394 i=" & String.Format("{0:n2}", s) & "    " & "T=" & String.Format("{0:n2}", xx) & "    " & "K=" & String.Format("{0:n2}", LLokr(i)) & "    " & "Б=" & String.Format("{0:n2}", yy)
            ' The text is as wide as the curve's station span in drawing units minus 10, and sits
            ' 32 units above the block row.
            s = (KoordXc(i + 1) - KoordX(i)) * Mass_x - 10
            tw5(1) = tw3(1) + 32
            Dim MT As AcadMText = ThisDrawing.ModelSpace.AddMText(tw5, s, Stroka)
            MT.Height = 2.5

            'Подписываем отметки 
            ''''''''''''' УВЯЗКА КОЛОЧЕК
            s = Int((Xklo - Rast) / 100)
            ' Gives the station of the curve's reference point Xklo with the same hundreds split,
            ' placed 20 units above Yp_max.
            Stroka = "ПК-" & s + Npic & "+" & String.Format("{0:n2}", Xklo - Rast - s * 100)

            tw2(0) = Xklo * Mass_x - 10 : tw2(1) = Yp_max + 20
            DL = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
lpr1:
        Next

        Color_Gen.SetRGB(250, 0, 0)
        Color.SetRGB(0, 0, 0)
        'Нанесение земляного полотна 
        Nasyp()
        ThisDrawing.Regen(AcRegenType.acAllViewports)


    End Sub
    ''' <summary>
    ''' Labels cut or fill at each ground point from Dl_Z/Otm_Z against the grade stored by Button4,
    ''' then writes every 50th grade value into the header. It does nothing when the grade file is
    ''' absent.
    ''' </summary>
    Private Sub Nasyp()

        Dim S, z As Object, jm1, j1 As Integer, kz As Integer
        Dim DL As AcadText
        ''''''Заполняем землей
        If Dir(DirR & Names & "_Profi_Kr_Zemlya.dli") = "" Then Exit Sub
        FileOpen(3, DirR & Names & "_Profi_Kr_Zemlya.dli", OpenMode.Input)
        Input(3, Jmm)
        ' Arrays are sized from the count at the head of the file, and Jmm is then recounted from
        ' the pairs actually read, so at the end Jmm is the number of pairs present.
        ReDim L_R(Jmm), Z_R(Jmm) : Jmm = 0
        While Not EOF(3)
            Jmm = Jmm + 1
            Input(3, L_R(Jmm))
            Input(3, Z_R(Jmm))
        End While

        FileClose(3)
        For j1 = 1 To Kol_Tzemli
            ' Linear interpolation that treats entry k of Z_R as the grade at station k - 1, one
            ' unit apart. For example, Dl_Z = 12.4 gives jm1 = 13 and z = Z_R(13) + (Z_R(14) -
            ' Z_R(13)) * 0.4.
            jm1 = Int(Dl_Z(j1)) + 1 : z = Z_R(jm1) + (Z_R(jm1 + 1) - Z_R(jm1)) * (Dl_Z(j1) - Int(Dl_Z(j1)))

            ' S is the ground elevation minus the grade elevation. A positive S puts the text 2
            ' units above the ground point in Color_Gen. Otherwise the text goes 12 units below
            ' the grade line in Color.
            S = Otm_Z(j1) - z

            tw1(0) = Dl_Z(j1) * Mass_x
            If S > 0 Then
                tw1(1) = (Otm_Z(j1) - Z_min) * Mass_y + 2
            Else
                tw1(1) = (z - Z_min) * Mass_y - 12
            End If
            ' Differences under 0.3 in absolute value get no label, so nearly level spots stay
            ' uncluttered.
            If Math.Abs(S) < 0.3 Then Continue For
            Stroka = String.Format("{0:n2}", Math.Abs(S))
            DL = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.5)
            If S > 0 Then DL.TrueColor = Color_Gen
            If S <= 0 Then DL.TrueColor = Color

            DL.Rotate(tw1, 1.570796326794895)
        Next
        ' Every 50th grade entry (50, 100, …) is written vertically into the header row at
        ' Niz_шапки - 38, at x = entry number times Mass_x.
        For kz = 50 To Jmm Step 50
            Stroka = String.Format("{0:n2}", Z_R(kz))
            ZapOtmet1(Stroka, Niz_шапки - 10 - 28, kz * Mass_x)
        Next

    End Sub


    ''' <summary>
    ''' Finds where the grade turns between the end of segment nn and the start of segment nn + 1 by
    ''' scanning Y_pic at ten entries per station unit. It sets Xklo and Yklo and returns nnp = 0
    ''' when a turn is found, or 7 when it is not. For the last segment, nnp becomes 0 without any
    ''' scan, and Xklo and Yklo are left as they were.
    ''' </summary>
    Private Sub Ecstrim(ByVal nn As Integer, ByRef nnp As Integer)
        Dim PC1 As Long, PC2 As Long, K As Long
        'Запишем значения точек на графике в таблицу
        nnp = 0
        If nn = N_tras Then Exit Sub
        ' Stations map to Y_pic indices by Int(10 * x). For example, KoordX = 12.34 gives PC1 =
        ' 123, so Xklo starts at 12.3 and Yklo at Y_pic(123).
        PC1 = Int(10 * KoordX(nn)) : PC2 = Int(10 * KoordXc(nn + 1))
        Xklo = PC1 * 0.1
        Yklo = Y_pic(PC1)

        Dim DYY As Double
        DYY = Y_pic(PC1 + 1) - Y_pic(PC1)
        ' The first step decides the direction. When the grade is rising (DYY ≥ 0), the first step
        ' that does not rise marks a peak. For example, values 100.0, 100.2, 100.3, 100.25 at
        ' 123..126 give Xklo = 12.5 and Yklo = 100.3. When it is falling, the lower loop finds the
        ' first step that does not fall, which marks a low point.
        If DYY < 0 Then GoTo lp3
        For K = PC1 + 1 To PC2
            DYY = Y_pic(K) - Y_pic(K - 1)
            If DYY > 0 Then GoTo lp2

            Xklo = (K - 1) * 0.1 : Yklo = Y_pic(K - 1)
            GoTo lp1
lp2:
        Next
        ' No turn was found before PC2, so nnp = 7 tells callers not to draw the marker. Xklo and
        ' Yklo then keep their starting values at the segment end.
        nnp = 7    ' не повешиваем шапку
        GoTo lp1
lp3:
        For K = PC1 + 1 To PC2
            DYY = Y_pic(K) - Y_pic(K - 1)
            If DYY < 0 Then GoTo lp6

            Xklo = (K - 1) * 0.1 : Yklo = Y_pic(K - 1)
            GoTo lp1
lp6:
        Next
        nnp = 7    ' не повешиваем шапку
lp1:

    End Sub

    ''' <summary>
    ''' Finds where utility lines from ReadSuSeti cross the plan axis. For each crossing it draws a
    ''' vertical line from the utility elevation down to 0, a rotated label and an ellipse sized
    ''' from the diameter.
    ''' </summary>
    Private Sub perec_Osi_seti()

        Dim dx1 As Double, dy1 As Double, dx3 As Double, dx2 As Double, dy2 As Double
        Dim opr As Object, i As Integer, J As Integer, dx4 As Double, bn As Double, cn As Double, Otm_per As Double
        Dim StrTex As AcadText, PO1 As Double, PO2 As Double, Loh As AcadEllipse
        ' The local Radius hides the shared Radius array inside this method, so Radius here is
        ' only the ellipse ratio.
        Dim Center() As Double, Radius As Double, Normal() As Double

        ReadSuSeti()
        ' Without crossing utilities there is nothing to draw.
        If n_per = 0 Then Exit Sub

        For I = 2 To jm

            ' Each axis piece is written as a line a·x + b·y + c = 0, with a = y1 - y2, b = x2 -
            ' x1 and c = x1·y2 - x2·y1. The utility segment uses the same form below.
            dx1 = (Y_pic(I - 1) - Y_pic(I))
            dy1 = (X_pic(I) - X_pic(I - 1))
            dx4 = (X_pic(I - 1) * Y_pic(I) - X_pic(I) * Y_pic(I - 1))

            For J = 1 To n_per

                dx2 = (Y1_per(J) - Y2_per(J))
                dy2 = (X2_per(J) - X1_per(J))
                dx3 = (X1_per(J) * Y2_per(J) - Y1_per(J) * X2_per(J))


                ' A zero determinant means the lines are parallel, so there is no single crossing.
                ' Otherwise Cramer's rule gives the crossing point (bn, cn).
                opr = dx1 * dy2 - dy1 * dx2  ' Определитель
                If opr = 0 Then Continue For

                'Координаты точки пересечения
                bn = (dy1 * dx3 - dy2 * dx4) / opr : cn = (dx4 * dx2 - dx3 * dx1) / opr

                ' Проверяем наличие пересечения на данных участках       
                If (X_pic(I - 1) - bn) * (X_pic(I) - bn) + (Y_pic(I - 1) - cn) * (Y_pic(I) - cn) >= 0 Then Continue For
                ' The dot product of the vectors from the crossing to the two ends is negative
                ' only when the crossing lies strictly between them. The same test was applied to
                ' the axis piece just above, so crossings exactly at an end point are skipped.
                If (X1_per(J) - bn) * (X2_per(J) - bn) + (Y1_per(J) - cn) * (Y2_per(J) - cn) >= 0 Then Continue For
                ' The utility elevation is interpolated along the utility by the fraction of its
                ' length from end 1. For example, Z1 = 98, Z2 = 100 with the crossing a quarter of
                ' the way along gives 98.5.
                PO1 = Math.Sqrt((X1_per(J) - bn) ^ 2 + (Y1_per(J) - cn) ^ 2)
                PO2 = Math.Sqrt((X1_per(J) - X2_per(J)) ^ 2 + (Y1_per(J) - Y2_per(J)) ^ 2)
                Otm_per = Z1_per(J) + (Z2_per(J) - Z1_per(J)) * PO1 / PO2
                ' The station of the crossing is the axis chainage at the piece start plus the
                ' plan distance to the crossing.
                PO2 = L_pic(I - 1) + Math.Sqrt((X_pic(I - 1) - bn) ^ 2 + (Y_pic(I - 1) - cn) ^ 2)
                'Создаем точку пересечения и рисуем ось
                tw2(0) = PO2 * Mass_x : tw2(1) = (Otm_per - Z_min) * Mass_y : tw2(2) = 0
                tw3(0) = tw2(0) : tw3(1) = 0 : tw3(2) = 0
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt013

                tw1(0) = PO2 * Mass_x : tw1(1) = 5
                StrTex = ThisDrawing.ModelSpace.AddText(Haim(J) & String.Format("{0:n2}", Otm_per) & " %%C" & String.Format("{0:n0}", D_per(J) * 1000), tw1, 2.5)
                StrTex.Rotate(tw1, 1.570796326794895)

                'Рисуем окружность
                ReDim Center(2), Normal(2)
                Center(0) = tw1(0) : Center(1) = (Otm_per - Z_min) * Mass_y + 0.5 : Center(2) = 0
                Normal(0) = 0
                ' An ellipse is drawn only for diameters above 0.005. Its major axis vector (0,
                ' D_per) is vertical, and the 0.5 ratio makes it half as wide.
                If D_per(J) > 0.005 Then

                    Normal(1) = D_per(J) : Normal(2) = 0 : Radius = D_per(J) * 0.5
                    Loh = ThisDrawing.ModelSpace.AddEllipse(Center, Normal, Radius)
                End If

            Next J
        Next I

    End Sub

    ''' <summary>
    ''' Rebuilds the grade from _Vert.mpl. It clears 80 slots, reads seven-value records, stops at
    ''' the first end past Dlin_V, extends the first and last segments to the profile ends when they
    ''' fall just short, and then computes each vertex and joins the segments.
    ''' </summary>
    Public Sub readVert()

        Dim SS As Object, XX As Object, YY As Object
        Dim I As Integer, Kof_a As Object, Kof_b As Object, Kof_c As Object

        '''''''''''' Переназначаем длины прямых и координаты элементов кривых

        N_tras = 1
        ' Only 80 slots are cleared, so a file with more records writes into slots that still hold
        ' data from an earlier read.
        For I = 1 To 80
            KoordXc(I) = 0 : KoordYc(I) = 0 : KoordX(I) = 0 : KoordY(I) = 0
            LL1(I) = 0 : LL2(I) = 0 : Radius(I) = 0 : LLokr(I) = 0
        Next
        '******************************************************************
        If Dir(DirR & Names & "_Vert.mpl", FileAttribute.Normal) = "" Then
            ' With no saved file there is a single empty segment; callers test N_tras ≤ 1 to
            ' refuse drawing.
            MsgBox("Выполните прокладку трассы ")
            N_tras = 1
            Exit Sub
        End If
        FileOpen(1, DirR & Names & "_Vert.mpl", OpenMode.Input)

        I = 0
        While Not EOF(1)
            I = I + 1
            ' Fields are read in the same order that Button3 writes them.
            Input(1, KoordXc(I)) : Input(1, KoordYc(I)) : Input(1, KoordX(I)) : Input(1, KoordY(I))
            Input(1, LL1(I)) : Input(1, LL2(I)) : Input(1, Radius(I))

            KoordXc_isx(I) = KoordXc(I) : KoordYc_isx(I) = KoordYc(I) : KoordX_isx(I) = KoordX(I) : KoordY_isx(I) = KoordY(I)

            ' An end beyond Dlin_V is cut to Dlin_V with no curve, and reading stops, so later
            ' records in the file are ignored.
            If KoordX(I) > Dlin_V Then
                KoordX(I) = Dlin_V : LL1(I) = 0 : LL2(I) = 0 : Radius(I) = 0
                Exit While
            End If
        End While
        ' The last segment read always gets radius 0.
        N_tras = I : Radius(N_tras) = 0

        FileClose(1)

        ' The first segment is written as a·x + c·y + b = 0, with a = Yc - Y, c = X - Xc and b =
        ' Xc·Y - Yc·X. When its start lies between 0 and 3 units from station 0, it is moved to x
        ' = 0 along the same line, since the expression reduces to -b / c. For example, for the
        ' segment (2, 100) to (50, 104), a = -4, c = 48 and b = -4792, so the new start elevation
        ' is 99.833.
        Kof_a = (KoordYc(1) - KoordY(1)) : Kof_c = (KoordX(1) - KoordXc(1)) : Kof_b = (KoordXc(1) * KoordY(1) - KoordYc(1) * KoordX(1))
        If Math.Abs(KoordXc(1)) < 3 And Math.Abs(KoordXc(1)) > 0 Then
            SS = -Z_pic(1) : XX = 0 : YY = 0 : KoordXc(1) = 0 : KoordYc(1) = (Kof_b * SS) / (-SS * Kof_c)
        End If
        ' The last segment is handled the same way at the profile end. An end within 3 units of
        ' L_pic(N_pic) is moved there and gets y = (-b - L·a) / c, so it stays on the segment's
        ' line.
        Kof_a = (KoordYc(N_tras) - KoordY(N_tras)) : Kof_c = (KoordX(N_tras) - KoordXc(N_tras)) : Kof_b = (KoordXc(N_tras) * KoordY(N_tras) - KoordYc(N_tras) * KoordX(N_tras))
        If Math.Abs(KoordX(N_tras) - L_pic(N_pic)) < 3 And Math.Abs(KoordX(N_tras) - L_pic(N_pic)) > 0 Then
            SS = -Z_pic(N_pic) : XX = 0 : YY = L_pic(N_pic) * Z_pic(N_pic) : KoordX(N_tras) = L_pic(N_pic) : KoordY(N_tras) = (Kof_b * SS - YY * Kof_a) / (-SS * Kof_c)
        End If

        If N_tras <> 1 Then
            ' Xp/Yp index 0 and N_tras hold the outer ends of the grade, so slope code can use
            ' Xp(i - 1) for i = 1.
            Xp(0) = KoordXc(1) : Yp(0) = KoordYc(1) : Xp(N_tras) = KoordX(N_tras) : Yp(N_tras) = KoordY(N_tras)
            For I = 1 To N_tras - 1
                TochkaPeresech(I)
                ' Straight joins are snapped to the vertex from TochkaPeresech, so the segment end
                ' and the next start coincide. Joins with a radius are reshaped by Klatoida.
                If Radius(I) <= 0.001 Then

                    KoordX(I) = Xp(I) : KoordY(I) = Yp(I)
                    KoordXc(I + 1) = Xp(I) : KoordYc(I + 1) = Yp(I)
                Else

                    Klatoida(0, I)
                End If
                ' LLotr holds each segment's length as a straight line between its possibly
                ' adjusted ends; PodProfOsi sums these values.
                LLotr(I) = Math.Sqrt((KoordYc(I) - KoordY(I)) ^ 2 + (KoordXc(I) - KoordX(I)) ^ 2)
            Next
        End If
        
        LLotr(N_tras) = Math.Sqrt((KoordYc(N_tras) - KoordY(N_tras)) ^ 2 + (KoordXc(N_tras) - KoordX(N_tras)) ^ 2)

        ' tw1 and tw2 are left holding the first and last segment starts for whatever draws next.
        tw1(0) = KoordXc(1) : tw1(1) = KoordYc(1)
        tw2(0) = KoordXc(N_tras) : tw2(1) = KoordYc(N_tras)
    End Sub



    ''' <summary>
    ''' Draws the fixed parts of the profile: scale captions, header frame lines, the plan strip of
    ''' straights and curves with their station labels, hundred and fifty markers, kilometre blocks
    ''' and the start and end names.
    ''' </summary>
    Public Sub PodProfOsi()

        Dim PP As Double, rabb As Double, I As Object, J As Object
        Dim Mtx As AcadMText, NewX As AcadMInsertBlock, l1 As Integer
        Dim Dl As Double, Dl1 As Double, PPL As Double, ik As Object, stt As String, TextObj As AcadText

        tw1(0) = -65 : tw1(1) = 10
        ' The scale text is 1000 / Mass_y; for example, Mass_y = 10 prints "1 : 100".
        stt = "Масштаб верт. 1 : " & 1000 / Mass_y

        Dim OTEKSTOBJ = ThisDrawing.ModelSpace.AddText(stt, tw1, 2.5)
        tw1(1) = 5
        stt = "Масштаб гор.  1 : " & 1000 / Mass_x
        OTEKSTOBJ = ThisDrawing.ModelSpace.AddText(stt, tw1, 2.5)

        '''''''Сооружение съезда
        tw1(0) = -5 : tw1(1) = 0
        Stroka = Disk & "\Dorogi\bas\" & Ru & "\f5_n.dwg"
        Dim ActModel1 = ThisDrawing.ModelSpace
        NewX = ActModel1.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        ' Header rows run from station 0 to L_pic(N_pic) at fixed offsets below Niz_шапки (0, 10,
        ' 25, 40, 50 and 80 below it). The vertical border at x = 0 spans the full height.
        tw2(0) = L_pic(N_pic) * Mass_x
        tw2(1) = Niz_шапки - 10 - 5
        tw3(1) = Niz_шапки - 10 - 5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        lineLi.TrueColor = Color_Gen
        tw2(1) = Niz_шапки - 10 - 10 - 5
        tw3(1) = Niz_шапки - 10 - 10 - 5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        lineLi.TrueColor = Color_Gen
        'УКЛОННыЙ
        tw2(1) = Niz_шапки - 40
        tw3(1) = Niz_шапки - 40
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        lineLi.TrueColor = Color_Gen
        tw2(1) = Niz_шапки - 55
        tw3(1) = Niz_шапки - 55
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        tw2(1) = Niz_шапки - 65
        tw3(1) = Niz_шапки - 65
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        tw2(1) = Niz_шапки - 95
        tw3(1) = Niz_шапки - 95
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020

        tw2(0) = 0 : tw2(1) = 0
        tw3(0) = 0 : tw3(1) = Niz_шапки - 95
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        Pas = 100

        Podgot(0)
        ik = jm
        Dl = Niz_шапки - 80
        PPL = 1.8    'Высота текста
        PP = 0
        ' PP walks along the plan. Each straight advances it by LLotr(J) and each curve by LL1 +
        ' LLokr + LL2. The strip is drawn at Niz_шапки - 80, and the last segment ends the loop
        ' before any curve is drawn.
        For J = 1 To N_tras
            tw2(0) = PP : tw2(1) = Dl
            PP = PP + LLotr(J)
            tw3(0) = PP : tw3(1) = Dl
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
            If J = N_tras Then Exit For
            Dl1 = LL1(J) + LLokr(J) + LL2(J)
            ' Napr(J) = 2 flips the bracket below the strip line (l1 = -1); any other value draws
            ' it above.
            l1 = 1 : If Napr(J) = 2 Then l1 = -1
            ' A curve longer than 0.01 gets a bracket with bevelled corners and start and end
            ' labels. Its text lists the angle, R, tangents (one T when both differ by under 0.1),
            ' K, Б, Д and transition lengths.
            If Dl1 > 0.01 Then
                tw2(0) = PP : tw2(1) = Dl
                tw3(0) = PP : tw3(1) = Dl + 5 * l1
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

                ' Чертим плюсовку конуса
                tw2(0) = PP : tw2(1) = Dl + 5 * l1
                tw3(0) = PP + 0.3 : tw3(1) = Dl + 5.7 * l1
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

                tw2(0) = PP + 0.3 : tw2(1) = Dl + 5.7 * l1
                tw3(0) = PP + 1 : tw3(1) = Dl + 6 * l1
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

                'Чертим начало а также можно нарисовать концевой конус

                tw2(0) = PP + Dl1 : tw2(1) = Dl
                tw3(0) = PP + Dl1 : tw3(1) = Dl + 5 * l1
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

                tw2(0) = PP + Dl1 : tw2(1) = Dl + 5 * l1
                tw3(0) = PP + Dl1 - 0.3 : tw3(1) = Dl + 5.7 * l1
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

                tw2(0) = PP + Dl1 - 0.3 : tw2(1) = Dl + 5.7 * l1
                tw3(0) = PP + Dl1 - 1 : tw3(1) = Dl + 6 * l1
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

                tw2(0) = PP + 1 : tw2(1) = Dl + 6 * l1
                tw3(0) = PP + Dl1 - 1 : tw3(1) = Dl + 6 * l1
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

                'ВПИСЫВАЕМ ТЕКСТ
                tw3(0) = PP - 2 : tw3(1) = Niz_шапки - 86.75
                ' A non-zero LL1 selects labels for the transition curve ends; otherwise the
                ' circular curve ends Nko/Kko are used. Ru = "rus" switches some prefixes.
                If LL1(J) > 0.1 Then
                    Stroka = "ПЗ "
                    If Ru = "rus" Then Stroka = "НЗ "
                    Stroka = Stroka & Nkk(J) & "+" & NkkP(J)
                    tw3(0) = PP - 0.5
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka, tw3, PPL)
                    TextObj.Rotate(tw3, 1.570796326794895)

                    Stroka = "KЗ " & Kkk(J) & "+" & KkkP(J)
                    tw3(0) = PP + Dl1 + 2.2
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka, tw3, PPL)
                    TextObj.Rotate(tw3, 1.570796326794895)
                Else
                    Stroka = "ПKK " & Nko(J) & "+" & NkoP(J)
                    If Ru = "rus" Then Stroka = "HKK " & Nko(J) & "+" & NkoP(J)
                    tw3(0) = PP - 0.2
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka, tw3, PPL)
                    TextObj.Rotate(tw3, 1.570796326794895)

                    Stroka = "KKK " & Kko(J) & "+" & KkoP(J)
                    tw3(0) = PP + Dl1 + 2.2
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka, tw3, PPL)
                    TextObj.Rotate(tw3, 1.570796326794895)
                End If
                ' The vertex station rabb is PP plus the distance from the segment end to the
                ' vertex, split into Npic + hundreds and a remainder. For example, rabb = 1234.56
                ' with Npic = 0 prints "12+34.56".
                rabb = PP + Math.Sqrt((KoordX(J) - Xp(J)) ^ 2 + (KoordY(J) - Yp(J)) ^ 2)

                'Определяем значение увязки
                Ygol_str(Alfa(J), stt)
                If Ru = "rus" Then
                    Stroka = "У_" & J & " BУ " & String.Format("{0:n0}", Npic + Int(rabb * 0.01)) & "+" & String.Format("{0:n2}", rabb - Int(rabb * 0.01) * 100) & " a=" & stt
                Else
                    Stroka = "К_" & J & " BК " & String.Format("{0:n0}", Npic + Int(rabb * 0.01)) & "+" & String.Format("{0:n2}", rabb - Int(rabb * 0.01) * 100) & " a=" & stt
                End If

                'Вписываем остальные кривые
                If Radius(J) > 0.01 Then Stroka = Stroka & " " & "R=" & String.Format("{0:n0}", Radius(J))
                If Math.Abs(KT1(J) - KT2(J)) < 0.1 Then
                    Stroka = Stroka & " " & "Т=" & String.Format("{0:n2}", KT1(J))
                Else
                    Stroka = Stroka & " " & "Т1=" & String.Format("{0:n2}", KT1(J))
                    Stroka = Stroka & " " & "Т2=" & String.Format("{0:n2}", KT2(J))
                End If

                rabb = LL1(J) + LL2(J) + LLokr(J)
                Stroka = Stroka & " " & "К=" & String.Format("{0:n2}", rabb)
                Stroka = Stroka & " " & "Б=" & String.Format("{0:n2}", Bisekt(J))
                Stroka = Stroka & " " & "Д=" & String.Format("{0:n2}", Domer(J))

                ' Transition lengths are shown only when at least one is 0.1 or longer. Two values
                ' within 0.1 of each other print as a single L.
                If LL1(J) < 0.1 And LL2(J) < 0.1 Then
                ElseIf Math.Abs(LL1(J) - LL2(J)) < 0.1 Then
                    Stroka = Stroka & " " & "L=" & String.Format("{0:n2}", LL1(J))
                Else
                    Stroka = Stroka & " " & "L1=" & String.Format("{0:n2}", LL1(J))
                    Stroka = Stroka & " " & "L2=" & String.Format("{0:n2}", LL2(J))

                End If
                tw3(0) = PP + 1.2 : tw3(1) = Dl + 5
                Mtx = ThisDrawing.ModelSpace.AddMText(tw3, Dl1 - 1, Stroka)
                Mtx.Height = PPL
            Else
                ' A corner with no curve gets a short hook, a direction note and the vertex
                ' station at PP.
                tw3(0) = PP : tw3(1) = Dl
                tw2(0) = PP : tw2(1) = Dl + 3 * l1
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
                tw3(0) = PP : tw3(1) = tw2(1)
                tw2(0) = PP + 5
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
                Stroka = " (вправо) "
                If Napr(J) = 2 Then Stroka = " (влево) "

                Ygol_str(Alfa(J), stt)

                If Ru = "rus" Then
                    Stroka = " (вправо) "
                    If Napr(J) = 2 Then Stroka = " (влево) "
                    Stroka = "У_" & J & Stroka & "a=" & stt
                Else
                    Stroka = " (праворуч) "
                    If Napr(J) = 2 Then Stroka = " (лiворуч) "
                    Stroka = "К_" & J & Stroka & "a=" & stt
                End If
                tw3(0) = PP + 0.2 : tw3(1) = Dl + 6
                Mtx = ThisDrawing.ModelSpace.AddMText(tw3, 20, Stroka)
                Mtx.Height = PPL
                ' *************************************************************
                Stroka = "BK "
                If Ru = "rus" Then Stroka = "BУ "
                Stroka = Stroka & String.Format("{0:n0}", Npic + Int(PP * 0.01)) & "+" & String.Format("{0:n2}", PP - Int(PP * 0.01) * 100)
                tw3(1) = Dl - 2
                TextObj = ThisDrawing.ModelSpace.AddText(Stroka, tw3, PPL)
                ' *************************************************************
            End If
            ' Advances PP past the curve length.
            PP = PP + Dl1
        Next
        'Нижняя шапка
        J = 0
        ' Hundred markers start at index 100 - Rast + 1 of L_pic and repeat every 100 entries,
        ' numbered from Npic + 1.
        For I = (100 - Rast + 1) To N_pic Step 100
            J = J + 1
            tw2(0) = L_pic(I) : tw2(1) = Niz_шапки - 67
            tw3(0) = L_pic(I) : tw3(1) = Niz_шапки - 62
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
            Stroka = "ПК-" & J + Npic
            tw3(0) = L_pic(I) - Len(Stroka) * 0.5 * PPL
            tw3(1) = Niz_шапки - 69
            TextObj = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
        Next
        '- Уровень точки 50 
        J = 0
        For I = (50 - Rast + 1) To N_pic Step 100
            ' Negative start indices are skipped here, for Rast above 51.
            If I < 0 Then GoTo dalee3
            tw2(0) = L_pic(I) : tw2(1) = Niz_шапки - 67
            tw3(0) = L_pic(I) : tw3(1) = Niz_шапки - 62
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
            tw3(0) = L_pic(I) - 2.5
            tw3(1) = Niz_шапки - 69
            TextObj = ThisDrawing.ModelSpace.AddText("+50", tw3, 2)
dalee3:
        Next
        tw3(0) = 0
        tw3(1) = Niz_шапки - 89.75
        TextObj = ThisDrawing.ModelSpace.AddText(Ntr, tw3, 2)
        TextObj.Rotate(tw3, 1.570796326794895)

        l1 = 1
        ' Kilometre blocks start where the running chainage Npic·100 + Rast reaches the next
        ' thousand. For example, Npic = 12 and Rast = 30 give 1230, J = 1 and PP = 230, so the
        ' first block is at index 771 and labelled 2.
        J = Int((Npic * 100 + Rast) * 0.001)
        PP = Npic * 100 + Rast - J * 1000
        For I = (1000 - PP + 1) To N_pic Step 1000
            tw1(0) = L_pic(I)
            tw1(1) = Niz_шапки - 94
            Stroka = Disk & "\Dorogi\bas\" & Ru & "\KM.dwg"
            NewX = ActModel1.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
            tw1(0) = L_pic(I) + 1
            TextObj = ThisDrawing.ModelSpace.AddText("КМ", tw1, 2)
            tw1(0) = L_pic(I) - 1 - 2
            Stroka = String.Format("{0:n0}", l1 + J)
            TextObj = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
            l1 = l1 + 1
        Next I
        tw3(0) = Dlin_V + 2
        tw3(1) = Niz_шапки - 89.75
        TextObj = ThisDrawing.ModelSpace.AddText(Ktr, tw3, 2)
        TextObj.Rotate(tw3, 1.570796326794895)

    End Sub


    ''' <summary>
    ''' Reads ground points from _ModZemli.dli and draws them: an elevation label and tick per point
    ''' in the header, a vertical from the point down to 0, a line to the previous point, and the
    ''' distance between neighbours.
    ''' </summary>
    Public Sub RisProfZemli_Mod()

        Dim i As Integer, Del As Double
        Dim DL As AcadText
        If Dir(DirR & Names & "_ModZemli.dli", FileAttribute.Normal) = "" Then MsgBox("Нет модели земли", vbInformation, "ИНЖКАД") : Exit Sub
        FileOpen(1, DirR & Names & "_ModZemli.dli", OpenMode.Input)
        ' The file begins with the count and then holds station and elevation pairs. The count
        ' must not exceed 1000, the size of Dl_Z and Otm_Z.
        Input(1, Kol_Tzemli)
        For i = 1 To Kol_Tzemli
            Input(1, Dl_Z(i))
            Input(1, Otm_Z(i))
        Next
        FileClose(1)

        For i = 1 To Kol_Tzemli
            ' ZapOtmet writes nothing for an elevation of exactly 0.
            ZapOtmet(Otm_Z(i), Niz_шапки - 10 - 43, Dl_Z(i) * Mass_x)
            If i <> 1 Then

                Del = Dl_Z(i) - Dl_Z(i - 1)
                Stroka = String.Format("{0:n2}", Del)
                tw1(0) = (Dl_Z(i - 1) + Del / 2) * Mass_x - Len(Stroka) * 0.75
                ' Gaps narrower than 9 drawing units get their distance rotated upright 2 units
                ' right of the middle; wider gaps get it horizontal and centred. For example,
                ' points at 10 and 14 with Mass_x = 1 put a rotated "4.00" at x = 14.
                If Del * Mass_x < 9 Then
                    tw1(0) = (Dl_Z(i - 1) + Del / 2) * Mass_x + 2
                    tw1(1) = Niz_шапки - 63
                    DL = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.5)
                    DL.Rotate(tw1, 1.570796326794895)
                Else
                    tw1(1) = Niz_шапки - 61
                    DL = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.5)
                End If
            End If
            tw2(0) = Dl_Z(i) * Mass_x : tw2(1) = Niz_шапки - 65 : tw2(2) = 0
            tw3(0) = tw2(0) : tw3(1) = Niz_шапки - 55 : tw3(2) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020

            tw2(0) = Dl_Z(i) * Mass_x : tw2(1) = (Otm_Z(i) - Z_min) * Mass_y
            tw3(0) = tw2(0) : tw3(1) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            ' From the second point on, the ground line is joined to the previous point.
            If i <> 1 Then
                tw3(0) = Dl_Z(i - 1) * Mass_x : tw3(1) = (Otm_Z(i - 1) - Z_min) * Mass_y
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes a numeric value rotated 90 degrees at (Vel_cka, Y_kor). A value of 0 is skipped, and
    ''' any AutoCAD error is ignored because of On Error Resume Next.
    ''' </summary>
    Sub ZapOtmet(ByVal Vel_Ot As Object, ByVal Y_kor As Object, ByVal Vel_cka As Object)

        On Error Resume Next
        Dim gg(2) As Double, DL As AcadText

        If Vel_Ot = 0 Then GoTo 999

        gg(0) = Vel_cka : gg(1) = Y_kor : gg(2) = 0
        Stroka = String.Format("{0:n2}", Vel_Ot)
        DL = ThisDrawing.ModelSpace.AddText(Stroka, gg, 2.5)
        ' 0.01745329251994 is π/180, so the text is turned 90 degrees about its insertion point.
        DL.Rotate(gg, 90 * 0.01745329251994)
999:

    End Sub

    ''' <summary>
    ''' Same as ZapOtmet but takes ready text and has no zero check, so callers format the value
    ''' themselves.
    ''' </summary>
    Sub ZapOtmet1(ByVal Vel_Ot As Object, ByVal Y_kor As Object, ByVal Vel_cka As Object)

        On Error Resume Next
        Dim gg(2) As Double, DL As AcadText

        gg(0) = Vel_cka : gg(1) = Y_kor : gg(2) = 0
        DL = ThisDrawing.ModelSpace.AddText(Vel_Ot, gg, 2.5)
        DL.Rotate(gg, 90 * 0.01745329251994)
999:
    End Sub

    ''' <summary>
    ''' Writes the two distances from X to the surrounding hundred marks, upright on either side of
    ''' X. For example, X = 1234.5 and Rast = 20 give 14.5 on the left and 85.5 on the right.
    ''' </summary>
    Private Sub Zaplyusovka_Ecstrim(ByVal X As Double)

        Dim SS As Object, DL1 As AcadText
        SS = Int((X - Rast) / 100)
        SS = Math.Abs(X - Rast - SS * 100)
        Stroka = String.Format("{0:n1}", SS)
        tw2(0) = X - 0.2 : tw2(1) = Niz_шапки - 10 - 3
        DL1 = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
        DL1.Rotate(tw2, 1.570796326794895)

        Stroka = String.Format("{0:n1}", Math.Abs(SS - 100))
        tw2(0) = X + 2.2
        DL1 = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
        DL1.Rotate(tw2, 1.570796326794895)
    End Sub

    ''' <summary>
    ''' For each segment, draws its tick marks in the slope row, a diagonal showing the slope
    ''' direction, the slope in per mille and the run length. It then adds the hundred-split
    ''' distances at both ends of each segment.
    ''' </summary>
    Private Sub PodpisYklonov()

        Dim S, i As Object, DL As AcadText

        For i = 1 To N_tras
            tw1(0) = KoordX(i) * Mass_x : tw2(0) = tw1(0) : tw1(1) = Niz_шапки - 10 - 5 : tw2(1) = Niz_шапки - 10 - 15
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            lineLi.TrueColor = Color_Gen

            ' A second tick is drawn at the next segment's start only where a curve separates
            ' them.
            If Radius(i) > 1 Then
                tw1(0) = KoordXc(i + 1) * Mass_x : tw2(0) = tw1(0)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
                lineLi.TrueColor = Color_Gen
            End If

            ' ПОДПИСЫВАЕМ УКЛОНЫ 
            S = (KoordX(i) - KoordXc(i)) / 3 * Mass_x
            ' A rise under 0.01 is drawn flat at Niz_шапки - 20. Otherwise the diagonal runs up or
            ' down to match the grade, and the slope and length texts are placed on opposite
            ' sides.
            If Math.Abs(KoordYc(i) - KoordY(i)) < 0.01 Then

                tw1(0) = KoordXc(i) * Mass_x : tw1(1) = Niz_шапки - 10 - 10
                tw2(0) = KoordX(i) * Mass_x : tw2(1) = Niz_шапки - 10 - 10
                tw3(0) = KoordXc(i) * Mass_x + S - 2 * 2 : tw3(1) = Niz_шапки - 10 - 8
                tw4(0) = tw3(0) : tw4(1) = Niz_шапки - 10 - 14

            ElseIf KoordYc(i) < KoordY(i) Then
                tw1(0) = KoordXc(i) * Mass_x : tw1(1) = Niz_шапки - 10 - 15
                tw2(0) = KoordX(i) * Mass_x : tw2(1) = Niz_шапки - 10 - 5
                tw3(0) = KoordXc(i) * Mass_x + S - 2 * 2 : tw3(1) = Niz_шапки - 10 - 9
                tw4(0) = KoordX(i) * Mass_x - S - 2 * 2 : tw4(1) = Niz_шапки - 10 - 13

            Else
                tw1(0) = KoordXc(i) * Mass_x : tw1(1) = Niz_шапки - 10 - 5
                tw2(0) = KoordX(i) * Mass_x : tw2(1) = Niz_шапки - 10 - 15
                tw3(0) = KoordX(i) * Mass_x - S - 2 * 2 : tw3(1) = Niz_шапки - 10 - 9
                tw4(0) = KoordXc(i) * Mass_x + S - 2 * 2 : tw4(1) = Niz_шапки - 10 - 13

            End If
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            lineLi.TrueColor = Color_Gen
            ' The slope is |ΔY| / ΔX × 1000. For example, from (100, 150) to (300, 151) it is
            ' 5.00, and the length text is 200.00.
            Stroka = String.Format("{0:n2}", (Math.Abs(KoordY(i) - KoordYc(i)) / (KoordX(i) - KoordXc(i))) * 1000)
            DL = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
            DL.TrueColor = Color_Gen

            Stroka = String.Format("{0:n2}", KoordX(i) - KoordXc(i))
            DL = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 2.5)
            DL.TrueColor = Color_Gen

        Next i

        For i = 1 To N_tras

            ' Подписываем кол
            ''''''''''''' УВЯЗКА КОЛОЧЕК
            S = Int((KoordX(i) - Rast) / 100)
            ' The remainder past the hundred is printed left of the station, and 100 minus it on
            ' the right, as in Zaplyusovka_Ecstrim.
            S = Math.Abs(KoordX(i) - Rast - S * 100)
            Stroka = String.Format("{0:n1}", S)
            tw2(0) = KoordX(i) - 0.2 : tw2(1) = Niz_шапки - 10 - 13
            Dim DL1 = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
            DL1.Rotate(tw2, 1.570796326794895)

            Stroka = String.Format("{0:n1}", Math.Abs(S - 100))
            tw2(0) = KoordX(i) + 2.2
            DL1 = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
            DL1.Rotate(tw2, 1.570796326794895)

            S = Int((KoordXc(i + 1) - Rast) / 100)
            S = Math.Abs(KoordXc(i + 1) - Rast - S * 100)
            Stroka = String.Format("{0:n1}", S)
            tw2(0) = KoordXc(i + 1) - 0.2
            DL1 = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
            DL1.Rotate(tw2, 1.570796326794895)


            Stroka = String.Format("{0:n1}", Math.Abs(S - 100))
            tw2(0) = KoordXc(i + 1) + 2.2
            DL1 = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
            DL1.Rotate(tw2, 1.570796326794895)

        Next i
    End Sub

    ''' <summary>
    ''' Does the same as PodpisYklonov but measures slopes and lengths between consecutive vertices
    ''' Xp/Yp, with Xp(0) as the grade start.
    ''' </summary>
    Private Sub PodpisYklonov_Tangens()

        Dim S, i As Object, DL As AcadText

        For i = 1 To N_tras
            ' A vertical runs from the header down to the vertex elevation, so each vertex is tied
            ' to its column.
            tw1(0) = Xp(i) * Mass_x : tw2(0) = tw1(0) : tw1(1) = Niz_шапки - 10 - 5 : tw2(1) = (Yp(i) - Z_min) * Mass_y
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            lineLi.TrueColor = Color_Gen

            tw2(1) = Niz_шапки - 10 - 15
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            lineLi.TrueColor = Color_Gen

            Stroka = String.Format("{0:n2}", (Math.Abs(Yp(i) - Yp(i - 1)) / (Xp(i) - Xp(i - 1))) * 1000)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            lineLi.TrueColor = Color_Gen

            ' ПОДПИСЫВАЕМ УКЛОНЫ 
            S = (Xp(i) - Xp(i - 1)) / 3 * Mass_x
            ' A rise between vertices under 0.01 is drawn flat; the other two branches choose the
            ' diagonal direction from the segment's own ends.
            If Math.Abs(Yp(i - 1) - Yp(i)) < 0.01 Then

                tw1(0) = Xp(i - 1) * Mass_x : tw1(1) = Niz_шапки - 10 - 10
                tw2(0) = Xp(i) * Mass_x : tw2(1) = Niz_шапки - 10 - 10
                tw3(0) = Xp(i - 1) * Mass_x + S - 2 * 2 : tw3(1) = Niz_шапки - 10 - 8
                tw4(0) = tw3(0) : tw4(1) = Niz_шапки - 10 - 14

            ElseIf KoordYc(i) < KoordY(i) Then
                tw1(0) = Xp(i - 1) * Mass_x : tw1(1) = Niz_шапки - 10 - 15
                tw2(0) = Xp(i) * Mass_x : tw2(1) = Niz_шапки - 10 - 5
                tw3(0) = Xp(i - 1) * Mass_x + S - 2 * 2 : tw3(1) = Niz_шапки - 10 - 9
                tw4(0) = Xp(i) * Mass_x - S - 2 * 2 : tw4(1) = Niz_шапки - 10 - 13

            Else
                tw1(0) = Xp(i - 1) * Mass_x : tw1(1) = Niz_шапки - 10 - 5
                tw2(0) = Xp(i) * Mass_x : tw2(1) = Niz_шапки - 10 - 15
                tw3(0) = Xp(i) * Mass_x - S - 2 * 2 : tw3(1) = Niz_шапки - 10 - 9
                tw4(0) = Xp(i - 1) * Mass_x + S - 2 * 2 : tw4(1) = Niz_шапки - 10 - 13

            End If
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            lineLi.TrueColor = Color_Gen
            Stroka = String.Format("{0:n2}", (Math.Abs(KoordY(i) - KoordYc(i)) / (KoordX(i) - KoordXc(i))) * 1000)
            DL = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
            DL.TrueColor = Color_Gen

            ' The length text is the vertex-to-vertex run Xp(i) - Xp(i - 1).
            Stroka = String.Format("{0:n2}", Xp(i) - Xp(i - 1))
            DL = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 2.5)
            DL.TrueColor = Color_Gen
        Next i
        '****************************************************************************************************
        '*=*=*=*=*=* Подписываем PK *=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*=*
        '****************************************************************************************************

        For i = 1 To N_tras

            'Подписываем кол
            ''''''''''''' УВЯЗКА КОЛОЧЕК
            S = Int((Xp(i - 1) - Rast) / 100)
            ' The hundred split is taken at the previous vertex Xp(i - 1).
            S = Math.Abs(Xp(i - 1) - Rast - S * 100)
            Stroka = String.Format("{0:n1}", S)
            tw2(0) = Xp(i - 1) - 0.2 : tw2(1) = Niz_шапки - 10 - 13
            Dim DL1 = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
            DL1.Rotate(tw2, 1.570796326794895)

            Stroka = String.Format("{0:n1}", Math.Abs(S - 100))
            tw2(0) = Xp(i - 1) + 2.2
            DL1 = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
            DL1.Rotate(tw2, 1.570796326794895)
        Next i

    End Sub
    ''' <summary>
    ''' Writes grade elevations into the header at the first start and at every segment end. At each
    ''' curve it also marks the turning point from Ecstrim with a green tick, label, arrow and
    ''' dashed line, then labels the next segment's start.
    ''' </summary>
    Private Sub PodpKrasnZemi()
        Dim i, s As Integer

        s = 0
        tw1(1) = Niz_шапки - 10 - 5 : tw2(1) = Niz_шапки - 10 - 15 : tw1(0) = 0 : tw2(0) = 0
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        lineLi.TrueColor = Color_Gen
        tw2(1) = Niz_шапки - 10 - 10 - 5 - 15

        ' The first elevation goes at x = 0, since tw2(0) was set to 0 just above.
        Stroka = String.Format("{0:n2}", KoordYc(1))
        ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15 + 2, tw2(0))
        tw1(1) = Niz_шапки - 10 - 15 : tw2(1) = Niz_шапки - 10 - 10 - 5 - 15

        For i = 1 To N_tras
            tw1(0) = KoordX(i) * Mass_x : tw2(0) = tw1(0)
            Stroka = String.Format("{0:n2}", KoordY(i))
            ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15 + 2, tw2(0))
            ' Only joins with radius above 0.1 get the turning-point marker and the next-start
            ' label.
            If Radius(i) > 0.1 Then
                Ecstrim(i, s)

                ' Color_Gen is set to green for the marker and then to (250, 0, 0) afterwards,
                ' whatever it held before the call.
                Color_Gen.SetRGB(0, 250, 0)
                tw1(0) = Xklo * Mass_x : tw2(0) = tw1(0)
                ' Each piece of the marker is drawn only when Ecstrim found a turn (s = 0).
                If s = 0 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
                Stroka = String.Format("{0:n2}", Yklo)

                If s = 0 Then ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15 + 2, tw2(0))

                tw3(0) = Xklo * Mass_x : tw3(1) = (Yklo - Z_min) * Mass_y
                tw4(0) = tw3(0) : tw4(1) = -10
                tw5(0) = tw4(0) - 1.5 : tw5(1) = tw4(1) + 4
                If s = 0 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
                lineLi.TrueColor = Color_Gen
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt035
                tw5(0) = tw4(0) + 1.5
                If s = 0 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
                lineLi.TrueColor = Color_Gen
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt035
                If s = 0 Then Zaplyusovka_Ecstrim(tw3(0))
                If s = 0 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.LinetypeScale = 5
                lineLi.TrueColor = Color_Gen
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt035
                Color_Gen.SetRGB(250, 0, 0)

                tw1(0) = KoordXc(i + 1) * Mass_x : tw2(0) = tw1(0)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
                lineLi.TrueColor = Color_Gen
                Stroka = String.Format("{0:n2}", KoordYc(i + 1))
                ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15 + 2, tw2(0))
            End If

        Next i

    End Sub

    ''' <summary>
    ''' The tangent-mode counterpart of PodpKrasnZemi. It writes each vertex elevation in braces,
    ''' the grade at the vertex station, and for curves the offsets from the vertex to both tangent
    ''' points. It then runs the same per-segment loop as PodpKrasnZemi.
    ''' </summary>
    Private Sub PodpKrasnZemi_Tangens()
        Dim i, s As Integer, DLB As AcadText, L1 As Long

        s = 0
        tw1(1) = Niz_шапки - 10 - 5 : tw2(1) = Niz_шапки - 10 - 15 : tw1(0) = 0 : tw2(0) = 0
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        lineLi.TrueColor = Color_Gen
        tw2(1) = Niz_шапки - 10 - 10 - 5 - 15

        Stroka = String.Format("{0:n2}", KoordYc(1))
        ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15 + 2, tw2(0))
        tw1(1) = Niz_шапки - 10 - 15 : tw2(1) = Niz_шапки - 10 - 10 - 5 - 15

        ' Vertices 1..N_tras - 1 are the joins between segments; the outer ends are labelled by
        ' the loop below.
        For i = 1 To N_tras - 1
            Color_Gen.SetRGB(0, 250, 150)
            tw1(0) = Xp(i) * Mass_x : tw2(0) = tw1(0)
            ' Vertex elevations are wrapped in braces to tell them apart from grade values.
            Stroka = "{" & String.Format("{0:n2}", Yp(i)) & "}"
            ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15, tw2(0))
            lineLi.TrueColor = Color_Gen

            '''' Подписываем точку пересечения оси с кривой красного профиля (Yp)
            L1 = Int(10 * Xp(i))
            ' The grade at the vertex comes from Y_pic at Int(10 * Xp) and is written 3 units to
            ' the right of it.
            tw2(0) = Xp(i) * Mass_x + 2 * 1.5

            Stroka = String.Format("{0:n2}", Y_pic(L1))
            ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15 + 2, tw2(0))

            If Radius(i) > 0.1 Then
                ' Подписываем увязку (соединение кривой с осью трассы- KoordXc)   
                tw1(0) = Xp(i) * Mass_x : tw2(0) = tw1(0)
                ' The offsets are signed distances from the vertex. The incoming tangent point is
                ' usually negative, and the outgoing one is printed with a leading "+".
                Stroka = String.Format("{0:n2}", KoordX(i) - Xp(i))
                ZapOtmet1(Stroka, Niz_шапки - 12, tw2(0))
                lineLi.TrueColor = Color_Gen

                tw2(0) = Xp(i) * Mass_x + 3 : tw2(1) = Niz_шапки - 12
                Stroka = "+" & String.Format("{0:n2}", KoordXc(i + 1) - Xp(i))
                DLB = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
                DLB.Rotate(tw2, 1.570796326794895)
            End If
        Next

        For i = 1 To N_tras

            tw1(0) = KoordX(i) * Mass_x : tw2(0) = tw1(0)
            Stroka = String.Format("{0:n2}", KoordY(i))
            ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15 + 2, tw2(0))
            If Radius(i) > 0.1 Then
                Ecstrim(i, s)

                Color_Gen.SetRGB(0, 250, 0)
                tw1(0) = Xklo * Mass_x : tw2(0) = tw1(0)
                If s = 0 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
                Stroka = String.Format("{0:n2}", Yklo)

                If s = 0 Then ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15 + 2, tw2(0))
                lineLi.TrueColor = Color_Gen

                tw3(0) = Xklo * Mass_x : tw3(1) = (Yklo - Z_min) * Mass_y
                tw4(0) = tw3(0) : tw4(1) = -10
                tw5(0) = tw4(0) - 1.5 : tw5(1) = tw4(1) + 4
                If s = 0 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
                lineLi.TrueColor = Color_Gen
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt035
                tw5(0) = tw4(0) + 1.5
                If s = 0 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
                lineLi.TrueColor = Color_Gen
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt035
                If s = 0 Then Zaplyusovka_Ecstrim(tw3(0))
                If s = 0 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.LinetypeScale = 5
                lineLi.TrueColor = Color_Gen
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt035
                Color_Gen.SetRGB(250, 0, 0)

                tw1(0) = KoordXc(i + 1) * Mass_x : tw2(0) = tw1(0)
                Stroka = String.Format("{0:n2}", KoordYc(i + 1))
                ZapOtmet1(Stroka, Niz_шапки - 10 - 10 - 5 - 15 + 2, tw2(0))
            End If

        Next i

    End Sub

    ''' <summary>
    ''' Shows the chosen segment and its successor from the _isx arrays, as NastrTextBox does,
    ''' without rebuilding the list.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        Dim iii
        ' The selected text must be a number; it is converted with Int before indexing.
        iii = (Int(ComboBox1.Text))

        TextBox5.Text = String.Format("{0:0.00}", KoordXc_isx(iii))
        TextBox6.Text = String.Format("{0:0.00}", KoordYc_isx(iii))
        TextBox7.Text = String.Format("{0:0.00}", KoordX_isx(iii))
        TextBox8.Text = String.Format("{0:0.00}", KoordY_isx(iii))
        TextBox3.Text = String.Format("{0:0.00}", Radius(iii))

        TextBox55.Text = String.Format("{0:0.00}", KoordXc_isx(iii + 1))
        TextBox66.Text = String.Format("{0:0.00}", KoordYc_isx(iii + 1))
        TextBox77.Text = String.Format("{0:0.00}", KoordX_isx(iii + 1))
        TextBox88.Text = String.Format("{0:0.00}", KoordY_isx(iii + 1))

    End Sub
    ''' <summary>
    ''' Lets the user pick a segment's two ends in the drawing for segment N_tec and shows the
    ''' result in the edit boxes. It does not save; Button3 then stores the boxes to the file.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        T1 = 0
        T2 = 0
        Me.Hide()


lp33:


        Prompt = Chr(13) & Chr(10) & "Укажите первую точку отрезка   :" : T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        ' A pick at exactly (0, 0) is treated as no pick and the prompt repeats.
        If T1(0) = 0 And T1(1) = 0 Then GoTo lp33
        ' Picks left of station 0 are clamped to 0.
        If T1(0) / Mass_x < 0 Then T1(0) = 0

        ' Drawing units are converted back to profile units, with elevation = y / Mass_y + Z_min.
        KoordXc(N_tec) = T1(0) / Mass_x : KoordYc(N_tec) = T1(1) / Mass_y + Z_min

lp34:
        Prompt = Chr(13) & Chr(10) & "Укажите вторую точку отрезка   :" : T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        ' Once the second segment is picked, the vertex between the previous segment and this one
        ' is recomputed.
        If N_tec > 1 Then TochkaPeresech(N_tec - 1)
        If T2(0) = 0 And T2(1) = 0 Then GoTo lp34
        ' Picks past the profile end are clamped to L_pic(N_pic).
        If T2(0) / Mass_x > L_pic(N_pic) Then T2(0) = L_pic(N_pic) * Mass_x

        KoordX(N_tec) = T2(0) / Mass_x : KoordY(N_tec) = T2(1) / Mass_y + Z_min
        ' A picked segment starts with no curve and no transitions; a radius can be typed into
        ' TextBox3 before saving.
        LL1(N_tec) = 0 : LL2(N_tec) = 0 : Radius(N_tec) = 0
        lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
        TextBox3.Text = String.Format("{0:0.00}", Radius(N_tec))

        TextBox5.Text = String.Format("{0:0.00}", KoordXc(N_tec))
        TextBox6.Text = String.Format("{0:0.00}", KoordYc(N_tec))
        TextBox7.Text = String.Format("{0:0.00}", KoordX(N_tec))
        TextBox8.Text = String.Format("{0:0.00}", KoordY(N_tec))

        ' N_tec moves on so the next click picks the following segment, while the boxes still show
        ' the one just picked.
        N_tec = N_tec + 1

        ThisDrawing.Regen(-1)
        Me.Show()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

    End Sub
End Class
