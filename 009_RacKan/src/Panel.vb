' Holds the panel commands that drive an AutoCAD drawing through the COM interop API. Several of
' them set the mode string REgim, call Nastroyka and open one of the forms. The rest edit picked
' polylines or copy their vertices into the shared point arrays in Massivy. Every drawing access
' goes through ThisDrawing, which reads the active document again on each use. The edit commands
' find the vertex of a picked 3D polyline nearest the pick in plan, then draw a new polyline with
' one vertex removed or added. Скелет, Скелет_2d and TOT load vertices into KoordX/KoordY and
' chain each slot's KoordXc/KoordYc to the point before it.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Math
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Module Panel
    Public N_kol_c As Integer
    Public REgim As String
    Public n_sym As Integer
    ''' <summary>
    ''' N_count is the first ModelSpace index that Скелет_2d scans, and N_count_kon is refreshed
    ''' there to the current entity count.
    ''' </summary>
    Public N_count As Long
    Public N_count_kon As Long
    Public P
    Public Rezul As String
    Public nom_k As String
    ''' <summary>
    ''' Upper bound 2000 gives 2001 entries.
    ''' </summary>
    Public X_Y_k(2000) As Double
    ''' <summary>
    ''' Upper bound 20 gives 21 entries; Скелет_2d reads indexes 0 to n_sym, so n_sym
    ''' must stay at most 20.
    ''' </summary>
    Public K_sym(20) As Double
    ''' <summary>
    ''' Each read fetches the active document afresh and returns its COM AcadDocument, so every
    ''' command works on whichever drawing is active when it is called.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
            Return doc.GetAcadDocument
        End Get
    End Property
    Sub Pan_Trass()
        frmTraspol.Show()
    End Sub
    Sub Pan_РасставитьКолодцы()

        Dim DrawingObj
        Dim O As Double
        Dim MenuGroup As AcadObject
        Dim doc
        Dim N_El As Integer
        Dim N_Dok As Long
        Dim I_dd As Integer
        Dim Nz As Object
        Dim tty As Object
        Dim Dat As Object
        Dim Pr As Object
        Dim ActiveDoc As Object
        Dim M As Double

        N_Dok = 0
        I_dd = 0
        Nz = 0
        tty = 0
        N_El = 0
        Dat = 0
        Pr = 0
        O = 0
        M = 0
        DrawingObj = ThisDrawing
        MenuGroup = CType(ThisDrawing, AcadObject)
        ActiveDoc = ThisDrawing
        doc = ThisDrawing

        ' Nastroyka runs before the form opens, the same order that the mode commands below keep.
        Nastroyka()

        frmPoit_x.Show()
