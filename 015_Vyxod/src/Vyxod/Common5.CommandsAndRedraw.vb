' Holds AutoCAD commands that read paths from the registry section ZaldaTra/Startup, open
' drawings, record a language choice, write arrays to a text file, and redraw a chain of numbered
' points. Pererisovka is the main redraw path: it erases entities past the first SelObj in model
' space, then calls RisPlan for each point and adds a marker circle and a number. The routines
' share module-level state: the KoordX/KoordY and KoordXc/KoordYc arrays, the T1/T2/tw3/tw4 point
' buffers, and the file channel nom. The KeyAs routines filter keystrokes for numeric input.
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports Vyxod.Cls_Ris_UGP
Imports Vyxod.Constants
Imports Vyxod.psgz
Imports PathFindConsole
Imports System.Runtime.InteropServices.Marshal

Imports System.Reflection
Imports Autodesk.AutoCAD.ApplicationServices

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Geometry

Namespace Vyxod
Partial Module Common5

    ''' <summary>
    ''' Loads Disk and DirR from the registry, makes the visualisation layer current and sets that
    ''' layer's colour to blue before loading the surface.
    ''' </summary>
    Public Sub Dom()
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")

        Sloi_Active("Визуализация объектов")
        layerObj.color = AcColor.acBlue
        server.Load_Surface()
    End Sub

    Public Sub Htamp11()

        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")

        ' DirR is used as a prefix with no separator added, so the stored value has to end with a
        ' path separator.
        Call ThisDrawing.Application.Documents.Open(Nastr.DirR & "ShtampPrav.dwg")

    End Sub


    ''' <summary>
    ''' The "rus" choice is stored twice, once in the registry under Rus and once as the only line
    ''' of the file SSSR. in DirR, which is overwritten each time.
    ''' </summary>
    Public Sub russ()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "rus")
        FileOpen(nom, Nastr.DirR & "SSSR.", OpenMode.Output)
        PrintLine(nom, "rus")
        FileClose(nom)
    End Sub

    Public Sub ukrain()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "ukr")
        FileOpen(nom, Nastr.DirR & "SSSR.", OpenMode.Output)
        PrintLine(nom, "ukr")
        FileClose(nom)
    End Sub


    Sub VybPodPRF()
        frmPodpr.Show()
    End Sub

    ''' <summary>
    ''' Quits without doing anything when the .fl1 file for the current Names is missing; otherwise
    ''' it opens that file for input on channel nom and calls read11.
    ''' </summary>
    Sub geo()

        Nastr.Nastroyka()
        nom = FreeFile()
        If Dir(Nastr.DirR & Nastr.Names & ".fl1") = "" Then Exit Sub
        FileOpen(nom, Nastr.DirR & Nastr.Names & ".fl1", OpenMode.Input)
        read11()
    End Sub

    Sub Razm()

        OpenPodDwg()
        Sloi_Active("Разметка")
        layerObj.color = AcColor.acYellow
        ' Saves the model-space entity count as it stands after the markup layer has been made
        ' current.
        Razm_SelObj = ThisDrawing.ModelSpace.Count
    End Sub
    Sub OpEngDwg()

        Nastr.Nastroyka()
        Dim VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")

        ' zaldatra.dwg is copied from the template only when it is absent, so an existing copy is
        ' never overwritten.
        If Dir(Nastr.DirR & "zaldatra.dwg") = "" Then
            FileCopy(Nastr.Disk & "\Elvaro\bas\acad\EngM.dwg", Nastr.DirR & "zaldatra.dwg")
        End If

        ' Any error from opening the drawing jumps to label 202, so a failed open ends the routine
        ' silently.
        On Error GoTo 202
        Call ThisDrawing.Application.Documents.Open(Nastr.DirR & "zaldatra.dwg")
