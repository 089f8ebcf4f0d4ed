' Commands that edit 3D polylines picked in the active drawing and load polyline vertices into
' shared coordinate arrays. Most Pan_ routines only set the REgim mode string, call Nastroyka and
' open a form. Pan_УдалитьКолодцы and Pan_ВставитьКолодцы rebuild a picked 3D polyline with one
' vertex removed or added nearest the pick point, replacing the original entity. TOT and Скелет
' copy vertices into KoordX/KoordY, with the previous vertex of each point in KoordXc/KoordYc.
' Скелет also flags interior angles under 90 degrees, appends its points after the Nz already
' stored and redraws every stored point. All drawing access goes through ThisDrawing, which reads
' the active document on each call.
Imports EvnoTec.ZaldeLix.Colors
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Geometry
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports EvnoTec.ZaldeLix.Interop


Namespace Z_Vyxod

    Module Panel
        Public N_kol_c As Integer
        ''' <summary>
        ''' Mode name that each Pan_ routine sets before it shows its form; the routines here only
        ''' write it.
        ''' </summary>
        Public REgim As String
        Public n_sym As Integer
        Public N_count As Long
        Public N_count_kon As Long
        Public P As Object
        Public Rezul As String
        Public nom_k As String
        ''' <summary>
        ''' Arrays are declared by upper bound, so X_Y_k has indices 0 to 2000 and K_sym 0 to 20.
        ''' </summary>
        Public X_Y_k(2000) As Double
        Public K_sym(20) As Double
        ''' <summary>
        ''' Resolves the active MDI document on every access, so each command acts on whichever
        ''' drawing is current when the call is made.
        ''' </summary>
        Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
            Get
                Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
            End Get
        End Property

        Sub Pan_Trass()
            frmTraspol.Show()
        End Sub
        Sub Pan_РасставитьКолодцы()

            Dim N_priz As Integer = 0
            Dim P As Object = 0
            Dim A1 As Object = 0
            Dim A2 As Object = 0
            Dim A3 As Object = 0

            Dim ThisDrawing1 As Object = ThisDrawing
            Dim AcadModelSpace As ZWCAD.ZcadObject = ThisDrawing

            Dim ou As ZWCAD.ZcadDocument = ThisDrawing
            Dim uu2 As ZWCAD.ZcadDocument = ThisDrawing

            Nastroyka()


            frmPoit_x.Show()
            GoTo 9999
            MsgBox("Повторите, пожалуйста, указание линии", MsgBoxStyle.Information, "ИНЖКАД")

9999:


        End Sub


        Sub Pan_УдалитьКолодцы()


            ' El and T1 receive the picked entity and the pick point. Only lines on the layer held
            ' in Names are edited; any other layer gets a message.
            Call ThisDrawing.Utility.GetEntity(El, T1, " Укажите линию ")
            Stroka = El.Layer
            If Names = Stroka Then

                If El.ObjectName = "AcDb3dPolyline" Then
                    Dim Coord() As Double = El.Coordinates
                    Dim JJ As Long = UBound(Coord)
                    tw1(0) = T1(0)
                    tw1(1) = T1(1)
                    Dim rast As Object = 9999999
                    Dim jjj As Integer
                    ' Finds the vertex nearest the pick point in XY. Because the test is distance
                    ' <= rast, a tie goes to the later vertex. jjj is the flat index of that
                    ' vertex's X value (0, 3, 6, ...).
                    For KJJ As Long = 0 To JJ Step 3
                        If Not rast < Math.Sqrt((Coord(KJJ) - tw1(0)) ^ 2 + (Coord(KJJ + 1) - tw1(1)) ^ 2) Then
                            jjj = KJJ
                            rast = Math.Sqrt((Coord(KJJ) - tw1(0)) ^ 2 + (Coord(KJJ + 1) - tw1(1)) ^ 2)
                        End If

                    Next

                    ' The new array has one vertex fewer: with three vertices JJ is 8 and JJM is
                    ' 5, so Coord2 holds two vertices.
                    Dim JJM = JJ - 3

                    Dim Coord2(JJM) As Double
                    Dim I As Object = 0
                    ' Copies every vertex except jjj and writes 0 for each Z, so the rebuilt line
                    ' lies at elevation 0.
                    For KJJ As Long = 0 To JJ Step 3
                        If KJJ <> jjj Then
                            Coord2(I) = Coord(KJJ)
                            Coord2(I + 1) = Coord(KJJ + 1)
                            Coord2(I + 2) = 0

                            I = I + 3
                        End If
                    Next

                    ' The new polyline is added before the original is deleted, and Common5.запись
                    ' is called afterwards.
                    ThisDrawing.ModelSpace.Add3DPoly(Coord2)

                    El.Delete()

                    Call Common5.запись()

                End If
            Else
                MsgBox("Пользователь указал линию чужой сети " & Stroka & " ,повторите  ")
            End If
        End Sub

        Sub Pan_ВставитьКолодцы()

            ' Unlike removal, this routine makes no layer check: any 3D polyline is recolored with
            ' Color and gets a vertex at the pick point.
            Call ThisDrawing.Utility.GetEntity(El, T1, " Укажите линию ")
            Dim Stroka As String = "0"

            If El.ObjectName = "AcDb3dPolyline" Then
                Dim Coord() As Double = El.Coordinates
                El.TrueColor = Color
                El.Update()
                Dim JJ As Long = UBound(Coord)
                tw1(0) = T1(0)
                tw1(1) = T1(1)
                Dim rast As Object = 9999999
                Dim jjj As Integer
                ' Nearest vertex in XY; as in removal, a tie goes to the later vertex.
                For KJJ As Long = 0 To JJ Step 3
                    If Not rast < Math.Sqrt((Coord(KJJ) - tw1(0)) ^ 2 + (Coord(KJJ + 1) - tw1(1)) ^ 2) Then
                        jjj = KJJ
                        rast = Math.Sqrt((Coord(KJJ) - tw1(0)) ^ 2 + (Coord(KJJ + 1) - tw1(1)) ^ 2)
                    End If
                Next


                ' kol_ins -1 puts the pick point before the nearest vertex and 1 puts it after.
                ' The first vertex always takes the point after it. Otherwise the point goes
                ' before only when it lies within 0.1 of the segment from the previous vertex,
                ' tested as A1 + A2 against the segment length AO. Example: for A(0,0), B(10,0),
                ' C(10,10) and a pick at (10,5.05), C is nearest, A1 = 5.05, A2 = 4.95 and AO =
                ' 10, so the point goes between B and C.
                Dim kol_ins As Object = -1
                If jjj <= 0 Then
                    kol_ins = 1

                Else
                    Dim A1 = Math.Sqrt((Coord(jjj - 3) - tw1(0)) ^ 2 + (Coord(jjj - 2) - tw1(1)) ^ 2)
                    Dim A2 = Math.Sqrt((Coord(jjj) - tw1(0)) ^ 2 + (Coord(jjj + 1) - tw1(1)) ^ 2)
                    Dim AO = Math.Sqrt((Coord(jjj - 3) - Coord(jjj)) ^ 2 + (Coord(jjj - 2) - Coord(jjj + 1)) ^ 2)
                    If Math.Abs(AO - A1 - A2) > 0.1 Then
                        kol_ins = 1
                    End If
                End If


                ' One extra vertex slot. The pick point is written once, either ahead of or behind
                ' the nearest vertex, and every Z is written as 0.
                Dim Coord2(JJ + 3) As Double
                Dim I As Object = 0
                For KJJ As Long = 0 To JJ Step 3
                    If KJJ = jjj Then

                        If kol_ins = -1 Then

                            Coord2(I) = tw1(0)
                            Coord2(I + 1) = tw1(1)
                            Coord2(I + 2) = 0
                            I = I + 3
                            Coord2(I) = Coord(KJJ)
                            Coord2(I + 1) = Coord(KJJ + 1)
                            Coord2(I + 2) = 0
                            I = I + 3
                        Else
                            Coord2(I) = Coord(KJJ)
                            Coord2(I + 1) = Coord(KJJ + 1)
                            Coord2(I + 2) = 0
                            I = I + 3
                            Coord2(I) = tw1(0)
                            Coord2(I + 1) = tw1(1)
                            Coord2(I + 2) = 0
                            I = I + 3
                        End If
                    Else
                        Coord2(I) = Coord(KJJ)
                        Coord2(I + 1) = Coord(KJJ + 1)
                        Coord2(I + 2) = 0
                        I = I + 3
                    End If
                Next

                ' Here the original is deleted before the rebuilt line is added, the reverse of
                ' the removal order, and запись is not called.
                El.Delete()

                ThisDrawing.ModelSpace.Add3DPoly(Coord2)

            End If
        End Sub

        ''' <summary>
        ''' Reads data with Чтение_OGraw, loads the surface and makes the СуществующиеСети layer
        ''' active before showing frmPoit_x.
        ''' </summary>
        Public Sub Pan_ЗадатьХарТочек()
            REgim = "ЗадатьХарТочек"

            Чтение_OGraw()

            For I As Integer = 1 To Razmer
            Next

            Call Load_Surface()

            Call Sloi_Active("СуществующиеСети")


            frmPoit_x.Show()

        End Sub


        Sub Pan_Подключения()
            REgim = "Подключения"
            Call Nastroyka()

            ' In this mode Panel2 is moved down to top 600 and Panel1 is shown at the top left of
            ' frmPoit_x before the form opens.
            frmPoit_x.Panel2.top = 600
            frmPoit_x.Panel2.Left = 5
            frmPoit_x.Panel1.top = 10
            frmPoit_x.Panel1.Left = 5
            frmPoit_x.Panel1.Visible = True


            frmPoit_x.Show()
        End Sub


        ''' <summary>
        ''' This and the next five Pan_ routines differ only in the mode name stored in REgim before
        ''' Nastroyka runs and frmLinex opens.
        ''' </summary>
        Sub Pan_ДиапазонСечений()
            REgim = "ДиапазонСечений"
            Call Nastroyka()

            frmLinex.Show()

        End Sub

        Sub Pan_Грунт()
            REgim = "Грунт"
            Nastroyka()

            frmLinex.Show()

        End Sub

        Sub Pan_ДорожнаяНагрузка()
            REgim = "ДорожнаяНагрузка"

            Call Nastroyka()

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


        ''' <summary>
        ''' Nastroyka runs both before OpenPodDwg and again after cloi(1), with Names set to "C" in
        ''' between.
        ''' </summary>
        Sub Pan_ВертСкачки()


            Nastroyka()

            OpenPodDwg()

            Names = "C": Call cloi(1)


            Call Nastroyka()
        End Sub

        ''' <summary>
        ''' Prompts for a point, then loads the vertices of a 2D polyline on layer
        ''' V_Красная_RED-CNT-MIN into KoordX/KoordY, starting at index 1.
        ''' </summary>
        Sub TOT()
            'точка

            Prompt = vbCrLf & "Укажите точку 1   :"

            T1 = ThisDrawing.Utility.GetPoint(, Prompt)

            tw1(0) = T1(0)
            tw1(1) = T1(1)
            Dim IT As Integer = 0

            Dim NJJ As Long, Coordam() As Object
            Dim Sloy As String = "V_Красная_RED-CNT-MIN"

            ' Model space items are indexed from 0. When several polylines sit on the layer, each
            ' one overwrites Coordam, so the last match is the one loaded, while IT counts
            ' vertices across all matches.
            For Kj As Long = 1 To ThisDrawing.ModelSpace.Count
                Stroka = ThisDrawing.ModelSpace.Item(Kj - 1).Layer
                If Sloy = Stroka Then
                    Stroka = ThisDrawing.ModelSpace.Item(Kj - 1).Layer
                    If Sloy = Stroka Then
                        If ThisDrawing.ModelSpace.Item(Kj - 1).ObjectName = "AcDbPolyline" Then

                            Coordam = CObj(ThisDrawing.ModelSpace.Item(Kj - 1)).Coordinates

                            NJJ = UBound(Coordam)

                            For KJJ As Long = 0 To NJJ Step 2
                                IT = IT + 1
                            Next
                        End If
                    End If

                End If

            Next


            Dim I As Object = 0
            Dim Iu = 9999999
            Dim Iuu = 0
            ' With no matching polyline Coordam stays Nothing, and the routine ends before it
            ' touches the arrays.
            If Coordam Is Nothing Then Exit Sub
            ' Iuu becomes the 1-based number of the vertex nearest the pick point; ties go to the
            ' later vertex.
            For KJJ As Long = 0 To NJJ Step 2
                I = I + 1
                If Not Iu < Math.Sqrt((Coordam(KJJ) - tw1(0)) ^ 2 + (Coordam(KJJ + 1) - tw1(1)) ^ 2) Then
                    Iuu = I
                    Iu = Math.Sqrt((Coordam(KJJ) - tw1(0)) ^ 2 + (Coordam(KJJ + 1) - tw1(1)) ^ 2)
                End If
            Next


            Dim IZ As Object = Iuu
            ' Coordinates come as X,Y pairs, so NJJ + 1 values give (NJJ + 1) / 2 vertices, and Nz
            ' is set to that count.
            Dim limitmas As Double = Int((NJJ + 1) / 2)
            Nz = limitmas
            I = 1
            ' KoordXc/KoordYc hold the previous vertex of each point. The first point repeats its
            ' own coordinates, so its segment has zero length.
            For KJJ As Long = 0 To NJJ Step 2
                'точки полигона
                KoordX(I) = Coordam(KJJ)
                KoordY(I) = Coordam(KJJ + 1)
                KoordXc(I) = KoordX(I)
                KoordYc(I) = KoordY(I)
                If I <> 1 Then
                    KoordXc(I) = KoordX(I - 1)
                    KoordYc(I) = KoordY(I - 1)

                End If
                I = I + 1


            Next

        End Sub


        ''' <summary>
        ''' N_l = 1 restarts numbering by resetting Nz to 0. N_l = 0 keeps the earlier points and
        ''' also resets NOMKOL and No for each new point.
        ''' </summary>
        Sub Скелет(N_l As Integer)


            ' Baz is sized to the picked line, so every vertex fits.
            Dim Baz() As Double, I
            Dim O_MAX As Long
            Dim Z As Long

            ' Any runtime error, like a declined prompt, jumps to the end label and leaves the
            ' routine without a message.
            On Error GoTo 999

            Dim Otr

            Otr = ThisDrawing
            ' Otr is passed by reference and replaced by the picked entity.
            ThisDrawing.Utility.GetEntity(Otr, T1, " Укажите линию ")


            ' An entity other than a 3D polyline is still accepted if the user answers Yes; its
            ' Coordinates are then read in steps of three in the same way.
            If Otr.ObjectName = "AcDb3dPolyline" Then
            ElseIf MsgBox(Otr.ObjectName + "   Это полилиния?", MsgBoxStyle.YesNo, "ИНЖКАД") = MsgBoxResult.No Then
                GoTo 999
            End If
1:
            Dim Coord() As Double = Otr.Coordinates
            Dim JJ As Long = UBound(Coord)
            ReDim Baz(JJ)
            ' Z is the index of the last slot filled in Baz. The first vertex always sits in
            ' slots 0..2, and a later vertex is kept only if it lies more than 0.1 in XY from the
            ' vertex before it in the picked line.
            Z = 2
            ' Example: with three vertices where the second is 0.05 from the first, JJ is 8 and
            ' only the first and third are kept. Z ends at 5, giving (5 + 1) \ 3 = 2 points.
            Baz(0) = Coord(0)
            Baz(1) = Coord(1)
            Baz(2) = Coord(2)
            For I = 3 To JJ Step 3
                'размер от точки до следующей
                If Math.Sqrt((Coord(I) - Coord(I - 3)) ^ 2 + (Coord(I + 1) - Coord(I - 2)) ^ 2) > 0.1 Then
                    Baz(Z + 1) = Coord(I)
                    Baz(Z + 2) = Coord(I + 1)
                    Baz(Z + 3) = Coord(I + 2)
                    Z = Z + 3
                End If
            Next

            Stroka = " "

            Dim Dimensionit As ZWCAD.ZcadDimAngular
            Dim it As Object = 1
            ' JJ = 5 means two vertices, which have no interior angle, so the angle check is
            ' skipped.
            If JJ = 5 Then GoTo 99
            ' Angles are measured on the picked coordinates, not on the filtered Baz array.
            For I = 3 To JJ - 3 Step 3

                tw1(0) = Coord(I - 3)
                tw1(1) = Coord(I - 2)
                tw2(0) = Coord(I)
                tw2(1) = Coord(I + 1)
                tw3(0) = Coord(I + 3)
                tw3(1) = Coord(I + 4)

                ' The temporary angular dimension has its vertex at tw2 and legs toward tw1 and
                ' tw3. Its arc point tw4 is the midpoint of tw1 and tw3, which selects the angle
                ' on that side. Measurement is read in radians, truncated to whole degrees, and
                ' the dimension is deleted at once.
                tw4(0) = (tw1(0) + tw3(0)) * 0.5
                tw4(1) = (tw1(1) + tw3(1)) * 0.5
                it = it + 1

                Dimensionit = ThisDrawing.ModelSpace.AddDimAngular(tw2, tw1, tw3, tw4)
                Ygolgr = Int(180 / Math.PI * Dimensionit.Measurement)


                Dimensionit.Delete()

                Color.SetRGB(0, 255, 255)

                ' Each interior angle under 90 degrees is listed in Stroka. It is marked by a cyan
                ' circle of radius 0.4, a label at height 2 placed 0.21 up and right, and a solid
                ' hatch inside a second circle at the same spot. it is 2 at the first interior
                ' vertex, matching 1-based vertex numbers.
                If Ygolgr < 90 Then
                    'ВСТАВИТЬ КРУГ И ТЕКСТ
                    Stroka = Stroka + ": Точка-" & Str(it) & ": угол-" & Str(Ygolgr)

                    'нарисовать круг

                    Cir = ThisDrawing.ModelSpace.AddCircle(tw2, 0.4)
                    Cir.TrueColor = Color

                    'подписать точку
                    'создаём
                    tw4(0) = tw2(0) + 0.21
                    tw4(1) = tw2(1) + 0.21
                    qText = ThisDrawing.ModelSpace.AddText(Str(it), tw4, 2.0)
                    'вид
                    qText.TrueColor = Color
                    qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030


                    'задаём послойную штриховку
                    Dim PattType As String = "solid"
                    Dim Associat As Boolean = True


                    Dim Hatch1 As ZWCAD.ZcadHatch
                    Hatch1 = ThisDrawing.ModelSpace.AddHatch(1, PattType, Associat)

                    Dim outer(0) As ZWCAD.ZcadEntity

                    'задаём один внешний контур
                    outer(0) = ThisDrawing.ModelSpace.AddCircle(tw2, 0.4)
                    Hatch1.AppendOuterLoop(outer)
                    Hatch1.TrueColor = Color

                End If

            Next


            ' Stroka starts as a single space, so any change means a sharp angle was found. After
            ' the list is shown, answering Yes to the manual-edit question ends the routine
            ' without storing anything.
            If Stroka <> " " Then
                MsgBox(" Углы меньше 90 " & Stroka)

                If MsgBox(" Углы меньше 90 " & Stroka & " Будем изменять положение узлов РУЧКАМИ", MsgBoxStyle.YesNo, "ИНЖКАД") = MsgBoxResult.Yes Then GoTo 999


            End If

99:


            If N_l = 1 Then Nz = 0
            ' Declining here ends the routine before N_Ych or Nz change.
            If MsgBox("Ранее идентифицировано на участках  " + Str(Nz) + " точек." + vbCrLf + "Отмечен участок, состоящий из " + Str((Z + 1) \ 3) + " точек" + vbCrLf + "Зафиксировать в ИНЖКАД?", Global.Microsoft.VisualBasic.MsgBoxStyle.YesNo Or Global.Microsoft.VisualBasic.MsgBoxStyle.Information, "ИНЖКАД") = MsgBoxResult.No Then GoTo 999
            N_Ych = N_Ych + 1


            For Each Otr In ThisDrawing.ModelSpace
            Next

            ' New points go after the Nz points already stored. With Nz = 10 and 4 kept vertices,
            ' they fill indices 11 to 14 and Nz becomes 14.
            nac = Nz + 1
            Nz = Nz + (Z + 1) \ 3

            For I = 0 To Z Step 3

                If N_l = 0 Then NOMKOL(nac) = " "
                If N_l = 0 Then No(nac) = 1

                KoordX(nac) = Baz(I)
                KoordY(nac) = Baz(I + 1)

                ' The first point of each picked line takes its own coordinates as its previous
                ' point, so no segment joins it to the line stored before it.
                If I = 0 Then
                    KoordXc(nac) = KoordX(nac)
                    KoordYc(nac) = KoordY(nac)
                Else
                    KoordXc(nac) = KoordX(nac - 1)
                    KoordYc(nac) = KoordY(nac - 1)
                End If

                Call Klient_Land_Serv(5558, Baz(I), Baz(I + 1), HAT(nac), h(nac))

                ' dl at the previous index gets the XY length of the segment ending at this point,
                ' so dl(k) is the length from point k to point k + 1.
                If I > 0 Then
                    dl(nac - 1) = Math.Sqrt((KoordX(nac) - KoordXc(nac)) ^ 2 + (KoordY(nac) - KoordYc(nac)) ^ 2)
                End If
                ' Point ids carry the section count in the thousands: point 12, stored while N_Ych
                ' is 3, gets 3012.
                nt(nac) = nac + N_Ych * 1000

                nac = nac + 1
            Next


            ' Only the kept vertices, up to slot Z, go into the red polyline; the unused tail of
            ' Baz is dropped.
            Dim Coord_new(Z) As Double
            For I = 0 To Z Step 1
                Coord_new(I) = Baz(I)
            Next
            Color.SetRGB(255, 0, 0)
            Dim Polilin1 As ZWCAD.Zcad3DPolyline = ThisDrawing.ModelSpace.Add3DPoly(Coord_new)
            Polilin1.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030

            Polilin1.TrueColor = Color
            ' Every stored point from 1 to Nz is drawn again with a circle, a number label and a
            ' hatch, including points from earlier picks.
            For I = 1 To Nz Step 1

                tw1(0) = KoordX(I)
                tw1(1) = KoordY(I)

                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.TrueColor = Color

                'подписать точку
                'создаём
                qText = ThisDrawing.ModelSpace.AddText(Str(I), tw1, 2.0)
                'вид
                qText.TrueColor = Color
                qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030

                'задаём послойную штриховку
                Dim PattType As String = "solid"
                Dim Associat As Boolean = True

                Dim Hatch1 As ZWCAD.ZcadHatch
                Hatch1 = ThisDrawing.ModelSpace.AddHatch(1, PattType, Associat)

                Dim outer(0) As ZWCAD.ZcadEntity

                'задаём один внешний контур
                outer(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Hatch1.AppendOuterLoop(outer)
                Call Color_GEN.SetRGB(255, 0, 0)
                Hatch1.TrueColor = Color
            Next


            ' запись runs after the drawing is done, and then the active viewport is regenerated.
            Call запись()

            ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)

999:

        End Sub


    End Module

End Namespace
