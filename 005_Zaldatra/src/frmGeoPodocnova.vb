' Collects elevation points from entities in the active AutoCAD drawing, writes them out as node
' and point files, and starts an external triangulation program on them. Button6, Button7 and
' Button8 place black marks on layer "Извлечённые_отметки" as circles whose centre Z is the
' elevation. Button2 reads those circles back, merges near-duplicates and writes Final.node and
' Black.pnt. Button12, Button13 and Button14 draw red contours as lines on "KrasnyeOtmetki", which
' Button17 turns into Red.pnt and Final.node. Button3 and Button18 then call Trio and the surface
' routines, and Button4 clears all four working layers.
Option Strict Off
Option Explicit On
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Microsoft.VisualBasic
Imports autocad = Autodesk.AutoCAD.Interop
Public Class frmGeoPodocnova
    ''' <summary>
    ''' Shared point buffer with four doubles per point: x, y, z, and z again. Point k sits at
    ''' indexes 4k to 4k+3, so the 400001 slots hold at most 100000 points.
    ''' </summary>
    Public allpoints(400000) As Double
    ''' <summary>
    ''' Holds the end point of the line that Button17 is currently reading.
    ''' </summary>
    Private xxN As Object
    ''' <summary>
    ''' Holds the start point of the line that Button17 is currently reading.
    ''' </summary>
    Private xxK As Object
    ''' <summary>
    ''' Holds the most recent marker circle, so its colour and line weight can be set right after it
    ''' is created.
    ''' </summary>
    Private Circus As AcadCircle
    ''' <summary>
    ''' Holds the most recent elevation label, so it can be coloured or rotated after it is created.
    ''' </summary>
    Private QText As AcadText

    ''' <summary>
    ''' Resolved again on every read, so each call works on whichever drawing is active at that
    ''' moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As autocad.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Application. _
                DocumentManager.MdiActiveDocument.AcadDocument
        End Get
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim layerObje As AcadLayer
        Me.Hide()
        ' The "trian" layer is added before frmSurf_ACAD is shown; the form is stored in frm.
        layerObje = ThisDrawing.Layers.Add("trian")
        frm = New frmSurf_ACAD()
        frm.Show()
    End Sub
    Private Sub frmGeoPodocnova_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Nastroyka runs once, when the form first loads.
        Nastroyka()
    End Sub

    'Button2 -ЗАПИСЬ В ФАЙЛ ИНЖКАДА ЧЕРНЫХ ОТМЕТОК
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Object-typed locals run late-bound under Option Strict Off. This lets members such as
        ' center and objectName be read from any model-space entity.
        Dim o As Object, I As Object, j As Object, k1 As Object
        Dim xx As Object, Kol_nod As Object, Kol_final As Object = 0

        ' Resume Next stays on for the whole scan, so an entity without a center is skipped and
        ' does not stop the loop. Err is cleared at m2 after every entity.
        On Error Resume Next
        Kol_nod = 0
        For Each o In ThisDrawing.ModelSpace
            ' Only entities on the layer filled by Button6, Button7 and Button8 are read. Of
            ' those, only circles count, and a circle's centre Z carries the elevation.
            If o.Layer <> "Извлечённые_отметки" Then GoTo m2
            If Not IsNothing(o.Layer) Then
                If o.objectName = "AcDbCircle" Then
                    xx = o.center
                    ' A point is stored only when reading the centre raised no error, so Kol_nod
                    ' counts just the points actually copied.
                    If Err.Number = 0 Then
                        allpoints(Kol_nod * 4) = xx(0)
                        allpoints(Kol_nod * 4 + 1) = xx(1)
                        allpoints(Kol_nod * 4 + 2) = xx(2)
                        allpoints(Kol_nod * 4 + 3) = xx(2)
                        Kol_nod = Kol_nod + 1
                    End If
                End If
            End If
