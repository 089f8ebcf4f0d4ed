' Draws pipe segments read from a text file as colored lines in the drawing's model space, and
' provides helpers for layers, colors, erasing objects and picking points. RisSuchSet first clears
' its target layer through Del_Seti_Su. It then reads fixed-size records and calls ЦВЕТ before
' adding each line. Color is shared module state: ЦВЕТ and cloi write it, and RisSuchSet and
' Sloi_Color read it, so a color has to be chosen before it is applied. УкажитеТочку matches a
' picked point against the KoordX/KoordY arrays.
Imports System
Imports System.Math
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports OdaX = Teigha.Ax
Imports nanoCAD


Module Common
    Public Na_count, Ko_count As Long
    Public polilyne As Object
    Public N_SetiSu As Integer
    ''' <summary>
    ''' Current color index, set from a type prefix by ЦВЕТ or cloi and used by whichever routine
    ''' draws or colors next.
    ''' </summary>
    Public Color As Integer
    Public Color_gen As Integer


    Public Sub RisSuchSet()
        Dim i As Integer
        Dim di As Double
        Dim im_n As String
        Dim s1 As String
        Dim s_tip As String
        im_n = " " : s_tip = " " : di = 0
        ' From here on any failing statement is skipped silently, so a malformed file leaves gaps
        ' in the drawing instead of raising an error.
        On Error Resume Next

        Call Del_Seti_Su("Сущ_сети")
        If Dir(Nastr.DirR & "SetiSu.txt") = "" Then Exit Sub
        Nom = 7
        If Dir(Nastr.DirR & "SetiSu.txt") = "" Then
            Return
        End If

        FileOpen(Nom, Nastr.DirR & "SetiSu.txt", OpenMode.Input)
        ' The first line holds a count i, and the loop skips i+1 lines after it, followed by one
        ' more header line.
        i = CInt(LineInput(Nom))
        For j = 0 To i
            Stroka = LineInput(Nom)
        Next j
        Stroka = LineInput(Nom)
        Do Until EOF(Nom)
            ' Each record is 21 lines. Only the number, the type (first three characters), the
            ' diameter and the two XYZ endpoints are kept; the other lines are read only to
            ' advance through the file.
            Stroka = LineInput(Nom)
            s1 = LineInput(Nom)  'Номер участка
            Stroka = LineInput(Nom)  'Тип участка
            im_n = Mid(Stroka, 1, 3)
            di = LineInput(Nom)  'Диаметр
            Stroka = LineInput(Nom)  'Координаты
            tw1(0) = LineInput(Nom)
            tw1(1) = LineInput(Nom) : tw1(2) = LineInput(Nom)
            tw2(0) = LineInput(Nom)
            tw2(1) = LineInput(Nom) : tw2(2) = LineInput(Nom)
            Stroka = LineInput(Nom) 'А1    А2    А3
            Stroka = LineInput(Nom)
            Stroka = LineInput(Nom) 'Е1   Е2   Е3
            Stroka = LineInput(Nom)
            Stroka = LineInput(Nom)
            Stroka = LineInput(Nom)
            Stroka = LineInput(Nom)
            Stroka = LineInput(Nom) 'Код ГИС
            Stroka = LineInput(Nom)
            Stroka = LineInput(Nom)
23:
            ЦВЕТ(im_n)

            ' The line uses the Color that ЦВЕТ has just set for this record's type.
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Color = Color
            ' Diameter picks the lineweight, for example di=150 falls in (100,200] and gets 30. A
            ' zero or negative diameter leaves the default weight.
            If di > 0 And di <= 41 Then lineLi.Lineweight = 5
            If di > 41 And di <= 100 Then lineLi.Lineweight = 15
            If di > 100 And di <= 200 Then lineLi.Lineweight = 30
            If di > 200 And di <= 300 Then lineLi.Lineweight = 50
            If di > 300 And di <= 500 Then lineLi.Lineweight = 60
            If di > 500 And di <= 700 Then lineLi.Lineweight = 70
            If di > 700 Then lineLi.Lineweight = 100
