' Collects elevation points for two surfaces, the black one on layer "Извлечённые_отметки" and the
' red one on "KrasnyeOtmetki", draws them in the active drawing as circles, labels and lines, and
' saves them to disk for triangulation. The usual order is: pick the lower-left corner and then
' the upper-right corner of the work window (Button33, then Button34), which unlocks the tab
' control; place or extract marks; store them with Button2 or Button17, which writes Final.node
' plus Black.pnt or Red.pnt and enables the matching triangulation button; run triangulation2.exe,
' which is copied into FolderWork on load; then draw the result with Button3 or Button18. The
' handlers share the points buffer allpoints (four slots per point), the coordinate arrays tw1,
' tw2, tw3, T1 and T2, and the counters kol_p_R and kol_p_B. The clear buttons find entities by
' exact layer name, so those names must match everywhere.
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.ApplicationServices
Public Class frmGeoPodocnov
    Private Nom_poz As Integer
    ''' <summary>
    ''' Holds the number of points gathered by Button2, and the last face index in Button29, so its
    ''' meaning depends on which handler ran last.
    ''' </summary>
    Private KolT As Long

    ''' <summary>
    ''' Button17 uses these for the end point and start point of each red line it reads.
    ''' </summary>
    Private xxN, xxK
    ''' <summary>
    ''' Always points to the most recently added circle, so its colour and lineweight can be set
    ''' right after AddCircle.
    ''' </summary>
    Private Circus As ZwCAD.ZcadCircle
    Private QText As ZwCAD.ZcadText
    ''' <summary>
    ''' Passed to ACloseDevice3 when Button5 closes the form.
    ''' </summary>
    Dim hd As Integer
    Private xx
    Dim Mas_kod_nci(1000) As String
    Private N_dop_ogr As String

#Disable Warning IDE0044 ' Добавить модификатор только для чтения
    Dim m_me As Integer