m2:
            Err.Clear()
        Next

        On Error GoTo 9990
        ' With no circles found, the file step is skipped and the message reports Kol_final as 0.
        If Kol_nod = 0 Then GoTo 912

        ' Pairwise merge: a later point is dropped when |dx| + |dy| to an earlier one is 0.01 or
        ' less. For example, (10.000, 5.000) and (10.004, 5.003) give 0.007, so the second point's
        ' x and y are set to 0.
        For I = 0 To Kol_nod - 1 Step 1
            For j = I + 1 To Kol_nod Step 1
                If Math.Abs((allpoints(I * 4) - allpoints(j * 4))) + Math.Abs((allpoints(I * 4 + 1) - allpoints(j * 4 + 1))) > 0.01 Then GoTo 909
                allpoints(j * 4) = 0
                allpoints(j * 4 + 1) = 0
909:
            Next j
        Next I

        'расчёт Kol_final - числа уникальных точек
        Kol_final = 0
        ' A point counts as removed whenever x and y are both 0. Every pass below must use this same test so
        ' the count and the indexes stay in step.
        For I = 0 To Kol_nod - 1 Step 1
            ' The count is written first because the header line of each file needs it before the
            ' points are listed.
            If Math.Abs(allpoints(I * 4)) + Math.Abs(allpoints(I * 4 + 1)) <> 0 Then Kol_final = Kol_final + 1
