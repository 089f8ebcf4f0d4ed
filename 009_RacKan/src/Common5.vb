' Shared drawing state and helpers for an AutoCAD-driven tool: ThisDrawing reaches the active
' document through COM interop, and the short entry subs read the folder settings stored under
' "ZaldaTra" before opening drawings, loading data or writing a language marker file. Pererisovka
' redraws the node plan by erasing the model-space entities from index SelObj onward, then setting
' the shared points T1 and T2 for each node and calling RisPlan, which draws segments and labels
' from them. The запR, запi and запs writers print to the file number in nom, so a file must
' already be open on it. KeyAs and KeyAs1 filter keystrokes for numeric entry.
Imports VB = Microsoft.VisualBasic
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Math
Partial Module Common5
    Public Mas_yzla, frmTraspol, frmPoit_x, frmYzel, frmTab, FrmGeoCloi, frmTran, frmzem As Object
    Public PrizPlan As String
    Public Po_li() As Double
    Public Kol_L As Long
    Public Name_Plan_cet, Name_Plan_cet_vun, Stroka1 As String
    ''' <summary>
    ''' Each array has 11 elements, indices 0 to 10.
    ''' </summary>
    Public Ярус_X(10), Ярус_Y(10) As Integer
    Public Risovat, Met_Xap_toc As Integer
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            ' The managed MdiActiveDocument is converted to the COM document on every access, so
            ' callers always get whichever drawing is active at that moment.
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property

    Public Sub trian()
        Nastroyka()
        ' Names is assigned after Nastroyka, so "C" is the value cloi(1) sees.
        Names = "C"
        cloi(1)
    End Sub
    Sub Dom()
        ' Missing settings come back as empty strings.
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Sloi_Active("Визуализация объектов")
        ' The color goes to whatever layer object Sloi_Active leaves in layerObj, so the call
        ' order matters.
        layerObj.color = Autodesk.AutoCAD.Interop.Common.AcColor.acBlue
        Load_Surface()
    End Sub
    Sub Htamp11()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' DirR is joined to the file name with no separator added, so the stored folder must end
        ' with one.
        ThisDrawing.Application.Documents.Open(DirR + "ShtampPrav.dwg")
    End Sub
    Sub russ()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        nom = FreeFile()
        ' The language code is kept in two places, the registry and the "SSSR." file in DirR,
        ' which Output mode overwrites.
        SaveSetting("ZaldaTra", "Startup", "Rus", "rus")
        FileOpen(nom, DirR + "SSSR.", OpenMode.Output)
        PrintLine(nom, "rus")
        FileClose(nom)
    End Sub
    Sub ukrain()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        nom = FreeFile()
        ' Same as russ, but it stores "ukr" in both places.
        SaveSetting("ZaldaTra", "Startup", "Rus", "ukr")
        FileOpen(nom, DirR + "SSSR.", OpenMode.Output)
        PrintLine(nom, "ukr")
        FileClose(nom)
    End Sub

    Sub VybPodPRF()

    End Sub
    Sub geo()
        Nastroyka()
        nom = FreeFile()
        ' The sub returns quietly when the .fl1 file for the current Names is absent; otherwise
        ' the file is left open on nom for read11.
        If Dir(DirR + Names + ".fl1") = "" Then Exit Sub
        FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
        read11()
    End Sub
    Sub Razm()

        OpenPodDwg()
        Sloi_Active("Разметка")
        layerObj.color = Autodesk.AutoCAD.Interop.Common.AcColor.acYellow
        Razm_SelObj = ThisDrawing.ModelSpace.Count
    End Sub
    Sub OpEngDwg()
        Nastroyka()
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad", "")
        ' The template is copied only when zaldatra.dwg is missing, so an existing working drawing
        ' is kept.
        If Dir(DirR + "zaldatra.dwg") = "" Then
            FileCopy(Disk & "\San\bas\acad\EngM.dwg", DirR + "zaldatra.dwg")
        End If
        ' A failed open jumps to ppp, which just ends the sub, so the error is ignored.
        On Error GoTo ppp:
        ThisDrawing.Application.Documents.Open(DirR + "zaldatra.dwg")
ppp:
202:
    End Sub
    Sub запR(ByVal r12() As Double, ByVal n As Integer)
        Dim i
        For i = 1 To n
            If r12(i) = 0 Then r12(i) = 0
            ' Only elements 1 to n are written, one per line; Str gives non-negative numbers a
            ' leading space, e.g. 2.5 prints as " 2.5".
            PrintLine(nom, Str(r12(i)))
        Next i
    End Sub
    Sub запi(ByVal r12() As Integer, ByVal n As Integer)
        Dim i
        For i = 1 To n
            If r12(i) = 0 Then r12(i) = 0
            PrintLine(nom, Str(r12(i)))
        Next i
    End Sub
    Sub запs(ByVal r12() As String, ByVal n As Integer)
        Dim i
        For i = 1 To n
            ' Strings are printed as they are, without Str.
            PrintLine(nom, r12(i))
        Next i
    End Sub
    Sub Pererisovka(ByVal nac1)
        Dim ij, ij11 As Integer

        Dim kon1 As Integer
        Dim selectionObj() As AcadEntity
        Dim T24(), T23() As Double
        SelObj = GetSetting("ZaldaTra", "Startup", "SelObj", "")

        ' With 25 entities and SelObj = 20, indices 20 to 24 are gathered and erased; when SelObj
        ' is not below the count, nothing is erased.
        If (ThisDrawing.ModelSpace.Count - 1) - SelObj >= 0 Then
            ReDim selectionObj((ThisDrawing.ModelSpace.Count - 1) - SelObj)
            Stroka = TimeOfDay             'Передается имя selection set

            ssetObj = ThisDrawing.SelectionSets.Add(Stroka)
            For ij = 0 To (ThisDrawing.ModelSpace.Count - 1) - SelObj
                selectionObj(ij) = ThisDrawing.ModelSpace.Item(ij + SelObj)
            Next ij
            ssetObj.AddItems(selectionObj)
            ssetObj.Erase()
            ' The set is removed after erasing so its name does not stay in the drawing's
            ' SelectionSets collection.
            ssetObj.Delete()
        End If

        For ij11 = 1 To Nz
            ' A zero X or Y ends the node list.
            If KoordX(ij11) = 0 Or KoordY(ij11) = 0 Then Exit For
            ReDim T24(2)
            T24(0) = KoordX(ij11)
            T24(1) = KoordY(ij11)
            T24(2) = 0
            T2(0) = T24(0)
            T2(1) = T24(1)
            T2(2) = T24(2)
            ' Without a companion point, T1 takes the node point itself, so the main segment drawn
            ' by RisPlan starts and ends there.
            If KoordXc(ij11) = 0 Or KoordYc(ij11) = 0 Then
                T1 = T24
            Else
                ReDim T23(2)
                T23(0) = KoordXc(ij11)
                T23(1) = KoordYc(ij11)
                T23(2) = 0
                T1(0) = T23(0)
                T1(1) = T23(1)
                T1(2) = T23(2)
            End If
            kon1 = ij11
            ' RisPlan reads T1 and T2, so both must be set before this call.
            RisPlan(ij11)

            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 0.2)

            Ccir.Lineweight = ACAD_LWEIGHT.acLnWt030
            Ccir.color = ACAD_COLOR.acRed
            LinPer(ij11, 0.6, 1)

            ' The node number is placed at the node itself.
            qText = ThisDrawing.ModelSpace.AddText(ij11, T2, 0.5)
            qText.color = ACAD_COLOR.acRed
            qText.Lineweight = ACAD_LWEIGHT.acLnWt030
        Next ij11
        ' After Exit For at node k, ij11 is k; after a full loop it is Nz + 1. For Nz = 5 with all
        ' nodes valid, T1 ends at node 5's companion point.
        If ij11 > 1 Then
            Dim T25(2) As Double
            T25(0) = KoordXc(ij11 - 1)
            T25(1) = KoordYc(ij11 - 1)
            T25(2) = 0
            T1 = T25
        End If
    End Sub
    Sub RisPlan(ByVal nac1)
        Dim i As Integer
        Dim b4 As String

        ' Layers.Item is zero-based, hence i - 1; every layer is unlocked before drawing.
        For i = 1 To ThisDrawing.Layers.Count
            layerObj = ThisDrawing.Layers.Item(i - 1)
            layerObj.Lock = False
        Next i


        ' For every node but the last, the next node's segment from its point to its companion
        ' point is drawn as well.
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
        lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
        lineLi.TrueColor = Color_GEN
        Prompt = vbCrLf + "  "

        ' Labels are anchored one unit right of and above the node.
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1

        ' The prefix of Names picks the label style ("B", "K1", "K2" or "G"). Each test jumps on
        ' to the next, and these prefixes never overlap, so at most one style applies.
        If Mid(Names, 1, 1) <> "B" Then GoTo L20
        If No(nac1) = 10 Then
            'Прочие колонны
            If NOMKOL(nac1) = 0 Then GoTo L2:
            b4 = "УГ-" + Str(NOMKOL(nac1))
            ' The block's X scale follows the text length: "УГ- 3" has 5 characters, so dlsi is
            ' 0.625.
            dlsi = Len(b4) / 8
            If Ris_Te = 1 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
            End If

            qText = ThisDrawing.ModelSpace.AddText(b4, tw3, 1)
            GoTo L20:
        End If
L2:     If No(nac1) >= 11 And No(nac1) <= 20 Then
            If NOMKOL(nac1) = 0 Then GoTo L20:
            If Ris_Te = 1 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
            End If
            ' Implicit conversion gives no leading space here, unlike Str; " ПГ-" and NOMPG are
            ' appended only when NOMPG is positive.
            b4 = NOMKOL(nac1)
            If NOMPG(nac1) > 0 Then
                b4 = b4 + " ПГ-" + Str(NOMPG(nac1))
            End If
            qText = ThisDrawing.ModelSpace.AddText("B-" & b4, tw3, 1)
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)
        End If
L20:    If Mid(Names, 1, 2) <> "K1" Then GoTo L21
        ' K1 and K2 cover the same No range 1 to 20 and differ only in the text prefix.
        If No(nac1) >= 1 And No(nac1) <= 20 Then
            If NOMKOL(nac1) = 0 Then GoTo L21:
            If Ris_Te = 1 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
            End If
            qText = ThisDrawing.ModelSpace.AddText("K-" & Str(NOMKOL(nac1)), tw3, 1)
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)
        End If
L21:    If Mid(Names, 1, 2) <> "K2" Then GoTo L22
        If No(nac1) >= 1 And No(nac1) <= 20 Then
            If NOMKOL(nac1) = 0 Then GoTo L22:
            If Ris_Te = 1 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
            End If
            qText = ThisDrawing.ModelSpace.AddText("ДK-" & Str(NOMKOL(nac1)), tw3, 1)
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, 1)

        End If
L22:    If Mid(Names, 1, 1) <> "G" Then GoTo L3
        ' G labels every node with a non-zero NOMKOL, whatever its No.
        If NOMKOL(nac1) = 0 Then GoTo L3:
        b4 = "УП-" + Str(NOMKOL(nac1))
        qText = ThisDrawing.ModelSpace.AddText(b4, tw3, 1)
L3:
    End Sub
    Sub KeyAs(ByRef KeyAscii As Integer)
        ' Enter, '-', Backspace and the digits 48 to 57 are passed on unchanged.
        Select Case KeyAscii
            Case 13 'Enter
            Case 45 '-
            Case 8 ' Backspace
            Case Else
                If KeyAscii > 47 And KeyAscii < 58 Then 'Число

                Else
                    ' Outside 43..57 everything becomes 0. Within that range, '/' and space are
                    ' cleared, '.' and ',' become Rzdlt, and '+' stays.
                    If KeyAscii < 43 Or KeyAscii > 57 Then
                        KeyAscii = 0
                    End If
                    If KeyAscii = 47 Then KeyAscii = 0 ' это "/"
                    If KeyAscii = 32 Then KeyAscii = 0 ' это "пробел"
                    If KeyAscii = 46 Or KeyAscii = 44 Then KeyAscii = Rzdlt
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Applies exactly the same filtering as KeyAs.
    ''' </summary>
    Sub KeyAs1(ByRef KeyAscii As Integer)
        Select Case KeyAscii
            Case 13 'Enter
            Case 45 '-
            Case 8 ' Backspace
            Case Else
                If KeyAscii > 47 And KeyAscii < 58 Then 'Число

                Else
                    If KeyAscii < 43 Or KeyAscii > 57 Then
                        KeyAscii = 0
                    End If
                    If KeyAscii = 47 Then KeyAscii = 0 ' это "/"
                    If KeyAscii = 32 Then KeyAscii = 0 ' это "пробел"
                    If KeyAscii = 46 Or KeyAscii = 44 Then KeyAscii = Rzdlt
                End If
        End Select
    End Sub
End Module
