' Provides AutoCAD command handlers for panel buttons. Most handlers store a mode string in REgim,
' call Nastroyka and then show a shared form, so the same form opens in different modes. The rest
' work directly on a picked 3D polyline: removing or inserting a vertex near the pick point, or
' capturing its vertices into shared coordinate arrays after marking sharp angles. ThisDrawing is
' resolved again on every access, and all handlers exchange data through public module fields and
' through arrays and variables such as tw1, T1, KoordX, Nz and Stroka. Rebuilt polylines get every
' Z set to 0.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Acad = Autodesk.AutoCAD.ApplicationServices.Core.Application


Imports Autodesk.AutoCAD.EditorInput
Imports System.IO.File
Imports Microsoft.VisualBasic.MsgBoxResult
Imports System.Array


Namespace Vyxod
    Module Panel

        Public N_kol_c As Integer
        ''' <summary>
        ''' Holds the mode string set by the Pan_ handlers before they show a form; handlers that
        ''' don't set it leave the previous mode in place.
        ''' </summary>
        Public REgim As String
        Public n_sym As Integer
        Public N_count As Long
        Public N_count_kon As Long
        Public P As Object
        Public Rezul As String
        Public nom_k As String
        ''' <summary>
        ''' Declared with an upper bound of 2000, so it holds 2001 values, indices 0 to 2000.
        ''' </summary>
        Public X_Y_k(2000) As Double
        Public K_sym(20) As Double

        ''' <summary>
        ''' Reads MdiActiveDocument each time it is accessed, so calls made after the user switches
        ''' drawings act on the newly active drawing through its COM interop object.
        ''' </summary>
        Public ReadOnly Property ThisDrawing As AcadDocument
            Get
                Return Acad.DocumentManager.MdiActiveDocument.GetAcadDocument()
            End Get
        End Property


        Public Sub Pan_Trass()

            frmTraspol.Show()

        End Sub


        ''' <summary>
        ''' Only calls Nastroyka and shows frmPoit_x; REgim is not assigned here, so the form sees
        ''' whatever mode the previous handler left.
        ''' </summary>
        Public Sub Pan_РасставитьКолодцы()


            Dim N_top As Long = 0
            Dim El
            Dim err As Integer
            Dim RS, DEl, YD, pk, begin_tr, end_tr
            Dim d, K1, K2, X, Y

            Dim Tras_S_1 As Acad3DPolyline

            RS = 0
            YD = 0
            err = 0
            pk = 0
            d = 0
            K1 = 0
            K2 = 0

            Dim th = ThisDrawing
            Dim thi = CType(ThisDrawing, Autodesk.AutoCAD.Interop.Common.AcadObject)
            Dim ed = ThisDrawing
            Dim t1 As Object = ThisDrawing

            Nastroyka()

            Common5.frmPoit_x.Show()

        End Sub
        ''' <summary>
        ''' Removes the vertex of a picked 3D polyline that lies nearest the pick point in XY,
        ''' rebuilding the line without it. Example: for vertices (0,0), (10,0) and (20,0) with a
        ''' pick at (9,1), k becomes 3 and the new line is (0,0), (20,0).
        ''' </summary>
        Public Sub Pan_УдалитьКолодцы()

            ThisDrawing.Utility.GetEntity(El, T1, " Укажите линию ")

            Stroka = El.Layer

            ' Only lines on the layer named by Names are accepted; any other layer ends the
            ' command with a message.
            If Names <> Stroka Then

                MsgBox("Пользователь указал линию чужой сети " & Stroka & " ,повторите  ")
                Exit Sub

            End If

            If El.ObjectName = "AcDb3dPolyline" Then


                Dim B1 As Double() = El.Coordinates
                Dim ni As Long = UBound(B1)
                tw1(0) = T1(0)
                tw1(1) = T1(1)
                Dim r = 9999999.0
                Dim k As Integer

                For i As Long = 0 To ni Step 3
                    ' k is an offset into the flat X,Y,Z array, so it is always a multiple of 3.
                    ' Because the test is >=, a tie goes to the later vertex.
                    If r >= Math.Sqrt((B1(i) - tw1(0)) ^ 2 + (B1(i + 1) - tw1(1)) ^ 2) Then k = i : r = Math.Sqrt((B1(i) - tw1(0)) ^ 2 + (B1(i + 1) - tw1(1)) ^ 2)
                Next i

                ' ni becomes the upper bound for one vertex fewer, three values less than B1.
                ni = UBound(B1) - 3
                Dim B2(ni) As Double

                ni = 0

                For i As Long = 0 To UBound(B1) Step 3
                    If i = k Then Continue For
                    B2(ni) = B1(i)
                    B2(ni + 1) = B1(i + 1)
                    B2(ni + 2) = 0
                    ni = ni + 3
                Next

                ' The replacement is added before the original is deleted; the new polyline has
                ' every Z set to 0.
                Dim Res As Acad3DPolyline = ThisDrawing.ModelSpace.Add3DPoly(B2)
                El.Delete()
                запись()

            End If
        End Sub
        ''' <summary>
        ''' Inserts the pick point into a picked 3D polyline next to its nearest vertex k. g chooses
        ''' the side: -1 puts the point before vertex k, 1 puts it after. The line is recoloured to
        ''' Color before it is replaced.
        ''' </summary>
        Public Sub Pan_ВставитьКолодцы()


            ThisDrawing.Utility.GetEntity(El, T1, " Укажите линию ")

            Dim k As Integer
            Dim Z1 As String
            Z1 = "0"

            If El.ObjectName = "AcDb3dPolyline" Then

                Dim B1 As Double() = El.Coordinates
                El.TrueColor = Color
                El.Update()
                Dim ni As Long = UBound(B1)
                tw1(0) = T1(0)
                tw1(1) = T1(1)
                Dim r = 9999999.0
                Dim g, t
                Dim Koding As String
                Dim Res As Acad3DPolyline

                For i As Long = 0 To ni Step 3
                    If r >= Math.Sqrt((B1(i) - tw1(0)) ^ 2 + (B1(i + 1) - tw1(1)) ^ 2) Then k = i : r = Math.Sqrt((B1(i) - tw1(0)) ^ 2 + (B1(i + 1) - tw1(1)) ^ 2)
                Next i

                ' The first vertex has no predecessor, so when k is 0 the point is always placed
                ' after it.
                g = -1 : If k <= 0 Then g = 1 : GoTo m88
                ' a is the distance from the previous vertex to the pick point, x the distance
                ' from vertex k, and b the segment length between them. When a + x equals b within
                ' 0.1, the pick lies on that segment. Example: vertices (0,0), (10,0), (20,0) and
                ' a pick at (8,0) give a=8, x=2, b=10, so g stays -1 and the result is (0,0),
                ' (8,0), (10,0), (20,0).
                Dim a = Math.Sqrt((B1(k - 3) - tw1(0)) ^ 2 + (B1(k - 2) - tw1(1)) ^ 2)
                Dim x = Math.Sqrt((B1(k) - tw1(0)) ^ 2 + (B1(k + 1) - tw1(1)) ^ 2)
                Dim b = Math.Sqrt((B1(k - 3) - B1(k)) ^ 2 + (B1(k - 2) - B1(k + 1)) ^ 2)

                ' Example: a pick at (12,0) is still nearest to (10,0), but a=12, x=2, b=10 is off
                ' by 4, so g=1 and the point goes after it: (0,0), (10,0), (12,0), (20,0).
                If Math.Abs(b - a - x) > 0.1 Then g = 1

' Sized for exactly one extra vertex: ni + 3 is the upper bound, three values more than B1.
m88:            Dim B2(ni + 3) As Double
                t = 0

                For i As Long = 0 To UBound(B1) Step 3
                    If i = k Then
                        If g = -1 Then       ' Если впереди Е.Л., кабель после вставки будет начинаться с тройника
                            B2(t) = tw1(0)
                            B2(t + 1) = tw1(1)
                            B2(t + 2) = 0
                            t = t + 3
                            B2(t) = B1(i)
                            B2(t + 1) = B1(i + 1)
                            B2(t + 2) = 0
                            t = t + 3

                        Else                    ' если впереди трейник, то кабель будет заканчиваться Е.Л. и она будет как бы третьей веткой тройника
                            B2(t) = B1(i)
                            B2(t + 1) = B1(i + 1)
                            B2(t + 2) = 0
                            t = t + 3
                            B2(t) = tw1(0)
                            B2(t + 1) = tw1(1)
                            B2(t + 2) = 0
                            t = t + 3
                        End If

                    Else
                        B2(t) = B1(i)
                        B2(t + 1) = B1(i + 1)
                        B2(t + 2) = 0
                        t = t + 3
                    End If
                Next


                ' Unlike the removal command, the original is deleted before the replacement is
                ' added.
                El.Delete()
                Res = ThisDrawing.ModelSpace.Add3DPoly(B2)

            End If

        End Sub
        ''' <summary>
        ''' Sets the mode, calls Чтение_OGraw and Load_Surface, and makes "СуществующиеСети" the
        ''' active layer before showing frmPoit_x.
        ''' </summary>
        Public Sub Pan_ЗадатьХарТочек()

            REgim = "ЗадатьХарТочек"

            Чтение_OGraw()

            For N_l As Integer = 1 To Razmer                                    ' 1 *** цикл по линиям
            Next N_l


            Load_Surface()

            Sloi_Active("СуществующиеСети")

            Common5.frmPoit_x.Show()

        End Sub
        Public Sub Pan_Подключения()


            REgim = "Подключения"
            Nastroyka()
            ' Moves Panel2 down to top 600 and shows Panel1 at the top, so this mode opens
            ' frmPoit_x with Panel1 visible.
            Common5.frmPoit_x.Panel2.top = 600
            Common5.frmPoit_x.Panel2.Left = 5
            Common5.frmPoit_x.Panel1.top = 10
            Common5.frmPoit_x.Panel1.Left = 5
            Common5.frmPoit_x.Panel1.Visible = True
            Common5.frmPoit_x.Show()

        End Sub
        ''' <summary>
        ''' Together with the following handlers it shows frmLinex; only the REgim value differs
        ''' between them.
        ''' </summary>
        Public Sub Pan_ДиапазонСечений()

            REgim = "ДиапазонСечений"

            Nastroyka()
            frmLinex.Show()

        End Sub
        Public Sub Pan_Грунт()

            REgim = "Грунт"


            Nastroyka()
            frmLinex.Show()

        End Sub
        Public Sub Pan_ДорожнаяНагрузка()

            REgim = "ДорожнаяНагрузка"

            Nastroyka()
            frmLinex.Show()

        End Sub
        Public Sub Pan_СтесненныеУСловия()

            REgim = "СтесненныеУСловия"

            Nastroyka()
            frmLinex.Show()

        End Sub

        Public Sub Pan_Основание()

            REgim = "Основание"

            Nastroyka()
            frmLinex.Show()

        End Sub
        Public Sub Pan_Абрис()

            REgim = "Абрис"

            Nastroyka()
            frmLinex.Show()

        End Sub
        ''' <summary>
        ''' Calls Nastroyka before and after OpenPodDwg and cloi(1), with Names set to "C" in
        ''' between; REgim is left unchanged.
        ''' </summary>
        Public Sub Pan_ВертСкачки()

            Nastroyka()
            OpenPodDwg()
            Names = "C"
            cloi(1)
            Nastroyka()

        End Sub
        ''' <summary>
        ''' Asks for a point, then scans model space for lightweight polylines on LayName, totalling
        ''' their vertices in itog1. ArrayOfPts ends up holding the last matching polyline, two
        ''' values per vertex, and its vertices are copied into the 1-based KoordX/KoordY arrays.
        ''' </summary>
        Public Sub TOT()
            Dim s1
            Dim ArrayOfPts As Double(), nm
            Dim nPt As Long
            Prompt = vbCrLf & "Укажите точку 1   :"
            T1 = ThisDrawing.Utility.GetPoint(, Prompt)
            tw1(0) = T1(0)
            tw1(1) = T1(1)

            Dim i As Long
            Dim LayName As String = "V_Красная_RED-CNT-MIN"
            Dim el As Object
            Dim ponline


            Dim itog1 As Integer = 0, qq As Long
            qq = ThisDrawing.ModelSpace.Count
            Dim ii As Long

            ' Model space items are zero-based, so item i - 1 is read.
            For i = 1 To qq
                Stroka = ThisDrawing.ModelSpace.Item(i - 1).Layer
                If LayName <> Stroka Then Continue For

                Stroka = ThisDrawing.ModelSpace.Item(i - 1).Layer
                If LayName <> Stroka Then Continue For


                nm = ThisDrawing.ModelSpace.Item(i - 1).ObjectName
                If nm <> "AcDbPolyline" Then Continue For

                ArrayOfPts = CObj(ThisDrawing.ModelSpace.Item(i - 1)).Coordinates

                nPt = UBound(ArrayOfPts)
                For ii = 0 To nPt Step 2
                    itog1 = itog1 + 1

                Next ii
            Next i

            Dim ii1, rr, kk
            ii1 = 0
            rr = 9999999.0
            kk = 0
            ' Stops when no polyline on the layer was found.
            If ArrayOfPts Is Nothing Then Exit Sub

            For ii = 0 To nPt Step 2
                ii1 = ii1 + 1

                ' kk counts vertices from 1, so s1 receives the 1-based number of the vertex
                ' nearest the picked point.
                If rr >= Math.Sqrt((ArrayOfPts(ii) - tw1(0)) ^ 2 + (ArrayOfPts(ii + 1) - tw1(1)) ^ 2) Then
                    kk = ii1 : rr = Math.Sqrt((ArrayOfPts(ii) - tw1(0)) ^ 2 + (ArrayOfPts(ii + 1) - tw1(1)) ^ 2)
                End If

            Next ii
            s1 = kk

            Dim q
            ' Example: six coordinates give nPt = 5 and Nz = Int(6 / 2) = 3 vertices.
            Nz = Int((nPt + 1) / 2)
            q = 1
            For i = 0 To nPt Step 2
                KoordX(q) = ArrayOfPts(i)
                KoordY(q) = ArrayOfPts(i + 1)
                KoordXc(q) = KoordX(q)
                KoordYc(q) = KoordY(q)
                ' KoordXc/KoordYc hold the previous vertex; for the first vertex they hold the
                ' vertex itself.
                If q <> 1 Then KoordXc(q) = KoordX(q - 1)
                If q <> 1 Then KoordYc(q) = KoordY(q - 1)
                q = q + 1

            Next i

        End Sub
        ''' <summary>
        ''' Captures a picked polyline as a section of the shared point arrays. It drops
        ''' near-duplicate vertices, marks interior vertices whose angle is under 90 degrees, asks
        ''' for confirmation, and appends the kept vertices after the Nz points already stored. It
        ''' then draws the section in red and renumbers every stored point.
        ''' </summary>
        Public Sub Скелет(N_l As Integer)
            Dim th, El
            Dim Objs
            Dim nn As Long
            Dim kk As Long


            Dim ni As Long
            Dim Tras_S_1(700)

            Dim B1

            Dim Baz() As Double

            ' Any runtime error jumps to label 999 and ends the routine without a message.
            On Error GoTo 999

            th = ThisDrawing

            ThisDrawing.Utility.GetEntity(th, T1, " Укажите линию ")

            If th.ObjectName <> "AcDb3dPolyline" Then

                ' Other entity types continue only when the user answers Yes.
                If MsgBox(th.ObjectName & "   Это полилиния?", vbYesNo, "ИНЖКАД") = vbNo Then GoTo 999

            End If