9999:
        Next I

        'запись в файл Final.node - Программе триангуляции
        FileOpen(5, FolderWork & "\" & "Final.node", OpenMode.Output)
        ' The header holds the unique-point count followed by 2, 0, 0. Each following line holds a
        ' new index from 0 and the x and y of a kept point.
        Print(5, Kol_final, 2, 0, 0, BkPs)
        Kol_final = 0
        For j = 0 To Kol_nod - 1 Step 1
            If Math.Abs(allpoints(j * 4)) + Math.Abs(allpoints(j * 4 + 1)) <> 0 Then
                Print(5, Kol_final, allpoints(j * 4), allpoints(j * 4 + 1), BkPs)
                Kol_final = Kol_final + 1
            End If
        Next j
        'закрытие файла
        FileClose(5)

        'запись в файл DirR/Black.PNT (пхт-ные точки черной поверхности)
        FileOpen(4, DirR & "Black.pnt", OpenMode.Output)
        ' Black.pnt lists the same kept points in the same order with the same indexes, and adds z
        ' on each line.
        Print(4, Kol_final, BkPs)
        Kol_final = 0
        For k1 = 0 To Kol_nod - 1 Step 1
            If Math.Abs(allpoints(k1 * 4)) + Math.Abs(allpoints(k1 * 4 + 1)) <> 0 Then
                Print(4, Kol_final, allpoints(k1 * 4), allpoints(k1 * 4 + 1), allpoints(k1 * 4 + 2), BkPs)
                Kol_final = Kol_final + 1
            End If
        Next k1
        'закрытие файла
        FileClose(4)
        'Выдача сообщения о выполнении
912:
        ' Kol_final now holds the number of points written, because it was counted up again in the
        ' last write loop.
        MsgBox("Cчитаны и сохранены oтметки поверхности в количестве " & Kol_final & "  штук")
        ' The drawing is saved and the triangulation started only when more than five points were
        ' written.
        If Kol_final > 5 Then
            'Сохранение чертежа подосновы под именем "Подоснова.dwg"
            ThisDrawing.SaveAs(DirR & "Подоснова.dwg")
            'Запуск программы триангуляции
            ChDir(FolderWork)
            ' The executable path is quoted so a folder with spaces still resolves. The "final"
            ' argument matches the Final.node name written above.
            Stroka = Chr(34) & FolderWork & "\" & "triangulation2.exe" & Chr(34) & " -" & "PQ" & " final"
            ' Shell does not wait for the process to finish, so its output may not exist yet when
            ' control returns here.
            Shell(Stroka, 1, False)
            ChDir(Disk)
        End If
        Exit Sub
9990:
        FileClose(4)
        FileClose(5)
        MsgBox(Err.Description)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Button3 is meant to follow Button2's triangulation run; it reads the result through Trio
        ' using the black facet file name.
        Call Trio("Black.fac")           ' Строит триангуляцию, заодно пишет файл facli.in
        ' The text box value is squared through implicit conversion under Option Strict Off; for
        ' example, "5" gives 25.
        Ris_Surface(TextBox1.Text * TextBox1.Text)   ' Прорежает строит поверхности

        ThisDrawing.Regen(Common.AcRegenType.acAllViewports)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Each pass walks the whole model space and deletes entities on one layer, in this order:
        ' "trian_Red", "trian", "Извлечённые_отметки", "KrasnyeOtmetki".
        Dim objectObj As Common.AcadEntity
        For Each objectObj In ThisDrawing.ModelSpace
            If objectObj.Layer = "trian_Red" Then
                objectObj.Delete()
            End If
        Next


        For Each objectObj In ThisDrawing.ModelSpace
            If objectObj.Layer = "trian" Then
                objectObj.Delete()
            End If
        Next

        For Each objectObj In ThisDrawing.ModelSpace
            If objectObj.Layer = "Извлечённые_отметки" Then
                objectObj.Delete()
            End If
        Next

        For Each objectObj In ThisDrawing.ModelSpace
            If objectObj.Layer = "KrasnyeOtmetki" Then
                objectObj.Delete()
            End If
        Next
        ThisDrawing.Regen(Common.AcRegenType.acAllViewports)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Hide()
    End Sub

    'Button6 - поиск черных отметок указанного слоя
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Dim entityO As Object, k As Object
        Dim I3 As Object
        Dim myObject As Common.AcadEntity
        Dim xx() As Double, Nn As Object, ElevationOb As Object
        Dim ispis As String
        ' Kol_p_R counts the markers placed by this scan, starting from zero on each click.
        Kol_p_R = 0
        Me.Hide()
        ' Resume Next means a cancelled pick or an entity without Coordinates or Elevation does
        ' not stop the handler. The code still runs on to 1234 and shows the form again.
        On Error Resume Next

        'найти слой, если доступен
        Sloi_Active("Извлечённые_отметки")

        'РЕЖИМ ОКРАСКИ НОВ. СЛОЯ
        layerObj.Color = 6              'magenta
        ' The layer style is set on layerObj after Sloi_Active for the marks layer has run.
        layerObj.Lineweight = 40
        Dim IntObject As Object
        Dim sTypeObject As Object
        sTypeObject = ""
        entityO = ThisDrawing
        ' Only the layer of the picked entity is used; the scan below then marks every polyline on
        ' that layer, not just the one picked.
        ThisDrawing.Utility.GetEntity(entityO, sTypeObject, " Укажите черную горизонталь")

        sloi_name = entityO.Layer
        ElevationOb = entityO.Elevation

        xx = entityO.Coordinates
        entityO.Update()

        Nn = UBound(xx)
        IntObject = entityO.ObjectName

        ' Every model-space entity on the picked layer whose object name contains "Polyline" is
        ' marked.
        For Each myObject In ThisDrawing.ModelSpace
            If myObject.Layer <> sloi_name Then GoTo M1

            I3 = InStr(1, myObject.ObjectName, "Polyline")

            If I3 = 0 Then GoTo M1

            ElevationOb = myObject.Elevation
            xx = myObject.Coordinates
            myObject.Update()

            Nn = UBound(xx)

            ' An AcDbPolyline gives flat x,y pairs, and its Z comes from Elevation. Other
            ' polylines give x,y,z triples.
            If myObject.ObjectName = "AcDbPolyline" Then
                ' A lightweight polyline at elevation 0 is skipped as a whole, because it has no
                ' height to mark.
                If ElevationOb = 0 Then GoTo M1
                tw1(2) = ElevationOb

                ' For example, 3 vertices give 6 coordinates, UBound 5, so k takes 0, 2, 4, and
                ' each vertex gets a circle and a label.
                For k = 0 To Nn Step 2
                    tw1(0) = xx(k)
                    tw1(1) = xx(k + 1)

                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = 5

                    ispis = String.Format("{0:n2}", ElevationOb)
                    ' The label is placed 0.5 units to the right of the circle centre, at the same
                    ' Z.
                    tw1(0) = tw1(0) + 0.5

                    QText = ThisDrawing.ModelSpace.AddText(ispis, tw1, 1.0)

                    Kol_p_R = Kol_p_R + 1
                Next
            Else
                ' The upper bound Nn-2 makes k+2 the last index read; for example, 9 coordinates
                ' give k = 0, 3, 6.
                For k = 0 To Nn - 2 Step 3

                    tw1(0) = xx(k)
                    tw1(1) = xx(k + 1)
                    tw1(2) = xx(k + 2)
                    ' A vertex with Z 0 takes the polyline's Elevation instead. If that is also 0,
                    ' the jump to M1 abandons the rest of this polyline.
                    If tw1(2) = 0 Then tw1(2) = ElevationOb
                    If tw1(2) = 0 Then GoTo M1

                    'далее черные горизонтали
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = 5

                    tw1(0) = tw1(0) + 0.5
                    Kol_p_R = Kol_p_R + 1
                Next
            End If

M1:
        Next
1234:   Me.Show()
        'Выход
        Exit Sub
9999:   Me.Show()
        ThisDrawing.Regen(AcRegenType.acAllViewports)
    End Sub

    'Button7 - указать отметку (маркер) на чертеже
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        Sloi_Active("Извлечённые_отметки")

        'РЕЖИМ ОКРАСКИ НОВ. СЛОЯ
        layerObj.Color = 6              'magenta
        layerObj.Lineweight = 40
        Dim T2, dZ, zerodz
        ' The elevation typed in TextBox2 must lie between the bounds in TextBox9 and TextBox10,
        ' or the handler stops before hiding the form.
        dZ = Val(TextBox2.Text)

        If dZ < CDbl(TextBox9.Text) Or dZ > CDbl(TextBox10.Text) Then T2 = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", , "ИНЖКАД") : Exit Sub
        Me.Hide()

        ' Any error jumps to 9913, which shows the form again and ends the handler.
        On Error GoTo 9913
        zerodz = 1.0#
10:
        'Задать 1-ю точку
        Prompt = vbCrLf & "Укажите точку :"
        ' The handler keeps asking for points until GetPoint raises an error, for example when the
        ' pick is cancelled.
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        tw1(2) = Val(TextBox2.Text)

        ' Each picked point becomes a circle at the typed elevation, with the typed text as its
        ' label 0.5 units to the right.
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
        Circus.color = 5

        tw1(0) = T1(0) + 0.5
        QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 1.0)

        Kol_p_B = Kol_p_B + 1

        ' Jumps back to ask for the next point.
        GoTo 10
