' Handles the module's commands: saving the chosen language, opening the working drawing, writing
' numeric and string arrays to an already open file, and redrawing the plan in model space.
' Pererisovka first erases every model-space entity at or after the index saved in the registry as
' SelObj, then, for each point, fills the shared T1/T2 and calls RisPlan, which draws the segment
' and its type label. The procedures share module-level state: the file number nom, the coordinate
' arrays KoordX/KoordY/KoordXc/KoordYc, and the points T1, T2, tw3 and tw4. The writers запR, запi
' and запs need nom opened before they are called.
Imports System
Imports ZCADCORE = EvnoTec.ZaldeLix.Internal
Imports ZCADUI = EvnoTec.ZaldeLix.Internal.Utility
Imports ZCADAPP = EvnoTec.ZaldeLix.ApplicationServices.ZwCadApp
Imports ZCADGEITY = EvnoTec.ZaldeLix.DatabaseServices
Imports ZCADCOMP = EvnoTec.ZaldeLix.Geometry
Imports System.Object
Imports Microsoft.VisualBasic
Imports ZCADRB = EvnoTec.ZaldeLix.Runtime
Imports System.Reflection
Namespace Z_Vyxod
Partial Module Common5
    ''' <summary>
    ''' The chosen language is stored twice: in the registry under ZaldaTra/Startup/Rus and as the
    ''' only line of the file "SSSR." in DirR, which Output mode overwrites.
    ''' </summary>
    Sub russ()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "rus")
        FileOpen(nom, DirR + "SSSR.", OpenMode.Output)
        PrintLine(nom, "rus")
        FileClose(nom)
    End Sub
    ''' <summary>
    ''' Does the same as russ but stores "ukr". Because the file is opened for Output, it again ends
    ''' up holding only that one line.
    ''' </summary>
    Sub ukrain()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "ukr")
        FileOpen(nom, DirR + "SSSR.", OpenMode.Output)
        PrintLine(nom, "ukr")
        FileClose(nom)
    End Sub
    Sub VybPodPRF()
        frmPodpr.Show()
    End Sub
    Sub geo()
        Call Nastroyka()
        Dim er As Boolean
        nom = FreeFile()
        ' Nothing is read when the .fl1 file for the current Names is missing from DirR. When it
        ' exists, read11 runs with that file open under nom.
        If Dir(DirR + Names + ".fl1") <> "" Then
            FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
            Call read11()
            er = True
        End If

    End Sub
    Sub Razm()
        Call OpenPodDwg()
        Call Sloi_Active("Разметка")
        layerObj.color = ZWCAD.ZcColor.zcYellow
        ' Records how many model-space entities exist once the layer is set up.
        Razm_SelObj = ThisDrawing.ModelSpace.Count

    End Sub
    Sub OpEngDwg()
        Dim err As Boolean
        Call Nastroyka()
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")
        ' The working drawing is copied from the template only when it is missing, so an existing
        ' zaldatra.dwg is kept.
        If Dir(DirR + "zaldatra.dwg") = "" Then FileCopy(Disk + "\San\bas\acad\EngM.dwg", DirR + "zaldatra.dwg")
        ' If opening the drawing fails, control jumps to L0 and the sub ends without reporting an
        ' error.
        On Error GoTo L0

        ThisDrawing.Application.Documents.Open(DirR + "zaldatra.dwg")
