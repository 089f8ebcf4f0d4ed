''' <summary>
''' Loads two triangulated surfaces, black and red, into module-level arrays. Each surface comes
''' from a pair of text files in DirR: points (.pnt) and faces (.fac). The module then draws the
''' surfaces as 3D faces in the active AutoCAD drawing and looks up the elevation of both surfaces
''' at a plan point. Load_Surface fills the shared arrays and counts that every other surface
''' routine reads. Both drawing routines call it themselves, but Klient_Land_Serv only uses whatever
''' is already loaded. The last two routines read a number or plain text from a text object the user
''' picks on screen.
''' </summary>
Module Server

    Public Sloi_Name As String
    Public tmpdbl

    Public El
    Public N_toch_lin As Integer
   
    'поверность осадок до-ты
    Public X_pnt_bl() As Double
    Public y_pnt_bl() As Double
    Public Z_pnt_bl() As Double
    Public X_pnt_red() As Double
    Public y_pnt_red() As Double
    Public Z_pnt_red() As Double
    Public Treug_bl(,) As Long    'эл-ы разрезов
    Public Treug_red(,) As Long    'поперечников
    ''' <summary>
    ''' Holds the header count just after reading it, then the index of the last record read, which
    ''' later loops use as their upper bound.
    ''' </summary>
    Public Kol_p_B As Long
    Public Kol_p_R As Long
    Public Kol_f_B As Long
    Public Kol_f_R As Long


    ''' <summary>
    ''' Fetches the active document again on every access and wraps it as a COM AcadDocument, so it
    ''' follows whichever drawing is current.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property


    Public Sub Load_Surface()
        Dim Tip_dor As String
        Dim k As Long

        Tip_dor = GetSetting("ZaldaTra", "Startup", "AcadCivil")
        ' Dir returns an empty string for a missing file, and the black surface is read only when
        ' both of its files exist.
        If Dir(DirR & "Black.pnt") = "" Then GoTo l1
        If Dir(DirR & "Black.fac") = "" Then GoTo l1

        'загрузка чёрной поверхности
        FileOpen(1, DirR & "Black.pnt", OpenMode.Input)
        ' The first value sizes the arrays, with 100 spare slots so record indices somewhat above
        ' the count still fit.
        Input(1, Kol_p_B)

        ReDim X_pnt_bl(Kol_p_B + 100), y_pnt_bl(Kol_p_B + 100), Z_pnt_bl(Kol_p_B + 100)

        Tip_dor = GetSetting("ZaldaTra", "Startup", "AcadCivil")
        ' Each record is a point index followed by three coordinates, and the index read
        ' overwrites Kol_p_B.
        While Not EOF(1) = True
            Input(1, Kol_p_B)
            ' Under the Civil setting the first two coordinates are stored as Y then X, swapping
            ' plan axes relative to the other mode.
            If Tip_dor = "Civil" Then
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

        'Кол-ва фейсов чёрной поверхности
        FileOpen(1, DirR & "Black.fac", OpenMode.Input)
        Input(1, Kol_f_B)

        ' Each face record is a face index and then three point indices, and rows are addressed by
        ' that face index.
        ReDim Treug_bl(Kol_f_B, 2)
        k = 0
        While EOF(1) <> True
            k = k + 1
            Input(1, Kol_f_B)
            Input(1, Treug_bl(Kol_f_B, 0))
            Input(1, Treug_bl(Kol_f_B, 1))
            Input(1, Treug_bl(Kol_f_B, 2))
        End While
        FileClose(1)