#Enable Warning IDE0044 ' Добавить модификатор только для чтения
    Private FrmAVTPOIT

    ''' <summary>
    ''' Re-reads the active document on every access, so each call works on whichever drawing is
    ''' active at that moment, not the one that was open when the form loaded.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZwCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    ''' <summary>
    ''' Starts automatic black-surface processing. The value 1 in avtomat tells the frmSurf_ACAD
    ''' form to pick up marks automatically, while Button30_Click_1 sets 0 for manual mode.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()

        met_surf = "Bl"  'Поверхность черной земли

        avtomat = 1  ' 1= съем автоматически , 0 = Съем вручную
        ' Val returns 0 for empty or non-numeric text, so a blank range box gives a bound of 0.
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim QLayer2 As ZWCAD.ZcadLayer
        ' Layers.Add is called on every click so that the "trian" layer exists before the next
        ' form draws on it.
        QLayer2 = ThisDrawing.Layers.Add("trian")

        Frm = New frmSurf_ACAD
        Frm.Show()
    End Sub

    Private Sub frmGeoPodocnova_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ''' <summary>
    ''' Runs once when the form opens: it runs Nastroyka, stages the triangulation executable, runs
    ''' Load_Surface, and then restores the saved elevation range and turns on both mark layers.
    ''' </summary>
    Private Sub frmGeoPodocnova_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Nom_poz = 7
        N_Gryp = 1000

        Call Nastroyka()
        ' Copies the executable into FolderWork and overwrites any older copy, because Button31,
        ' Button32 and Button30_Click run it from that folder.
        FileCopy(Disk & "\San\prof\triangulation2.exe", FolderWork & "\triangulation2.exe")
        Load_Surface()

        SaveSetting("ZaldaTra", "Startup", "eng", "2")
        ' A stored bound is shown only when its absolute value is above 0.1, so a zero or
        ' near-zero value leaves the text box as it was.
        If Math.Abs(Otm_min) > 0.1 Then
            TextBox9.Text = Otm_min
        End If
        If Math.Abs(Otm_max) > 0.1 Then
            TextBox10.Text = Otm_max
        End If
        ' Вкл слой Извлечённые_отметки
        For i = 1 To ThisDrawing.Layers.Count()
            ' The Layers collection is indexed from 0, so the loop counts from 1 to Count and
            ' reads item i - 1.
            If ThisDrawing.Layers.Item(i - 1).Name = "Извлечённые_отметки" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = True
                Exit For
            End If
        Next
        ' Вкл слой красной поверхности
        For i = 1 To ThisDrawing.Layers.Count()
            If ThisDrawing.Layers.Item(i - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = True
                Exit For
            End If
        Next
        If Result <> 0 Then
        End If

    End Sub

    ''' <summary>
    ''' Gathers every circle on the black mark layer, removes near-duplicates, and writes Final.node
    ''' for triangulation plus Black.pnt with elevations. With On Error Resume Next, an entity that
    ''' fails is skipped and the next one is tried.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' На каждой точке черной поверхности запоминается отметка

        Me.Opacity = 0.5
        Button2.Text = "Идет обработка!"
        Button2.Enabled = False

        Dim el As Object
        Dim xc
        Dim Kol_v_n As Long = 0
        On Error Resume Next

        Dim i, j As Long
        Dim mspace As ZWCAD.ZcadModelSpace
        mspace = ThisDrawing.ModelSpace
        KolT = 0
        Dim i_esc As Object

        For Each el In mspace
            ' Entities on other layers jump to as3, which clears Err so that a leftover error
            ' cannot reject the next circle at the Err.Number check.
            If el.Layer <> "Извлечённые_отметки" Then GoTo as3
            If IsNothing(el.Layer) = False Then
                If el.ObjectName = "AcDbCircle" Then
                    xc = el.center
                    If Err.Number <> 0 Then GoTo as3
                    ' Each point takes four slots: x, y, z, and z again. The fourth slot holds a
                    ' copy of the elevation.
                    allpoints(KolT * 4) = xc(0)
                    allpoints(KolT * 4 + 1) = xc(1)

                    allpoints(KolT * 4 + 2) = xc(2)
                    allpoints(KolT * 4 + 3) = xc(2)
                    KolT = KolT + 1
                End If
            End If
            GoTo 1
as3:
            Err.Clear()
1:
        Next

        If KolT <> 0 Then
            ' Очистка одинаковых точек
            For i = 0 To KolT - 1
                For j = i + 1 To KolT
                    ' The distance test is |dx| + |dy|. For example, (10, 5) and (10.004, 5.003)
                    ' give 0.007, which is not above 0.01, so the later point's x and y are set to
                    ' zero and the earlier one is kept.
                    If Math.Abs(allpoints(i * 4) - allpoints(j * 4)) + Math.Abs(allpoints(i * 4 + 1) - allpoints(j * 4 + 1)) > 0.01 Then GoTo 909
                    allpoints(j * 4) = 0
                    allpoints(j * 4 + 1) = 0
909:
                Next
            Next

            Kol_v_n = 0
            For i = 0 To KolT - 1
                ' Zeroed x and y are the removal mark. Every later pass tests |x| + |y| = 0 the same
                ' way, so the count here matches the lines written below.
                If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then GoTo 9999
                Kol_v_n = Kol_v_n + 1
9999:
            Next

            FileOpen(5, FolderWork & "\Final.node", OpenMode.Output)
            ' The header is the number of surviving points followed by 2, 0, 0. Each node line
            ' then holds a zero-based index and x, y. Print puts the items into separate print
            ' zones.
            Print(5, Kol_v_n, 2, 0, 0, vbCrLf)
            ' The index restarts at zero for each file, so line n in Final.node and line n in
            ' Black.pnt describe the same point.
            Kol_v_n = 0
            For i = 0 To KolT - 1
                If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) <> 0 Then
                    Print(5, Kol_v_n, allpoints(i * 4), allpoints(i * 4 + 1), vbCrLf)
                    Kol_v_n = Kol_v_n + 1
                End If
            Next
            FileClose(5)

            ' результаты съема отметок
            FileOpen(4, DirR & "Black.pnt", OpenMode.Output)
            Print(4, Kol_v_n, vbCrLf)
            Kol_v_n = 0
            For i = 0 To KolT - 1
                If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) <> 0 Then
                    Print(4, Kol_v_n, allpoints(i * 4), allpoints(i * 4 + 1), allpoints(i * 4 + 2), vbCrLf)
                    Kol_v_n = Kol_v_n + 1
                End If
            Next
            FileClose(4)
        End If

        ' If no circles were found, KolT is 0, no file is written, and the message reports 0.
        i_esc = MsgBox("Cчитаны и сохранены oтметки поверхности в количестве " & Kol_v_n & "  штук", vbInformation, "ИНЖКАД")
        Me.Opacity = 1
        Button2.Text = "Запомнить черные.отметки в среде ИНЖКАД "

        ' Triangulation is unlocked only after the node file exists.
        Button31.Enabled = True

    End Sub

    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button31.Click
        ' The working directory is switched so that the relative argument "final" resolves to
        ' Final.node in FolderWork, and it is set back to Disk afterwards.
        ChDir(FolderWork)
        Stroka = FolderWork & "\triangulation2.exe -PQ final"
        ' Shell starts the process and returns at once without waiting, so the .fac output may not
        ' be ready yet when Button3 is pressed.
        Shell(Stroka, AppWinStyle.NormalFocus)
        ChDir(Disk)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Opacity = 0.5
        Button3.Text = "Идет обработка !!!"
        Button3.Enabled = False
        ' Calls Trio with "Black.fac". Then the value from TextBox1 is squared before it is passed
        ' to Ris_Surface; for example, 5 becomes 25.
        Call Trio("Black.fac")

        Ris_Surface(Val(TextBox1.Text) ^ 2) ' построение триангуляции черной поверхности

        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        Button3.Text = "Показать триангуляцию поверхности"
        Button3.Enabled = True
        Me.Opacity = 1

    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        ' удаление треугольников

        Dim mspace As ZWCAD.ZcadModelSpace
        Dim el As ZWCAD.ZcadObject
        mspace = ThisDrawing.ModelSpace
        For Each el In mspace
            ' Deletes every entity on both triangulation layers, black and red, and then hides the
            ' black mark layer.
            If el.Layer = "trian" Or el.Layer = "trian_Red" Then
                el.Delete()
            End If
        Next

        Dim i As Object
        i = ThisDrawing.Layers.Count
        For i = 1 To ThisDrawing.Layers.Count()
            If ThisDrawing.Layers.Item(i - 1).Name = "Извлечённые_отметки" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = False
                Exit For
            End If
        Next

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' удаление  отметок
        Dim i_esc As Object
        ' Asks for confirmation only when Black.pnt already exists. Black.pnt itself stays on
        ' disk; only the drawing entities are removed.
        If Dir(DirR & "Black.pnt") <> "" Then
            i_esc = MsgBox("Удалить информацию по отметкам черной земли, накопленной при работе данной программы?", vbYesNo + vbInformation, "ИНЖКАД")
            If i_esc = vbNo Then
                Exit Sub
            End If
        End If

        Me.Opacity = 0.5
        Button4.Text = "Удаляются отметки!!!"
        Button4.Enabled = False
        Dim el As Object
        Dim mspace As ZWCAD.ZcadModelSpace
        mspace = ThisDrawing.ModelSpace
        For Each el In mspace
            ' Removes the placed marks together with the black triangles on "trian", so the next
            ' triangulation starts from an empty drawing.
            If el.Layer = "Извлечённые_отметки" Or el.Layer = "trian" Then

                el.Delete()
            End If
        Next

        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        Button4.Text = "Начать сначала"
        Button4.Enabled = True
        Me.Opacity = 1

    End Sub

    ''' <summary>
    ''' The user picks one contour, but only its layer is used: every polyline on that same layer
    ''' gets a blue circle at each vertex, placed at that polyline's own elevation.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Задаёт точку по Черной.горизонтали без ввода отметки — отметка берется из горизонтали

        kol_p_R = 0
        On Error Resume Next

        Call Sloi_Active("Извлечённые_отметки")

        layerObj.color = ZwCAD.ZcColor.zcMagenta
        layerObj.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt040

        Dim index_max As Object

        Dim i As Object

        Dim Ind_tip_ob As Object = ""

        Dim El As ZwCAD.ZcadPolyline
        ' GetEntity returns the picked object through its first argument, so the initial value
        ' assigned here is replaced.
        El = ThisDrawing

        Me.Hide()
        Call ThisDrawing.Utility.GetEntity(El, Ind_tip_ob, " Укажите черную горизонталь")

        Sloi_Name = El.Layer
        Dim otm4 As Object
        Dim xx1() As Double

        otm4 = El.Elevation
        xx1 = El.Coordinates
        El.Update()

        index_max = UBound(xx1)

        Dim ob

        ob = El.ObjectName

        Dim mspace As ZWCAD.ZcadModelSpace
        Dim el2 As Object
        mspace = ThisDrawing.ModelSpace

        For Each el2 In mspace

            If el2.Layer <> Sloi_Name Then GoTo 1234

            Ind_tip_ob = InStr(el2.ObjectName, "Polyline")
            If Ind_tip_ob = 0 Then GoTo 1234

            otm4 = el2.Elevation
            xx1 = el2.Coordinates
            el2.Update()
            index_max = UBound(xx1)


            ' A lightweight polyline returns Coordinates as x, y pairs and its Z value in
            ' Elevation. Such contours with elevation 0 are skipped, and each vertex also gets a
            ' label with its elevation to 2 decimals, offset 0.5 in x.
            If el2.ObjectName = "AcDbPolyline" Then
                If otm4 = 0 Then
                    GoTo 1234
                End If
                tw1(2) = otm4
                For i = 0 To index_max Step 2
                    tw1(0) = xx1(i)
                    tw1(1) = xx1(i + 1)
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
                    Dim str As String = String.Format("{0:n2}", otm4)
                    tw1(0) = tw1(0) + 0.5
                    QText = ThisDrawing.ModelSpace.AddText(str, tw1, 0.5)
                    kol_p_R = kol_p_R + 1
                Next

            Else

                ' Other polylines return x, y, z triples. For example, UBound 8 means 3 vertices,
                ' and i takes the values 0, 3 and 6. A vertex z of 0 falls back to the polyline
                ' elevation, and if that is also 0, the rest of that polyline is skipped.
                For i = 0 To index_max - 2 Step 3

                    tw1(0) = xx1(i)
                    tw1(1) = xx1(i + 1)
                    tw1(2) = xx1(i + 2)
                    If tw1(2) = 0 Then tw1(2) = otm4
                    'кривая из 2D и 3D точек
                    If tw1(2) = 0 Then Exit For

                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
                    tw1(0) = tw1(0) + 0.5

                    kol_p_R = kol_p_R + 1
                Next

            End If
1234:
        Next


        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds

        Exit Sub
9999:
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)


    End Sub

    ''' <summary>
    ''' Places marks at the elevation typed in TextBox2. The value is checked once against the
    ''' TextBox9 to TextBox10 range, then the user picks points repeatedly until an error is raised.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Задаёт точку по заданной отметке вводом мышью
        Call Sloi_Active("Извлечённые_отметки")


        layerObj.color = ZwCAD.ZcColor.zcMagenta
        layerObj.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt040

        Dim tochka
        Dim Otm_tochki
        Otm_tochki = Val(TextBox2.Text)
        If Otm_tochki < CDbl(TextBox9.Text) Or Otm_tochki > CDbl(TextBox10.Text) Then
            tochka = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", vbOKOnly, "ИНЖКАД")
            Exit Sub
        End If


        On Error GoTo 9913

        Dim indet = 1.0
