' Builds the AutoCAD layer names for one utility network plan from the network code in Names,
' clears and prepares those layers in the open drawing, and labels the segments between network
' points. A_PlanCeti0 handles the current network. It derives the bare code, a main layer name and
' a _V layer name, erases entities on those three layers, and then calls Чистка_PlanCeti.
' Cbod_N_PlanCeti repeats the layer setup for each name listed in obekt.pro, using "_1" names
' instead, and restores Names afterwards. Ric_line_T_Vun draws its labels on the _V layer name
' that A_PlanCeti0 sets. Everything is passed through module-level state such as Names,
' Name_Plan_cet and Name_Plan_cet_vun.
Option Strict Off
Option Explicit On
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Namespace Vyxod
Partial Module Common5

    Public Sub A_PlanCeti0()
        Call Nastroyka()

        Call read12()

        Call Sloi_Active("0")

        ' The bare layer code is the first two characters, or three when the fourth is "_". Names
        ' "K12_..." gives "K12", so its _V layer is "_ПР_Канализация_ОС_V K12".
        Name_Plan_cet = Mid(Names, 1, 2)
        If Mid(Names, 4, 1) = "_" Then Name_Plan_cet = Mid(Names, 1, 3)
        Dim Name_Plan_cet_Ob As String

        ' Name_Plan_cet_Ob keeps the bare code because Name_Plan_cet is overwritten below, and the
        ' delete loops still need the bare layer name.
        Name_Plan_cet_Ob = Name_Plan_cet
        Call Чтение_OGraw()


        ' Each test runs and later matches win. "K12…" and "K13…" also pass the "K1" test, so
        ' their lines must stay after it and must take Name_Plan_cet_Ob, because Name_Plan_cet
        ' already carries the K1 prefix by then. For "K12_a" the result is "_ПР_Канализация_ОС
        ' K12".
        If Mid(Names, 1, 2) = "K1" Then Name_Plan_cet = "_ПР_Канализация_бытовая " & Name_Plan_cet
        If Mid(Names, 1, 3) = "K12" Then Name_Plan_cet = "_ПР_Канализация_ОС " & Name_Plan_cet_Ob
        If Mid(Names, 1, 3) = "K13" Then Name_Plan_cet = "_ПР_ Канализация_дренаж " & Name_Plan_cet_Ob
        If Mid(Names, 1, 2) = "K2" Then Name_Plan_cet = "_ПР_ Канализация_ливневая " & Name_Plan_cet
        If Mid(Names, 1, 2) = "B1" Then Name_Plan_cet = "_ПР_ Водопровод " & Name_Plan_cet
        If Mid(Names, 1, 2) = "B2" Then Name_Plan_cet = "_ПР_ Водопровод_Н " & Name_Plan_cet
        If Mid(Names, 1, 2) = "G1" Then Name_Plan_cet = "_ПР_ Газопровод_НД " & Name_Plan_cet
        If Mid(Names, 1, 2) = "G2" Then Name_Plan_cet = "_ПР_ Газопровод_СД " & Name_Plan_cet
        If Mid(Names, 1, 2) = "G3" Then Name_Plan_cet = "_ПР_ Газопровод_ВД1 " & Name_Plan_cet
        If Mid(Names, 1, 2) = "G4" Then Name_Plan_cet = "_ПР_ Газопровод_ВД2 " & Name_Plan_cet
        If Mid(Names, 1, 1) = "T" Then Name_Plan_cet = "_ПР_ Теплосеть " & Name_Plan_cet

        If Mid(Names, 1, 1) = "W" Then Name_Plan_cet = "Слаботочная канализация " & Name_Plan_cet

        ' If no prefix matches, this block leaves Name_Plan_cet_vun unchanged.
        If Mid(Names, 1, 2) = "K1" Then Name_Plan_cet_vun = "_ПР_Канализация_бытовая_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 3) = "K12" Then Name_Plan_cet_vun = "_ПР_Канализация_ОС_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 3) = "K13" Then Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 2) = "K2" Then Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 2) = "B1" Then Name_Plan_cet_vun = "_ПР_ Водопровод_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 2) = "B2" Then Name_Plan_cet_vun = "_ПР_ Водопровод_Н_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 2) = "G1" Then Name_Plan_cet_vun = "_ПР_ Газопровод_НД_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 2) = "G2" Then Name_Plan_cet_vun = "_ПР_ Газопровод_СД_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 2) = "G3" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 2) = "G4" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_V " & Name_Plan_cet_Ob
        If Mid(Names, 1, 1) = "T" Then Name_Plan_cet_vun = "_ПР_ Теплосеть_V " & Name_Plan_cet_Ob

        If Mid(Names, 1, 1) = "W" Then Name_Plan_cet_vun = "Слаботочная канализация_V " & Name_Plan_cet_Ob
        ' Model-space entities are erased in three passes, one for the bare-code layer, one for
        ' the main layer and one for the _V layer.
        Dim Obj As Object, ModelSpace As AcadModelSpace = ThisDrawing.ModelSpace
        For Each Obj In ModelSpace
            If Obj.Layer = Name_Plan_cet_Ob Then Obj.Delete()
        Next
        For Each Obj In ModelSpace
            If Obj.Layer = Name_Plan_cet Then Obj.Delete()
        Next
        For Each Obj In ModelSpace
            If Obj.Layer = Name_Plan_cet_vun Then Obj.Delete()
        Next

        ' After Чистка_PlanCeti every layer is unlocked, so the main layer can be activated.
        Call Чистка_PlanCeti()

        Call Sloi_Active(Name_Plan_cet)
        ThisDrawing.Regen(AcRegenType.acAllViewports)
        Call Sloi_Active(Name_Plan_cet)

    End Sub
    ''' <summary>
    ''' Labels each segment between consecutive kept points on the _V layer in red. The line drawn
    ''' for each segment exists only to measure it.
    ''' </summary>
    Public Sub Ric_line_T_Vun()
        Call cloi(Name_Plan_cet_vun)
        Color.SetRGB(255, 0, 0)
        Dim TXTObj As AcadMText, Dlin As Double
        ' The inner loop pairs i with the first later point whose No is at most 2500. Then i = j -
        ' 1 plus Next makes j the next start. Example: if No(2) > 2500, point 1 pairs with 3 and
        ' the scan resumes at 3. If no partner is found, i simply advances.
        For i As Integer = 1 To Nz - 1
            tw1(0) = KoordX(i)
            tw1(1) = KoordY(i)
            For j As Integer = i + 1 To Nz
                tw2(0) = KoordX(j)
                tw2(1) = KoordY(j)
                If No(j) > 2500 Then Continue For
                ' The line always runs from the point with the smaller X, so Ygol points rightward
                ' and the rotated text reads left to right rather than upside down.
                If tw1(0) <= tw2(0) Then
                    LineObj = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Ygol = LineObj.Angle
                    Dlin = LineObj.length
                    If Mid(Names, 1, 1) = "T" Then LineObj.TrueColor = Color
                End If
                ' The label anchor is the midpoint moved 14.25 units along the segment's left
                ' normal (−sin, cos). For a horizontal segment (Ygol = 0) it sits 14.25 above the
                ' midpoint.
                If tw1(0) <= tw2(0) Then tw3(0) = ((tw1(0) + tw2(0)) * 0.5 - 14.25 * Math.Sin(Ygol))
                If tw1(0) <= tw2(0) Then tw3(1) = ((tw1(1) + tw2(1)) * 0.5 + 14.25 * Math.Cos(Ygol))

                If tw1(0) > tw2(0) Then
                    LineObj = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    If Mid(Names, 1, 1) = "T" Then LineObj.TrueColor = Color
                    Ygol = LineObj.Angle
                    Dlin = LineObj.length
                End If
                If tw1(0) > tw2(0) Then tw3(0) = ((tw1(0) + tw2(0)) * 0.5 - 14.25 * Math.Sin(Ygol))
                If tw1(0) > tw2(0) Then tw3(1) = ((tw1(1) + tw2(1)) * 0.5 + 14.25 * Math.Cos(Ygol))
                ' The line is removed once Ygol and Dlin are read, so only the text stays in the
                ' drawing.
                LineObj.Delete()
                ' Str adds a leading space to non-negative numbers, so 5 becomes " 5".
                Stroka = "     " & Str(Nse(i)) & "-" & Str(Nse(i)) & " -------- "
                ' Sizes are DLOK values times 1000 with no decimals, e.g. 0.6 and 0.4 give
                ' "600xH400".
                Stroka = Stroka & Format(DLOK(Nse(i), 2) * 1000, "n0") & "x" &
                         "H" &
                         Format(DLOK(Nse(i), 1) * 1000, "n0")

                Stroka = Stroka & "  L=" & Format(Dlin, "n1")

                ' Decimal points become commas, so a length of 12.34 shows as "L=12,3".
                For k As Integer = 1 To Len(Stroka)
                    If Mid(Stroka, k, 1) = "." Then Mid(Stroka, k, 1) = ","
                Next
                TXTObj = ThisDrawing.ModelSpace.AddMText(tw3, 6, Stroka)
                ' The text is rotated about its own insertion point to lie along the segment, and
                ' middle-center attachment centres it on tw3.
                TXTObj.Rotate(tw3, Ygol)
                TXTObj.Height = 1
                TXTObj.AttachmentPoint = AcAttachmentPoint.acAttachmentPointMiddleCenter
                TXTObj.TrueColor = Color

                TXTObj.Lineweight = ACAD_LWEIGHT.acLnWt000
                i = j - 1
                Exit For
            Next
        Next


    End Sub
    ''' <summary>
    ''' Runs the layer setup for every network name in obekt.pro, one line per name.
    ''' </summary>
    Public Sub Cbod_N_PlanCeti()
        Call FileClose(5)
        ' The current name is saved so that Names and the stored setting can be restored after the
        ' loop.
        Dim Names_sav As String = GetSetting("ZaldaTra", "Startup", "Names", "")
        FileOpen(5, DirR & "obekt.pro", OpenMode.Input)
        Do While Not EOF(5)
            Names = LineInput(5)

            SaveSetting("ZaldaTra", "Startup", "Names", Names)
            ' Dir returns an empty string when no .fl1 file exists, and in VB that compares equal
            ' to Nothing, so such names are skipped.
            If Dir(DirR & Names & ".fl1") = Nothing Then

            Else
                Call read12()

                Name_Plan_cet = Names
                Call Чтение_OGraw()
                ' The same override order as in A_PlanCeti0 applies: K12 and K13 must follow K1.
                ' Here the layer names carry no code suffix, the second set ends in "_1", and W
                ' codes get no layer names.
                If Mid(Names, 1, 2) = "K1" Then Name_Plan_cet = "_ПР_Канализация_бытовая"
                If Mid(Names, 1, 3) = "K12" Then Name_Plan_cet = "_ПР_Канализация_ОС"
                If Mid(Names, 1, 3) = "K13" Then Name_Plan_cet = "_ПР_ Канализация_дренаж"
                If Mid(Names, 1, 2) = "K2" Then Name_Plan_cet = "_ПР_ Канализация_ливневая"
                If Mid(Names, 1, 2) = "B1" Then Name_Plan_cet = "_ПР_ Водопровод"
                If Mid(Names, 1, 2) = "B2" Then Name_Plan_cet = "_ПР_ Водопровод_Н"
                If Mid(Names, 1, 2) = "G1" Then Name_Plan_cet = "_ПР_ Газопровод_НД"
                If Mid(Names, 1, 2) = "G2" Then Name_Plan_cet = "_ПР_ Газопровод_СД"
                If Mid(Names, 1, 2) = "G3" Then Name_Plan_cet = "_ПР_ Газопровод_ВД1"
                If Mid(Names, 1, 2) = "G4" Then Name_Plan_cet = "_ПР_ Газопровод_ВД2"
                If Mid(Names, 1, 1) = "T" Then Name_Plan_cet = "_ПР_ Теплосеть"

                If Mid(Names, 1, 2) = "K1" Then Name_Plan_cet_vun = "_ПР_Канализация_бытовая_1"
                If Mid(Names, 1, 3) = "K12" Then Name_Plan_cet_vun = "_ПР_Канализация_ОС_1"
                If Mid(Names, 1, 3) = "K13" Then Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_1"
                If Mid(Names, 1, 2) = "K2" Then Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_1"
                If Mid(Names, 1, 2) = "B1" Then Name_Plan_cet_vun = "_ПР_ Водопровод_1"
                If Mid(Names, 1, 2) = "B2" Then Name_Plan_cet_vun = "_ПР_ Водопровод_Н_1"
                If Mid(Names, 1, 2) = "G1" Then Name_Plan_cet_vun = "_ПР_ Газопровод_НД_1"
                If Mid(Names, 1, 2) = "G2" Then Name_Plan_cet_vun = "_ПР_ Газопровод_СД_1"
                If Mid(Names, 1, 2) = "G3" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_1"
                If Mid(Names, 1, 2) = "G4" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_1"
                If Mid(Names, 1, 1) = "T" Then Name_Plan_cet_vun = "_ПР_ Теплосеть_1"
                Call Чистка_PlanCeti()

                Call Sloi_Active(Name_Plan_cet)
                ThisDrawing.Regen(AcRegenType.acAllViewports)

                Call Sloi_Active(Name_Plan_cet)
                ' Only heat networks (codes starting with T) get Ric_line_T.
                If Mid(Names, 1, 1) = "T" Then Call Ric_line_T()
            End If
        Loop
        Names = Names_sav
        SaveSetting("ZaldaTra", "Startup", "Names", Names_sav)
        ' Both the file number held in nom and the list file 5 are closed.
        FileClose(nom)
        FileClose(5)
    End Sub

    ''' <summary>
    ''' The first pass locks every layer except those named Names, Name_Plan_cet or
    ''' Name_Plan_cet_vun. The second pass unlocks all of them, so on exit every layer is unlocked.
    ''' </summary>
    Public Sub Чистка_PlanCeti()
        Dim LayerSost
        LayerSost = 0

        Kol_L = ThisDrawing.Layers.Count
        For i As Long = 1 To Kol_L
            ' Layers.Item is zero-based, hence i - 1 for i from 1 to Count.
            layerObj = ThisDrawing.Layers.Item(i - 1)
            layerObj.Lock = False
            Stroka = ThisDrawing.Layers.Item(i - 1).Name
            If Stroka = Names Then GoTo m1
            If Stroka = Name_Plan_cet Then GoTo m1
            If Stroka = Name_Plan_cet_vun Then GoTo m1
            layerObj.Lock = True
m1:
        Next i

        For i As Long = 1 To Kol_L
            layerObj = ThisDrawing.Layers.Item(i - 1)
            layerObj.Lock = False
        Next i
    End Sub

End Module
End Namespace