1:
            Dim B2 As Double() = th.Coordinates
            ni = UBound(B2)
            ReDim Baz(ni)
            Dim i As Integer, j As Integer = 0, ValueX, ValueY, rrr As Double
            nn = 2
            Baz(0) = B2(0)
            Baz(1) = B2(1)
            Baz(2) = B2(2)

            For i = 3 To ni Step 3

                rrr = Math.Sqrt((B2(i) - B2(i - 3)) ^ 2 + (B2(i + 1) - B2(i - 2)) ^ 2)
                ' A vertex within 0.1 in XY of the vertex before it in the picked line is dropped.
                ' nn always indexes the last filled value, so the kept vertex count is (nn + 1) \
                ' 3. Baz is sized to the picked line, so every vertex fits.
                If rrr > 0.1 Then Baz(nn + 1) = B2(i) : Baz(nn + 2) = B2(i + 1) : Baz(nn + 3) = B2(i + 2) : nn = nn + 3
            Next i

            Dim it
            Stroka = " " : it = 1

            ' ni = 5 means two vertices, which have no interior angle, so the angle check is
            ' skipped.
            If ni = 5 Then GoTo 99

            ' The angle check runs over the picked vertices in B2, not the reduced Baz. it starts
            ' at 1 and is incremented first, so the first interior vertex is labelled 2.
            For i = 3 To ni - 3 Step 3


                tw1(0) = B2(i - 3) : tw1(1) = B2(i - 2)
                tw2(0) = B2(i) : tw2(1) = B2(i + 1)
                tw3(0) = B2(i + 3) : tw3(1) = B2(i + 4)
                tw4(0) = (tw1(0) + tw3(0)) / 2.0 : tw4(1) = (tw1(1) + tw3(1)) / 2.0

                it = it + 1
                ' A temporary angular dimension at vertex tw2, between its neighbours, gives the
                ' angle; tw4 (the neighbours' midpoint) places its arc, and the dimension is
                ' deleted right after it is read.
                Dim D As AcadDimAngular = ThisDrawing.ModelSpace.AddDimAngular(tw2, tw1, tw3, tw4)
                ' Measurement is in radians and is truncated to whole degrees, e.g. 1.5 rad
                ' becomes 85.
                Ygolgr = Int((180.0 / Math.PI) * (D.Measurement))
                D.Delete()

                Color.SetRGB(0, 255, 255)
                If Ygolgr < 90 Then


                    Stroka = Stroka & ": Точка-" & Str(it) & ": угол-" & Str(Ygolgr)
                    Cir = ThisDrawing.ModelSpace.AddCircle(tw2, 0.4)
                    Cir.TrueColor = Color

                    tw4(0) = tw2(0) + 0.21
                    tw4(1) = tw2(1) + 0.21

                    qText = ThisDrawing.ModelSpace.AddText(Str(it), tw4, 2)
                    qText.TrueColor = Color
                    qText.Lineweight = ACAD_LWEIGHT.acLnWt030

                    Dim qHatch As AcadHatch
                    Dim qLoopVertex() As AcadEntity
                    Dim hatchObjectType As String = "solid"
                    Dim hatchAssociativity As Boolean = True
                    qHatch = ThisDrawing.ModelSpace.AddHatch(1, hatchObjectType, hatchAssociativity)
                    ReDim qLoopVertex(0)
                    qLoopVertex(0) = ThisDrawing.ModelSpace.AddCircle(tw2, 0.4)
                    qHatch.AppendOuterLoop(qLoopVertex)
                    qHatch.TrueColor = Color

                End If
            Next i

            If Stroka <> " " Then
                MsgBox(" Углы меньше 90 " & Stroka)

                ' Answering Yes ends the command, so the user can move the marked vertices by hand
                ' before picking again.
                If MsgBox(" Углы меньше 90 " & Stroka & " Будем изменять положение узлов РУЧКАМИ", vbYesNo, "ИНЖКАД") = vbYes Then Exit Sub

            End If