10:
        Prompt = vbCr & "Укажите точку :"
        T1 = ThisDrawing.Utility.GetPoint(,
                                          Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)

        ' Each circle centre takes its Z from TextBox2, which is what Button2 later saves as the
        ' point's elevation.
        tw1(2) = Val(TextBox2.Text)

        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
        Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
        tw1(0) = T1(0) + 0.5
        QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
        QText.color = ZWCAD.ZCAD_COLOR.zcBlue


        kol_p_B = kol_p_B + 1

        ' The loop has no normal exit. The only way out is the jump to 9913 made by the error
        ' handler.
        GoTo 10

9913:

    End Sub

    ''' <summary>
    ''' Marks every vertex of one picked contour with the elevation typed in TextBox2. That value
    ''' must be non-zero and inside the range boxes, and unlike Button6 only the picked polyline is
    ''' used.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Задаёт точку по Черной.горизонтали с вводом отметки

        Dim tochka As String
        Dim El, Vid_Polilin
        Dim Otm_tochki, otm4
        Otm_tochki = Val(TextBox2.Text)


        If Otm_tochki = 0 Then
            tochka = MsgBox("Внимание!Задайте отметку черной горизонтали в окне", vbOKOnly, "ИНЖКАД")


        Else
            If Otm_tochki < CDbl(TextBox9.Text) Or Otm_tochki > CDbl(TextBox10.Text) Then
                tochka = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", vbOKOnly, "ИНЖКАД")

                Exit Sub
            End If


            kol_p_B = 0
            On Error Resume Next

            Call Sloi_Active("Извлечённые_отметки")

            layerObj.color = ZwCAD.ZcColor.zcMagenta
            layerObj.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt040

            El = ThisDrawing
            Dim index_max
            Dim xx1() As Double

            Dim i

            Vid_Polilin = ""
            Me.Hide()
            Call ThisDrawing.Utility.GetEntity(El, Vid_Polilin, " Укажите черную горизонталь")

            ' Anything whose object name does not contain "Polyline" goes straight to 1234, which
            ' shows the form again without drawing.
            tochka = InStr(El.ObjectName, "Polyline")
            If tochka = 0 Then
                GoTo 1234
            End If
            otm4 = Otm_tochki
            xx1 = El.Coordinates
            El.Update()
            index_max = UBound(xx1)
            tw1(2) = otm4

            ' Lightweight polylines are walked in x, y pairs and all other polylines in x, y, z
            ' triples. In both cases z is replaced by the typed elevation.
            If El.ObjectName = "AcDbPolyline" Then

                For i = 0 To index_max Step 2

                    tw1(0) = xx1(i)
                    tw1(1) = xx1(i + 1)
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
                    tw1(0) = tw1(0) + 0.5
                    QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)

                    kol_p_R = kol_p_R + 1
                Next

            Else

                For i = 0 To index_max Step 3

                    tw1(0) = xx1(i)
                    tw1(1) = xx1(i + 1)

                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
                    tw1(0) = tw1(0) + 0.5
                    QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)

                    kol_p_R = kol_p_R + 1

                Next

            End If