202:


    End Sub



    ''' <summary>
    ''' Writes r12(1) through r12(n) to channel nom, one value per line, and skips index 0. Str$
    ''' adds a leading space to non-negative numbers, so 3.5 is written as " 3.5".
    ''' </summary>
    Sub запR(ByVal r12() As Double, ByVal n As Integer)
        For i As Object = 1 To n
            If r12(i) = 0 Then r12(i) = 0
            PrintLine(nom, Str$(r12(i)))
        Next
    End Sub
    Sub запi(ByVal r12() As Integer, ByVal n As Integer)
        For i As Object = 1 To n
            If r12(i) = 0 Then r12(i) = 0
            PrintLine(nom, Str$(r12(i)))
        Next
    End Sub
    ''' <summary>
    ''' Each string is written with one trailing space added, so "ab" becomes "ab ".
    ''' </summary>
    Sub запs(ByVal r12() As String, ByVal n As Integer)
        For i As Object = 1 To n
            Stroka = r12(i) + " "
            PrintLine(nom, Stroka)
        Next
    End Sub
    ''' <summary>
    ''' The nac1 argument is not read. The routine depends on Nz and the coordinate arrays being
    ''' filled already.
    ''' </summary>
    Sub Pererisovka(ByVal nac1)

        ' перерисовка объекта на экране

        Dim i As Integer
        SelObj = GetSetting("ZaldaTra", "Startup", "SelObj")
        ' Erasing runs when model space holds at least one entity past the first SelObj ones,
        ' which are always kept. For example, with SelObj = 5 and Count = 8, items 5 to 7 go
        ' into a three-element array and are erased.
        If ThisDrawing.ModelSpace.Count - 1 - SelObj >= 0 Then

            Dim asePickres(ThisDrawing.ModelSpace.Count - 1 - SelObj) As AcadEntity


            Stroka = CStr(TimeOfDay)
            ' The set name is the current time as text; the set is deleted after use, so the name
            ' is free again.
            ssetObj = ThisDrawing.SelectionSets.Add(Stroka)

            For i = 0 To ThisDrawing.ModelSpace.Count - 1 - SelObj

                asePickres(i) = ThisDrawing.ModelSpace.Item(i + SelObj)
            Next

            Call ssetObj.AddItems(asePickres)

            ssetObj.Erase()
            ssetObj.Delete()
        End If

        ' The loop stops at the first point that has a zero X or Y, so a zero coordinate marks the
        ' end of the list. For example, if KoordX(4) = 0, only points 1 to 3 are drawn.
        For i = 1 To Nz
            If KoordX(i) = 0 Or KoordY(i) = 0 Then Exit For

            Dim j1 As Integer
            Dim Poi1(2) As Double
            Poi1(0) = KoordX(i)
            Poi1(1) = KoordY(i)
            Poi1(2) = 0
            T2(0) = Poi1(0)
            T2(1) = Poi1(1)
            T2(2) = Poi1(2)
            ' A point with no centre coordinates gets T1 equal to T2, so the segment RisPlan draws
            ' for it has zero length.
            If KoordXc(i) = 0 Or KoordYc(i) = 0 Then
                T1 = T2.Clone()
            Else
                Dim Poi2(2) As Double
                Poi2(0) = KoordXc(i)
                Poi2(1) = KoordYc(i)
                Poi2(2) = 0
                T1(0) = Poi2(0)
                T1(1) = Poi2(1)
                T1(2) = Poi2(2)
            End If
            j1 = i
            RisPlan(i)

            ' Small red circle (radius 0.2) that marks the point itself.
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 0.2)

            Ccir.Lineweight = ACAD_LWEIGHT.acLnWt030
            Ccir.color = ACAD_COLOR.acRed

            Call grafor.LinPer(i, 0.6, 1)

            ' The number is placed at tw4. RisPlan sets tw4 to the next point's centre only when i
            ' < Nz, so the last point's number reuses the previous tw4.
            qText = ThisDrawing.ModelSpace.AddText(i, tw4, 0.5)
            qText.color = ACAD_COLOR.acRed
            qText.Lineweight = ACAD_LWEIGHT.acLnWt030

        Next i

        ' After the loop, i is one past the last point drawn, so i - 1 selects that point. T1 is
        ' set to its centre even when that centre is zero.
        If i > 1 Then

            Dim Poi2(2) As Double
            Poi2(0) = KoordXc(i - 1)
            Poi2(1) = KoordYc(i - 1)
            Poi2(2) = 0
            T1 = Poi2


        End If


    End Sub
    ''' <summary>
    ''' Unlocks every layer before drawing. Layers are zero-based, so item nom1 - 1 covers indices 0
    ''' to Count - 1.
    ''' </summary>
    Sub RisPlan(ByVal nac1)
        Dim countLayer As Integer = ThisDrawing.Layers.Count
        Dim TextRis As String
        For nom1 As Integer = 1 To countLayer

            layerObj = ThisDrawing.Layers.Item(nom1 - 1)
            layerObj.Lock = False

        Next

        ' When a next point exists, a thick line in Color_GEN is drawn from that point to its
        ' centre.
        If nac1 < Nz Then
            tw3(0) = KoordX(nac1 + 1)
            tw3(1) = KoordY(nac1 + 1)
            tw4(0) = KoordXc(nac1 + 1)
            tw4(1) = KoordYc(nac1 + 1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
            lineLi.TrueColor = Color_GEN
        End If

        points(0) = T1(0)
        points(1) = T1(1)
        points(2) = T1(2)
        points(3) = T2(0)
        points(4) = T2(1)
        points(5) = T2(2)

        ' Main segment from T1 (the centre, or the point itself) to T2 (the point).
        lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)

        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080

        lineLi.TrueColor = Color_GEN

        Prompt = vbCrLf & "  "
        ' The label anchor is offset by one unit in both X and Y from the point.
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1


        ' The first characters of Names choose the label style (B, K1, K2 or G). These prefixes
        ' exclude each other, so at most one style applies to a call.
        If Mid$(Nastr.Names, 1, 1) = "B" Then


            If No(nac1) = 10 Then
                If NOMKOL(nac1) = 0 Then GoTo l0
                TextRis = "УГ-" & Str$(NOMKOL(nac1))
                ' The background block's width grows with the text length. For NOMKOL 5, Str$
                ' gives " 5", so "УГ- 5" has 5 characters, giving 5 / 8 = 0.625 before scaling by
                ' Koef_mas.
                dlsi = Len(TextRis) / 8


                ' The "text" block is inserted only when Ris_Te = 1. Only this branch rotates it
                ' by Ygol; the others use 0.
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                qText = ThisDrawing.ModelSpace.AddText(TextRis, tw3, 1)
                GoTo l12
l0:
            End If
            If No(nac1) >= 11 Then
                If No(nac1) <= 20 Then
                    If NOMKOL(nac1) = 0 Then GoTo l12
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    ' Assigning the number straight to a string does not add Str$'s leading space,
                    ' so "B-7" has no gap, while " ПГ- 3" does.
                    TextRis = NOMKOL(nac1)
                    If NOMPG(nac1) > 0 Then TextRis = TextRis & " ПГ-" & Str$(NOMPG(nac1))
                    qText = ThisDrawing.ModelSpace.AddText("B-" & TextRis, tw3, 1)
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)
                End If
            End If

        End If
l12:
        If Mid$(Nastr.Names, 1, 2) = "K1" Then

            If No(nac1) >= 1 Then
                If No(nac1) <= 20 Then
                    If NOMKOL(nac1) = 0 Then GoTo l13

                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    qText = ThisDrawing.ModelSpace.AddText("K-" & Str$(NOMKOL(nac1)), tw3, 1)
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)

                End If


            End If

        End If
l13:
        If Mid$(Nastr.Names, 1, 2) = "K2" Then

            If No(nac1) >= 1 Then
                If No(nac1) <= 20 Then
                    If NOMKOL(nac1) = 0 Then GoTo l14

                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    qText = ThisDrawing.ModelSpace.AddText("ДK-" & Str$(NOMKOL(nac1)), tw3, 1)
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)

                End If


            End If

        End If

l14:
        If Mid$(Nastr.Names, 1, 1) = "G" Then


            ' Return leaves RisPlan with no label when the number is zero.
            If NOMKOL(nac1) = 0 Then Return
            TextRis = "УП-" & Str$(NOMKOL(nac1))

            qText = ThisDrawing.ModelSpace.AddText(TextRis, tw3, 1)

        End If


    End Sub

    ''' <summary>
    ''' Enter, minus, backspace and digits 0 to 9 return unchanged. Setting KeyAscii to 0 discards
    ''' the key.
    ''' </summary>
    Sub KeyAs(ByRef KeyAscii As Integer)

        '             8-Backspace.      45 (Minus).
        ' 48...57 (Numbers 0...9)        47 забираем.
        '             13 (Enter)         32 (Space).

        '0 забираем.

        If KeyAscii = 13 Then Exit Sub
        If KeyAscii = 45 Then Exit Sub
        If KeyAscii = 8 Then Exit Sub
        If KeyAscii > 47 And KeyAscii < 58 Then Exit Sub
        ' After this line only codes 43 to 47 keep their value. Of those, 47 is cleared below, and
        ' 44 and 46 are replaced, so 43 and 45 pass through.
        If KeyAscii < 43 Or KeyAscii > 57 Then KeyAscii = 0
        If KeyAscii = 47 Then KeyAscii = 0
        If KeyAscii = 32 Then KeyAscii = 0


        ' Both '.' (46) and ',' (44) become Nastr.Rzdlt, so either key types the configured
        ' decimal separator.
        If KeyAscii = 46 Or KeyAscii = 44 Then KeyAscii = Nastr.Rzdlt
    End Sub
    ''' <summary>
    ''' Applies the same filtering as KeyAs, step for step.
    ''' </summary>
    Sub KeyAs1(ByRef KeyAscii As Integer)

        '             8-Backspace.      45 (Minus).
        ' 48...57 (Numbers 0...9)        47 забираем.
        '             13 (Enter)         32 (Space).

        '0 забираем.

        If KeyAscii = 13 Then Exit Sub
        If KeyAscii = 45 Then Exit Sub
        If KeyAscii = 8 Then Exit Sub
        If KeyAscii > 47 And KeyAscii < 58 Then Exit Sub
        If KeyAscii < 43 Or KeyAscii > 57 Then KeyAscii = 0
        If KeyAscii = 47 Then KeyAscii = 0
        If KeyAscii = 32 Then KeyAscii = 0


        If KeyAscii = 46 Or KeyAscii = 44 Then KeyAscii = Nastr.Rzdlt
    End Sub


End Module
End Namespace
