' Lays out and edits pipeline routes drawn as 3D polylines in the active drawing, and holds
' commands that only set the shared REgim mode and open a form. State is kept in module-level and
' other global arrays. The route commands read the picked entity into El and the pick point into
' T1. Скелет and TOT fill the numbered point arrays KoordX and KoordY, and their previous-point
' copies KoordXc and KoordYc, with Nz as the running point count. Vertex edits build a new
' polyline from a new coordinate array and delete the old entity rather than editing it in place.
' Option Compare Text makes the layer-name and object-name comparisons below case-insensitive.
Option Compare Text
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.Colors
Imports System.Math  'необходимо подключить в самом начале в коде(!) 
Imports ZWCAD = EvnoTec.ZaldeLix.Interop
Imports System.Transactions      'Transaction Management
Imports System.Drawing.SystemIcons
Imports System.Random
Module Panel
    Public X_Y_k(2000) As Double
    Public N_kol_c As Integer
    ''' <summary>
    ''' Mode name stored by the Pan_ commands before they open a form; for the frmLinex commands it
    ''' is the only thing that tells them apart.
    ''' </summary>
    Public REgim As String
    Public K_sym(20) As Double
    Public n_sym As Integer
    Public N_count, N_count_kon As Long
    Public P
    Public Rezul As String
    Public nom_k As String
    ''' <summary>
    ''' Evaluated on each access, so it follows whichever document is active at that moment,
    ''' returned as its interop document object.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            ThisDrawing = EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Public Sub Pan_Trass()
        Common5.frmTraspol.Show()
    End Sub
    Public Sub Pan_РасставитьКолодцы()
        Dim ThisDrawing, Lnk_idc, UserInput_100, UserInput, Lnk_id, UserInput_T, Lnk_id_old, P
        Dim j As Long = 0, nn As Integer = 0, n2 As Integer = 0, nom_el As Integer = 0, Nomloy As Integer = 0
        Dim Vershina(0) As Integer, Raskry As Double = 0, Razrit As String = Nothing
        Dim Nz_old As Integer = 0, ee As Integer = 0, eee As Integer
        ThisDrawing = Panel.ThisDrawing
        Lnk_idc = Panel.ThisDrawing
        Lnk_id_old = Panel.ThisDrawing
        P = Panel.ThisDrawing

        Call Nastroyka()
        Common5.frmPoit_x.Show()
        Exit Sub
        MsgBox("Повторите, пожалуйста, указание линии", MsgBoxStyle.Information, "ИНЖКАД")
9999:   Exit Sub
    End Sub
    Public Sub Pan_УдалитьКолодцы()
        Dim Vershina As Integer
        Dim dd() As Double, tp() As Double, kk
        Dim i As Long, j2 As Long, j
        ' GetEntity stores the picked entity in El and the pick point in T1; only the point's X
        ' and Y are used to find the nearest vertex.
        ThisDrawing.Utility.GetEntity(El, T1, " Укажите линию ")
        Stroka = El.Layer
        ' Only lines on the layer named in Nastr.Names may be edited, and the match ignores case.
        If Nastr.Names <> Stroka Then
            MsgBox("Пользователь указал линию чужой сети " & Stroka & " ,повторите  ")
            Exit Sub
        End If
        If El.ObjectName = "AcDb3dPolyline" Then
            dd = El.Coordinates
            Dim UB As Long = UBound(dd)
            tw1(0) = T1(0)
            tw1(1) = T1(1)
            ' Nearest-vertex search in plan: kk holds the smallest distance seen so far. Equal
            ' distances pass the test, so among equidistant vertices the last one wins. Vershina
            ' ends as the index of that vertex's X value, a multiple of 3.
            kk = 9999999
            For i = 0 To UB Step 3
                If kk < Sqrt((dd(i) - tw1(0)) ^ 2 + (dd(i + 1) - tw1(1)) ^ 2) Then GoTo 1
                Vershina = i
                kk = Sqrt((dd(i) - tw1(0)) ^ 2 + (dd(i + 1) - tw1(1)) ^ 2)
1:          Next i

            ' Room for one vertex fewer: for 3 vertices UB is 8, so tp gets indices 0 to 5, which
            ' is two vertices.
            j = UB - 3
            ReDim tp(j)

            j = 0
            For j2 = 0 To UB Step 3
                If j2 = Vershina Then GoTo 2
                tp(j) = dd(j2)
                tp(j + 1) = dd(j2 + 1)
                ' Z is written as 0, so the rebuilt line loses the original elevations.
                tp(j + 2) = 0
                j += 3
2:          Next j2
            Dim El2 As ZWCAD.Zcad3DPolyline
            El2 = ThisDrawing.ModelSpace.Add3DPoly(tp)
            El.Delete()
            запись()
        End If
    End Sub
    Public Sub Pan_ВставитьКолодцы()
        Dim Vershina As Integer
        Dim dd() As Double, tp() As Double, kk, flag, j
        Dim i As Long, j2 As Long
        ThisDrawing.Utility.GetEntity(El, T1, " Укажите линию ")
        Dim stroka2 As String = 0
        Dim D1, D2, D3
        If El.ObjectName = "AcDb3dPolyline" Then
            dd = El.Coordinates : El.TrueColor = Color : El.Update()
            Dim UB As Long = UBound(dd)
            tw1(0) = T1(0)
            tw1(1) = T1(1)
            kk = 9999999
            For i = 0 To UB Step 3
                If kk < Sqrt((dd(i) - tw1(0)) ^ 2 + (dd(i + 1) - tw1(1)) ^ 2) Then GoTo 1
                Vershina = i
                kk = Sqrt((dd(i) - tw1(0)) ^ 2 + (dd(i + 1) - tw1(1)) ^ 2)
1:          Next i
            ' flag -1 puts the picked point before the nearest vertex and 1 puts it after. The
            ' first vertex has no segment before it, so the point goes after it.
            flag = -1
            If Vershina <= 0 Then
                flag = 1
                GoTo 10
            End If
            D1 = Sqrt((dd(Vershina - 3) - tw1(0)) ^ 2 + (dd(Vershina - 2) - tw1(1)) ^ 2)
            D2 = Sqrt((dd(Vershina) - tw1(0)) ^ 2 + (dd(Vershina + 1) - tw1(1)) ^ 2)
            D3 = Sqrt((dd(Vershina - 3) - dd(Vershina)) ^ 2 + (dd(Vershina - 2) - dd(Vershina + 1)) ^ 2)
            ' The point counts as lying on the segment from the previous vertex to the nearest one
            ' when D1+D2 is within 0.1 of D3. Example: previous (0,0), nearest (10,0) and pick
            ' (6,0.05) give D1 about 6.0002, D2 about 4.0003 and D3 10, so flag stays -1 and the
            ' point goes between them. A pick at (11,0) gives 11+1-10 = 2, so the point goes after
            ' (10,0).
            If Abs(D3 - D1 - D2) > 0.1 Then flag = 1
10:         ReDim tp(UB + 3)

            j = 0
            For j2 = 0 To UB Step 3
                ' Every vertex other than the nearest one is copied unchanged at label 2.
                If Not j2 = Vershina Then GoTo 2
                If flag = -1 Then
                    tp(j) = tw1(0) : tp(j + 1) = tw1(1) : tp(j + 2) = 0 : j = j + 3
                    tp(j) = dd(j2) : tp(j + 1) = dd(j2 + 1) : tp(j + 2) = 0 : j = j + 3
                Else
                    tp(j) = dd(j2) : tp(j + 1) = dd(j2 + 1) : tp(j + 2) = 0 : j = j + 3
                    tp(j) = tw1(0) : tp(j + 1) = tw1(1) : tp(j + 2) = 0 : j = j + 3
                End If
                GoTo 3
2:              tp(j) = dd(j2) : tp(j + 1) = dd(j2 + 1) : tp(j + 2) = 0 : j = j + 3
3:          Next j2
            El.Delete()
            Dim El2 As ZWCAD.Zcad3DPolyline
            El2 = ThisDrawing.ModelSpace.Add3DPoly(tp)
        End If
    End Sub
    Public Sub Pan_ЗадатьХарТочек()
        Dim i As Integer
        REgim = "ЗадатьХарТочек"
        Чтение_OGraw()
        For i = 1 To Razmer
        Next
        Load_Surface()
        Sloi_Active("СуществующиеСети")
        Common5.frmPoit_x.Show()
    End Sub
    Public Sub Pan_Подключения()
        REgim = "Подключения"
        Call Nastroyka()
        Common5.frmPoit_x.Panel2.top = 600
        Common5.frmPoit_x.Panel2.Left = 5
        Common5.frmPoit_x.Panel1.top = 10
        Common5.frmPoit_x.Panel1.Left = 5
        Common5.frmPoit_x.Panel1.Visible = True
        Common5.frmPoit_x.Show()
    End Sub
    ''' <summary>
    ''' This command and the five after it differ only in the REgim value they store before showing
    ''' frmLinex.
    ''' </summary>
    Public Sub Pan_ДиапазонСечений()
        REgim = "ДиапазонСечений"
        Call Nastroyka()
        frmLinex.Show()
    End Sub
    Public Sub Pan_Грунт()
        REgim = "Грунт"
        Call Nastroyka()
        frmLinex.Show()
    End Sub
    Public Sub Pan_ДорожнаяНагрузка()
        REgim = "ДорожнаяНагрузка"
        Call Nastroyka()
        frmLinex.Show()
    End Sub
    Public Sub Pan_СтесненныеУСловия()
        REgim = "СтесненныеУСловия"
        Call Nastroyka()
        frmLinex.Show()
    End Sub
    Public Sub Pan_Основание()
        REgim = "Основание"
        Call Nastroyka()
        frmLinex.Show()
    End Sub
    Public Sub Pan_Абрис()
        REgim = "Абрис"
        Call Nastroyka()
        frmLinex.Show()
    End Sub
    Public Sub Pan_ВертСкачки()
        Nastroyka()
        OpenPodDwg()
        Names = "C"
        Call cloi(1)
        Nastroyka()
    End Sub
    Public Sub TOT()
        Dim dd()

        ' Vertices are read from a lightweight polyline, with two values per vertex, on the fixed
        ' layer held in col.
        Prompt = vbCrLf & "Укажите точку 1   :" : T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0) : tw1(1) = T1(1)
        Dim qq, bb, t As Long, n As Integer, fg, n2, D_min2, b0
        Dim col, col2 As String, bb0
        n = 0
        col = "V_Красная_RED-CNT-MIN"
        col2 = " "
        Dim T5
        ' Every model-space entity is scanned. Each polyline on that layer overwrites dd, so only
        ' the last one found is used below, while n counts the vertices of all of them.
        For bb = 1 To ThisDrawing.ModelSpace.Count
            Stroka = ThisDrawing.ModelSpace.Item(bb - 1).Layer
            If col <> Stroka Then GoTo 2
            Stroka = ThisDrawing.ModelSpace.Item(bb - 1).Layer
            If col <> Stroka Then GoTo 2
            T5 = ThisDrawing.ModelSpace.Item(bb - 1).ObjectName
            If T5 <> "AcDbPolyline" Then GoTo 2
            dd = CObj(ThisDrawing.ModelSpace.Item(bb - 1)).Coordinates
            t = UBound(dd)
            For qq = 0 To t Step 2
                n += 1
            Next qq
2:      Next bb
        ' If no polyline matches, dd is never set and the command ends.
        If dd Is Nothing Then Exit Sub
        ' n2 becomes the 1-based number of the vertex nearest the picked point; among equidistant
        ' vertices the later one wins.
        fg = 0 : D_min2 = 9999999 : n2 = 0
        For bb = 0 To t Step 2
            fg += 1
            If D_min2 < Sqrt((dd(bb) - tw1(0)) ^ 2 + (dd(bb + 1) - tw1(1)) ^ 2) Then GoTo 1
            n2 = fg
            D_min2 = Sqrt((dd(bb) - tw1(0)) ^ 2 + (dd(bb + 1) - tw1(1)) ^ 2)
1:      Next bb
        b0 = n2
        ' Two values per vertex: 4 vertices give t = 7 and Nz = 4.
        Nz = Int((t + 1) / 2)
        bb0 = 1
        For qq = 0 To t Step 2
            KoordX(bb0) = dd(qq)
            KoordY(bb0) = dd(qq + 1)
            KoordXc(bb0) = KoordX(bb0) : KoordYc(bb0) = KoordY(bb0)
            ' KoordXc and KoordYc hold the previous vertex, so each point carries the start of the
            ' segment that ends at it; the first point refers to itself.
            If bb0 <> 1 Then
                KoordXc(bb0) = KoordX(bb0 - 1)
                KoordYc(bb0) = KoordY(bb0 - 1)
            End If
            bb0 += 1
        Next qq
    End Sub
    ''' <summary>
    ''' Stores one route section from a picked 3D polyline and marks its points. N_l = 1 restarts
    ''' the numbering from 1. N_l = 0 appends to the points already stored and also sets NOMKOL and
    ''' No for the new points.
    ''' </summary>
    Public Sub Скелет(ByVal N_l As Integer)
        Dim i, im, Msg
        Dim D2 As Double
        Dim tp() As Double, dd() As Double
        Dim El_dim As ZWCAD.ZcadDimAngular
        Dim El_Lin As ZWCAD.Zcad3DPolyline
        Dim k As Integer

        ' Resized below to hold every vertex of the line, three values each.
        Dim Baz(700) As Double
        k = 0
        ' Any runtime error jumps to 999 and ends the command without a message.
        On Error GoTo 999
        Dim El As Object = ThisDrawing
        ThisDrawing.Utility.GetEntity(El, T1, " Укажите линию ")
        If El.ObjectName <> "AcDb3dPolyline" Then GoTo 999