l1:

        ' When either red file is missing the routine returns and the red arrays keep whatever a
        ' previous call loaded.
        If Dir(DirR & "Red.pnt") = "" Then Exit Sub
        If Dir(DirR & "Red.fac") = "" Then Exit Sub

        'загрузка Красной поверхности
        FileOpen(1, DirR & "Red.pnt", OpenMode.Input)
        Input(1, Kol_p_R)

        ReDim X_pnt_red(Kol_p_R + 100), y_pnt_red(Kol_p_R + 100), Z_pnt_red(Kol_p_R + 100)
        k = 0
        While Not EOF(1) = True
            Input(1, Kol_p_R)
            If Tip_dor = "Civil" Then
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
          
        'Кол-ва фейсов Красной поверхности
        FileOpen(1, DirR & "Red.fac", OpenMode.Input)
        Input(1, Kol_f_R)

        ' Red faces get 5 spare rows beyond the header count.
        ReDim Treug_red(Kol_f_R + 5, 2)
        k = 0
        While EOF(1) <> True
            k = k + 1
            Input(1, Kol_f_R)
            Input(1, Treug_red(Kol_f_R, 0))
            Input(1, Treug_red(Kol_f_R, 1))
            Input(1, Treug_red(Kol_f_R, 2))
        End While
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Reloads both surfaces and erases everything on layer trian. It then adds one blue 3D face
    ''' per black triangle whose three plan edges all pass the length test.
    ''' </summary>
    Public Sub Ris_Surface(ByVal dlin)
        Dim obj As Object, k As Long

        'грузим данные по Чёрной поверхности
        Dim pntk1(2), pntk2(2), pntk3(2) As Double
        DalmeRo.Server.Load_Surface()

        DalmeRo.Common.Sloi_Active("trian")
        Dim modelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace
        modelSpace = ThisDrawing.ModelSpace
        Dim myTrFace As Autodesk.AutoCAD.Interop.Common.Acad3DFace
        For Each obj In modelSpace
            If obj.Layer = "trian" Then obj.Delete
        Next
        ' dlin is compared with squared plan distance, so the default 2500 drops triangles with an
        ' edge longer than 50. For example, an edge from (0,0) to (30,40) gives 2500 and is kept,
        ' while one to (30,41) gives 2581 and is skipped.
        If dlin = 0 Then dlin = 2500
        DalmeRo.Common.Color.SetRGB(0, 0, 255)
        ' Loops up to and including the last face index read from the file.
        For k = 0 To DalmeRo.Server.Kol_f_B
            pntk1(0) = X_pnt_bl(Treug_bl(k, 0))
            pntk1(1) = y_pnt_bl(Treug_bl(k, 0))
            pntk1(2) = Z_pnt_bl(Treug_bl(k, 0))

            pntk2(0) = X_pnt_bl(Treug_bl(k, 1))
            pntk2(1) = y_pnt_bl(Treug_bl(k, 1))
            pntk2(2) = Z_pnt_bl(Treug_bl(k, 1))

            pntk3(0) = X_pnt_bl(Treug_bl(k, 2))
            pntk3(1) = y_pnt_bl(Treug_bl(k, 2))
            pntk3(2) = Z_pnt_bl(Treug_bl(k, 2))

            If (pntk1(0) - pntk2(0)) ^ 2 + (pntk1(1) - pntk2(1)) ^ 2 > dlin Then Continue For
            If (pntk1(0) - pntk3(0)) ^ 2 + (pntk1(1) - pntk3(1)) ^ 2 > dlin Then Continue For
            If (pntk3(0) - pntk2(0)) ^ 2 + (pntk3(1) - pntk2(1)) ^ 2 > dlin Then Continue For

            ' Repeating the first vertex as the fourth corner makes the four-point face a
            ' triangle.
            myTrFace = ThisDrawing.ModelSpace.Add3DFace(pntk1, pntk2, pntk3, pntk1)
            myTrFace.TrueColor = DalmeRo.Common.Color

        Next
    End Sub
    ''' <summary>
    ''' Works the same as Ris_Surface but for the red surface, on layer trian_Red, with the colour
    ''' set to red before loading.
    ''' </summary>
    Public Sub Ris_Surface_red(ByVal dlin)
        Dim obj As Object, k As Long

        'грузим данные по Красной поверхности
        DalmeRo.Common.Color.SetRGB(255, 0, 0)

        Dim pntk1(2), pntk2(2), pntk3(2) As Double
        DalmeRo.Server.Load_Surface()

        DalmeRo.Common.Sloi_Active("trian_Red")
        Dim modelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace
        modelSpace = ThisDrawing.ModelSpace
        Dim myTrFace As Autodesk.AutoCAD.Interop.Common.Acad3DFace
        For Each obj In modelSpace
            If obj.Layer = "trian_Red" Then obj.Delete
        Next
        If dlin = 0 Then dlin = 2500

        For k = 0 To DalmeRo.Server.Kol_f_R
            pntk1(0) = X_pnt_red(Treug_red(k, 0))
            pntk1(1) = y_pnt_red(Treug_red(k, 0))
            pntk1(2) = Z_pnt_red(Treug_red(k, 0))

            pntk2(0) = X_pnt_red(Treug_red(k, 1))
            pntk2(1) = y_pnt_red(Treug_red(k, 1))
            pntk2(2) = Z_pnt_red(Treug_red(k, 1))

            pntk3(0) = X_pnt_red(Treug_red(k, 2))
            pntk3(1) = y_pnt_red(Treug_red(k, 2))
            pntk3(2) = Z_pnt_red(Treug_red(k, 2))

            If (pntk1(0) - pntk2(0)) ^ 2 + (pntk1(1) - pntk2(1)) ^ 2 > dlin Then Continue For
            If (pntk1(0) - pntk3(0)) ^ 2 + (pntk1(1) - pntk3(1)) ^ 2 > dlin Then Continue For
            If (pntk3(0) - pntk2(0)) ^ 2 + (pntk3(1) - pntk2(1)) ^ 2 > dlin Then Continue For

            myTrFace = ThisDrawing.ModelSpace.Add3DFace(pntk1, pntk2, pntk3, pntk1)
            myTrFace.TrueColor = DalmeRo.Common.Color

        Next
    End Sub

    ''' <summary>
    ''' Returns in Z1 the black surface elevation and in z2 the red one at plan point (Xt, Yt). Each
    ''' comes from the first triangle that contains the point.
    ''' </summary>
    Public Sub Klient_Land_Serv(ByVal Nom_port As Integer, ByVal Xt As Double, ByVal Yt As Double, ByRef Z1 As Double, ByRef z2 As Double)

        'Дополнительные переменные для определения принадл. точки фейсу
        Dim d, Sa, Sb, Sc, Sd As Double 'Площ.трех-ков
        Dim X1, X2, X3, y1, y2, y3, Z2t, Z3t As Double 'Координаты верш. трех-ков
        'Коэф.ур.плоскости
        Dim A, B, C, d1 As Double

        'Координаты полигона с 4 сторонами
        Dim X1_min, X1_max, y1_min, y1_max As Double
        Dim i As Integer


        'Чёрная Поверхность
        If Kol_f_B = 0 Then Exit Sub
        For i = 0 To Kol_f_B
            'Проверка точки на принадл. фейсам чёрной поверхности

            X1 = X_pnt_bl(Treug_bl(i, 0))
            y1 = y_pnt_bl(Treug_bl(i, 0))
            Z2t = Z_pnt_bl(Treug_bl(i, 0))

            X2 = X_pnt_bl(Treug_bl(i, 1))
            y2 = y_pnt_bl(Treug_bl(i, 1))
            Z3t = Z_pnt_bl(Treug_bl(i, 1))

            X3 = X_pnt_bl(Treug_bl(i, 2))
            y3 = y_pnt_bl(Treug_bl(i, 2))
            d1 = Z_pnt_bl(Treug_bl(i, 2))

            ' The bounding box is reset for every triangle so each one is tested on its own
            ' extent.
            y1_max = -99999999999999.0
            y1_min = 99999999999999.0
            X1_min = 99999999999999.0
            X1_max = -99999999999999.0
            If X1 < X1_min Then X1_min = X1
            If X2 < X1_min Then X1_min = X2
            If X3 < X1_min Then X1_min = X3

            If y1 < y1_min Then y1_min = y1
            If y2 < y1_min Then y1_min = y2
            If y3 < y1_min Then y1_min = y3

            If X1 > X1_max Then X1_max = X1
            If X2 > X1_max Then X1_max = X2
            If X3 > X1_max Then X1_max = X3

            If y1 > y1_max Then y1_max = y1
            If y2 > y1_max Then y1_max = y2
            If y3 > y1_max Then y1_max = y3

            ' Cheap rejection: the area test below runs only when the point lies inside the
            ' triangle's bounding box.
            If Xt > X1_max Then Continue For
            If Xt < X1_min Then Continue For
            If Yt > y1_max Then Continue For
            If Yt < y1_min Then Continue For

            ' Sa is twice the triangle area, and Sb, Sc and Sd are twice the areas of the
            ' sub-triangles formed with the test point. Take triangle (0,0),(10,0),(0,10) and
            ' point (2,2): 60+20+20 equals Sa=100, so the point is inside. Point (6,6) gives
            ' 20+60+60=140, so it is outside.
            Sa = Math.Abs(X1 * (y2 - y3) + X2 * (y3 - y1) + X3 * (y1 - y2))
            Sb = Math.Abs(Xt * (y2 - y3) + X2 * (y3 - Yt) + X3 * (Yt - y2))
            Sc = Math.Abs(X1 * (Yt - y3) + Xt * (y3 - y1) + X3 * (y1 - Yt))
            Sd = Math.Abs(X1 * (y2 - Yt) + X2 * (Yt - y1) + Xt * (y1 - y2))

            ' Tolerance 0.5 applies to doubled area, so points on an edge or very near it also
            ' count as inside.
            If Math.Abs(Sa - Sb - Sc - Sd) < 0.5 Then 'нашли
                ' A, B, C and d are the coefficients of the plane Ax+By+Cz+d=0 through the three
                ' vertices, whose elevations are Z2t, Z3t and d1. C is twice the signed plan area,
                ' and z is solved from the plane.
                A = y1 * Z3t - y2 * Z2t + y2 * d1 - y3 * Z3t + y3 * Z2t - y1 * d1   'a
                B = X1 * d1 - X3 * Z2t + X2 * Z2t - X1 * Z3t + X3 * Z3t - X2 * d1     'b
                C = X1 * y2 - X2 * y1 + X2 * y3 - X3 * y2 + X3 * y1 - X1 * y3          'c
                d = X1 * y3 * Z3t + X2 * y1 * d1 + X3 * y2 * Z2t - X1 * y2 * d1 - X2 * y3 * Z2t - X3 * y1 * Z3t   'd
                Z1 = -(A * Xt + B * Yt + d) / C  'Обработка координаты Заданной точки
                Exit For

            End If
        Next

        ' Presetting z2 to the black result means it stays equal to Z1 when no red triangle
        ' contains the point or the red surface has no faces.
        z2 = Z1
        'Красная Поверхность
        If Kol_f_R = 0 Then Exit Sub
        For i = 0 To Kol_f_R
            'Проверка точки на принадл. фейсам красной поверхности

            X1 = X_pnt_red(Treug_red(i, 0))
            y1 = y_pnt_red(Treug_red(i, 0))
            Z2t = Z_pnt_red(Treug_red(i, 0))

            X2 = X_pnt_red(Treug_red(i, 1))
            y2 = y_pnt_red(Treug_red(i, 1))
            Z3t = Z_pnt_red(Treug_red(i, 1))

            X3 = X_pnt_red(Treug_red(i, 2))
            y3 = y_pnt_red(Treug_red(i, 2))
            d1 = Z_pnt_red(Treug_red(i, 2))

            y1_max = -99999999999999.0
            y1_min = 99999999999999.0
            X1_min = 99999999999999.0
            X1_max = -99999999999999.0
            If X1 < X1_min Then X1_min = X1
            If X2 < X1_min Then X1_min = X2
            If X3 < X1_min Then X1_min = X3

            If y1 < y1_min Then y1_min = y1
            If y2 < y1_min Then y1_min = y2
            If y3 < y1_min Then y1_min = y3

            If X1 > X1_max Then X1_max = X1
            If X2 > X1_max Then X1_max = X2
            If X3 > X1_max Then X1_max = X3

            If y1 > y1_max Then y1_max = y1
            If y2 > y1_max Then y1_max = y2
            If y3 > y1_max Then y1_max = y3

            If Xt > X1_max Then Continue For
            If Xt < X1_min Then Continue For
            If Yt > y1_max Then Continue For
            If Yt < y1_min Then Continue For

            Sa = Math.Abs(X1 * (y2 - y3) + X2 * (y3 - y1) + X3 * (y1 - y2))
            Sb = Math.Abs(Xt * (y2 - y3) + X2 * (y3 - Yt) + X3 * (Yt - y2))
            Sc = Math.Abs(X1 * (Yt - y3) + Xt * (y3 - y1) + X3 * (y1 - Yt))
            Sd = Math.Abs(X1 * (y2 - Yt) + X2 * (Yt - y1) + Xt * (y1 - y2))

            If Math.Abs(Sa - Sb - Sc - Sd) < 0.5 Then 'нашли
                A = y1 * Z3t - y2 * Z2t + y2 * d1 - y3 * Z3t + y3 * Z2t - y1 * d1   'a
                B = X1 * d1 - X3 * Z2t + X2 * Z2t - X1 * Z3t + X3 * Z3t - X2 * d1     'b
                C = X1 * y2 - X2 * y1 + X2 * y3 - X3 * y2 + X3 * y1 - X1 * y3          'c
                d = X1 * y3 * Z3t + X2 * y1 * d1 + X3 * y2 * Z2t - X1 * y2 * d1 - X2 * y3 * Z2t - X3 * y1 * Z3t   'd
                z2 = -(A * Xt + B * Yt + d) / C  'Обработка координаты Заданной точки
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Asks the user to pick a text object and returns only its numeric characters, with either
    ''' decimal separator normalised to a point.
    ''' </summary>
    Public Sub ReadChisla(ByRef Rezul As String)
        Dim obj
        Dim k, k1 As Integer
        Dim Simvol As Object

        Dim key As Object

        Rezul = ""

        On Error GoTo ErrorClospp
        key = ""
        obj = ThisDrawing()
        ThisDrawing.Utility.GetEntity(obj, key, "Укажите надпись")

        ' Objects whose type name lacks ext leave Rezul empty; both AcDbText and AcDbMText pass
        ' this check.
        If InStr(obj.ObjectName, "ext") = 0 Then GoTo Errorclosgg
        Dim t

        Dim s = obj.TextString
        tmpdbl = 0
        ' Keeps only what follows the last semicolon; with no semicolon InStrRev gives 0 and the
        ' whole string is kept.
        k = InStrRev(s, ";")
        s = Mid(s, k + 1)

        'считываем коэф-ы 
        Rezul = ""
        ' Characters between slash and colon in ASCII are the digits 0 to 9. For example, H=12,35
        ' m yields 12.35.
        For k = 1 To Len(s)
            Simvol = Asc(Mid(s, k, 1))
            If (Simvol > Asc("/")) And (Simvol < Asc(":")) Then
                Rezul = Rezul & Mid(s, k, 1)
            End If
            If Simvol = Asc(".") Or Simvol = Asc(",") Then Rezul = Rezul + "."
        Next k

Errorclosgg:
        obj = Nothing
        Exit Sub
ErrorClospp:
        ' Any error, such as a failed pick, returns -999 as text.
        Rezul = -999
    End Sub
    ''' <summary>
    ''' Asks the user to pick a text object and returns its string only for single-line AcDbText;
    ''' other objects leave Rezul empty.
    ''' </summary>
    Public Sub ReadText(ByRef Rezul As String)
        Dim obj
        Dim t
        Dim str As String
        Dim ii As Integer
        Dim key As Object

        Rezul = ""

        On Error GoTo ErrorClospp
        key = ""
        obj = ThisDrawing()
        ThisDrawing.Utility.GetEntity(obj, key, "Укажите надпись")
        If obj Is Nothing Then Exit Sub
        If Not IsNothing(obj) Then
            obj.Update()
            If obj.ObjectName = "AcDbText" Then
                Rezul = obj.TextString
                obj = Nothing
                Exit Sub
            End If
        End If
        str = ""
        Exit Sub
ErrorClospp:
        ' On error a message asks the user to pick again, and Rezul stays empty.
        ii = MsgBox("Повторите, пожалуйста, указание надписи.", MsgBoxStyle.Information, "ИНЖКАД")

    End Sub
End Module