1234:

            Me.Show()
            Me.StartPosition = FormStartPosition.WindowsDefaultBounds

            Exit Sub
9999:
            Me.Show()
            Me.StartPosition = FormStartPosition.WindowsDefaultBounds
            ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)

        End If


    End Sub

    ''' <summary>
    ''' The user picks a red contour. Every polyline on the same layer is then redrawn as red line
    ''' segments on "KrasnyeOtmetki", which Button17 later reads back as endpoints.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click

        ' Задает точку по красной горизонтали

        kol_p_R = 0
        ' Any error jumps to 9999, which ends the whole scan, shows the form and regenerates the
        ' view.
        On Error GoTo 9999

        Call Sloi_Active("KrasnyeOtmetki")

        layerObj.color = ZwCAD.ZcColor.zcMagenta
        layerObj.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt040

        Dim El
        Dim Polilin
        Dim index_max
        Dim xx1() As Double
        Dim i

        Dim i_v_p As Object
        Dim Vid_Polilin
        Dim otm4
        Dim l1 As ZwCAD.ZcadLine

        i_v_p = ThisDrawing.Layers.Count
        Polilin = " "
        El = ThisDrawing

        Me.Hide()
        Call ThisDrawing.Utility.GetEntity(El, Polilin, " Укажите красную горизонталь")

        Sloi_Name = El.Layer
        otm4 = El.Elevation
        xx1 = El.Coordinates
        El.Update()
        index_max = UBound(xx1)

        Dim ob
        ob = El.ObjectName
        Dim mspace As ZWCAD.ZcadModelSpace

        Dim el2 As Object
        mspace = ThisDrawing.ModelSpace

        For Each el2 In mspace
            If el2.Layer <> Sloi_Name Then GoTo 1234

            Vid_Polilin = InStr(el2.ObjectName, "Polyline")
            If Vid_Polilin = 0 Then GoTo 1234
            otm4 = el2.Elevation
            xx1 = el2.Coordinates
            el2.Update()
            index_max = UBound(xx1)

            If el2.ObjectName = "AcDbPolyline" Then
                ' Lightweight contours whose elevation is outside the range boxes are skipped.
                ' This range check is not applied in the 3D branch.
                If otm4 < CDbl(TextBox9.Text) Or otm4 > CDbl(TextBox10.Text) Then GoTo 1234
                tw1(2) = otm4
                tw2(2) = otm4
                ' One line is drawn between each pair of neighbouring vertices. For example,
                ' UBound 7 means 4 vertices, i takes the values 0, 2 and 4, and 3 segments are
                ' drawn.
                For i = 0 To index_max - 2 Step 2

                    tw1(0) = xx1(i)
                    tw1(1) = xx1(i + 1)
                    tw2(0) = xx1(i + 2)
                    tw2(1) = xx1(i + 3)


                    l1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    l1.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                    l1.color = ZWCAD.ZCAD_COLOR.zcRed

                    kol_p_R = kol_p_R + 1
                Next
            Else

                For i = 0 To index_max - 3 Step 3

                    tw1(0) = xx1(i)
                    tw1(1) = xx1(i + 1)
                    tw1(2) = xx1(i + 2)

                    tw2(0) = xx1(i + 3)
                    tw2(1) = xx1(i + 4)
                    tw2(2) = xx1(i + 5)
                    ' A zero vertex z falls back to the polyline elevation. If it is still zero,
                    ' the remaining segments of that polyline are skipped.
                    If tw1(2) = 0 Then tw1(2) = otm4
                    If tw1(2) = 0 Then Exit For
                    If tw2(2) = 0 Then tw2(2) = otm4
                    If tw2(2) = 0 Then Exit For


                    l1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    l1.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                    l1.color = ZWCAD.ZCAD_COLOR.zcRed


                    kol_p_R = kol_p_R + 1
                Next

            End If

1234:

        Next

        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds

        Exit Sub
9999:
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)

    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        ' увеличение на "+0.1"
        TextBox4.Text = Str(Val(TextBox4.Text) + 0.1)
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' Уменьшение на "-0.1"
        TextBox4.Text = Str(Val(TextBox4.Text) - 0.1)
    End Sub
    ''' <summary>
    ''' Draws a red contour by rubber-band: each pick after the first adds a segment from the
    ''' previous point, at the elevation in TextBox4, with a label at its midpoint turned to the
    ''' segment's angle.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click

        ' красная земля
        ' Резинка отрезков кр. горизонтали 
        Call Sloi_Active("KrasnyeOtmetki")

        layerObj.color = ZwCAD.ZcColor.zcMagenta
        layerObj.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt040

        Dim tochka As String
        tw1(2) = Val(TextBox4.Text)
        If tw1(2) = 0 Then
            tochka = MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", vbOKOnly, "ИНЖКАД")
            Exit Sub
        End If

        On Error GoTo 1

        ' The text is converted again so that both ends of each segment carry exactly the entered
        ' elevation.
        tw1(2) = TextBox4.Text
        tw2(2) = TextBox4.Text

        Me.Hide()
        Prompt = vbCr & "Задайте отрезками красную горизонталь "

        T1 = ThisDrawing.Utility.GetPoint(, Prompt)

        tw1(0) = T1(0)
        tw1(1) = T1(1)


10:
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)

        tw2(0) = T2(0)
        tw2(1) = T2(1)
        Dim kol_ciphr
        Dim kol_ciphr_drob
        Dim l2 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        l2.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
        l2.color = ZWCAD.ZCAD_COLOR.zcRed


        Dim ug As Object = l2.Angle

        tw3(0) = (tw1(0) + tw2(0)) * 0.5
        tw3(1) = (tw1(1) + tw2(1)) * 0.5

        kol_ciphr = Val(TextBox4.Text)
        ' The label shows the whole value only when there is no fraction; otherwise it shows the
        ' fraction times 100. For example, 152.35 gives about 34.9999, which is formatted as
        ' "35.00", and 152 gives "152.00".
        kol_ciphr_drob = (kol_ciphr - Int(kol_ciphr)) * 100
        If kol_ciphr_drob = 0 Then
            Stroka = String.Format("{0:n2}", kol_ciphr)
        End If
        If kol_ciphr_drob <> 0 Then
            Stroka = String.Format("{0:n2}", kol_ciphr_drob)
        End If

        QText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 0.2)
        QText.color = ZWCAD.ZCAD_COLOR.zcRed
        QText.Rotate(tw3, ug)
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        ' The end point becomes the next start point, so the segments form one chain. The loop
        ' ends only when an error sends control to label 1.
        T1 = T2
        GoTo 10

1:
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds

    End Sub

    ''' <summary>
    ''' Converts one picked polyline into red line segments on "KrasnyeOtmetki", all at the
    ''' elevation in TextBox4, whatever z its vertices hold.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click

        ' красная земля

        Dim tochka, otm1, l1 As ZwCAD.ZcadLine, Vid_Polilin, mspace
        Dim next1, xx1, xx3(), xx4() As Double

        Dim Ugolok, xx, yy

        Dim otm4
        otm4 = Val(TextBox4.Text)

        If otm4 = 0 Then
            tochka = MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", vbOKOnly, "ИНЖКАД")
            Exit Sub
        End If
        kol_p_R = 0
        Call Sloi_Active("KrasnyeOtmetki")

        layerObj.color = ZwCAD.ZcColor.zcMagenta
        layerObj.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt040

        Dim index_max, i

        xx = ""
        On Error GoTo 1235
        Me.Hide()
        El = ThisDrawing
        Call ThisDrawing.Utility.GetEntity(El, xx, " Укажите красную горизонталь")
        ' Error handling is switched off after the pick, so a failure while reading or drawing is
        ' raised to the caller and is not absorbed.
        On Error GoTo 0


        ' InStr is case-sensitive by default, so both spellings are tried before the entity is
        ' rejected.
        Vid_Polilin = InStr(El.ObjectName, "polyline")
        If Vid_Polilin = 0 Then Vid_Polilin = InStr(El.ObjectName, "Polyline")
        If Vid_Polilin = 0 Then GoTo 1235
        xx4 = El.Coordinates
        El.Update()
        index_max = UBound(xx4)
        tw1(2) = otm4
        tw2(2) = otm4
        If El.ObjectName = "AcDbPolyline" Then

            For i = 0 To index_max - 2 Step 2


                tw1(0) = xx4(i)
                tw1(1) = xx4(i + 1)

                tw2(0) = xx4(i + 2)
                tw2(1) = xx4(i + 3)

                l1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                l1.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                l1.color = ZWCAD.ZCAD_COLOR.zcRed

                kol_p_R = kol_p_R + 1
            Next
        Else

            For i = 0 To index_max - 3 Step 3

                tw1(0) = xx4(i)
                tw1(1) = xx4(i + 1)

                tw2(0) = xx4(i + 3)
                tw2(1) = xx4(i + 4)


                l1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                l1.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                l1.color = ZWCAD.ZCAD_COLOR.zcRed
                kol_p_R = kol_p_R + 1

            Next

        End If
