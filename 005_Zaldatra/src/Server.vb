' Loads two triangulated surfaces, called black and red here, from point and facet text files into
' shared module arrays, draws their triangles in AutoCAD, and interpolates the height of each
' surface at a given XY point. Load_Surface fills the arrays. Ris_Surface, Ris_Surface_red and
' Klient_Land_Serv read them, so the drawing routines load first and Klient_Land_Serv relies on an
' earlier load. Further routines let the user pick text or lines and extract numbers, strings or
' vertices from them, convert a triangle element file into the facet format, draw text leaders
' from database rows, and make a named layer current.
Imports ADODB
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Interop


Module Server
    Public tmpdbl
    Public Sloi_Name As String
    Public N_toch_lin As Integer
    ''' <summary>
    ''' Point coordinates are indexed by the point number read from the .pnt file, not by read
    ''' order, so slot 0 and any unused numbers stay at zero.
    ''' </summary>
    Public X_pnt_bl(), y_pnt_bl(), Z_pnt_bl(), X_pnt_red(), y_pnt_red(), Z_pnt_red() As Double
    ''' <summary>
    ''' Rows start at 1 and hold three point numbers per triangle in columns 0 to 2; row 0 is never
    ''' filled.
    ''' </summary>
    Public Treug_bl(,) As Integer
    Public Treug_red(,) As Integer
    ''' <summary>
    ''' Each count starts as the header value of its file but is overwritten inside the read loop,
    ''' so after loading it holds the last point or triangle number read.
    ''' </summary>
    Public Kol_p_B As Integer
    Public Kol_p_R As Integer
    Public Kol_f_B As Integer
    Public Kol_f_R As Integer

    '================================================================================
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            ' Returns the COM document object of the active drawing, which the Interop calls below
            ' need for model space, layers and the picking utility.
            Return Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.AcadDocument
        End Get
    End Property
    ''' <summary>
    ''' Each surface is read only when both its .pnt and .fac files exist. A missing black pair
    ''' skips to red, and a missing red pair returns, leaving any red arrays from an earlier call
    ''' untouched.
    ''' </summary>
    Sub Load_Surface()
        Dim dli1 As Integer
        AcCiv = GetSetting("ZaldaTra", "Startup", "AcadCivil", "")
        '========== Чтение точек поверхности Черная=====================================
        If Dir(DirR & "Black.pnt", vbNormal) = "" Then GoTo L12
        If Dir(DirR & "Black.fac", vbNormal) = "" Then GoTo L12

        FileOpen(1, DirR & "Black.pnt", OpenMode.Input)
        Input(1, Kol_p_B)
        ' The extra 100 slots allow point numbers somewhat above the header count, since each
        ' record's own number picks the slot.
        ReDim X_pnt_bl(Kol_p_B + 100), y_pnt_bl(Kol_p_B + 100), Z_pnt_bl(Kol_p_B + 100)
        AcCiv = GetSetting("ZaldaTra", "Startup", "AcadCivil", "")
        While Not EOF(1)
            Input(1, Kol_p_B)
            ' With the "Civil" setting, each record stores Y before X, so the two are swapped on
            ' reading to keep X_pnt_bl as X.
            If AcCiv = "Civil" Then
                Input(1, y_pnt_bl(Kol_p_B))
                Input(1, X_pnt_bl(Kol_p_B))
                Input(1, Z_pnt_bl(Kol_p_B))
            Else
                Input(1, X_pnt_bl(Kol_p_B))
                Input(1, y_pnt_bl(Kol_p_B))
                Input(1, Z_pnt_bl(Kol_p_B))
            End If
        End While
        FileClose(1)

        FileOpen(1, DirR & "Black.fac", OpenMode.Input)
        Input(1, Kol_f_B) ' количество треугольников black!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!
        ' Sized by the header count; rows are filled in read order from 1, so a file with more
        ' records than its header overflows the bounds.
        ReDim Treug_bl(Kol_f_B, 2)
        dli1 = 0
        While Not EOF(1)
            dli1 = dli1 + 1
            ' The triangle's own number is read into Kol_f_B and discarded as a row index, but it
            ' leaves Kol_f_B equal to the last triangle number, which the loops later use as their
            ' bound.
            Input(1, Kol_f_B) ' номер треугольника
            Input(1, Treug_bl(dli1, 0))
            Input(1, Treug_bl(dli1, 1))
            Input(1, Treug_bl(dli1, 2))
        End While
        FileClose(1)
        '============================================================
L12:
        ' The red surface uses the same file layout and the same Civil axis swap as the black one.
        If Dir(DirR + "Red.pnt", vbNormal) = "" Then Exit Sub
        If Dir(DirR + "Red.fac", vbNormal) = "" Then Exit Sub

        FileOpen(1, DirR & "Red.pnt", OpenMode.Input)
        Input(1, Kol_p_R)
        ReDim X_pnt_red(Kol_p_R + 100), y_pnt_red(Kol_p_R + 100), Z_pnt_red(Kol_p_R + 100)
        dli1 = 0
        While Not EOF(1)
            Input(1, Kol_p_R)
            If AcCiv = "Civil" Then
                Input(1, y_pnt_red(Kol_p_R))
                Input(1, X_pnt_red(Kol_p_R))
                Input(1, Z_pnt_red(Kol_p_R))
            Else
                Input(1, X_pnt_red(Kol_p_R))
                Input(1, y_pnt_red(Kol_p_R))
                Input(1, Z_pnt_red(Kol_p_R))
            End If
        End While
        FileClose(1)

        FileOpen(1, DirR & "Red.fac", OpenMode.Input)
        Input(1, Kol_f_R) ' количество треугольников Red!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!
        ReDim Treug_red(Kol_f_R, 2)
        dli1 = 0
        While Not EOF(1)
            dli1 = dli1 + 1
            Input(1, Kol_f_R) ' номер треугольника
            Input(1, Treug_red(dli1, 0))
            Input(1, Treug_red(dli1, 1))
            Input(1, Treug_red(dli1, 2))
        End While
        FileClose(1)

    End Sub 'Загрузка массивов поверхности
    ''' <summary>
    ''' Reloads the surfaces, then draws each black triangle as three separate lines in colour 5
    ''' (blue) on layer "trian". A triangle is skipped when any edge is too long in plan.
    ''' </summary>
    Sub Ris_Surface(dlin)
        Dim dli1 As Integer
        Dim P1(2), P2(2), P0(2) As Double, lineObj1 As AcadLine
        '===============================================================================
        Load_Surface()

        Sloi_Active("trian")

        ' dlin limits the squared XY edge length, and 0 means 2500, i.e. edges up to 50 units. An
        ' edge of dx=30, dy=40 gives 900+1600=2500, which is not above the limit, so it is drawn.
        If dlin = 0 Then dlin = 2500

        For dli1 = 1 To Kol_f_B
            P0(0) = X_pnt_bl(Treug_bl(dli1, 0))
            P0(1) = y_pnt_bl(Treug_bl(dli1, 0))
            P0(2) = Z_pnt_bl(Treug_bl(dli1, 0))
            P1(0) = X_pnt_bl(Treug_bl(dli1, 1))
            P1(1) = y_pnt_bl(Treug_bl(dli1, 1))
            P1(2) = Z_pnt_bl(Treug_bl(dli1, 1))
            P2(0) = X_pnt_bl(Treug_bl(dli1, 2))
            P2(1) = y_pnt_bl(Treug_bl(dli1, 2))
            P2(2) = Z_pnt_bl(Treug_bl(dli1, 2))

            ' Only X and Y count here, so steep but short edges are kept.
            If (P0(0) - P1(0)) ^ 2 + (P0(1) - P1(1)) ^ 2 > dlin Then Continue For
            If (P0(0) - P2(0)) ^ 2 + (P0(1) - P2(1)) ^ 2 > dlin Then Continue For
            If (P2(0) - P1(0)) ^ 2 + (P2(1) - P1(1)) ^ 2 > dlin Then Continue For

            lineObj1 = ThisDrawing.ModelSpace.AddLine(P0, P1)
            lineObj1.color = 5
            lineObj1 = ThisDrawing.ModelSpace.AddLine(P1, P2)
            lineObj1.color = 5
            lineObj1 = ThisDrawing.ModelSpace.AddLine(P0, P2)
            lineObj1.color = 5
        Next dli1
    End Sub
    ''' <summary>
    ''' Same as Ris_Surface for the red surface, with colour 1 (red) on layer "trian_Red".
    ''' </summary>
    Sub Ris_Surface_red(dlin)
        Dim dli1 As Integer
        Dim P1(2), P2(2), P0(2) As Double, lineObj1 As AcadLine
        '===============================================================================

        Load_Surface()

        Sloi_Active("trian_Red")

        If dlin = 0 Then dlin = 2500
        For dli1 = 1 To Kol_f_R
            P0(0) = X_pnt_red(Treug_red(dli1, 0))
            P0(1) = y_pnt_red(Treug_red(dli1, 0))
            P0(2) = Z_pnt_red(Treug_red(dli1, 0))
            P1(0) = X_pnt_red(Treug_red(dli1, 1))
            P1(1) = y_pnt_red(Treug_red(dli1, 1))
            P1(2) = Z_pnt_red(Treug_red(dli1, 1))
            P2(0) = X_pnt_red(Treug_red(dli1, 2))
            P2(1) = y_pnt_red(Treug_red(dli1, 2))
            P2(2) = Z_pnt_red(Treug_red(dli1, 2))

            If (P0(0) - P1(0)) ^ 2 + (P0(1) - P1(1)) ^ 2 > dlin Then Continue For
            If (P0(0) - P2(0)) ^ 2 + (P0(1) - P2(1)) ^ 2 > dlin Then Continue For
            If (P2(0) - P1(0)) ^ 2 + (P2(1) - P1(1)) ^ 2 > dlin Then Continue For

            lineObj1 = ThisDrawing.ModelSpace.AddLine(P0, P1)  ' Рисование линий
            lineObj1.color = 1
            lineObj1 = ThisDrawing.ModelSpace.AddLine(P1, P2)
            lineObj1.color = 1
            lineObj1 = ThisDrawing.ModelSpace.AddLine(P0, P2)
            lineObj1.color = 1
        Next dli1
    End Sub
    ''' <summary>
    ''' Returns in Z1 the black surface height and in z2 the red surface height at (Xt, Yt), using
    ''' the first triangle that contains the point. The surfaces must already be loaded. If no
    ''' triangle contains the point, Z1 stays 0, and z2 stays equal to Z1.
    ''' </summary>
    Sub Klient_Land_Serv(Nom_port As Integer, Xt#, Yt#, ByRef Z1#, ByRef z2#)
        Z1# = 0
        z2# = 0

        Dim Sum1 As Double, Sum2 As Double, Sum0 As Double, Sumn As Double
        Dim Area1 As Double, Area2 As Double, Area3 As Double, Area0 As Double
        Dim x0 As Double, x1 As Double, x2 As Double, xmax As Double, xmin As Double
        Dim y0 As Double, y1 As Double, y2 As Double, ymax As Double, ymin As Double
        Dim z0 As Double, zp1 As Double, zp2 As Double
        Dim Ai As Double, Bi As Double, Ci As Double, Di As Double
        Dim Treug As Integer
        '=========================================================== Чёрная поверхность

        For Treug = 1 To Kol_f_B
            ' The three corners are read before the bounding-box test, so every triangle's point
            ' numbers must index valid slots.
            x0 = X_pnt_bl(Treug_bl(Treug, 0)) : y0 = y_pnt_bl(Treug_bl(Treug, 0)) : z0 = Z_pnt_bl(Treug_bl(Treug, 0))
            x1 = X_pnt_bl(Treug_bl(Treug, 1)) : y1 = y_pnt_bl(Treug_bl(Treug, 1)) : zp1 = Z_pnt_bl(Treug_bl(Treug, 1))
            x2 = X_pnt_bl(Treug_bl(Treug, 2)) : y2 = y_pnt_bl(Treug_bl(Treug, 2)) : zp2 = Z_pnt_bl(Treug_bl(Treug, 2))

            If Treug > Kol_f_B Then
                Exit For
            Else
                ' The min and max sentinels are reset for each triangle, so the box describes only
                ' the current one.
                ymax = -99999999999999.0 : ymin = 99999999999999.0
                xmax = -99999999999999.0 : xmin = 99999999999999.0

                If x0 < xmin Then xmin = x0 ' Находим переделы треугольника по X
                If x1 < xmin Then xmin = x1
                If x2 < xmin Then xmin = x2

                If y0 < ymin Then ymin = y0 ' Находим переделы треугольника по Y
                If y1 < ymin Then ymin = y1
                If y2 < ymin Then ymin = y2

                If x0 > xmax Then xmax = x0 ' Находим переделы треугольника по X
                If x1 > xmax Then xmax = x1
                If x2 > xmax Then xmax = x2

                If y0 > ymax Then ymax = y0 ' Находим переделы треугольника по Y
                If y1 > ymax Then ymax = y1
                If y2 > ymax Then ymax = y2

                ' A cheap bounding-box rejection comes before the area test, which costs more.
                If Xt > xmax Then Continue For
                If Xt < xmin Then Continue For
                If Yt > ymax Then Continue For
                If Yt < ymin Then Continue For

                ' These are doubled areas of the triangle and of the three sub-triangles formed
                ' with the test point. Inside, the sub-areas sum to the whole. For
                ' (0,0),(10,0),(0,10) and point (2,2), Area0=100 and the sub-areas are
                ' 60+20+20=100.
                Area0 = Math.Abs(x0 * (y1 - y2) + x1 * (y2 - y0) + x2 * (y0 - y1))
                Area1 = Math.Abs(Xt * (y1 - y2) + x1 * (y2 - Yt) + x2 * (Yt - y1))
                Area2 = Math.Abs(x0 * (Yt - y2) + Xt * (y2 - y0) + x2 * (y0 - Yt))
                Area3 = Math.Abs(x0 * (y1 - Yt) + x1 * (Yt - y0) + Xt * (y0 - y1))

                ' The 0.5 tolerance applies to doubled areas, so points on or very near an edge
                ' are also accepted.
                If Math.Abs(Area0 - Area1 - Area2 - Area3) < 0.5 Then
                    ' Ai, Bi, Ci and Di are the coefficients of the plane through the three
                    ' corners, and Ci is twice the signed XY area. For a flat triangle at z=5,
                    ' Ai=Bi=0 and Di=-5·Ci, so the height is 5.
                    Ai = y0 * zp1 - y1 * z0 + y1 * zp2 - y2 * zp1 + y2 * z0 - y0 * zp2 : Bi = x0 * zp2 - x2 * z0 + x1 * z0 - x0 * zp1 + x2 * zp1 - x1 * zp2
                    Ci = x0 * y1 - x1 * y0 + x1 * y2 - x2 * y1 + x2 * y0 - x0 * y2 : Di = x0 * y2 * zp1 + x1 * y0 * zp2 + x2 * y1 * z0 - x0 * y1 * zp2 - x1 * y2 * z0 - x2 * y0 * zp1
                    Z1# = -(Ai * Xt + Bi * Yt + Di) / Ci
                    Exit For
                End If
            End If
        Next Treug
        ' Seeds the red result with the black one, so a point outside every red triangle reports
        ' equal heights.
        z2# = Z1#

        '====================================================== Красная поверхность
        For Treug = 1 To Kol_f_R
            x0 = X_pnt_red(Treug_red(Treug, 0)) : y0 = y_pnt_red(Treug_red(Treug, 0)) : z0 = Z_pnt_red(Treug_red(Treug, 0))
            x1 = X_pnt_red(Treug_red(Treug, 1)) : y1 = y_pnt_red(Treug_red(Treug, 1)) : zp1 = Z_pnt_red(Treug_red(Treug, 1))
            x2 = X_pnt_red(Treug_red(Treug, 2)) : y2 = y_pnt_red(Treug_red(Treug, 2)) : zp2 = Z_pnt_red(Treug_red(Treug, 2))

            If Treug > Kol_f_R Then
                Exit For
            Else
                ymax = -99999999999999.0 : ymin = 99999999999999.0
                xmax = -99999999999999.0 : xmin = 99999999999999.0

                If x0 < xmin Then xmin = x0 ' Находим переделы треугольника по X
                If x1 < xmin Then xmin = x1
                If x2 < xmin Then xmin = x2

                If y0 < ymin Then ymin = y0 ' Находим переделы треугольника по Y
                If y1 < ymin Then ymin = y1
                If y2 < ymin Then ymin = y2

                If x0 > xmax Then xmax = x0 ' Находим переделы треугольника по X
                If x1 > xmax Then xmax = x1
                If x2 > xmax Then xmax = x2

                If y0 > ymax Then ymax = y0 ' Находим переделы треугольника по Y
                If y1 > ymax Then ymax = y1
                If y2 > ymax Then ymax = y2

                If Xt > xmax Then Continue For
                If Xt < xmin Then Continue For
                If Yt > ymax Then Continue For
                If Yt < ymin Then Continue For

                Area0 = Math.Abs(x0 * (y1 - y2) + x1 * (y2 - y0) + x2 * (y0 - y1))
                Area1 = Math.Abs(Xt * (y1 - y2) + x1 * (y2 - Yt) + x2 * (Yt - y1))
                Area2 = Math.Abs(x0 * (Yt - y2) + Xt * (y2 - y0) + x2 * (y0 - Yt))
                Area3 = Math.Abs(x0 * (y1 - Yt) + x1 * (Yt - y0) + Xt * (y0 - y1))

                If Math.Abs(Area0 - Area1 - Area2 - Area3) < 0.5 Then
                    Ai = y0 * zp1 - y1 * z0 + y1 * zp2 - y2 * zp1 + y2 * z0 - y0 * zp2 : Bi = x0 * zp2 - x2 * z0 + x1 * z0 - x0 * zp1 + x2 * zp1 - x1 * zp2
                    Ci = x0 * y1 - x1 * y0 + x1 * y2 - x2 * y1 + x2 * y0 - x0 * y2 : Di = x0 * y2 * zp1 + x1 * y0 * zp2 + x2 * y1 * z0 - x0 * y1 * zp2 - x1 * y2 * z0 - x2 * y0 * zp1
                    z2# = -(Ai * Xt + Bi * Yt + Di) / Ci
                    Exit For
                End If
            End If
        Next Treug
    End Sub 'Z1#----Черная,   z2#- Красная
    ''' <summary>
    ''' Converts the element file in FolderWork into a facet file named Name in DirR: a count line,
    ''' then the number and three point numbers of each triangle. It then deletes the element and
    ''' node files. It exits silently when the element file is absent.
    ''' </summary>
    Sub Trio(Name As String)
        Dim n1, j As Integer
        Dim Auxil As Object, TP_1 As Integer, TP_2 As Integer, TP_3 As Integer
        If Dir(FolderWork + "\Final.1.ele", vbNormal) = "" Then Exit Sub

        FileOpen(1, FolderWork + "\Final.1.ele", OpenMode.Input)
        FileOpen(2, DirR + Name, OpenMode.Output)

        Auxil = 0
        ' The header holds the triangle count followed by two more values, which are read and
        ' discarded.
        Input(1, n1)
        Input(1, Auxil)
        Input(1, Auxil)
        Print(2, n1, BkPs)

        For Auxil = 1 To n1
            Input(1, j)
            Input(1, TP_1)
            Input(1, TP_2)
            Input(1, TP_3)
            Print(2, j, TP_1, TP_2, TP_3, BkPs)
        Next
        FileClose(1)
        FileClose(2)
        ' No handler is set here, so each of these three files has to exist for the deletes to
        ' complete.
        Kill(FolderWork + "\Final.1.ele")
        Kill(FolderWork + "\final.1.node")
        Kill(FolderWork + "\final.node")
    End Sub 'Создание файла "Поверхность с вытянутыми треугольниками"

    ''' <summary>
    ''' Asks the user to pick a text object and returns only its numeric characters, with both '.'
    ''' and ',' turned into '.'. Any error, including a cancelled pick, returns "-999".
    ''' </summary>
    Sub ReadChisla(ByRef Rezul As String)
        Dim Infr, O As Integer
        Dim AccObj As Object
        Dim tmp2, posn, ss1 As Object
        Dim AcadUtility As Autodesk.AutoCAD.Interop.AcadUtility

        Rezul = ""
        On Error GoTo ShowError

        tmp2 = ""
        AccObj = ThisDrawing

        AcadUtility = ThisDrawing.Utility
        ' GetEntity replaces AccObj with the picked entity, so the document object assigned just
        ' before only matters if the pick fails.
        AcadUtility.GetEntity(AccObj, tmp2, "Укажите надпись")

        ' This is a case-sensitive substring test, so object names such as AcDbText and AcDbMText
        ' both pass.
        If InStr(1, AccObj.ObjectName, "ext") Then
            ss1 = AccObj.TextString
            tmpdbl = 0

            ' Keeps the part after the last ';', which drops leading formatting codes in the text
            ' string. InStrRev returns 0 when there is none, so Infr becomes 1 and the whole
            ' string is kept.
            posn = InStrRev(ss1, ";", , vbTextCompare)
            Infr = posn + 1

            ss1 = Mid(ss1, Infr)

            Rezul = ""
            For Infr = 1 To Len(ss1)
                O = Asc(Mid(ss1, Infr, 1))
                ' Character codes 48 to 57 are the digits 0 to 9. For example, "12,5 m" becomes
                ' "12.5". Signs are dropped, so "-3" becomes "3".
                If (O > 47) And (O < 58) Then Rezul = Rezul & Mid(ss1, Infr, 1)
                If (O = 46) Or (O = 44) Then Rezul = Rezul & "."

            Next Infr

        End If
        AccObj = Nothing
        Exit Sub

