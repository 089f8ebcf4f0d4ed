' Draws existing utility networks from a text file into the active drawing, and provides shared
' drawing helpers. RisSuchSet clears the network and project-zone layers through Del_Seti_Su. It
' then reads each record's network name and two 3D endpoints, colours the record through ЦВЕТ and
' adds it as a line. ЦВЕТ, cloi and Sloi_Color pass colours through the shared Color object, and
' Sloi_Color applies it to the shared layerObj, so layerObj must be set first. CleanZert erases
' entities from index SelObj onward, and УкажитеТочку maps a picked point to the nearest stored
' coordinate index.
Imports ZWCAD
Imports EvnoTec.ZaldeLix
Imports System
Imports Z_Vyxod.Massivy
Imports Z_Vyxod.Nastr
Namespace Z_Vyxod
Module Common
    Public polilyne As Zcad3DPolyline
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            ' Re-read on every access, so it follows whichever document is active at that moment.
            Return CType(EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument, ZWCAD.ZcadDocument)
        End Get
    End Property

    Public N_SetiSu As Integer
    Public Sub RisSuchSet()
        Dim i As Object, j As Integer
        Dim copname As String = " "
        Dim di As Double = 0
        ' A failing statement ends the drawing and closes the file.
        On Error GoTo L12
        Del_Seti_Su("Сущ_сети")
        ' A missing file leaves the layers cleared and draws nothing.
        If Dir(DirR & "SetiSu.txt") = "" Then Exit Sub
        nom = FreeFile()
        If Dir(DirR & "SetiSu.txt") = "" Then
        Else
            nom = FreeFile()
            FileOpen(nom, DirR & "SetiSu.txt", OpenMode.Input)
            ' The first line holds a count j. The loop skips j+1 lines and the next read skips one
            ' more, so with j = 2 four lines follow the count before the first record.
            j = (LineInput(nom))
            For i = 0 To j
                Stroka = LineInput(nom)
            Next
            Stroka = LineInput(nom)
            ' Each record spans 20 lines plus one separator: two skipped lines, the name line, the
            ' size, one skipped line, x y z of each endpoint, then nine skipped lines.
            Do While Not EOF(nom)
                Stroka = LineInput(nom)
                LineInput(nom)
                Stroka = LineInput(nom)
                ' Only the first three characters reach ЦВЕТ, which checks one or two of them.
                copname = Mid(Stroka, 1, 3)
                di = LineInput(nom)
                Stroka = LineInput(nom)
                tw1(0) = LineInput(nom)
                tw1(1) = LineInput(nom)
                tw1(2) = LineInput(nom)
                tw2(0) = LineInput(nom)
                tw2(1) = LineInput(nom)
                tw2(2) = LineInput(nom)
                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                ' The last record has no next record's first line to skip.
                If Not EOF(nom) Then Stroka = LineInput(nom)
                ' 23:
                ЦВЕТ(copname)
                ' tw1 and tw2 are shared arrays that each record overwrites before its line is
                ' added.
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color
                If di > 0 And di <= 41 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt005
                If di > 41 And di <= 100 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt015
                If di > 100 And di <= 200 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt030
                If di > 200 And di <= 300 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt050
                If di > 300 And di <= 500 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt060
                If di > 500 And di <= 700 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt070
                If di > 700 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt100
                ' 10:
                lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt020
            Loop
            FileClose(nom)
        End If
