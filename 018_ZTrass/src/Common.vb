' Rebuilds the existing-network drawing from a text file of line segments, and provides helpers
' for layers, colours, erasing entities and picking the nearest stored point. RisSuchSet first
' clears the target layers through Del_Seti_Su. It then reads each record and, for every segment,
' sets the shared Color through ЦВЕТ before adding a coloured, weighted line to model space. The
' layer routines leave a layer in the shared layerObj, which Sloi_Color then recolours. Option
' Compare Text makes every string comparison here case-insensitive, including layer names and
' colour prefixes.
Option Compare Text

Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports ZWCAD = EvnoTec.ZaldeLix.Interop

Module Common
    ''' <summary>
    ''' Each access fetches the COM document of whichever drawing is active at that moment, so
    ''' switching drawings changes the target.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    Public polilyne As ZWCAD.Zcad3DPolyline

    Public N_SetiSu As Integer


    'Считывание данных из транзитного файла
    Sub RisSuchSet()
        ' A failing read or conversion is skipped and the next statement runs, so a malformed file
        ' yields partial geometry rather than an exception.
        On Error Resume Next
        Dim di As Double
        Dim Ii As Object
        Dim n As Integer
        Dim name_linii, name_linii0 As String
        name_linii = " "
        name_linii0 = " "
        di = 0

        'стираем данные из сущс. сети
        Del_Seti_Su("Сущ_сети")

        If Dir(DirR & "SetiSu.txt") = "" Then Exit Sub

        ' The file is closed later by the literal number 7, so the two must match.
        Nom = 7

        If Dir(DirR & "SetiSu.txt") = "" Then
        Else
            FileOpen(Nom, DirR & "SetiSu.txt", OpenMode.Input)
            ' The first line holds a count n; the loop then discards n + 1 header lines, and one
            ' more line is skipped before the records start.
            n = CType(LineInput(Nom), Integer)
            For Ii = 0 To n
                Stroka = LineInput(Nom)
            Next Ii
            Stroka = LineInput(Nom)
            Do While Not EOF(Nom) ' Цикл до конца файла.
                Stroka = LineInput(Nom)
                name_linii = LineInput(Nom)
                Stroka = LineInput(Nom)
                ' Only the first three characters of this line are kept as the colour code passed
                ' to ЦВЕТ.
                name_linii0 = Mid$(Stroka, 1, 3)
                di = LineInput(Nom)

                Stroka = LineInput(Nom)
                ' Each segment is six coordinate lines (start X, Y, Z, then end X, Y, Z) followed
                ' by two more lines, and the second of these is tested here. The segment list ends
                ' on a "---" line or at end of file.
                Do While Stroka <> "---" AndAlso Not EOF(Nom)
                    tw1(0) = LineInput(Nom)
                    tw1(1) = LineInput(Nom)
                    tw1(2) = LineInput(Nom)
                    tw2(0) = LineInput(Nom)
                    tw2(1) = LineInput(Nom)
                    tw2(2) = LineInput(Nom)
                    Stroka = LineInput(Nom)
23:             ЦВЕТ(name_linii0)      'Цвет слоя

                        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                        lineLi.TrueColor = Color

                        ' Bands include their upper bound: di = 150 falls in 100 < di <= 200 and
                        ' gets zcLnWt030. A di of 0 or less matches no band and keeps the default
                        ' weight.
                        If di > 0 And di <= 41 Then lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt005
                        If di > 41 And di <= 100 Then lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt015
                        If di > 100 And di <= 200 Then lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
                        If di > 200 And di <= 300 Then lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt050
                        If di > 300 And di <= 500 Then lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                        If di > 500 And di <= 700 Then lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt070
                        If di > 700 Then lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt100

                    Stroka = LineInput(Nom)
                Loop
10:
20:
            Loop

            FileClose(7)
        End If
12:
    End Sub

    Sub ЦВЕТ(ByVal im_n As String) 'Цвет слоя
        ' Blue is the fallback for unknown prefixes. Later tests override earlier ones, so "K2"
        ' first matches "K" (red) and ends orange, and "W4" ends green instead of red.
        Color.SetRGB(0, 0, 255)

20:     If Mid$(im_n, 1, 1) = "B" Then Color.SetRGB(0, 0, 255)
        If Mid$(im_n, 1, 1) = "K" Then Color.SetRGB(255, 0, 0)
        If Mid$(im_n, 1, 2) = "K2" Then Color.SetRGB(255, 127, 0)
        If Mid$(im_n, 1, 1) = "T" Then Color.SetRGB(0, 255, 0)
        If Mid$(im_n, 1, 1) = "G" Then Color.SetRGB(240, 220, 30)
        If Mid$(im_n, 1, 1) = "W" Then Color.SetRGB(255, 0, 0)
        If Mid$(im_n, 1, 2) = "W4" Then Color.SetRGB(0, 255, 0)

    End Sub

    'Удаление объектов с заданным слоем
    Sub Del_Seti_Su(ByVal Sss)
        Dim Ij As Object
        ' Entities on "ЗонаПроекта" are erased together with those on the named layer.
        For Each Ij In ThisDrawing.ModelSpace
            If Ij.Layer = "ЗонаПроекта" Or Ij.Layer = Sss Then Ij.Delete()
        Next
        ' Layers is indexed from zero, hence Ij - 1. Both layers are switched on and the named one
        ' becomes current, so new entities land on it.
        For Ij = 1 To ThisDrawing.Layers.Count
            layerObj = ThisDrawing.Layers.Item(Ij - 1)
            Dim LayName As Object = ThisDrawing.Layers.Item(Ij - 1).Name
            If LayName = "ЗонаПроекта" Then layerObj.LayerOn = True
            If LayName = Sss Then
                layerObj.LayerOn = True
                ThisDrawing.ActiveLayer = layerObj
            End If
        Next
    End Sub


    ' Делает выбранный слой активным
    Sub Sloi_Active_Su(ByVal Sss)
        Dim Ij As Object
        Dim LayName As Object
        For Ij = 1 To ThisDrawing.Layers.Count
            layerObj = ThisDrawing.Layers.Item(Ij - 1)
            LayName = ThisDrawing.Layers.Item(Ij - 1).Name
            If LayName = "ЗонаПроекта" Then layerObj.LayerOn = True
            If LayName = Sss Then
                layerObj.LayerOn = True
                ThisDrawing.ActiveLayer = layerObj
            End If
        Next
    End Sub

    ''' <summary>
    ''' The result is left only in the shared Color; a "C" prefix overrides whatever ЦВЕТ chose with
    ''' magenta.
    ''' </summary>
    Sub cloi(ByVal n) 'Создает слой если его нет и включает его
        Sloi_Active(n)
        ЦВЕТ(Names)
        If Mid$(Names, 1, 1) = "C" Then Color.SetRGB(255, 0, 190)
    End Sub

    ' Устанавливает заданный цвет выбранного слоя
    Sub Sloi_Color(ByVal Krasnyy As Long, ByVal Zelenyy As Long, ByVal Goluboy As Long)
        Dim VidAcad As Object
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad", "")
        ' The colour goes to whatever layer layerObj was last set to by an earlier layer routine.
        Color.SetRGB(Krasnyy, Zelenyy, Goluboy)
        layerObj.TrueColor = Color
    End Sub

    'Стирание объектов из сэта   SelObj
    Sub CleanZert(ByVal n) 'Стираем лишние ошибки построение съема
        Dim Ii As Integer, Kol As Long, N1 As Long
        N1 = ThisDrawing.ModelSpace.Count - 1
        ' Erases entities from index SelObj to the last; with Count = 10 and SelObj = 7, indices 7
        ' to 9 go.
        Kol = N1 - SelObj
        If Kol < 0 Then Exit Sub
        ' The array is sized Kol + 1, so indices 0 to Kol hold entities SelObj to N1.
        Dim Vertex(Kol) As ZWCAD.ZcadEntity 'Вершина нашей Area сет из точек
        ' The time of day serves as the selection set's name.
        Stroka = TimeOfDay
        Dim selSet = ThisDrawing.SelectionSets.Add(Stroka)
        For Ii = 0 To N1 - SelObj
            Vertex(Ii) = ThisDrawing.ModelSpace.Item(Ii + SelObj)
        Next
        ' Putting the entities in one set lets them be erased with a single call, and the set is
        ' then removed from the document.
        selSet.AddItems(Vertex)
        selSet.Erase()
        selSet.Delete()
    End Sub

    Public Sub УкажитеТочку(ByRef NomER As Integer)
        Prompt = vbCrLf & "Укажите точку  :"
        tw1 = CType(ThisDrawing.Utility.GetPoint(, Prompt), Double())
        Dim Ris As Object
        ' The threshold is a squared distance; a stored point is taken only if it is strictly
        ' closer than the best found so far.
        Dim RaMax As Object = 9999999.0
        For Ris = 0 To Nz
            ' For example, a pick at (10,10) and a stored point at (12,10) give 4, which beats
            ' 9999999, so NomER becomes that index.
            If RaMax <= (KoordX(Ris) - tw1(0)) ^ 2 + (KoordY(Ris) - tw1(1)) ^ 2 Then Continue For
            NomER = Ris
            RaMax = (KoordX(Ris) - tw1(0)) ^ 2 + (KoordY(Ris) - tw1(1)) ^ 2
            ' A squared distance below 1 counts as a hit and ends the search. If no point beats
            ' the threshold, NomER keeps its incoming value.
            If RaMax < 1 Then Exit For
        Next
    End Sub

End Module
