' Draws a pipe or cable network from a text file into the active AutoCAD drawing through the COM
' interop, and provides shared helpers for layer switching, colour selection, erasing trailing
' model-space entities and picking the nearest stored point. Routines communicate through shared
' state. ЦВЕТ and Sloi_Color write Color, which the drawing code then reads, so ЦВЕТ must run
' before a new line's TrueColor is set. The layer loops leave their last visited layer in
' layerObj. RisSuchSet first calls Del_Seti_Su, so lines it adds land on the freshly cleared,
' active layer "Сущ_сети".
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.ApplicationServices


Namespace Vyxod
Module Common

    Public polilyne As Acad3DPolyline
    Public N_SetiSu As Integer

    Public ReadOnly Property ThisDrawing As AcadDocument
        Get
            ' Re-fetched on every access, so it always follows whichever document is active at
            ' that moment.
            Return CType(Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument(), AcadDocument)
        End Get
    End Property

    Public Sub RisSuchSet()
        Dim MM, m, M1, n As Object
        Dim n2, n1, n3, n4 As String
        Dim di, ff As Double
        n3 = " "
        n1 = " "
        di = 0
        ' Any read or conversion error, such as a truncated file or non-numeric diameter, jumps to
        ' label 12, which closes the file and leaves the lines already drawn in place.
        On Error GoTo 12
        Del_Seti_Su("Сущ_сети")
        If Dir(DirR & "SetiSu.txt", vbNormal) = "" Then Exit Sub
        nom = FreeFile()

        If Dir(DirR & "SetiSu.txt", vbNormal) = "" Then
            Exit Sub
        Else
            nom = FreeFile()
            FileOpen(nom, DirR & "SetiSu.txt", OpenMode.Input)
            ' The first line holds a count N, and N+1 further lines are skipped. For example, a
            ' header of 2 skips three lines, and the next line skips one more.
            For ff = 0 To CInt(LineInput(nom))
                Stroka = LineInput(nom)
            Next ff
            Stroka = LineInput(nom)
            ' Each record is 20 lines: the third gives the name, the fourth the diameter, the
            ' sixth to eleventh the start and end X, Y, Z, and the rest are ignored.
            Do While EOF(nom) = 0
                Stroka = LineInput(nom)
                n3 = LineInput(nom)
                Stroka = LineInput(nom)
                ' Only the first three characters are kept, and ЦВЕТ reads at most two of them.
                n1 = Mid(Stroka, 1, 3)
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
23:
                ЦВЕТ(n1)
                ' AddLine places the line on the active layer, which Del_Seti_Su set earlier.
                lineLi = Common.ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color
                ' The diameter picks a lineweight band. For example, di = 150 falls in 100–200 and
                ' gets 0.30 mm. A zero or negative di leaves the default lineweight.
                If di > 0 And di <= 41 Then lineLi.Lineweight = ACAD_LWEIGHT.acLnWt005
                If di > 41 And di <= 100 Then lineLi.Lineweight = ACAD_LWEIGHT.acLnWt015
                If di > 100 And di <= 200 Then lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
                If di > 200 And di <= 300 Then lineLi.Lineweight = ACAD_LWEIGHT.acLnWt050
                If di > 300 And di <= 500 Then lineLi.Lineweight = ACAD_LWEIGHT.acLnWt060
                If di > 500 And di <= 700 Then lineLi.Lineweight = ACAD_LWEIGHT.acLnWt070
                If di > 700 Then lineLi.Lineweight = ACAD_LWEIGHT.acLnWt100
10:
20:
            Loop
            FileClose(nom)
        End If