9913:   Me.Show()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        'Button8 - указать черную горизонталь с отметкой, заданной в окне

        Dim dZ, K, K1
        Dim xxs() As Double, Myobjectb As Object
        Dim xx1, sm3 As Object, I1a As String
        ' A blank or non-numeric entry gives 0 through Val, which is refused on the next line.
        dZ = Val(TextBox2.Text)
        If dZ = 0 Then I1a = MsgBox("Внимание!Задайте отметку черной горизонтали в окне", , "ИНЖКАД") : Exit Sub

        If dZ < CDbl(TextBox9.Text) Or dZ > CDbl(TextBox10.Text) Then I1a = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", , "ИНЖКАД") : Exit Sub
        ' Kol_p_B is reset here, while the loops below count into Kol_p_R.
        Kol_p_B = 0
        Me.Hide()
        On Error Resume Next

        Sloi_Active("Извлечённые_отметки")

        'РЕЖИМ ОКРАСКИ НОВ. СЛОЯ
        layerObj.Color = 6              'magenta
        layerObj.Lineweight = 40
        Myobjectb = ThisDrawing
        sm3 = ""
        ' Only the single picked entity is marked. Its own Z values are ignored, and every vertex
        ' gets the elevation from TextBox2.
        ThisDrawing.Utility.GetEntity(Myobjectb, sm3, " Укажите черную горизонталь")
        ' An entity whose object name lacks "Polyline" jumps to 1234, so the form is shown again
        ' and nothing is drawn.
        I1a = InStr(1, Myobjectb.ObjectName, "Polyline")
        If I1a = 0 Then GoTo 1234

        xxs = Myobjectb.Coordinates
        Myobjectb.Update()
        xx1 = UBound(xxs)

        ' sozdanie z svoistva cherti
        tw1(2) = dZ
        ' Pairs are read for AcDbPolyline and triples otherwise, as in Button6. Here the loop
        ' bound is xx1 itself for both steps.
        If Myobjectb.ObjectName = "AcDbPolyline" Then
            For K1 = 0 To xx1 Step 2
                tw1(0) = xxs(K1)
                tw1(1) = xxs(K1 + 1)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.color = 5
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 1.0)
                Kol_p_R = Kol_p_R + 1
            Next K1

        Else
            For K = 0 To xx1 Step 3
                tw1(0) = xxs(K)
                tw1(1) = xxs(K + 1)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.color = 5
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 1.0)
                Kol_p_R = Kol_p_R + 1
            Next K
        End If