1:      dd = El.Coordinates 'массив координат вершин 3D полилинии
        Dim UB As Long = UBound(dd)
        ReDim Baz(UB)
        ' j tracks the index of the last Z value stored in Baz, so the kept vertex count is (j +
        ' 1) \ 3. Example: three vertices with the second 0.05 from the first end with j = 5,
        ' which is two points.
        Dim j As Long = 2
        Baz(0) = dd(0)
        Baz(1) = dd(1)
        Baz(2) = dd(2)
        ' A vertex within 0.1 in plan of the vertex before it is dropped from Baz. The angle check
        ' below still walks dd, including those vertices.
        For i = 3 To UB Step 3
            D2 = Sqrt((dd(i) - dd(i - 3)) ^ 2 + (dd(i + 1) - dd(i - 2)) ^ 2) 'расстояния между вершинами 3D полилинии
            If D2 > 0.1 Then
                Baz(j + 1) = dd(i)
                Baz(j + 2) = dd(i + 1)
                Baz(j + 3) = dd(i + 2)
                j += 3
            End If
        Next
        Stroka = " "
        im = 1
        ' UB = 5 means two vertices, which have no interior angle to check.
        If UB = 5 Then GoTo 99
        For i = 3 To UB - 3 Step 3  'Создаваемые 3Д точки обходим по углу поворота
            tw1(0) = dd(i - 3)  'точка ранее созданная
            tw1(1) = dd(i - 2)
            tw2(0) = dd(i)  'точка находящаяся в процессе идентификации 
            tw2(1) = dd(i + 1)
            tw3(0) = dd(i + 3)  'следующая точка
            tw3(1) = dd(i + 4)
            tw4(0) = (tw1(0) + tw3(0)) / 2	' точка вставки текста 
            tw4(1) = (tw1(1) + tw3(1)) / 2
            ' im is incremented before use, so the first interior vertex is reported as point 2,
            ' matching 1-based vertex numbers.
            im += 1
            ' A temporary angular dimension measures the angle at tw2 between its neighbours. Its
            ' Measurement in radians is converted to degrees (57.29… is 180/π) and truncated by
            ' Int, then the dimension is deleted.
            El_dim = ThisDrawing.ModelSpace.AddDimAngular(tw2, tw1, tw3, tw4)
            Ygolgr = Int(57.29577951308238 * El_dim.Measurement)
            El_dim.Delete()
            Color.SetRGB(255, 0, 0)
            If Ygolgr < 90 Then
                Stroka = Stroka & ": Точка-" & Str(im) & ": угол-" & Str(Ygolgr)
                ' A sharp vertex is marked with a red circle of radius 0.4, a number label and a
                ' solid hatch bounded by a second circle at the same spot.
                Cir = ThisDrawing.ModelSpace.AddCircle(tw2, 0.4) : Cir.TrueColor = Color
                tw4(0) = tw2(0) + 0.21 : tw4(1) = tw2(1) + 0.21
                qText = ThisDrawing.ModelSpace.AddText(Str(im), tw4, 2) : qText.TrueColor = Color : qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
                Dim KoordHatch As Long
                Dim hatchObj As ZWCAD.ZcadHatch
                hatchObj = ThisDrawing.ModelSpace.AddHatch(1, "solid", True)
                Dim outerLoopArray(0) As ZWCAD.ZcadEntity
                outerLoopArray(0) = ThisDrawing.ModelSpace.AddCircle(tw2, 0.4)
                hatchObj.AppendOuterLoop(outerLoopArray)
                hatchObj.TrueColor = Color
            End If
        Next i
        If Stroka = " " Then GoTo 99
        MsgBox(" Углы меньше 90 " & Stroka)
        Msg = MsgBox(" Углы меньше 90 " & Stroka & " Будем изменять положение узлов РУЧКАМИ", MsgBoxStyle.YesNo, "ИНЖКАД")
        ' Yes ends the command so the vertices can be moved by hand; No goes on to store the
        ' section despite the sharp angles.
        If Msg = vbYes Then Exit Sub
