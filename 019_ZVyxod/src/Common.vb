' Draws existing network lines from a text file into model space, and provides helpers for layers,
' colours, bulk erasing and picking the nearest stored point. RisSuchSet clears and activates its
' target layer through Del_Seti_Su, reads fixed-size records, and draws one line per record.
' Before each line, ЦВЕТ sets the shared Color, and diameter bands choose the lineweight. ЦВЕТ,
' cloi and Sloi_Color all work through the module-level Color object, so it must be set before it
' is assigned to an entity or layer.
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix
Imports ZWCAD


Module Common

    Public polilyne As Zcad3DPolyline
    ''' <summary>
    ''' This resolves the active document on every access, so each routine acts on whichever drawing
    ''' is active when it runs.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Public N_SetiSu As Integer


    Public Sub RisSuchSet()
        Dim strsu As String = " "
        Dim straza As String = " "
        Dim di As Double = 0


        ' Any runtime error, including a non-numeric diameter or a read past the end of the file,
        ' jumps to closing file 7 and leaves the lines already drawn in place.
        On Error GoTo метка12

        ' Entities on "ЗонаПроекта" and "Сущ_сети" are erased first, so a rerun does not duplicate
        ' lines, and "Сущ_сети" becomes current if it exists, so new lines land on it.
        Del_Seti_Su("Сущ_сети")

        If Dir$(DirR & "SetiSu.txt", FileAttribute.Normal) = "" Then Exit Sub
        nom = 7
        Dim i As Object

        If Dir$(DirR & "SetiSu.txt", FileAttribute.Normal) = "" Then Exit Sub
        FileOpen(7, DirR & "SetiSu.txt", OpenMode.Input)
        Dim strt As Integer
        ' The first line is a count of header lines to skip. The loop runs from 0 to strt
        ' inclusive, so strt = 2 skips three lines, and one more is skipped after the loop.
        strt = LineInput(7)
        For i = 0 To strt
            Stroka = LineInput(7)
        Next
        Stroka = LineInput(7)
        ' Each record is 21 lines: name, type (first three characters kept), diameter, two XYZ
        ' endpoints and ignored lines. A short final record ends the routine.
        While Not EOF(7)

            Stroka = LineInput(7)

            strsu = LineInput(7)

            Stroka = LineInput(7)
            straza = Mid(Stroka, 1, 3)
            di = LineInput(7)
            Stroka = LineInput(7)
            tw1(0) = LineInput(7)
            tw1(1) = LineInput(7)
            tw1(2) = LineInput(7)
            tw2(0) = LineInput(7)
            tw2(1) = LineInput(7)
            tw2(2) = LineInput(7)
            Stroka = LineInput(7)
            Stroka = LineInput(7)
            Stroka = LineInput(7)
            Stroka = LineInput(7)
            Stroka = LineInput(7)
            Stroka = LineInput(7)
            Stroka = LineInput(7)
            Stroka = LineInput(7)
            Stroka = LineInput(7)
            ' The last record has no next record's first line to skip.
            If Not EOF(7) Then Stroka = LineInput(7)
Метка23:
            Call ЦВЕТ(straza)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.TrueColor = Color
            ' The bands are inclusive at the top. For example, di = 41 gives zcLnWt005 and di =
            ' 150 gives zcLnWt030, while di <= 0 keeps the default lineweight.
            If di > 0 And di <= 41 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt005
            If di > 41 And di <= 100 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt015
            If di > 100 And di <= 200 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt030
            If di > 200 And di <= 300 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt050
            If di > 300 And di <= 500 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt060
            If di > 500 And di <= 700 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt070
            If di > 700 Then lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt100
        End While
метка12:
        FileClose(7)
        Exit Sub
    End Sub

    Public Sub ЦВЕТ(ByVal im_n As String)
        ' Blue is the default, and later tests override earlier ones. So "K2..." first becomes red
        ' through "K" and then orange, and "W4..." ends up green instead of red.
        Color.SetRGB(0, 0, 255)

        If Mid(im_n, 1, 1) = "B" Then Color.SetRGB(0, 0, 255)

        If Mid(im_n, 1, 1) = "K" Then Color.SetRGB(255, 0, 0)

        If Mid(im_n, 1, 2) = "K2" Then Color.SetRGB(255, 127, 0)

        If Mid(im_n, 1, 1) = "T" Then Color.SetRGB(0, 255, 0)
        If Mid(im_n, 1, 1) = "G" Then Color.SetRGB(240, 220, 30)
        If Mid(im_n, 1, 1) = "W" Then Color.SetRGB(255, 0, 0)
        'Коллектриные
        If Mid(im_n, 1, 2) = "W4" Then Color.SetRGB(0, 255, 0)
метка14:
    End Sub

    Public Sub Del_Seti_Su(ByVal Sss)
        Dim ii
        Dim layerU
        Dim nomSl
        ' Every model-space entity on either layer is deleted.
        For Each itemObj As Object In ThisDrawing.ModelSpace
            If itemObj.Layer = "ЗонаПроекта" Or itemObj.Layer = Sss Then itemObj.Delete()
        Next

        ' The layer collection is indexed from zero, hence ii - 1.
        For ii = 1 To ThisDrawing.Layers.Count
            layerObj = ThisDrawing.Layers.Item(ii - 1)
            layerU = ThisDrawing.Layers.Item(ii - 1).Name
            If layerU = "ЗонаПроекта" Then layerObj.LayerOn = True

            If layerU = Sss Then
                layerObj.LayerOn = True
                ThisDrawing.ActiveLayer = layerObj
            End If
        Next
    End Sub

    ''' <summary>
    ''' This performs the same layer pass as Del_Seti_Su but deletes nothing.
    ''' </summary>
    Sub Sloi_Active_Su(ByVal Sss)
        Dim ii
        Dim layerU
        Dim nomSl

        For ii = 1 To ThisDrawing.Layers.Count
            layerObj = ThisDrawing.Layers.Item(ii - 1)
            layerU = ThisDrawing.Layers.Item(ii - 1).Name
            If layerU = "ЗонаПроекта" Then layerObj.LayerOn = True

            If layerU = Sss Then
                layerObj.LayerOn = True
                ThisDrawing.ActiveLayer = layerObj
            End If
        Next

    End Sub
    Public Sub cloi(ByVal n As Object)
        Sloi_Active(n)
        ЦВЕТ(Nastr.Names)
        ' A name starting with "C" overrides the colour that ЦВЕТ chose.
        If Mid(Names, 1, 1) = "C" Then Color.SetRGB(255, 0, 190)