L0:
    End Sub

    ''' <summary>
    ''' Writes elements 1 to n, one per line; element 0 is never written. Str puts a leading space
    ''' before non-negative values, so 5 is written as " 5".
    ''' </summary>
    Sub запR(ByVal r12 As Double(), ByVal n As Integer)
        Dim i As Object
        For i = 1 To n
            If (r12(i) = 0) Then r12(i) = 0
            PrintLine(nom, Str(r12(i)))
        Next i
    End Sub

    Sub запi(ByVal r12 As Integer(), ByVal n As Integer)
        Dim i As Object
        For i = 1 To n
            If (r12(i) = 0) Then r12(i) = 0
            PrintLine(nom, Str(r12(i)))
        Next i
    End Sub
    ''' <summary>
    ''' Each string is written with a trailing space appended.
    ''' </summary>
    Sub запs(ByVal r12 As String(), ByVal n As Integer)
        Dim i As Object
        For i = 1 To n
            Stroka = r12(i) + " "
            PrintLine(nom, Stroka)
        Next i
    End Sub
    Sub Pererisovka(ByVal nac1 As Object)
        SelObj = GetSetting("ZaldaTra", "Startup", "SelObj")
        Dim m As Integer
        Dim i As Integer
        ' Erases entities from index SelObj up to Count-1. For example, with Count 10 and SelObj 7
        ' the array holds indices 0 to 2, filled from items 7, 8 and 9. If SelObj is at or past
        ' Count, nothing is erased.
        If (ThisDrawing.ModelSpace.Count - 1 - SelObj) >= 0 Then
            Dim selobjjj(ThisDrawing.ModelSpace.Count - 1 - SelObj) As ZWCAD.ZcadEntity
            Stroka = TimeOfDay
            ' The selection set is named after the current time, then deleted straight after
            ' erasing its contents.
            ssetObj = ThisDrawing.SelectionSets.Add(Stroka)
            For m = 0 To ThisDrawing.ModelSpace.Count - 1 - SelObj
                selobjjj(m) = ThisDrawing.ModelSpace.Item(m + SelObj)
            Next m

            ssetObj.AddItems(selobjjj)
            ssetObj.Erase()
            ssetObj.Delete()
        End If

        For i = 1 To Nz
            ' The plan ends at the first point with a zero X or Y; later entries are not drawn.
            If KoordX(i) = 0 Or KoordY(i) = 0 Then Exit For

            Dim points(2) As Double
            points(0) = KoordX(i)
            points(1) = KoordY(i)
            points(2) = 0


            T2(0) = points(0)
            T2(1) = points(1)
            T2(2) = points(2)
            ' A point with a zero centre coordinate gets a zero-length start, because T1 becomes a
            ' copy of T2.
            If KoordXc(i) = 0 Or KoordYc(i) = 0 Then
                T1 = T2.Clone()
            Else
                points(0) = KoordXc(i)
                points(1) = KoordYc(i)
                points(2) = 0


                T1(0) = points(0)
                T1(1) = points(1)
                T1(2) = points(2)
            End If
            Call RisPlan(i)


            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 0.2)
            Ccir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
            Ccir.color = ZWCAD.ZCAD_COLOR.zcRed
            Call LinPer(i, 0.6, 1)

            ' The index label is placed at tw4, which RisPlan has just set to the next point's
            ' centre coordinates when i < Nz. Otherwise tw4 keeps its earlier value.
            qText = ThisDrawing.ModelSpace.AddText(i, tw4, 0.5)
            qText.color = ZWCAD.ZCAD_COLOR.zcRed
            qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030

        Next i
        ' After Exit For, or after the loop finishes normally, i-1 is the last point drawn, so T1
        ' is left at that point's centre coordinates.
        If i > 1 Then
            T1 = {KoordXc(i - 1), KoordYc(i - 1), 0}
        End If

    End Sub
    Sub RisPlan(ByVal nac1 As Object)
        Dim t As String
        Dim kp As Integer
        Dim nom1 As Integer

        kp = ThisDrawing.Layers.Count
        ' Unlocks every layer (indices 0 to Count-1) before drawing, so the new entities can be
        ' added whatever layer is current.
        For nom1 = 1 To kp
            layerObj = ThisDrawing.Layers.Item(nom1 - 1)
            layerObj.Lock = False
        Next nom1
        ' For every point except the last, this also draws the next point's line from (KoordX,
        ' KoordY) to (KoordXc, KoordYc).
        If nac1 < Nz Then

            tw3(0) = KoordX(nac1 + 1)
            tw3(1) = KoordY(nac1 + 1)
            tw4(0) = KoordXc(nac1 + 1)
            tw4(1) = KoordYc(nac1 + 1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
            lineLi.TrueColor = Color_GEN
        End If

        points(0) = T1(0)
        points(1) = T1(1)
        points(2) = T1(2)


        points(3) = T2(0)
        points(4) = T2(1)
        points(5) = T2(2)
        lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
        lineLi.TrueColor = Color_GEN
        Prompt = "" + Chr(13) + Chr(10) + "  "

        ' Labels sit one unit up and to the right of T2.
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        ' The label text depends on the first one or two characters of Names together with No and
        ' NOMKOL. The "text" block behind a label is inserted only when Ris_Te = 1.
        If Mid(Names, 1, 1) = "B" Then
            If No(nac1) = 10 AndAlso NOMKOL(nac1) <> 0 Then
                t = "УГ-" + Str(NOMKOL(nac1))

                ' The block width grows with label length. For example, "УГ- 3" has 5 characters,
                ' so dlsi = 0.625, and the width is 0.625 * Koef_mas.
                dlsi = Len(t) / 8
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)

                qText = ThisDrawing.ModelSpace.AddText(t, tw3, 1)
            ElseIf No(nac1) >= 11 AndAlso No(nac1) <= 20 AndAlso NOMKOL(nac1) <> 0 Then
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                t = NOMKOL(nac1)
                If NOMPG(nac1) > 0 Then t = t + " ПГ-" + Str(NOMPG(nac1))
                qText = ThisDrawing.ModelSpace.AddText("B-" + t, tw3, 1)
                Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)
            End If
        End If

        If Mid(Names, 1, 2) = "K1" AndAlso No(nac1) >= 1 AndAlso No(nac1) <= 20 AndAlso NOMKOL(nac1) <> 0 Then

            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

            qText = ThisDrawing.ModelSpace.AddText("K-" + Str(NOMKOL(nac1)), tw3, 1)

            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)
        End If

        If Mid(Names, 1, 2) = "K2" AndAlso No(nac1) >= 1 AndAlso No(nac1) <= 20 AndAlso NOMKOL(nac1) <> 0 Then

            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

            qText = ThisDrawing.ModelSpace.AddText("ДK-" + Str(NOMKOL(nac1)), tw3, 1)

            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)
        End If

        If Mid(Names, 1, 1) = "G" AndAlso NOMKOL(nac1) <> 0 Then
            t = "УП-" + Str(NOMKOL(nac1))

            qText = ThisDrawing.ModelSpace.AddText(t, tw3, 1)
        End If

    End Sub
    Sub KeyAs(ByRef KeyAscii As Integer)

        ' Enter (13) and minus (45) pass unchanged, and so do backspace and digits 48 to 57. Any
        ' other key outside 43 to 57 becomes 0, and "/" (47) becomes 0. "." (46) and "," (44) are
        ' replaced by Rzdlt, while "+" (43) passes. For example, "a" (97) gives 0 and "." gives
        ' Rzdlt.
        Select Case KeyAscii
            Case 13
            Case 45
            Case Else
                If KeyAscii <> 8 And Not (KeyAscii > 47 And KeyAscii < 58) Then
                    If (KeyAscii < 43 Or KeyAscii > 57) Then
                        KeyAscii = 0
                    End If

                    If KeyAscii = 47 Then
                        KeyAscii = 0
                    End If


                    If KeyAscii = 32 Then
                        KeyAscii = 0
                    End If

                    If KeyAscii = 46 Or KeyAscii = 44 Then
                        KeyAscii = Rzdlt
                    End If
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Applies the same key filter as KeyAs.
    ''' </summary>
    Sub KeyAs1(ByRef KeyAscii As Integer)

        Select Case KeyAscii
            Case 13
            Case 45
            Case Else
                If KeyAscii <> 8 And Not (KeyAscii > 47 And KeyAscii < 58) Then
                    If (KeyAscii < 43 Or KeyAscii > 57) Then
                        KeyAscii = 0
                    End If

                    If KeyAscii = 47 Then
                        KeyAscii = 0
                    End If


                    If KeyAscii = 32 Then
                        KeyAscii = 0
                    End If

                    If KeyAscii = 46 Or KeyAscii = 44 Then
                        KeyAscii = Rzdlt
                    End If
                End If

        End Select
    End Sub
End Module
End Namespace