1235:

        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds


    End Sub

    ''' <summary>
    ''' Collects the red surface from "KrasnyeOtmetki": circle centres and both ends of every line.
    ''' It removes near-duplicates, draws a red mark for each point it keeps, and writes Final.node
    ''' and Red.pnt in a single pass.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        ' На каждой точке Красной поверхности запоминается отметка

        Me.Opacity = 0.5

        Dim mspace As ZWCAD.ZcadModelSpace
        Dim el As Object
        mspace = ThisDrawing.ModelSpace
        Dim kk2
        kk2 = 0
        Button17.Text = "Идет обработка!"
        Button17.Enabled = False
        kk2 = 0
        Dim J1
        For Each el In mspace
            On Error Resume Next
            If el.Layer <> "KrasnyeOtmetki" Then GoTo 1

            If IsNothing(el.Layer) = True Then GoTo 22 ' при отключении слоя р.Red возникает ничего, -вываливался
            If el.ObjectName = "AcDbCircle" Then

                xxN = el.center

                ' A circle centred exactly at the origin is skipped, because zero x and y are the
                ' removal mark used later.
                If Math.Abs(xxN(0)) + Math.Abs(xxN(1)) = 0 Then GoTo 22
                allpoints(kk2 * 4) = xxN(0)
                allpoints(kk2 * 4 + 1) = xxN(1)

                allpoints(kk2 * 4 + 2) = xxN(2)
                allpoints(kk2 * 4 + 3) = xxN(2)
                kk2 = kk2 + 1
            End If
22:
            If el.ObjectName = "AcDbLine" Then

                el.Update()

                ' Both ends of every segment are stored. Neighbouring segments share ends, so for
                ' segments A-B and B-C four points are stored, B is found twice, and three points
                ' survive the duplicate pass below.
                xxN = el.endPoint ' конечные точки
                xxK = el.startPoint ' начальные точки

                If Err.Number <> 0 Then GoTo 1

                allpoints(kk2 * 4) = xxN(0)
                allpoints(kk2 * 4 + 1) = xxN(1)

                allpoints(kk2 * 4 + 2) = xxN(2)
                allpoints(kk2 * 4 + 3) = xxN(2)
                kk2 = kk2 + 1


                allpoints(kk2 * 4) = xxK(0)
                allpoints(kk2 * 4 + 1) = xxK(1)

                allpoints(kk2 * 4 + 2) = xxK(2)
                allpoints(kk2 * 4 + 3) = xxK(2)
                kk2 = kk2 + 1

            End If