99:


            If N_l = 1 Then
                Nz = 0
            End If

            If MsgBox("Ранее идентифицировано на участках  " & Str(Nz) & " точек." & vbCrLf _
                      & "Отмечен участок, состоящий из " & Str((nn + 1) \ 3) & " точек" & vbCrLf _
                      & "Зафиксировать в ИНЖКАД?", vbYesNo + vbInformation, "ИНЖКАД") = vbNo Then Exit Sub
            ' N_Ych is incremented only after the user confirms.
            N_Ych = N_Ych + 1

            Objs = ThisDrawing.ModelSpace

            For Each El In Objs
            Next

            nac = Nz + 1

            ' Example: with Nz = 10 and nn = 8 (3 kept vertices), nac runs from 11 to 13 and Nz
            ' becomes 13.
            Nz = Nz + (nn + 1) \ 3

            For i = 0 To nn Step 3
                If N_l = 0 Then
                    NOMKOL(nac) = " "
                    No(nac) = 1

                End If

                KoordX(nac) = Baz(i) : KoordY(nac) = Baz(i + 1)

                ' The first point of a section uses itself as its predecessor, so no segment
                ' length is written for it.
                If i = 0 Then
                    KoordXc(nac) = KoordX(nac) : KoordYc(nac) = KoordY(nac)
                Else
                    KoordXc(nac) = KoordX(nac - 1) : KoordYc(nac) = KoordY(nac - 1)
                End If

                Klient_Land_Serv(5558, Baz(i), Baz(i + 1), HAT(nac), h(nac))

                If i > 0 Then
                    ' dl is indexed by the earlier point, so dl(k) holds the length from point k
                    ' to point k + 1.
                    dl(nac - 1) = Math.Sqrt((KoordX(nac) - KoordXc(nac)) ^ 2 _
                                            + (KoordY(nac) - KoordYc(nac)) ^ 2)


                End If
                ' Example: nac = 12 in section N_Ych = 2 gives nt = 2012.
                nt(nac) = nac + N_Ych * 1000 ' блок, где он отмечен

                nac = nac + 1

            Next i
            Dim Res As Acad3DPolyline
            ' Copies only the filled part of Baz (indices 0 to nn) so the new polyline has no
            ' trailing zero vertices.
            Dim B3(nn) As Double

            For j = 0 To nn
                B3(j) = Baz(j)
            Next


            Color.SetRGB(255, 0, 0)
            Res = ThisDrawing.ModelSpace.Add3DPoly(B3)
            Res.Lineweight = ACAD_LWEIGHT.acLnWt030
            Res.TrueColor = Color


            ' Redraws circles, numbers and hatches for all Nz stored points, not only this
            ' section.
            For i = 1 To Nz

                tw1(0) = KoordX(i)
                tw1(1) = KoordY(i)

                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.TrueColor = Color

                qText = ThisDrawing.ModelSpace.AddText(Str(i), tw1, 2)
                qText.TrueColor = Color
                qText.Lineweight = ACAD_LWEIGHT.acLnWt030


                Dim qHatch As AcadHatch
                Dim qLoopVertex(0) As AcadEntity
                Dim hatchObjectType As String = "solid"
                Dim hatchAssociativity As Boolean = True
                qHatch = ThisDrawing.ModelSpace.AddHatch(1, hatchObjectType, hatchAssociativity)
                qLoopVertex(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                qHatch.AppendOuterLoop(qLoopVertex)
                Color_GEN.SetRGB(255, 0, 0)
                qHatch.TrueColor = Color

            Next
            запись()
            ThisDrawing.Regen(AcRegenType.acActiveViewport)

999:


        End Sub

    End Module
End Namespace