ShowError:

        ' The number is converted to the string "-999", which callers can test as a failure
        ' marker.
        Rezul = -999
    End Sub
    ''' <summary>
    ''' Returns the text of a picked single-line text object (AcDbText). Any other object leaves
    ''' Rezul empty, and an error shows a retry message.
    ''' </summary>
    Sub ReadText(ByRef Rezul As String)
        Dim AccObj As Object, tmp2, posn, ss1 As Object
        Dim AcadUtility As Autodesk.AutoCAD.Interop.AcadUtility

        Rezul = ""
        On Error GoTo ShowError

        tmp2 = ""
        AccObj = ThisDrawing

        AcadUtility = ThisDrawing.Utility
        AcadUtility.GetEntity(AccObj, tmp2, "Укажите надпись")
        If AccObj Is Nothing Then Exit Sub
        If IsNothing(AccObj) Then Exit Sub

        AccObj.Update()

        ' An exact name match, so multiline text returns nothing here, unlike ReadChisla.
        If AccObj.ObjectName = "AcDbText" Then
            Rezul = AccObj.TextString
            AccObj = Nothing
        End If

        Exit Sub

ShowError:
        posn = MsgBox("Повторите, пожалуйста, указание надписи.", vbInformation, "ИНЖКАД")
    End Sub
    ''' <summary>
    ''' Lets the user pick a line or polyline and recolours it with the Red_Priv/Gri_Priv colour. A
    ''' line's endpoints go into tw1 and tw2; a polyline's vertices are written to file nom as
    ''' "x,y,z" lines, and N_toch_lin counts them.
    ''' </summary>
    Sub ReadLine() ' выбор линии и запись ее фрагментов в текст
        Dim AccObj As Object, StartPoint, tmp2, i
        Dim nn As Long
        Dim SsLine As Double, tmp1

        ' When both colour components are zero, red is forced to 255 so the picked object is
        ' visibly marked.
        If ((Red_Priv + Gri_Priv) = 0) Then Red_Priv = 255

        color.SetRGB(Red_Priv, Gri_Priv, 0)

        tmp2 = ""

        On Error GoTo ShowError

        tmp1 = ""
        AccObj = ThisDrawing
        Dim AcadUtility As Autodesk.AutoCAD.Interop.AcadUtility
        AcadUtility = ThisDrawing.Utility
        AcadUtility.GetEntity(AccObj, tmp1, " Укажите линию ")
StartLable:
        If AccObj Is Nothing Then
        ElseIf IsNothing(AccObj) Then

        Else
            AccObj.Update()
            tmp2 = AccObj.ObjectName
            If AccObj.ObjectName = "AcDbLine" Then

                AccObj.TrueColor = color

                ' tw2 receives the end point and tw1 the start point, both in XY only; tw1(2) is
                ' left untouched.
                StartPoint = AccObj.endPoint

                tw2(0) = StartPoint(0)
                tw2(1) = StartPoint(1)
                StartPoint = AccObj.startPoint

                tw1(0) = StartPoint(0)
                tw1(1) = StartPoint(1)

                tmp2 = AccObj.ObjectName

            End If
        End If


        ' Reached after the line branch as well; a line matches none of these names and just falls
        ' through to exit.
        If AccObj.ObjectName = "AcDbPolyline" Then

            Dim Koord() As Object, nn1 As Double
            Koord = AccObj.Coordinates
            AccObj.TrueColor = color

            AccObj.Update()
            nn = UBound(Koord, 1)
            N_toch_lin = 0
            ' With 4 vertices, UBound is 7 and i takes 1, 3, 5 and 7, so four points are written.
            ' Every point gets tw1(2) as its Z, not the vertex's own.
            For i = 1 To nn Step 2
                Stroka = Koord(i - 1) & "," & Koord(i) & "," & tw1(2)
                Print(nom, Stroka, BkPs)
                N_toch_lin = N_toch_lin + 1
            Next i
            AccObj = Nothing
            Stroka = "0"
            Exit Sub
        ElseIf AccObj.ObjectName = "AcDb2dPolyline" Then
            Dim Koord() As Object, nn1 As Double
            Koord = AccObj.Coordinates
            AccObj.TrueColor = color

            AccObj.Update()
            nn = UBound(Koord, 1)
            N_toch_lin = 0
            ' These Coordinates hold X, Y, Z triples. With 3 vertices UBound is 8, so i takes 1, 4
            ' and 7 and reads (0,1), (3,4) and (6,7); each point again gets tw1(2) as its Z.
            For i = 1 To (nn - 1) Step 3
                Stroka = Koord(i - 1) & "," & Koord(i) & "," & tw1(2)
                Print(nom, Stroka, BkPs)
                N_toch_lin = N_toch_lin + 1
            Next i
            AccObj = Nothing
            Stroka = "0"
            Exit Sub
        ElseIf AccObj.ObjectName = "AcDb3dPolyline" Then

            Dim Koord() As Object, nn1 As Double
            Koord = AccObj.Coordinates
            AccObj.TrueColor = color
            AccObj.Update()
            nn = UBound(Koord, 1)
            N_toch_lin = 0
            For i = 1 To (nn - 1) Step 3
                Stroka = Koord(i - 1) & "," & Koord(i) & "," & tw1(2)
                Print(nom, Stroka, BkPs)
                N_toch_lin = N_toch_lin + 1
            Next i
            AccObj = Nothing
            Stroka = "0"
        End If
        Exit Sub
ShowError:

        tmp1 = MsgBox("Повторите, пожалуйста, указание линии", vbInformation, "ИНЖКАД")
    End Sub
    ''' <summary>
    ''' Loads saved settings, opens the ID database and, for each table row whose network name
    ''' equals Names and whose plan flag is nonzero, adds an MText label with a leader pointing to
    ''' the plan point.
    ''' </summary>
    Sub PrintVunocki()
        Dim NAMENET As String, ii As Object, ssname As String, tw3(0 To 8) As Double
        Dim PlanAC As AcadObject, LeaderAC, VinosAC As AcadLeader, MText As AcadMText
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        On Error GoTo EndLable

        ' Returns early when the database file's timestamp compares earlier than a fixed cutoff. A
        ' missing file raises an error and goes to EndLable.
        If FileDateTime(DirR & "IDFL.mdb") < "10.07.2009" Then Exit Sub

        ssname = Mid(Names, 1, 1)
        Call Nastr.OpenHCI_ID()

        With Rs1
            sql1 = "SELECT * FROM ВыноскиТекста"
            .Open(sql1, cn1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)

            While Not Rs1.EOF
                ii = Rs1.Fields("ИмяСети").Value
                If ii <> Names Then GoTo CheckEndLable1
                ii = Rs1.Fields("План").Value
                If ii = 0 Then GoTo CheckEndLable1
                ii = Rs1.Fields("Х_плана").Value
                tw1(0) = ii
                ii = Rs1.Fields("У_плана").Value
                tw1(1) = ii
                ii = Rs1.Fields("Х_Выноски").Value
                tw2(0) = ii
                ii = Rs1.Fields("У_выноски").Value
                tw2(1) = ii
                ii = Rs1.Fields("Угол_Выноски").Value
                ' Above this angle the text is moved 80 units left, so the leader's horizontal
                ' shelf runs back towards the original point.
                If ii > 1.6 Then
                    tw2(0) = tw2(0) - 80
                End If
                tw2(1) = tw2(1) + 2.01
                ' The leader has three vertices: the plan point, the start of the text, and a
                ' point 80 units to the right, which matches the MText width. Z is always 0.
                tw3(0) = tw1(0) : tw3(1) = tw1(1) : tw3(2) = 0
                tw3(3) = tw2(0) : tw3(4) = tw2(1) : tw3(5) = 0
                tw3(6) = tw2(0) + 80 : tw3(7) = tw2(1) : tw3(8) = 0

                ii = Rs1.Fields("ТекстВыноски").Value
                ' The insertion point was raised by 2.01, so text of height 2 sits just above the
                ' shelf.
                MText = ThisDrawing.ModelSpace.AddMText(tw2, 80, ii)
                MText.Height = 2
                PlanAC = MText
                VinosAC = ThisDrawing.ModelSpace.AddLeader(tw3, PlanAC, 1)