1234:   Me.Show()
        'Выход
        Exit Sub
9999:   Me.Show()
        ThisDrawing.Regen(AcRegenType.acAllViewports)
    End Sub
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        'Button12 -ЗАДАТЬ ПОЛИЛИНИЕЙ КРАС. КОНТУР(ы) на чертеже 
        Dim entityOb As Object, k As Object
        Dim I3 As Object, myObject As Object, Line1 As AcadLine
        ' Kol_p_R counts the red segments drawn in this run.
        Kol_p_R = 0
        Me.Hide()
        On Error GoTo 9999

        'найти слой, если доступен
        Sloi_Active("KrasnyeOtmetki")

        'РЕЖИМ ОКРАСКИ НОВ. СЛОЯ
        layerObj.Color = 6              'magenta
        layerObj.Lineweight = 40
        Dim Nslay, IntObject As Object
        Dim sTypeObject As Object
        ' Nslay, IntObject and the first Coordinates read are not used later; the picked entity
        ' only supplies sloi_name.
        Nslay = ThisDrawing.Layers.Count
        sTypeObject = " "
        entityOb = ThisDrawing
        ThisDrawing.Utility.GetEntity(entityOb, sTypeObject, " Укажите красную горизонталь")

        Dim xx() As Double, Nn3 As Object, ElevationOb As Object

        sloi_name = entityOb.Layer
        ElevationOb = entityOb.Elevation

        xx = entityOb.Coordinates
        entityOb.Update()
        Nn3 = UBound(xx)

        IntObject = entityOb.ObjectName

        ' Every polyline on the picked layer is redrawn as separate red lines with line weight 40,
        ' one line per pair of consecutive vertices.
        For Each myObject In ThisDrawing.ModelSpace
            If myObject.Layer <> sloi_name Then GoTo M1
            I3 = InStr(1, myObject.ObjectName, "Polyline")
            If I3 = 0 Then GoTo M1

            ElevationOb = myObject.Elevation
            xx = myObject.Coordinates
            myObject.Update()
            Nn3 = UBound(xx)

            If myObject.ObjectName = "AcDbPolyline" Then
                ' A lightweight polyline whose elevation lies outside the TextBox9 to TextBox10
                ' range is skipped whole.
                If ElevationOb < CDbl(TextBox9.Text) Or ElevationOb > CDbl(TextBox10.Text) Then GoTo M1
                tw1(2) = ElevationOb
                tw2(2) = ElevationOb

                ' For example, 3 vertices give UBound 5, so k takes 0 and 2 and draws two
                ' segments.
                For k = 0 To Nn3 - 2 Step 2
                    tw1(0) = xx(k)
                    tw1(1) = xx(k + 1)
                    tw2(0) = xx(k + 2)
                    tw2(1) = xx(k + 3)

                    Line1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Line1.Lineweight = 40
                    Line1.color = 1

                    Kol_p_R = Kol_p_R + 1
                Next
            Else
                ' For example, 3 vertices give UBound 8, so k takes 0 and 3 and draws two
                ' segments, reading up to index k+5.
                For k = 0 To Nn3 - 3 Step 3
                    tw1(0) = xx(k)
                    tw1(1) = xx(k + 1)
                    tw1(2) = xx(k + 2)
                    tw2(0) = xx(k + 3)
                    tw2(1) = xx(k + 4)
                    tw2(2) = xx(k + 5)
                    ' A zero Z at either end falls back to Elevation. If that is also 0, the rest
                    ' of this polyline is skipped.
                    If tw1(2) = 0 Then tw1(2) = ElevationOb
                    If tw1(2) = 0 Then GoTo M1
                    If tw2(2) = 0 Then tw2(2) = ElevationOb
                    If tw2(2) = 0 Then GoTo M1

                    Line1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Line1.Lineweight = 40
                    Line1.color = 1

                    Kol_p_R = Kol_p_R + 1
                Next
            End If