L12:
        FileClose(nom)
        Exit Sub
    End Sub
    Public Sub ЦВЕТ(im_n As String)

        ' Blue is kept for unknown prefixes. Later checks win, so a "K2" name turns red and then
        ' orange, and a "W4" name turns red and then green.
        Color.SetRGB(0, 0, 255)
        ' из текста код цвета
        ' B  ВОДОПРОВОД
        If Mid(im_n, 1, 1) = "B" Then Color.SetRGB(0, 0, 255)
        ' К  КИПЯТОК
        If Mid(im_n, 1, 1) = "K" Then Color.SetRGB(255, 0, 0)
        ' K2 КАНАЛИЗАЦИЯ
        If Mid(im_n, 1, 2) = "K2" Then Color.SetRGB(255, 127, 0)
        ' Т  ТЕПЛОВАЯ СЕТЬ
        If Mid(im_n, 1, 1) = "T" Then Color.SetRGB(0, 255, 0)
        ' G  НАРУЖНЫЙ ГВС
        If Mid(im_n, 1, 1) = "G" Then Color.SetRGB(240, 220, 30)
        ' W  ХАРАКТЕРИСТИКА ВОДОПРОВОДА
        If Mid(im_n, 1, 1) = "W" Then Color.SetRGB(255, 0, 0)
        If Mid(im_n, 1, 2) = "W4" Then Color.SetRGB(0, 255, 0)  ' W4  ХОЛОДНОЕ  ВОДОСНАБЖЕНИЕ
    End Sub
    Public Sub Del_Seti_Su(Sss)
        Dim i, ent, cp, shtuk As Object
        For Each ent In ThisDrawing.ModelSpace
            ' Deletes every ModelSpace entity on the project-zone layer or on the given layer.
            If ent.Layer = "ЗонаПроекта" Or ent.Layer = Sss Then
                ent.Delete()
            End If
        Next
        shtuk = ThisDrawing.Layers.Count
        ' Layers are indexed from zero, hence i - 1. Both layers are turned on, the given one
        ' becomes active, and other layers are left as they are.
        For i = 1 To shtuk
            layerObj = ThisDrawing.Layers.Item(i - 1)
            cp = ThisDrawing.Layers.Item(i - 1).Name
            If cp = "ЗонаПроекта" Then layerObj.LayerOn = True
            If cp = Sss Then
                layerObj.LayerOn = True
                ThisDrawing.ActiveLayer = layerObj
            End If
        Next
    End Sub
    ' устанавливает слой активным и включает Сущ_сеть и Зона Проекта
    Public Sub Sloi_Active_Su(Sss)

        Dim i, shtuk, cp As Object
        shtuk = ThisDrawing.Layers.Count
        ' Same layer walk as Del_Seti_Su, without deleting any entities.
        For i = 1 To shtuk
            layerObj = ThisDrawing.Layers.Item(i - 1)
            cp = ThisDrawing.Layers.Item(i - 1).Name
            If cp = "ЗонаПроекта" Then layerObj.LayerOn = True
            If cp = Sss Then
                layerObj.LayerOn = True
                ThisDrawing.ActiveLayer = layerObj
            End If
        Next
    End Sub
    Public Sub cloi(n)
        Sloi_Active(n)
        ЦВЕТ(Names)
        ' A "C" prefix overrides whatever ЦВЕТ chose. The colour stays in Color for the caller to
        ' apply.
        If Mid(Names, 1, 1) = "C" Then Color.SetRGB(255, 0, 190)  ' С   СИСТЕМА
    End Sub
    Public Sub Sloi_Color(Krasnyy As Long, Zelenyy As Long, Goluboy As Long)
        GetSetting("ZaldaTra", "Startup", "VidAcad")
        Color.SetRGB(Krasnyy, Zelenyy, Goluboy)
        ' Applies to whichever layer layerObj last referred to.
        layerObj.TrueColor = Color
    End Sub
    Public Sub CleanZert(n)
        Dim countr As Long, j As Integer
        countr = ThisDrawing.ModelSpace.Count - 1
        ' Runs only when the last ModelSpace index is at least SelObj. Items from index SelObj
        ' through the last are erased.
        If countr - SelObj < 0 Then Exit Sub
        ' With Count 10 and SelObj 7, countr is 9 and the array holds items 7, 8 and 9.
        Dim ent(countr - SelObj) As ZcadEntity
        Stroka = TimeOfDay
        Dim SelectionSs As ZcadSelectionSet
        ' The current time string names the set, which is deleted right after erasing so the name
        ' is released.
        SelectionSs = ThisDrawing.SelectionSets.Add(Stroka)

        For j = 0 To (countr - SelObj)
            ent(j) = ThisDrawing.ModelSpace.Item(CInt(j + SelObj))
        Next j
        SelectionSs.AddItems(ent)
        SelectionSs.Erase()
        SelectionSs.Delete()

    End Sub
    Public Sub УкажитеТочку(ByRef NomER As Integer)

        Dim i, RadiusX As Object

        Prompt = vbCrLf & "Укажите точку  :"
        ' 23  запрос на точку
        tw1 = ThisDrawing.Utility.GetPoint(, Prompt)
        ' Squared distances are compared. Starting at 9999999 means points farther than about 3162
        ' units never match, and NomER keeps its incoming value.
        RadiusX = 9999999
        For i = 0 To Nz

            If RadiusX > ((KoordX(CInt(i)) - tw1(0)) ^ 2 + (KoordY(CInt(i)) - tw1(1)) ^ 2) Then
                NomER = CInt(i)
                RadiusX = ((KoordX(CInt(i)) - tw1(0)) ^ 2 + (KoordY(CInt(i)) - tw1(1)) ^ 2)
                ' Stops at the first point closer than one unit instead of searching on for a
                ' nearer one.
                If RadiusX < 1 Then Exit For
            End If

        Next

    End Sub

End Module
End Namespace