CheckEndLable1:
                Rs1.MoveNext()
            End While
        End With

        ' Only the normal path closes the connection here. The error path below closes whichever
        ' of the recordset and connection is still open.
        Rs1 = Nothing : cn1.Close() : cn1 = Nothing
        Exit Sub
EndLable:
        If Rs1 IsNot Nothing AndAlso Rs1.State = ObjectStateEnum.adStateOpen Then Rs1.Close()
        If cn1 IsNot Nothing AndAlso cn1.State = ObjectStateEnum.adStateOpen Then cn1.Close()
        Rs1 = Nothing : cn1 = Nothing
        Exit Sub
    End Sub 'Вычерчивание выносок текста
    ''' <summary>
    ''' Finds the layer named Sloi_Name, or adds it if missing, then makes it current and turns it
    ''' on. The layer object is kept in the shared layerObj.
    ''' </summary>
    Sub Sloi_Active(Sloi_Name)
        Dim nLayers, ii
        '=========================================================================
        nLayers = ThisDrawing.Layers.Count
        ' The Layers collection is indexed from 0, so the 1-based counter is shifted down by one.
        For nLay As Object = 1 To nLayers
            layerObj = ThisDrawing.Layers.Item(nLay - 1)
            ii = ThisDrawing.Layers.Item(nLay - 1).Name
            If ThisDrawing.Layers.Item(nLay - 1).Name = Sloi_Name Then GoTo FoundLayer
        Next nLay 'Проверка наличия слоя в документе чертежа

        ThisDrawing.Layers.Add(Sloi_Name) 'Создание нового слоя

        ' The new layer is searched again up to the old count + 1 because Add leaves the matching
        ' layer in layerObj only through this second scan.
        For nLay As Object = 1 To nLayers + 1
            layerObj = ThisDrawing.Layers.Item(nLay - 1)
            If ThisDrawing.Layers.Item(nLay - 1).Name = Sloi_Name Then GoTo FoundLayer
        Next nLay

FoundLayer:

        ' Reached through either search, so layerObj is the matching layer in both cases.
        ThisDrawing.ActiveLayer = layerObj

        layerObj.LayerOn = True
    End Sub 'Открытие существующего или создание нового слоя
End Module