12:
        FileClose(nom)
        Exit Sub
        FileClose(nom)
    End Sub

    ''' <summary>
    ''' Starts from blue as the default. Later tests override earlier ones, so "K2…" is first set
    ''' red, then orange, and "W4…" goes red, then green. Unmatched prefixes stay blue.
    ''' </summary>
    Public Sub ЦВЕТ(ByVal im_n As String)
        Color.SetRGB(0, 0, 255)
        If Mid(im_n, 1, 1) = "B" Then Color.SetRGB(0, 0, 255)
        If Mid(im_n, 1, 1) = "K" Then Color.SetRGB(255, 0, 0)
        If Mid(im_n, 1, 2) = "K2" Then Color.SetRGB(255, 127, 0)
        If Mid(im_n, 1, 1) = "T" Then Color.SetRGB(0, 255, 0)
        If Mid(im_n, 1, 1) = "G" Then Color.SetRGB(240, 220, 30)
        If Mid(im_n, 1, 1) = "W" Then Color.SetRGB(255, 0, 0)
        If Mid(im_n, 1, 2) = "W4" Then Color.SetRGB(0, 255, 0)
    End Sub








    ''' <summary>
    ''' Deletes every model-space entity on "ЗонаПроекта" or on layer Sss, then turns both layers on
    ''' and makes Sss active. If Sss does not exist, the active layer is unchanged.
    ''' </summary>
    Public Sub Del_Seti_Su(ByVal Sss)
        Dim MM, m, M1, n As Object
        Dim n2, n1 As String
        For Each obj As Object In Common.ThisDrawing.ModelSpace
            If (obj.Layer = "ЗонаПроекта") Or (obj.Layer = Sss) Then obj.Delete()
        Next
        MM = Common.ThisDrawing.Layers.Count
        For m = 1 To MM
            ' Layers.Item is zero-based, hence m - 1.
            layerObj = Common.ThisDrawing.Layers.Item(m - 1)
            n = Common.ThisDrawing.Layers.Item(m - 1).Name
            If n = "ЗонаПроекта" Then layerObj.LayerOn = True
            If n = Sss Then layerObj.LayerOn = True : Common.ThisDrawing.ActiveLayer = layerObj
        Next
    End Sub

    ''' <summary>
    ''' Same layer pass as Del_Seti_Su but without deleting anything.
    ''' </summary>
    Public Sub Sloi_Active_Su(ByVal Sss)
        Dim MM, m, M1, n As Object
        Dim n2, n1 As String
        MM = Common.ThisDrawing.Layers.Count
        For m = 1 To MM
            layerObj = Common.ThisDrawing.Layers.Item(m - 1)
            n = Common.ThisDrawing.Layers.Item(m - 1).Name 'Layer
            If n = "ЗонаПроекта" Then layerObj.LayerOn = True
            If n = Sss Then layerObj.LayerOn = True : Common.ThisDrawing.ActiveLayer = layerObj
        Next
    End Sub


    Public Sub cloi(ByVal n)
        Sloi_Active(n)
        ЦВЕТ(Nastr.Names)
        ' ЦВЕТ has no "C" case, so this replaces its blue default.
        If Mid(Nastr.Names, 1, 1) = "C" Then Color.SetRGB(255, 0, 190)
    End Sub


    Public Sub Sloi_Color(ByVal Krasnyy As Long, ByVal Zelenyy As Long, ByVal Goluboy As Long)
        Dim n2, n1 As Object
        n2 = GetSetting("ZaldaTra", "Startup", "VidAcad", "")
        Color.SetRGB(Krasnyy, Zelenyy, Goluboy)
        ' Applies to whatever layer layerObj last held, which after the layer loops is the last
        ' layer in the collection.
        layerObj.TrueColor = Color
    End Sub


    ''' <summary>
    ''' Erases model-space entities from index SelObj to the end. For example, with Count = 10 and
    ''' SelObj = 7, il = 2 and items 7, 8 and 9 are erased.
    ''' </summary>
    Public Sub CleanZert(ByVal n)
        Dim object1, il, i As Long
        Dim n1 As String

        object1 = Common.ThisDrawing.ModelSpace.Count - 1
        il = object1 - SelObj
        If il >= 0 Then

        Else
            Exit Sub
        End If

        Dim Vyb1(il) As AcadEntity
        Stroka = TimeOfDay
        Dim SsetBor1 As AcadSelectionSet
        ' The set is named after the current time because set names must be unique in
        ' SelectionSets.
        SsetBor1 = Common.ThisDrawing.SelectionSets.Add(Stroka)

        For i = 0 To il
            Vyb1(i) = Common.ThisDrawing.ModelSpace.Item(i + SelObj)
        Next i
        SsetBor1.AddItems(Vyb1)
        SsetBor1.Erase()
        ' Removing the set itself frees its name for later calls.
        SsetBor1.Delete()

    End Sub

    ''' <summary>
    ''' Finds the stored point with the smallest squared distance to the picked point. Because RT
    ''' starts at 9999999, points more than about 3162 units away are never chosen and NomER keeps
    ''' its incoming value.
    ''' </summary>
    Public Sub УкажитеТочку(ByRef NomER As Integer)
        Dim i As Object
        Prompt = vbNewLine + "Укажите точку  :"
        tw1 = Common.ThisDrawing.Utility.GetPoint(, Prompt)
        Dim RT As Object = 9999999.0
        For i = 0 To Nz
            If (RT <= ((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2)) Then Continue For
            NomER = i
            RT = ((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2)
            ' Stops early once a point lies within one unit. For example, a pick at (10, 10) and a
            ' point at (10.5, 10.2) give 0.29 and the loop stops.
            If RT < 1 Then Exit For
        Next i
    End Sub

End Module


End Namespace