99:     If N_l = 1 Then Nz = 0
        Msg = MsgBox("Ранее идентифицировано на участках  " & Str(Nz) & " точек." & vbCrLf & _
                   "Отмечен участок, состоящий из " & Str((j + 1) \ 3) & " точек" & vbCrLf & _
                   "Зафиксировать в ИНЖКАД?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "ИНЖКАД")
        If Msg = vbNo Then Exit Sub   ' НЕТ, переделаем сеть
        N_Ych += 1 'счетчик числа участков
        ' New points go after the Nz already stored: with Nz = 10 and 4 kept vertices, they take
        ' indices 11 to 14 and Nz becomes 14.
        nac = Nz + 1
        Nz += (j + 1) \ 3
        For i = 0 To j Step 3
            If N_l = 0 Then NOMKOL(nac) = " "
            If N_l = 0 Then No(nac) = 1
            KoordX(nac) = Baz(i)
            KoordY(nac) = Baz(i + 1)
            ' The first point of a section refers to itself, so no segment joins it to the
            ' previous section.
            If i = 0 Then
                KoordXc(nac) = KoordX(nac)
                KoordYc(nac) = KoordY(nac)
            Else
                KoordXc(nac) = KoordX(nac - 1)
                KoordYc(nac) = KoordY(nac - 1)
            End If
            Klient_Land_Serv(5558, Baz(i), Baz(i + 1), HAT(nac), h(nac))
            'если фрагменты трубопроводов не в полном объеме - пропускаем
            If i > 0 Then
                ' The length of the segment that ends at point nac is stored under the index of
                ' its start point.
                dl(nac - 1) = Sqrt((KoordX(nac) - KoordXc(nac)) ^ 2 + (KoordY(nac) - KoordYc(nac)) ^ 2) 'длина трубопровода
            End If
            ' The section number times 1000 is added: point 15 in section 2 gets 2015.
            nt(nac) = nac + N_Ych * 1000   'вериний оповый уровень 
            nac += 1
        Next
        ' Only Baz(0) to Baz(j) hold kept vertices; entries beyond j are left unused.
        ReDim tp(j)  'массив для вычерчивания 3д полилинии
        For im = 0 To j
            tp(im) = Baz(im)     'координаты 3д полилинии
        Next
        Color.SetRGB(255, 0, 0)
        ' Unlike the insert and delete commands, this polyline keeps the original Z values of the
        ' kept vertices.
        El_Lin = ThisDrawing.ModelSpace.Add3DPoly(tp)
        El_Lin.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
        El_Lin.TrueColor = Color
        'вычерчивание оси трубопровода
        For i = 1 To Nz
            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)
            Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            Cir.TrueColor = Color
            ' Each label sits 2 units from its point, in a direction given by i * 3 / 180 * Pi0
            ' that changes from one point to the next.
            tw2(0) = tw1(0) + 2 * Math.Cos(i * 3 / 180 * Pi0)
            tw2(1) = tw1(1) + 2 * Math.Sin(i * 3 / 180 * Pi0)
            qText = ThisDrawing.ModelSpace.AddText(Str(i), tw2, 2)
            qText.TrueColor = Color
            qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
            Dim KoordHatch As Long
            Dim hatchObj As ZWCAD.ZcadHatch
            hatchObj = ThisDrawing.ModelSpace.AddHatch(1, "solid", True)
            Dim outerLoopArray(0) As ZWCAD.ZcadEntity
            outerLoopArray(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            hatchObj.AppendOuterLoop(outerLoopArray)
            Color_GEN.SetRGB(255, 0, 0)
            hatchObj.TrueColor = Color
        Next i
        запись()
999:    Exit Sub
    End Sub

End Module