10:
20:
        Loop
        FileClose(Nom)
12:
        Exit Sub
        FileClose(Nom)
    End Sub


    Public Sub ЦВЕТ(im_n As String)
        Color = 5
        ' The checks run in order, so a later match overrides an earlier one. "K21" is set to 244
        ' and then to 214, and "W4" ends at 96 instead of 1.
        If Mid(im_n, 1, 1) = "B" Then Color = 5
        If Mid(im_n, 1, 1) = "K" Then Color = 244
        If Mid(im_n, 1, 2) = "K2" Then Color = 214
        If Mid(im_n, 1, 1) = "T" Then Color = 96
        If Mid(im_n, 1, 1) = "G" Then Color = 2
        If Mid(im_n, 1, 1) = "W" Then Color = 1
        If Mid(im_n, 1, 2) = "W4" Then Color = 96
    End Sub

    Public Sub Del_Seti_Su(Sss)
        ModSP = ThisDrawing.ModelSpace
        ' Layers are indexed from zero, hence ik-1.
        For ik = 1 To ThisDrawing.Layers.Count
            layerObj = ThisDrawing.Layers.Item(ik - 1)
            Otvet = ThisDrawing.Layers.Item(ik - 1).Name
            If Otvet = "ЗонаПроекта" Then layerObj.LayerOn = True
            If Otvet = Sss Then
                layerObj.LayerOn = True : ThisDrawing.ActiveLayer = layerObj
            End If
        Next ik

        ' Removes every model-space object on the given layer or on "ЗонаПроекта".
        For Each acObj In ModSP
            If acObj.Layer = "ЗонаПроекта" Then acObj.Delete()
            If acObj.Layer = Sss Then acObj.Delete()
        Next acObj

    End Sub


    Public Sub Sloi_Active_Su(Sss)
        For ik = 1 To ThisDrawing.Layers.Count
            layerObj = ThisDrawing.Layers.Item(ik - 1)
            Otvet = ThisDrawing.Layers.Item(ik - 1).Name
            If Otvet = "ЗонаПроекта" Then layerObj.LayerOn = True
            If Otvet = Sss Then
                layerObj.LayerOn = True : ThisDrawing.ActiveLayer = layerObj
            End If
        Next ik
    End Sub

    Public Sub cloi(n)
        Sloi_Active(n)
        ЦВЕТ(Nastr.Names)
        ' A "C" prefix overrides whatever ЦВЕТ chose.
        If Mid(Nastr.Names, 1, 1) = "C" Then Color = 230
    End Sub

    Public Sub Sloi_Color(Krasnyy As Long, Zelenyy As Long, Goluboy As Long)
        Dim константа As Object
        константа = GetSetting("ZaldaTra", "Startup", "VidAcad")
        layerObj.Color = Color
    End Sub

    Public Sub CleanZert(n)
        Dim Sel(), SelSet
        Dim k As Long
        Dim ik As Integer
        ' Erases model-space items from index SelObj to the end. With Count=10 and SelObj=7, items
        ' 7, 8 and 9 are erased.
        k = ThisDrawing.ModelSpace.Count - 1
        If k - SelObj < 0 Then Exit Sub
        ReDim Sel(k - SelObj)
        Stroka = TimeOfDay
        SelSet = ThisDrawing.SelectionSets.Add(Stroka)
        For ik = 0 To k - SelObj
            Sel(ik) = ThisDrawing.ModelSpace.Item(ik + SelObj)
        Next ik
        SelSet.AddItems(Sel)
        SelSet.Erase()
    End Sub

    Public Sub УкажитеТочку(ByRef NomER As Integer)
        Prompt = vbCrLf & "Укажите точку  :"
        tw1 = ThisDrawing.Utility.GetPoint(, Prompt)

        ' Squared distances are compared. NomER changes only for a point closer than the starting
        ' R, and the search stops early once a point lies within 1 unit.
        R = 9999999.0#
        For i = 0 To Nz
            If R <= (KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2 Then Continue For
            NomER = i
            R = (KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2
            If R < 1 Then Return
        Next i
    End Sub

End Module