SS:
    End Sub

    Sub Sloi_Color(ByVal Krasnyy As Long, ByVal Zelenyy As Long, ByVal Goluboy As Long)
        Dim Всти As Object
        Всти = GetSetting("ZaldaTra", "Startup", "VidAcad")
SS:
        ' The colour goes to the current layerObj, so that object must already be set, for example
        ' by Sloi_Active_Su.
        Color.SetRGB(Krasnyy, Zelenyy, Goluboy)
        layerObj.TrueColor = Color
    End Sub

    Public Sub CleanZert(ByVal n As Object)
        Dim i As Integer
        Dim WDM As Long
        ' Every entity from index SelObj to the end is erased. With 10 entities and SelObj = 7,
        ' indexes 7, 8 and 9 go.
        WDM = ThisDrawing.ModelSpace.Count - 1
        If WDM - SelObj < 0 Then Exit Sub
        Dim entarr(WDM - SelObj) As ZcadEntity
        Dim ssetObj As ZcadSelectionSet
        Stroka = TimeOfDay
        ssetObj = ThisDrawing.SelectionSets.Add(Stroka)
        For i = 0 To WDM - SelObj
            entarr(i) = ThisDrawing.ModelSpace.Item(i + SelObj)
        Next
        ssetObj.AddItems(entarr)
        ssetObj.Erase()
        ' Deleting the set after the erase removes the named selection set from the drawing.
        ssetObj.Delete()
    End Sub

    ''' <summary>
    ''' NomER receives the index, from 0 to Nz, of the stored point nearest in XY to the picked
    ''' point, comparing squared distances.
    ''' </summary>
    Public Sub УкажитеТочку(ByRef NomER As Integer)
        Prompt = vbCrLf & "Укажите точку  :"

        tw1 = ThisDrawing.Utility.GetPoint(, Prompt) ' выбор точки

        Dim Proverka As Object
        ' Points whose squared distance is not below this start value never replace NomER, so in
        ' that case the caller's value is kept.
        Proverka = 9999999.0#

        Dim i As Object
        For i = 0 To Nz
            ' Only a strictly closer point wins, so ties keep the earlier index. A squared
            ' distance below 1 ends the search at once.
            If Proverka <= ((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2) Then Continue For
            NomER = i
            Proverka = ((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2)
            If Proverka < 1 Then Exit Sub
        Next
SS:

    End Sub


End Module