M1:
        Next
1234:   Me.Show()
        'Выход
        Exit Sub
9999:   Me.Show()
        ThisDrawing.Regen(AcRegenType.acAllViewports)
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' Under Option Strict Off the text is converted to a number, 0.1 is added, and the result
        ' goes back as text; for example, "120.3" becomes 120.4.
        TextBox4.Text = TextBox4.Text + 0.1
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' Same conversion as Button15, but subtracting 0.1.
        TextBox4.Text = TextBox4.Text - 0.1
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        'Button14 - задать красную горизонталь отрезком с отрисовкой надписи
        'найти слой, если доступен
        Sloi_Active("KrasnyeOtmetki")

        'РЕЖИМ ОКРАСКИ НОВ. СЛОЯ
        layerObj.Color = 6              'magenta
        layerObj.Lineweight = 40
        Dim Otvet As String, dZ, ugol As Object, Line1 As AcadLine

        ' Val turns a blank or non-numeric entry into 0, which is refused below.
        tw1(2) = Val(TextBox4.Text)
        If tw1(2) = 0 Then Otvet = MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", , "ИНЖКАД") : Exit Sub

        Me.Hide()

        On Error GoTo 9999

        ' Both ends of every segment take the same Z from TextBox4, so every segment drawn here
        ' lies flat at that elevation.
        tw1(2) = TextBox4.Text
        tw2(2) = TextBox4.Text
        Prompt = vbCrLf & "Задайте отрезками красную горизонталь "
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
10:
        ' Each new point is picked with a rubber band from the previous point. The loop ends only
        ' when GetPoint raises, which jumps to 9999.
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        tw2(0) = T2(0)
        tw2(1) = T2(1)
        Line1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        Line1.Lineweight = 40
        Line1.color = 1

        ' The line's angle is used below to turn the label so it runs along the segment.
        ugol = Line1.Angle

        ' The label is anchored at the segment midpoint.
        tw3(0) = (tw1(0) + tw2(0)) * 0.5
        tw3(1) = (tw1(1) + tw2(1)) * 0.5

        dZ = Val(TextBox4.Text)
        Dim nskpnt
        ' The label shows only the hundredths when there is a fraction. For example, 120.35 gives
        ' about 35 and the label "35", while 120 gives 0 and the label "120.00".
        nskpnt = (dZ - Int(dZ)) * 100
        If nskpnt = 0 Then Stroka = Format(dZ, "####0.00")
        If nskpnt <> 0 Then Stroka = Format(nskpnt, "####0")
        QText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 1.0)
        QText.color = 1
        ' The text is rotated about its insertion point, so it stays on the midpoint.
        QText.Rotate(tw3, ugol)
        ThisDrawing.Regen(AcRegenType.acAllViewports)

        ' The last point becomes the start of the next segment, so the segments chain into one
        ' contour.
        T1 = T2
        GoTo 10