9999:
    End Sub
    '-------------------------------------------------
    Sub Pan_УдалитьКолодцы()
        ' GetEntity fills Massivy.El with the picked object and Massivy.T1 with the pick point.
        ThisDrawing.Utility.GetEntity(Massivy.El, Massivy.T1, " Укажите линию ")
        Massivy.Stroka = Massivy.El.Layer
        ' Only a line on the layer named by Nastr.Names may be edited; for any other layer the
        ' layer name is reported and nothing changes.
        If Nastr.Names <> Massivy.Stroka Then
            MsgBox("Пользователь указал линию чужой сети " & Massivy.Stroka & " ,повторите  ")
        Else

            ' Only 3D polylines are handled; for any other object the procedure does nothing.
            If Massivy.El.ObjectName = "AcDb3dPolyline" Then
                Dim KoordZ1() As Double
                Dim N_vert_iskh As Long
                Dim DL1_min
                Dim Nom_vert_izm As Integer
                Dim I_v As Long
                Dim dl2
                Dim Koordx1() As Double
                Dim Pline_u As Acad3DPolyline

                KoordZ1 = Massivy.El.Coordinates
                ' Coordinates is a flat X,Y,Z list, so the upper bound is three times the vertex
                ' count minus one: 4 vertices give 11.
                N_vert_iskh = UBound(KoordZ1)

                Massivy.tw1(0) = Massivy.T1(0)
                Massivy.tw1(1) = Massivy.T1(1)
                DL1_min = 9999999.0
                ' Finds the vertex nearest the pick in plan, ignoring Z. Nom_vert_izm keeps the
                ' array index of that vertex's X, a multiple of 3. The test skips a vertex only
                ' when the best distance so far is strictly smaller, so among tied vertices the
                ' last one wins.
                For I_v = 0 To N_vert_iskh Step 3
                    If DL1_min < Sqrt((KoordZ1(I_v) - Massivy.tw1(0)) ^ 2 + (KoordZ1(I_v + 1) - Massivy.tw1(1)) ^ 2) Then
                    Else
                        Nom_vert_izm = I_v
                        DL1_min = Sqrt((KoordZ1(I_v) - Massivy.tw1(0)) ^ 2 + (KoordZ1(I_v + 1) - Massivy.tw1(1)) ^ 2)
                    End If
                Next
                ' One vertex fewer: with an upper bound of 11, the new array runs to 8, which
                ' holds 3 vertices.
                dl2 = N_vert_iskh - 3
                ReDim Koordx1(dl2)
                dl2 = 0
                ' Copies every vertex except the nearest one, packing the rest forward; Z is
                ' written as 0, so the rebuilt line lies flat.
                For I_v = 0 To N_vert_iskh Step 3

                    If I_v <> Nom_vert_izm Then
                        Koordx1(dl2) = KoordZ1(I_v)
                        Koordx1(dl2 + 1) = KoordZ1(I_v + 1)
                        Koordx1(dl2 + 2) = 0
                        dl2 = dl2 + 3
                    End If
                Next

                '----------------------------
                Pline_u = ThisDrawing.ModelSpace.Add3DPoly(Koordx1)
                ' The old polyline is deleted only after the new one exists, and then
                ' Common5.запись is called.
                Massivy.El.Delete()
                Common5.запись()
            End If
        End If
    End Sub
    Sub Pan_ВставитьКолодцы()
        ' Unlike the removal command, this one has no layer check.
        ThisDrawing.Utility.GetEntity(Massivy.El, Massivy.T1, " Укажите линию ")
        Dim I_Layer As String
        I_Layer = 0
        If Massivy.El.ObjectName = "AcDb3dPolyline" Then
            Dim KoordZ1() As Double
            Dim N_vert_iskh As Long
            Dim DL1_min
            Dim Nom_vert_izm As Integer
            Dim I_v As Long
            Dim dl2
            Dim Koordx1() As Double
            Dim Pline_u As Acad3DPolyline
            Dim T As Double
            Dim L2
            Dim L1
            Dim DL11
            Dim Px
            Dim Py As Long


            KoordZ1 = Massivy.El.Coordinates
            ' The picked line is recoloured with Massivy.Color before it is replaced.
            Massivy.El.TrueColor = Massivy.Color
            Massivy.El.Update()
            N_vert_iskh = UBound(KoordZ1)
            Massivy.tw1(0) = Massivy.T1(0)
            Massivy.tw1(1) = Massivy.T1(1)
            DL1_min = 9999999.0
            ' Same nearest-vertex search as in Pan_УдалитьКолодцы: plan distance only, and the
            ' last tied vertex wins.
            For I_v = 0 To N_vert_iskh Step 3
                If DL1_min < Sqrt((KoordZ1(I_v) - Massivy.tw1(0)) ^ 2 + (KoordZ1(I_v + 1) - Massivy.tw1(1)) ^ 2) Then
                Else
                    Nom_vert_izm = I_v
                    DL1_min = Sqrt((KoordZ1(I_v) - Massivy.tw1(0)) ^ 2 + (KoordZ1(I_v + 1) - Massivy.tw1(1)) ^ 2)
                End If
            Next
            ' Px chooses the side of the nearest vertex where the pick point goes: -1 puts it
            ' before that vertex, 1 puts it after.
            Px = -1
            ' The first vertex has no segment before it, so the point always goes after it.
            If Nom_vert_izm <= 0 Then
                Px = 1
            Else
                L1 = Sqrt((KoordZ1(Nom_vert_izm - 3) - Massivy.tw1(0)) ^ 2 + (KoordZ1(Nom_vert_izm - 2) - Massivy.tw1(1)) ^ 2)
                L2 = Sqrt((KoordZ1(Nom_vert_izm) - Massivy.tw1(0)) ^ 2 + (KoordZ1(Nom_vert_izm + 1) - Massivy.tw1(1)) ^ 2)
                DL11 = Sqrt((KoordZ1(Nom_vert_izm - 3) - KoordZ1(Nom_vert_izm)) ^ 2 + (KoordZ1(Nom_vert_izm - 2) - KoordZ1(Nom_vert_izm + 1)) ^ 2)
                ' The pick counts as lying on the segment from the previous vertex when L1 + L2 is
                ' within 0.1 of that segment's length. Example: previous (0,0), nearest (10,0) and
                ' pick (8,0) give 8 + 2 = 10, so the point goes before. A pick at (12,0) gives 12
                ' + 2 - 10 = 4, so it goes after.
                If Abs(DL11 - L1 - L2) > 0.1 Then
                    Px = 1
                End If
            End If

            ' One vertex more than the original: the upper bound is N_vert_iskh + 3.
            ReDim Koordx1(N_vert_iskh + 3)

            dl2 = 0
            ' Copies the vertices in order and inserts the raw pick point, not projected onto the
            ' line, beside the nearest vertex; every Z becomes 0.
            For I_v = 0 To N_vert_iskh Step 3
                If I_v = Nom_vert_izm Then
                    If Px = -1 Then
                        Koordx1(dl2) = Massivy.tw1(0)
                        Koordx1(dl2 + 1) = Massivy.tw1(1)
                        Koordx1(dl2 + 2) = 0
                        dl2 = dl2 + 3

                        Koordx1(dl2) = KoordZ1(I_v)
                        Koordx1(dl2 + 1) = KoordZ1(I_v + 1)
                        Koordx1(dl2 + 2) = 0
                        dl2 = dl2 + 3
                    Else
                        Koordx1(dl2) = KoordZ1(I_v)
                        Koordx1(dl2 + 1) = KoordZ1(I_v + 1)
                        Koordx1(dl2 + 2) = 0
                        dl2 = dl2 + 3
                        Koordx1(dl2) = Massivy.tw1(0)
                        Koordx1(dl2 + 1) = Massivy.tw1(1)
                        Koordx1(dl2 + 2) = 0
                        dl2 = dl2 + 3
                    End If

                Else
                    Koordx1(dl2) = KoordZ1(I_v)
                    Koordx1(dl2 + 1) = KoordZ1(I_v + 1)
                    Koordx1(dl2 + 2) = 0
                    dl2 = dl2 + 3
                End If


            Next
            '----------------------------
            Massivy.El.Delete()
            ' Here the original is deleted before the new polyline is added, and запись is not
            ' called.
            Pline_u = ThisDrawing.ModelSpace.Add3DPoly(Koordx1)

        End If
    End Sub
    Sub Pan_ЗадатьХарТочек()
        REgim = "ЗадатьХарТочек"

        Чтение_OGraw()

        For nom_sloya As Integer = 1 To 211
        Next
        Load_Surface()
        ' After Чтение_OGraw and Load_Surface, the layer СуществующиеСети is passed to Sloi_Active
        ' before frmPoit_x opens.
        Sloi_Active("СуществующиеСети")
        frmPoit_x.Show()
    End Sub
    Sub Pan_Подключения()
        REgim = "Подключения"

        Nastroyka()
        ' The layout of frmPoit_x is set before Show: Panel1 sits near the top and is made
        ' visible, and Panel2 is moved down to top 600.
        frmPoit_x.Panel2.top = 600
        frmPoit_x.Panel2.Left = 5
        frmPoit_x.Panel1.top = 10
        frmPoit_x.Panel1.Left = 5
        frmPoit_x.Panel1.Visible = True

        frmPoit_x.Show()
    End Sub
    Sub Pan_ДиапазонСечений()
        ' This command and the next five differ only in the text stored in REgim before Nastroyka
        ' runs and frmLinex opens.
        REgim = "ДиапазонСечений"

        Nastroyka()
        frmLinex.Show()
    End Sub
    Sub Pan_Грунт()
        REgim = "Грунт"

        Nastroyka()
        frmLinex.Show()
    End Sub
    Sub Pan_ДорожнаяНагрузка()
        REgim = "ДорожнаяНагрузка"

        Nastroyka()
        frmLinex.Show()
    End Sub
    Sub Pan_СтесненныеУСловия()
        REgim = "СтесненныеУСловия"

        Nastroyka()
        frmLinex.Show()
    End Sub
    Sub Pan_Основание()
        REgim = "Основание"

        Nastroyka()
        frmLinex.Show()
    End Sub
    Sub Pan_Абрис()
        REgim = "Абрис"

        Nastroyka()
        frmLinex.Show()
    End Sub
    '_ ______________________________________________________________
    Sub Pan_ВертСкачки()
        ' Nastroyka is called before OpenPodDwg and again after cloi(1), with Names set to "C" in
        ' between.
        Nastroyka()
        OpenPodDwg()
        Names = "C"
        cloi(1)
        Nastroyka()
    End Sub

    Sub TOT()
        Dim KoordXop()
        Dim DL1_min As Object
        Dim I_max As Long
        Dim I_Layer As String
        Dim N_max_Iskh1 As Long
        Dim DL1 As Object
        Dim dl2 As Object
        Dim Nu_iskh_izm As Object
        Dim Ns As Object
        Dim JJ As Integer
        Dim Layer_pl As String
        Dim i As Long
        Dim Obj_name As Object
        Dim I_v As Long

        Prompt = vbCrLf & "Укажите точку 1   :"
        T1 = ThisDrawing.Utility.GetPoint(Type.Missing, Prompt)
        ' The picked point is copied into Massivy.tw1 and serves as the reference for the
        ' nearest-vertex search.
        Massivy.tw1(0) = Massivy.T1(0)
        Massivy.tw1(1) = Massivy.T1(1)

        '--------------------------------------------------
        Layer_pl = "V_Красная_RED-CNT-MIN"

        I_Layer = " "
        JJ = 0
        I_max = ThisDrawing.ModelSpace.Count
        ' ModelSpace.Item is zero-based, hence i - 1. For each lightweight polyline on layer
        ' V_Красная_RED-CNT-MIN, JJ grows by that polyline's vertex count; the step is 2 because
        ' coordinates come as X,Y pairs. KoordXop is overwritten each time, so it ends up holding
        ' the last such polyline found.
        For i = 1 To I_max
            Stroka = ThisDrawing.ModelSpace.Item(i - 1).Layer
            If Layer_pl = Stroka Then
                Stroka = ThisDrawing.ModelSpace.Item(i - 1).Layer
                If Layer_pl = Stroka Then
                    Obj_name = ThisDrawing.ModelSpace.Item(i - 1).ObjectName
                    If Obj_name = "AcDbPolyline" Then
                        KoordXop = CObj(ThisDrawing.ModelSpace.Item(i - 1)).Coordinates
                        N_max_Iskh1 = UBound(KoordXop)
                        For I_v = 0 To N_max_Iskh1 Step 2
                            JJ = JJ + 1
                        Next
                    End If
                End If
            End If
        Next
        ' With no matching polyline there are no vertices, and the procedure returns without
        ' touching Massivy.
        If JJ = 0 Then Exit Sub
        DL1 = 0
        DL1_min = 9999999.0
        Nu_iskh_izm = 0
        ' Nu_iskh_izm becomes the 1-based number of the vertex nearest the pick, the later of tied
        ' vertices winning, and it is copied to Ns.
        For i = 0 To N_max_Iskh1 Step 2
            DL1 = DL1 + 1
            If DL1_min < Sqrt((KoordXop(i) - Massivy.tw1(0)) ^ 2 + (KoordXop(i + 1) - Massivy.tw1(1)) ^ 2) Then
            Else
                Nu_iskh_izm = DL1
                DL1_min = Sqrt((KoordXop(i) - Massivy.tw1(0)) ^ 2 + (KoordXop(i + 1) - Massivy.tw1(1)) ^ 2)
            End If
        Next
        Ns = Nu_iskh_izm
        ' Nz is the vertex count. For example, an upper bound of 7 gives (7 + 1) / 2 = 4 points.
        Massivy.Nz = Int((N_max_Iskh1 + 1) / 2)
        dl2 = 1
        ' Vertices fill slots from 1. Slot 1 takes its own point as its previous point, and each
        ' later slot takes the point of the slot before, so each slot describes the segment that
        ' ends at it.
        For i = 0 To N_max_Iskh1 Step 2
            Massivy.KoordX(dl2) = KoordXop(i)
            Massivy.KoordY(dl2) = KoordXop(i + 1)
            Massivy.KoordXc(dl2) = Massivy.KoordX(dl2)
            Massivy.KoordYc(dl2) = Massivy.KoordY(dl2)
            If dl2 <> 1 Then
                Massivy.KoordXc(dl2) = Massivy.KoordX(dl2 - 1)
                Massivy.KoordYc(dl2) = Massivy.KoordY(dl2 - 1)
            End If
            dl2 = dl2 + 1
        Next
    End Sub
    '________________________________________________________
    Sub Скелет(ByVal N_l As Integer)
        ' With N_l = 1 a new point set starts by zeroing Massivy.Nz. With N_l = 0 the points are
        ' appended, and each new slot also gets a blank NOMKOL and No set to 1.
        Dim Koordb() As Double
        ' Baz is sized to hold every value of the picked line.
        Dim Baz() As Double
        Dim def
        Dim I_l
        Dim Koordx1() As Double
        Dim Pline_u As Acad3DPolyline
        Dim PP As Double
        Dim N_max_Iskh As Long
        Dim N_max_Iskh1 As Long
        Dim i
        Dim I_k As Long

        ' Any runtime error jumps to the end label, so the procedure ends without a message.
        On Error GoTo 666
        I_l = ThisDrawing
        ThisDrawing.Utility.GetEntity(I_l, T1, " Укажите линию ")

        If I_l.ObjectName = "AcDb3dPolyline" Then
            Koordb = I_l.Coordinates
            N_max_Iskh = UBound(Koordb)
            ReDim Baz(N_max_Iskh)

            ' N_max_Iskh1 is the last index used in Baz, and the first vertex is always kept.
            N_max_Iskh1 = 2
            Baz(0) = Koordb(0)
            Baz(1) = Koordb(1)
            Baz(2) = Koordb(2)

            ' A vertex is kept only if it lies more than 0.1 in plan from the vertex before it in
            ' the original line, not from the last kept one. Example: X at 0, 0.05 and 0.2 keeps 0
            ' and 0.2. Z is carried over.
            For i = 3 To N_max_Iskh Step 3
                PP = Sqrt((Koordb(i) - Koordb(i - 3)) ^ 2 + (Koordb(i + 1) - Koordb(i - 2)) ^ 2)
                If PP > 0.1 Then
                    Baz(N_max_Iskh1 + 1) = Koordb(i)
                    Baz(N_max_Iskh1 + 2) = Koordb(i + 1)
                    Baz(N_max_Iskh1 + 3) = Koordb(i + 2)
                    N_max_Iskh1 = N_max_Iskh1 + 3
                End If
            Next
            If N_l = 1 Then Massivy.Nz = 0
            ' The prompt shows the stored point count and this section's count, (N_max_Iskh1 + 1)
            ' \ 3; answering No returns with the drawing unchanged.
            def = MsgBox("Ранее идентифицировано на участках  " & Str(Massivy.Nz) & " точек." & vbCrLf & _
       "Отмечен участок, состоящий из " & Str((N_max_Iskh1 + 1) \ 3) & " точек" & vbCrLf & _
       "Зафиксировать в ИНЖКАД?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "ИНЖКАД")
            If def = vbNo Then
                Exit Sub
            End If

            ' New points go into the slots after the current total: with Nz = 10 and a 4-point
            ' section, nac starts at 11 and Nz becomes 14.
            Massivy.nac = Massivy.Nz + 1
            Massivy.Nz = Massivy.Nz + (N_max_Iskh1 + 1) \ 3

            For i = 0 To N_max_Iskh1 Step 3
                If N_l = 0 Then NOMKOL(Massivy.nac) = " "
                If N_l = 0 Then No(Massivy.nac) = 1
                Massivy.KoordX(Massivy.nac) = Baz(i)
                Massivy.KoordY(Massivy.nac) = Baz(i + 1)
                ' The first point of the section takes itself as its previous point, so its
                ' segment length is 0; later points chain to the slot before.
                If i = 0 Then
                    Massivy.KoordXc(Massivy.nac) = Massivy.KoordX(Massivy.nac)
                    Massivy.KoordYc(Massivy.nac) = Massivy.KoordY(Massivy.nac)
                Else
                    Massivy.KoordXc(Massivy.nac) = Massivy.KoordX(Massivy.nac - 1)
                    Massivy.KoordYc(Massivy.nac) = Massivy.KoordY(Massivy.nac - 1)
                End If
                Klient_Land_Serv(5558, Baz(i), Baz(i + 1), Massivy.HAT(Massivy.nac), Massivy.h(Massivy.nac))


                Massivy.dl(Massivy.nac) = Sqrt((Massivy.KoordX(Massivy.nac) - Massivy.KoordXc(Massivy.nac)) ^ 2 + (Massivy.KoordY(Massivy.nac) - Massivy.KoordYc(Massivy.nac)) ^ 2)

                ' nac moves on when the segment is longer than 0.01, and always after the first
                ' point; a point closer than that to the previous slot is overwritten by the next
                ' one.
                If Massivy.dl(Massivy.nac) > 0.01 Then Massivy.nac = Massivy.nac + 1
                If i = 0 Then Massivy.nac = Massivy.nac + 1
            Next

            ' The replacement is drawn from the filtered vertices and keeps their Z values, unlike
            ' the edit commands, which flatten Z to 0.
            ReDim Koordx1(N_max_Iskh1)
            For I_k = 0 To N_max_Iskh1
                Koordx1(I_k) = Baz(I_k)
            Next
            Pline_u = ThisDrawing.ModelSpace.Add3DPoly(Koordx1)
            ' The picked line is deleted only once its replacement is drawn.
            I_l.delete()

            ' acLnWt060 is a 0.60 mm lineweight.
            Pline_u.Lineweight = ACAD_LWEIGHT.acLnWt060

            Pline_u.TrueColor = Massivy.Color
            ' A circle of radius 0.6, coloured like the line, marks the start point of every
            ' stored slot from 1 to Nz, old ones included; the circle after the loop marks the end
            ' point of the last slot.
            For i = 1 To Massivy.Nz
                Massivy.tw1(0) = Massivy.KoordXc(i)
                Massivy.tw1(1) = Massivy.KoordYc(i)

                Massivy.Cir = ThisDrawing.ModelSpace.AddCircle(Massivy.tw1, 0.6)
                Massivy.Cir.TrueColor = Massivy.Color
            Next

            Massivy.tw1(0) = Massivy.KoordX(Massivy.Nz)
            Massivy.tw1(1) = Massivy.KoordY(Massivy.Nz)
            Massivy.Cir = ThisDrawing.ModelSpace.AddCircle(Massivy.tw1, 0.6)
            Massivy.Cir.TrueColor = Massivy.Color
            запись()
            ThisDrawing.Regen(AcRegenType.acActiveViewport)
            Exit Sub
        End If
666:
999:

    End Sub
    Sub Скелет_2d()
        Dim i As Long
        Dim j As Integer

        ' Only ModelSpace indexes from N_count up are scanned. When N_count is below 10, the scan
        ' starts 100 entities before the end, clamped at 0: with 250 entities and N_count 0, it
        ' covers indexes 150 to 249.
        N_count_kon = ThisDrawing.ModelSpace.Count
        If N_count < 10 Then N_count = N_count_kon - 100
        If N_count < 0 Then N_count = 0

        For i = N_count To N_count_kon - 1
            ' Only polylines on the layer named by Nastr.Names are read.
            If ThisDrawing.ModelSpace.Item(i).Layer = Nastr.Names Then
                If ThisDrawing.ModelSpace.Item(i).ObjectName = "AcDbPolyline" Or _
                            ThisDrawing.ModelSpace.Item(i).ObjectName = "AcDb2dPolyline" Then
                    Dim KoordXop() As Double
                    Dim N_max_Iskh As Long
                    Dim dl2_min
                    Dim N_max_Iskh1 As Integer
                    Dim DL1 As Object
                    Dim dl2 As Object
                    Dim DL1_min As Object
                    Dim I_1 As Integer
                    Dim I_k As Long
                    Dim PP As Double
                    Dim N_step As Integer = 3
                    ' Lightweight polyline coordinates are X,Y pairs, while a 2D polyline gives
                    ' X,Y,Z per vertex, so the step is 2 or 3.
                    If ThisDrawing.ModelSpace.Item(i).ObjectName = "AcDbPolyline" Then N_step = 2

                    KoordXop = CObj(ThisDrawing.ModelSpace.Item(i)).Coordinates
                    N_max_Iskh = UBound(KoordXop)

                    DL1 = 0
                    N_max_Iskh1 = 0
                    DL1_min = 9999999.0
                    dl2_min = j
                    nac = Nz
                    ' New vertices fill the slots after Massivy.Nz, but Nz itself does not move
                    ' until the duplicate check passes.
                    dl2 = Nz
                    PP = 0
                    For I_k = 0 To N_max_Iskh Step N_step
                        dl2 = dl2 + 1
                        KoordX(dl2) = KoordXop(I_k)
                        KoordY(dl2) = KoordXop(I_k + 1)
                        KoordXc(dl2) = KoordX(dl2)
                        KoordYc(dl2) = KoordY(dl2)
                        ' The first vertex of the section, slot Nz + 1, takes itself as its
                        ' previous point and adds nothing to PP.
                        If dl2 <> 1 + Nz Then
                            KoordXc(dl2) = KoordX(dl2 - 1)
                            KoordYc(dl2) = KoordY(dl2 - 1)
                            ' PP is a checksum: the sum of the absolute start and end coordinates
                            ' of every segment. It is compared against K_sym to detect a
                            ' section that was already recorded.
                            PP = PP + Abs(KoordX(dl2)) + Abs(KoordXc(dl2)) + Abs(KoordY(dl2)) + Abs(KoordYc(dl2))
                        End If
                    Next
                    ' A match with any K_sym entry from 0 to n_sym jumps to Metka1. The message is
                    ' shown and the remaining entities are not scanned. Neither the registry nor
                    ' запись is touched, and the slots above Nz that the first loop wrote keep
                    ' their values.
                    For I_1 = 0 To n_sym
                        If K_sym(I_1) = PP Then
                            GoTo Metka1
                        End If
                    Next
                    nac = Nz

                    ' A second pass over the same vertices gives each slot its Klient_Land_Serv
                    ' values and its segment length, and an h of 0 is replaced by HAT.
                    For I_k = 0 To N_max_Iskh Step N_step
                        nac = nac + 1
                        Klient_Land_Serv(5558, KoordXop(I_k), KoordXop(I_k + 1), HAT(nac), h(nac))
                        Massivy.dl(Massivy.nac) = Sqrt((Massivy.KoordX(Massivy.nac) - Massivy.KoordXc(Massivy.nac)) ^ 2 + (Massivy.KoordY(Massivy.nac) - Massivy.KoordYc(Massivy.nac)) ^ 2)
                        If Massivy.h(Massivy.nac) = 0 Then Massivy.h(Massivy.nac) = Massivy.HAT(Massivy.nac)
                    Next
                    ' Nz now points to the last slot of this section, so the next polyline appends
                    ' after it.
                    Massivy.Nz = Massivy.nac
                End If
            End If
        Next
        ThisDrawing.Regen(AcRegenType.acActiveViewport)
        ' Nz is kept in the registry under ZaldaTra/Startup/nz as text from Str. Str adds a leading
        ' space for positive numbers.
        SaveSetting("ZaldaTra", "Startup", "nz", Str(Nz))

        запись()

        Exit Sub
Metka1:
        MsgBox("Пользователь указал ранее заданный участок  ", MsgBoxStyle.OkOnly)
        Exit Sub
    End Sub
End Module