1:
            Err.Clear()
        Next

        ' Очистка одинаковых точек

        For i = 0 To kk2 - 1
            For j = i + 1 To kk2
                If Math.Abs(allpoints(i * 4) - allpoints(j * 4)) + Math.Abs(allpoints(i * 4 + 1) - allpoints(j * 4 + 1)) > 0.01 Then GoTo 909
                allpoints(j * 4) = 0
                allpoints(j * 4 + 1) = 0
909:
            Next
        Next

        J1 = 0

        For i = 0 To kk2 - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then GoTo 9999
            J1 = J1 + 1
9999:
        Next

        ' The kept points are drawn on the black mark layer in red, so the mark layer shows what
        ' was saved.
        Call Sloi_Active("Извлечённые_отметки")

        layerObj.color = ZwCAD.ZcColor.zcRed
        layerObj.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt020

        FileOpen(5, FolderWork & "\Final.node", OpenMode.Output)
        '************************** КРАСНАЯ ЗЕМЛЯ *******************
        Print(5, J1, 2, 0, 0, vbCrLf)

        ' Запись в файл- координаты за вычетом точек имеющих одинаковые координаты
        FileOpen(4, DirR & "Red.pnt", OpenMode.Output)
        Print(4, J1, vbCrLf)
        J1 = 0
        For i = 0 To kk2 - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) <> 0 Then

                Print(4, J1, allpoints(i * 4), allpoints(i * 4 + 1), allpoints(i * 4 + 2), vbCrLf)

                ' Both files are written inside the same loop with the same index J1, so line n in
                ' Red.pnt and line n in Final.node match.
                Print(5, J1, allpoints(i * 4), allpoints(i * 4 + 1), vbCrLf)
                tw1(0) = allpoints(i * 4)
                tw1(1) = allpoints(i * 4 + 1)
                tw1(2) = allpoints(i * 4 + 2)

                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
                Circus.color = ZWCAD.ZCAD_COLOR.zcRed
                Circus.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt020
                Circus.Update()
                Dim str = String.Format("{0:n2}", tw1(2))

                QText = ThisDrawing.ModelSpace.AddText(str, tw1, 0.2)
                QText.color = ZWCAD.ZCAD_COLOR.zcRed
                QText.Update()
                J1 = J1 + 1
            End If
        Next

        FileClose(4)
        FileClose(5)

        MsgBox("Cохранены oтметки красной поверхности в количестве " & J1 & "  штук")
        Me.Opacity = 1
        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД!"
        Button17.Enabled = True

        ' Enables red triangulation only after Final.node has been written from red points.
        Button32.Enabled = True

    End Sub

    Private Sub Button32_Click(sender As Object, e As EventArgs) Handles Button32.Click
        ChDir(FolderWork)
        Stroka = FolderWork & "\triangulation2.exe -PQ final"
        Shell(Stroka, AppWinStyle.NormalFocus)
        ChDir(Disk)
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click

        ' Runs Load_Surface and activates "trian_Red" before Trio reads "Red.fac". The TextBox5
        ' value is squared in the same way as in Button3.
        Call Load_Surface()
        Call Sloi_Active("trian_Red")

        Me.Opacity = 0.5

        Button18.Text = "Идет обработка!"
        Button18.Enabled = False

        Trio("Red.fac")
        Ris_Surface_red(Val(TextBox5.Text) ^ 2) ' построение триангуляции красной поверхности
        Button18.Text = "Показать триангуляцию красной поверхности"
        Button18.Enabled = True
        Me.Opacity = 1
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)

    End Sub

    Private Sub Button25_Click(sender As Object, e As EventArgs)
        ' удаление треугольников
        Dim i
        Dim mspace As ZWCAD.ZcadModelSpace
        Dim el As Object
        mspace = ThisDrawing.ModelSpace
        For Each el In mspace
            If el.Layer = "trian" Then
                el.Delete()
            End If
        Next
        For Each el In mspace
            If el.Layer = "trian_Red" Then
                el.Delete()
            End If
        Next
        Dim l = ThisDrawing.Layers.Count
        For i = 1 To ThisDrawing.Layers.Count()
            If ThisDrawing.Layers.Item(i - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = False
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' On exit, deletes both triangulation layers, passes hd to ACloseDevice3 and keeps its return
    ''' value in Result, and then closes the form.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        ' выход из программы
        ' удаление треугольников
        Dim mspace As ZWCAD.ZcadModelSpace
        Dim el As Object
        mspace = ThisDrawing.ModelSpace
        For Each el In mspace
            If el.Layer = "trian" Then
                el.Delete()
            End If
        Next
        For Each el In mspace
            If el.Layer = "trian_Red" Then
                el.Delete()
            End If
        Next

        MyBase.Finalize()
        Result = ACloseDevice3(hd)


        Me.Close()
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        ' удаление  отметок
        Dim i_esc As Object
        ' Red counterpart of Button4: after confirmation it deletes the red marks and the red
        ' triangles, and Red.pnt stays on disk.
        If Dir(DirR & "Red.pnt") <> "" Then
            i_esc = MsgBox("Удалить информацию по отметкам красной земли, накопленной при работе данной программы?", vbYesNo + vbInformation, "ИНЖКАД")
            If i_esc = vbNo Then
                Exit Sub
            End If
        End If

        Me.Opacity = 0.5
        Button4.Text = "Удаляются отметки!!!"
        Button4.Enabled = False
        Dim mspace As ZWCAD.ZcadModelSpace
        Dim el As Object
        mspace = ThisDrawing.ModelSpace
        For Each el In mspace
            If el.Layer = "KrasnyeOtmetki" Then

                el.Delete()
            End If
        Next

        mspace = ThisDrawing.ModelSpace
        For Each el In mspace
            If el.Layer = "trian_Red" Then

                el.Delete()
            End If
        Next
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        Button4.Text = "Начать сначала"
        Button4.Enabled = True
        Me.Opacity = 1
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        TextBox4.Text = TextBox4.Text + 0.5

    End Sub
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        TextBox4.Text = TextBox4.Text - 0.5

    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click

        ' The text is converted to a number implicitly, so "120" becomes 119.5. Text that cannot
        ' be read as a number raises an exception.
        TextBox2.Text = TextBox2.Text - 0.5

    End Sub
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click

        TextBox2.Text = TextBox2.Text + 0.5

    End Sub

    ''' <summary>
    ''' Same as Button1 but for the red surface. avtomat is not set here, so it keeps the value from
    ''' the last black run.
    ''' </summary>
    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click

        Me.Hide()

        met_surf = "red" ' поверхность красной земли

        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim QLayer2 As ZWCAD.ZcadLayer
        QLayer2 = ThisDrawing.Layers.Add("trian")
        Frm = New frmSurf_ACAD
        Frm.Show()

    End Sub

    ''' <summary>
    ''' Picks a chain of points and gets each point's elevation by calling Klient_Land_Serv with
    ''' 5558 and the point's x and y. The value left in Zz1 becomes Z for a red circle and label.
    ''' </summary>
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click

        Me.Hide()
        On Error GoTo 1

        Dim ig As Integer
        Call Sloi_Active("KrasnyeOtmetki")
        Prompt = vbCr & "Укажите точку на грание." & 1 & "|"
        T2 = ThisDrawing.Utility.GetPoint(, Prompt)

        Dim Zz1, Zz2 As Double
        '*********************** Связь с сервером *************
        Call Klient_Land_Serv(5558, T2(0), T2(1), Zz1, Zz2)


        tw1(0) = T2(0)
        tw1(1) = T2(1)

        tw1(2) = Zz1

        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = ZWCAD.ZCAD_COLOR.zcRed
        Circus.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt020
        Circus.Update()
        Dim str = String.Format("{0:n2}", tw1(2))

        Dim QText As ZwCAD.ZcadText
        QText = ThisDrawing.ModelSpace.AddText(str, tw1, 0.2)
        QText.color = ZWCAD.ZCAD_COLOR.zcRed
        ' Up to 300 more points follow the first one. T2 stays fixed at the first point, so the
        ' rubber band always starts there.
        For ig = 0 To 299

            Prompt = vbCr & "Укажите точку на грание.Окончание- замкните контур в 1-й точке" & ig + 1 & "|"
            T1 = ThisDrawing.Utility.GetPoint(T2, Prompt)

            ' The chain closes when a pick lands within distance 1 of the first point. For
            ' example, an offset of (0.6, 0.6) gives 0.72, which is below 1, so the loop exits.
            If ((T1(0) - T2(0)) ^ 2 + (T1(1) - T2(1)) ^ 2) < 1 Then Exit For
            Call Klient_Land_Serv(5558, T1(0), T1(1), Zz1, Zz2)


            tw1(0) = T1(0)
            tw1(1) = T1(1)

            tw1(2) = Zz1

            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = ZWCAD.ZCAD_COLOR.zcRed
            Circus.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt020
            Circus.Update()
            Dim str1 = String.Format("{0:n2}", tw1(2))

            QText = ThisDrawing.ModelSpace.AddText(str1, tw1, 0.2)
            QText.color = ZWCAD.ZCAD_COLOR.zcRed

        Next

1:


        Me.Show()


        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)

    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        ' удаление треугольников

        Dim mspace As ZWCAD.ZcadModelSpace
        Dim el As Object
        mspace = ThisDrawing.ModelSpace
        For Each el In mspace
            If el.Layer = "trian" Then
                el.Delete()
            End If
        Next
        For Each el In mspace
            If el.Layer = "trian_Red" Then
                el.Delete()
            End If
        Next

        Dim i As Object
        i = ThisDrawing.Layers.Count
        For i = 1 To ThisDrawing.Layers.Count()
            If ThisDrawing.Layers.Item(i - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = False
                Exit For
            End If
        Next
    End Sub

    Private Sub Button25_Click_1(sender As Object, e As EventArgs) Handles Button25.Click
        ThisDrawing.SendCommand("_erase ")
    End Sub

    ''' <summary>
    ''' Rebuilds Red.pnt and Red.fac from the 3D faces on "trian_Red". Each face contributes its
    ''' first three corners as new vertices, so vertices are never shared between faces.
    ''' </summary>
    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        Me.Opacity = 0.5
        Button29.Text = "Идет обработка!"
        Button28.Enabled = False
        Dim kt As Long
        Dim el As Object
        Dim coor() As Double
        Dim mspace As ZWCAD.ZcadModelSpace
        mspace = ThisDrawing.ModelSpace
        KolT = -1
        kt = -1
        Dim i As Long

        For Each el In mspace
            If el.Layer <> "trian_Red" Then GoTo 102

            If el.ObjectName <> "ZwDbFace" Then GoTo 102

            ' After counting, kt is the last vertex index (3 per face minus 1) and KolT is the
            ' last face index. For example, 2 faces give kt = 5 and KolT = 1.
            kt = kt + 3
            KolT = KolT + 1
102:
        Next

        FileOpen(1, DirR & "Red.pnt", OpenMode.Output)
        ' The header holds the last index, not the count. With 2 faces the header is 5 and the
        ' vertex lines are numbered 0 to 5.
        Print(1, Str(kt), vbCrLf)
        kt = -1
        i = 0
        For Each el In mspace
            On Error Resume Next
            If el.Layer <> "trian_Red" Then GoTo 1

            If el.ObjectName <> "ZwDbFace" Then GoTo 1

            ' Coordinates holds the corners as x, y, z groups. Slots 0 to 8 are the first three
            ' corners.
            coor = el.Coordinates
            kt = kt + 1
            Stroka = Str(kt) + " " + Str(coor(0)) + " " + Str(coor(1)) + " " + Str(coor(2))

            Print(1, Stroka, vbCrLf)
            kt = kt + 1
            Stroka = Str(kt) + " " + Str(coor(3)) + " " + Str(coor(4)) + " " + Str(coor(5))

            Print(1, Stroka, vbCrLf)
            kt = kt + 1
            Stroka = Str(kt) + " " + Str(coor(6)) + " " + Str(coor(7)) + " " + Str(coor(8))

            Print(1, Stroka, vbCrLf)
1:
        Next

        FileClose(1)

        FileOpen(2, DirR & "Red.fac", OpenMode.Output)

        Stroka = Str(KolT)
        Print(2, Stroka, vbCrLf)


        kt = -1
        For i = 0 To KolT
            ' Face i refers to vertices 3i, 3i+1 and 3i+2. For example, face 1 uses 3, 4 and 5,
            ' which matches the order written above.
            Stroka = Str(i) + " " + Str(kt + 1) + " " + Str(kt + 2) + " " + Str(kt + 3)
            Print(2, Stroka, vbCrLf)

            kt = kt + 3


        Next


        FileClose(2)
999:
        Button29.Text = "Сформировать модель поверхности"
        Button28.Enabled = True
        Me.Opacity = 1


    End Sub

    ''' <summary>
    ''' Reads red1.pnt as groups of index, x, y and z into allpoints. It then writes Final.node and
    ''' Red.pnt, draws red marks, and starts triangulation, with no duplicate removal.
    ''' </summary>
    Private Sub Button30_Click(sender As Object, e As EventArgs)
        ' Считывание данных с диска в массив allpoints

        Dim Kol_v_n As Integer
        Dim hubin As Double
        FileOpen(6, DirR & "red1.pnt", OpenMode.Input)
        Dim kk = -1
        Do While Not EOF(6)
            kk = kk + 1
            On Error GoTo 99
            ' The record index goes into KolT and is overwritten afterwards. Reading stops at end
            ' of file or at the first value that fails to parse.
            Input(6, KolT)
            Input(6, hubin)
            allpoints(kk * 4) = Val(hubin)
            Input(6, hubin)
            allpoints(kk * 4 + 1) = Val(hubin)
            Input(6, hubin)
            allpoints(kk * 4 + 2) = Val(hubin)

        Loop
99:
        ' kk is the index of the last record that was started, so KolT becomes the number of
        ' records read.
        KolT = kk + 1
        MsgBox(Str(kk))
        FileClose(6)
        Dim i As Integer
        For i = 0 To KolT - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) <> 0 Then Kol_v_n = Kol_v_n + 1
        Next

        FileOpen(5, FolderWork & "\Final.node", OpenMode.Output)
        Print(5, Kol_v_n, 2, 0, 0, vbCrLf)

        FileOpen(4, DirR & "Red.pnt", OpenMode.Output)
        Print(4, Kol_v_n, vbCrLf)
        Kol_v_n = 0
        For i = 0 To KolT - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) <> 0 Then
                Print(4, Kol_v_n, allpoints(i * 4), allpoints(i * 4 + 1), allpoints(i * 4 + 2), vbCrLf)
                Print(5, Kol_v_n, allpoints(i * 4), allpoints(i * 4 + 1), vbCrLf)
                ' отмечаем точки съема
                tw1(0) = allpoints(i * 4)
                tw1(1) = allpoints(i * 4 + 1)
                tw1(2) = allpoints(i * 4 + 2)

                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
                Circus.color = ZWCAD.ZCAD_COLOR.zcRed
                Circus.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt020
                Circus.Update()
                Dim str = String.Format("{0:n2}", tw1(2))

                QText = ThisDrawing.ModelSpace.AddText(str, tw1, 0.2)
                QText.color = ZWCAD.ZCAD_COLOR.zcRed
                QText.Update()
                Kol_v_n = Kol_v_n + 1
            End If
        Next

        FileClose(4)
        FileClose(5)

        MsgBox("Cохранены oтметки красной поверхности в количестве " & Kol_v_n & "  штук")

        ChDir(FolderWork)
        Stroka = FolderWork & "\triangulation2.exe -PQ final"
        Shell(Stroka, AppWinStyle.NormalFocus)
        ChDir(Disk)
        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД !!!"
        Button17.Enabled = True
        Me.Opacity = 1

    End Sub

    Private Sub Button30_Click_1(sender As Object, e As EventArgs) Handles Button30.Click
        Me.Hide()

        met_surf = "Bl" ' Обработка поверхности черной земли

        ' Manual black-surface mode: it is the same as Button1 except that avtomat is 0.
        avtomat = 0
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim QLayer2 As ZWCAD.ZcadLayer
        QLayer2 = ThisDrawing.Layers.Add("trian")
        Frm = New frmSurf_ACAD
        Frm.Show()

    End Sub

    ''' <summary>
    ''' Second corner of the work window. It depends on T1 from Button33, which is why Button33 is
    ''' the one that enables it.
    ''' </summary>
    Private Sub Button34_Click(sender As Object, e As EventArgs) Handles Button34.Click

        Me.Hide()
        Try
            ' GetPoint draws a rubber band from T1. If the pick fails, the form comes back and no
            ' bounds are changed.
            T2 = ThisDrawing.Utility.GetPoint(T1, "Укажите правый верхний угол")
        Catch ex As Exception
            Me.Show()
            Exit Sub
        End Try

        X_maxG = T2(0)
        Y_maxG = T2(1)
        Button1.Enabled = True
        Button26.Enabled = True
        Button1.BackColor = Color.LightGreen
        Button26.BackColor = Color.LightGreen
        Me.Show()
        TabControl1.Enabled = True
        ' Zooms to the picked rectangle once both corners are known and the surface buttons are
        ' enabled.
        ThisDrawing.Application.ZoomWindow(T1, T2)

    End Sub

    Private Sub Button33_Click(sender As Object, e As EventArgs) Handles Button33.Click
        Me.Hide()
        Try
            ' Stores the lower-left corner in T1 and enables the button for the upper-right
            ' corner.
            T1 = ThisDrawing.Utility.GetPoint(, "Укажите левый нижний угол")
        Catch ex As Exception
            Me.Show()
            Exit Sub
        End Try

        X_minG = T1(0)
        Y_minG = T1(1)
        Button34.Enabled = True
        Button34.BackColor = Color.LightGreen
        Me.Show()
    End Sub
End Class