9999:   Me.Show()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        'Button13 - задать красную горизонталь 2D полилинией
        Dim dZ, K1, K2 As Object
        Dim xxs() As Double, Myobjectb As Object, I1a, sm3, Nn3 As Object
        Dim Line1 As AcadLine
        ' Like Button14, the elevation comes from TextBox4, and 0 or a non-numeric entry is
        ' refused.
        dZ = Val(TextBox4.Text)
        If dZ = 0 Then I1a = MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", , "ИНЖКАД") : Exit Sub

        Kol_p_R = 0
        Me.Hide()

        On Error GoTo 9999
        'найти слой, если доступен
        Sloi_Active("KrasnyeOtmetki")

        'РЕЖИМ ОКРАСКИ НОВ. СЛОЯ
        layerObj.Color = 6              'magenta
        layerObj.Lineweight = 40

        sm3 = " "
        Myobjectb = ThisDrawing
        ThisDrawing.Utility.GetEntity(Myobjectb, sm3, " Укажите красную горизонталь")
        I1a = InStr(1, Myobjectb.ObjectName, "Polyline")

        If I1a = 0 Then GoTo 1234
        xxs = Myobjectb.Coordinates
        Myobjectb.Update()
        Nn3 = UBound(xxs)
        ' Every segment takes the typed elevation, whatever Z the polyline itself holds.
        tw1(2) = dZ
        tw2(2) = dZ
        ' Consecutive vertices are joined with red lines: pairs for AcDbPolyline, triples
        ' otherwise, with the same bounds as Button12.
        If Myobjectb.ObjectName = "AcDbPolyline" Then
            For K1 = 0 To Nn3 - 2 Step 2
                tw1(0) = xxs(K1)
                tw1(1) = xxs(K1 + 1)
                tw2(0) = xxs(K1 + 2)
                tw2(1) = xxs(K1 + 3)
                Line1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                Line1.Lineweight = 40
                Line1.color = 1

                Kol_p_R = Kol_p_R + 1
            Next K1
        Else
            ' Only x and y are read from each triple; Z stays at the typed value set above.
            For K2 = 0 To Nn3 - 3 Step 3
                tw1(0) = xxs(K2)
                tw1(1) = xxs(K2 + 1)
                tw2(0) = xxs(K2 + 3)
                tw2(1) = xxs(K2 + 4)
                Line1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                Line1.Lineweight = 40
                Line1.color = 1

                Kol_p_R = Kol_p_R + 1
            Next K2
        End If

1234:   Me.Show()
        'Выход
        Exit Sub
9999:   Me.Show()
        ThisDrawing.Regen(AcRegenType.acAllViewports)
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        'Button17 -ЗАПИСЬ В ФАЙЛ ИНЖКАДА КРАСНЫХ ОТМЕТОК И ФОРМИРОВАНИЕ СЛОЯ "Извлечённые_отметки"
        Dim o As Object, I As Object, j As Object, k1 As Object
        Dim Kol_nod As Object, Kol_final As Object, zkr As Object
        ' Each line on "KrasnyeOtmetki" adds two points, its end point and then its start point.
        ' This uses two of the 100000 buffer slots per line.
        Kol_nod = 0
        For Each o In ThisDrawing.ModelSpace
            ' Resume Next is set again for each entity, and Err is cleared at m2. An entity that
            ' fails to read is passed over.
            On Error Resume Next
            If o.Layer <> "KrasnyeOtmetki" Then GoTo m2

            ' Only lines count, so contours drawn by Button12, Button13 and Button14 are read here
            ' as separate lines.
            If o.objectName = "AcDbLine" Then
                o.Update()
                ' A point shared by two joined lines is stored twice and is merged by the pass
                ' below.
                xxN = o.endPoint
                xxK = o.startPoint
                If Err.Number = 0 Then
                    allpoints(Kol_nod * 4) = xxN(0)
                    allpoints(Kol_nod * 4 + 1) = xxN(1)
                    allpoints(Kol_nod * 4 + 2) = xxN(2)
                    allpoints(Kol_nod * 4 + 3) = xxN(2)
                    Kol_nod = Kol_nod + 1
                    allpoints(Kol_nod * 4) = xxK(0)
                    allpoints(Kol_nod * 4 + 1) = xxK(1)
                    allpoints(Kol_nod * 4 + 2) = xxK(2)
                    allpoints(Kol_nod * 4 + 3) = xxK(2)
                    Kol_nod = Kol_nod + 1
                End If
            End If
m2:
            Err.Clear()
        Next
        On Error GoTo 9990
        ' Same 0.01 Manhattan merge as Button2, so touching ends of chained segments collapse to
        ' one point.
        For I = 0 To Kol_nod - 1 Step 1
            For j = I + 1 To Kol_nod Step 1
                If Math.Abs((allpoints(I * 4) - allpoints(j * 4))) + Math.Abs((allpoints(I * 4 + 1) - allpoints(j * 4 + 1))) > 0.01 Then GoTo 909
                allpoints(j * 4) = 0
                allpoints(j * 4 + 1) = 0
909:
            Next j
        Next I

        'расчёт Kol_final - числа уникальных точек
        Kol_final = 0
        ' Uses the same nonzero x,y test as the write loop, so the header count matches the number
        ' of lines written.
        For I = 0 To Kol_nod - 1 Step 1
            If Math.Abs(allpoints(I * 4)) + Math.Abs(allpoints(I * 4 + 1)) <> 0 Then Kol_final = Kol_final + 1
9999:
        Next I

        'найти слой, если доступен
        Sloi_Active("Извлечённые_отметки")

        'РЕЖИМ ОКРАСКИ НОВ. СЛОЯ
        layerObj.Color = 1              'red
        layerObj.Lineweight = 20

        'запись в файл Final.node - Программе триангуляции
        FileOpen(5, FolderWork & "\" & "Final.node", OpenMode.Output)
        ' Both files are open at once. Their headers are written first, then each kept point goes
        ' to both in one pass.
        Print(5, Kol_final, 2, 0, 0, BkPs)

        'запись в файл DirR/Red.pnt (пхт-ные точки красной поверхности)
        FileOpen(4, DirR & "Red.pnt", OpenMode.Output)
        Print(4, Kol_final, BkPs)

        Kol_final = 0
        ' Each kept point is also drawn as a red circle of radius 0.3, with its elevation as text
        ' of height 1.5. These entities are added after Sloi_Active for "Извлечённые_отметки" has
        ' run.
        For k1 = 0 To Kol_nod - 1 Step 1
            If Math.Abs(allpoints(k1 * 4)) + Math.Abs(allpoints(k1 * 4 + 1)) <> 0 Then
                Print(4, Kol_final, allpoints(k1 * 4), allpoints(k1 * 4 + 1), allpoints(k1 * 4 + 2), BkPs)

                Print(5, Kol_final, allpoints(k1 * 4), allpoints(k1 * 4 + 1), BkPs)

                tw1(0) = allpoints(k1 * 4)
                tw1(1) = allpoints(k1 * 4 + 1)
                tw1(2) = allpoints(k1 * 4 + 2)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
                Circus.color = 1
                Circus.Lineweight = 20
                Circus.Update()
                ' The elevation is shown with two decimals; for example, 123.456 gives "123.46".
                zkr = Format(allpoints(k1 * 4 + 2), "###0.00")
                QText = ThisDrawing.ModelSpace.AddText(zkr, tw1, 1.5)
                QText.color = 1
                QText.Update()

                Kol_final = Kol_final + 1
            End If
        Next k1
        'закрытие файла
        FileClose(4)
        FileClose(5)
        MsgBox("Cохранены oтметки красной поверхности в количестве " & Kol_final & "  штук")
        ' The drawing is saved and the triangulation started with no minimum point count here.
        ThisDrawing.SaveAs(DirR & "Подоснова.dwg")

        ChDir(FolderWork)
        Stroka = Chr(34) & FolderWork & "\" & "triangulation2.exe" & Chr(34) & " -" & "PQ" & " final"
        Shell(Stroka, 1, False)
        ChDir(Disk)
        Exit Sub
9990:
        FileClose(4)
        FileClose(5)
        MsgBox(Err.Description)
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        ' Runs the same steps as Button3, with the red facet file name, Ris_Surface_red, and the
        ' squared TextBox5 value.
        Call Trio("Red.fac")           ' Строит триангуляцию, заодно пишет файл facli.in
        Ris_Surface_red(TextBox5.Text * TextBox5.Text)   ' Прорежает строит поверхности
        ThisDrawing.Regen(Common.AcRegenType.acAllViewports)
    End Sub

End Class
