' Loads triangulated ground surfaces from text files into module-level arrays, draws them as 3D
' faces, and finds surface elevations at a plan point. Load_Surface fills the "black" and "red"
' point and triangle arrays that Ris_Surface, Ris_Surface_red and Klient_Land_Serv then read, so
' it must run before those lookups. Trio rewrites a triangle list into the same count-then-records
' layout. The remaining routines ask the user to pick a drawing entity and pass back its text or
' coordinates through shared variables, or compute angles between segments stored in the
' KoordX/KoordY arrays.
Imports nanoCAD
Imports System.Math
Module Server
    ''' <summary>
    ''' ModSP holds the drawing's model-space collection, which the drawing routines set before
    ''' iterating over entities.
    ''' </summary>
    Public ModSP, tmpdbl As Object
    Public Sloi_Name As String
    Public N_toch_lin As Integer
    Public deltaX, Ygolgr As Double
    ''' <summary>
    ''' Coordinate arrays for the black and red surfaces, indexed by the point numbers read from the
    ''' .pnt files.
    ''' </summary>
    Public X_pnt_bl(), y_pnt_bl(), Z_pnt_bl() As Double, X_pnt_red(), y_pnt_red(), Z_pnt_red() As Double
    ''' <summary>
    ''' Each triangle row holds three point numbers into the matching coordinate arrays; the Kol_
    ''' counts end up as the last index read from each file.
    ''' </summary>
    Public Treug_bl(,) As Long, Treug_red(,) As Long, Kol_p_B As Long, Kol_p_R As Long, Kol_f_B As Long, Kol_f_R As Long
    ''' <summary>
    ''' Elevation range of the black surface; these are Long, so each elevation is rounded to a
    ''' whole number when stored.
    ''' </summary>
    Public Z_min_tr As Long, Z_max_tr As Long

    ''' <summary>
    ''' Reads Black.pnt/Black.fac and then Red.pnt/Red.fac from DirR; a missing black file skips
    ''' only the black surface, while a missing red file ends the routine.
    ''' </summary>
    Public Sub Load_Surface()

        '############################  sUrface

        AcCiv = GetSetting("ZaldaTra", "Startup", "AcadCivil", "")
        If Dir(DirR & "Black.pnt") = "" Then GoTo a2
        If Dir(DirR & "Black.fac") = "" Then GoTo a2

        ' Start values are meant to be overtaken by the first points read, so the range only
        ' covers elevations inside -9999..9999.
        Z_min_tr = 9999 : Z_max_tr = -9999
        FileOpen(1, DirR & "Black.pnt", OpenMode.Input)
        Input(1, Kol_p_B)
        ' The first number in the file is the point count; arrays get 100 extra slots because each
        ' record supplies its own index.
        ReDim X_pnt_bl(Kol_p_B + 100) : ReDim y_pnt_bl(Kol_p_B + 100) : ReDim Z_pnt_bl(Kol_p_B + 100)
        AcCiv = GetSetting("ZaldaTra", "Startup", "AcadCivil", "")
        ' Each record is an index followed by three coordinates, and the index is reused as the
        ' array position.
        Do While Not EOF(1)
            Input(1, Kol_p_B)
            ' In the "Civil" setting the file stores the northing first, so the first value goes
            ' into Y and the second into X.
            If AcCiv = "Civil" Then
                Input(1, y_pnt_bl(Kol_p_B))
                Input(1, X_pnt_bl(Kol_p_B))
                Input(1, Z_pnt_bl(Kol_p_B))
            Else
                Input(1, X_pnt_bl(Kol_p_B))
                Input(1, y_pnt_bl(Kol_p_B))
                Input(1, Z_pnt_bl(Kol_p_B))
            End If
            If Z_min_tr > Z_pnt_bl(Kol_p_B) Then Z_min_tr = Z_pnt_bl(Kol_p_B)
            If Z_max_tr < Z_pnt_bl(Kol_p_B) Then Z_max_tr = Z_pnt_bl(Kol_p_B)
        Loop
        FileClose(1)


        FileOpen(1, DirR & "Black.fac", OpenMode.Input)
        ' The face file has the same shape: a count, then an index and three point numbers per
        ' face.
        Input(1, Kol_f_B)
        ReDim Treug_bl(Kol_f_B, 2)
        Do While Not EOF(1)
            Input(1, Kol_f_B)
            Input(1, Treug_bl(Kol_f_B, 0))
            Input(1, Treug_bl(Kol_f_B, 1))
            Input(1, Treug_bl(Kol_f_B, 2))
        Loop
        FileClose(1)
a2:
        ' A missing Red.pnt jumps to the end, and a missing Red.fac exits, so both cases leave the
        ' red arrays as they were.
        If Dir(DirR & "Red.pnt") = "" Then GoTo a3
        If Dir(DirR & "Red.fac") = "" Then Exit Sub

        FileOpen(1, DirR & "Red.pnt", OpenMode.Input)
        Input(1, Kol_p_R)
        ReDim X_pnt_red(Kol_p_R + 100) : ReDim y_pnt_red(Kol_p_R + 100) : ReDim Z_pnt_red(Kol_p_R + 100)
        Do While Not EOF(1)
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
        Loop
        FileClose(1)

        FileOpen(1, DirR & "Red.fac", OpenMode.Input)
        Input(1, Kol_f_R)
        ReDim Treug_red(Kol_f_R + 5, 2)
        Do While Not EOF(1)
            Input(1, Kol_f_R)
            Input(1, Treug_red(Kol_f_R, 0))
            Input(1, Treug_red(Kol_f_R, 1))
            Input(1, Treug_red(Kol_f_R, 2))
        Loop
        FileClose(1)
a3:

    End Sub

    ''' <summary>
    ''' Reloads the surfaces, clears the "trian" layer and draws each black triangle whose edges are
    ''' all short enough.
    ''' </summary>
    Public Sub Ris_Surface(dlin)
        Dim El As Object, A1(2) As Double, A2(2) As Double, A3(2) As Double, NN As Long, Lay As Object
        Load_Surface()
        Sloi_Active("trian")

        ModSP = ThisDrawing.ModelSpace
        ' Existing faces on the layer are deleted first, so repeated calls do not stack
        ' duplicates.
        For Each El In ModSP
            If El.Layer = "trian" Then El.Delete()
        Next

        ' dlin is compared with squared plan edge lengths, so the default 2500 keeps edges up to
        ' 50 units long.
        If dlin = 0 Then dlin = 2500
        For NN = 0 To Kol_f_B
            A1(0) = X_pnt_bl(Treug_bl(NN, 0)) : A1(1) = y_pnt_bl(Treug_bl(NN, 0)) : A1(2) = Z_pnt_bl(Treug_bl(NN, 0))
            A2(0) = X_pnt_bl(Treug_bl(NN, 1)) : A2(1) = y_pnt_bl(Treug_bl(NN, 1)) : A2(2) = Z_pnt_bl(Treug_bl(NN, 1))
            A3(0) = X_pnt_bl(Treug_bl(NN, 2)) : A3(1) = y_pnt_bl(Treug_bl(NN, 2)) : A3(2) = Z_pnt_bl(Treug_bl(NN, 2))

            ' No square root is taken: an edge from (0,0) to (30,40) gives 2500 and is kept, while
            ' one from (0,0) to (40,40) gives 3200 and skips the face.
            If (((A1(0) - A2(0)) ^ 2 + (A1(1) - A2(1)) ^ 2) > dlin) Then GoTo lin
            If (((A1(0) - A3(0)) ^ 2 + (A1(1) - A3(1)) ^ 2) > dlin) Then GoTo lin
            If (((A3(0) - A2(0)) ^ 2 + (A3(1) - A2(1)) ^ 2) > dlin) Then GoTo lin
            ' A 3D face needs four corners, so the first vertex is repeated to close a triangle.
            Lay = ThisDrawing.ModelSpace.Add3DFace(A1, A2, A3, A1)
            Lay.Color = Common.Color
            Lay.layer = "trian"
lin:
        Next
    End Sub


    ''' <summary>
    ''' Same drawing as Ris_Surface but for the red surface on layer "trian_Red"; the message
    ''' reports Kol_f_R, the last face index read.
    ''' </summary>
    Public Sub Ris_Surface_red(ByVal dlin)
        Dim NN As Long
        Dim A1(2) As Double, A2(2) As Double, A3(2) As Double, slb, Lay
        Load_Surface()

        ModSP = ThisDrawing.ModelSpace
        For Each El In ModSP
            If El.Layer = "trian_Red" Then El.Delete()
        Next

        MsgBox("Найдено и построено " & Str(Kol_f_R) & " граней")
        Sloi_Active("trian_Red")

        If dlin = 0 Then dlin = 2500
        For NN = 0 To Kol_f_R
            ' Any error, such as a point index outside the arrays, jumps to the end and stops
            ' drawing the remaining faces.
            On Error GoTo 99
            A1(0) = X_pnt_red(Treug_red(NN, 0)) : A1(1) = y_pnt_red(Treug_red(NN, 0)) : A1(2) = Z_pnt_red(Treug_red(NN, 0))
            A2(0) = X_pnt_red(Treug_red(NN, 1)) : A2(1) = y_pnt_red(Treug_red(NN, 1)) : A2(2) = Z_pnt_red(Treug_red(NN, 1))
            A3(0) = X_pnt_red(Treug_red(NN, 2)) : A3(1) = y_pnt_red(Treug_red(NN, 2)) : A3(2) = Z_pnt_red(Treug_red(NN, 2))

            If (((A1(0) - A2(0)) ^ 2 + (A1(1) - A2(1)) ^ 2) > dlin) Then GoTo 10
            If (((A1(0) - A3(0)) ^ 2 + (A1(1) - A3(1)) ^ 2) > dlin) Then GoTo 10
            If (((A3(0) - A2(0)) ^ 2 + (A3(1) - A2(1)) ^ 2) > dlin) Then GoTo 10

            slb = ThisDrawing.ActiveLayer
            Lay = ThisDrawing.ModelSpace.Add3DFace(A1, A2, A3, A1)
            Lay.Color = Common.Color
            Lay.layer = "trian_Red"
10:
        Next
        GoTo 999
99:
999:
    End Sub

    ''' <summary>
    ''' Returns the black surface elevation at (Xt, Yt) in Z1 and the red one in z2, searching the
    ''' faces in order and stopping at the first triangle that contains the point.
    ''' </summary>
    Public Sub Klient_Land_Serv(Nom_port As Integer, Xt As Double, Yt As Double, ByRef Z1 As Double, ByRef z2 As Double)
        Dim a As Double, b As Double, c As Double, d As Double
        Dim NN As Integer
        Dim s12 As Double, S13 As Double, S24 As Double, S34 As Double, S As Double, x4 As Double, Y4 As Double, S23 As Double
        Dim x As Double, Y As Double, Z As Double, x5 As Double, Y5 As Double
        Dim xmin As Double, xmax As Double, ymin As Double, ymax As Double

        ' With no black faces the routine returns at once, leaving Z1 and z2 as the caller passed
        ' them.
        If Kol_f_B = 0 Then Exit Sub

        For NN = 0 To Kol_f_B
            x = X_pnt_bl(Treug_bl(NN, 0)) : Y = y_pnt_bl(Treug_bl(NN, 0)) : Z = Z_pnt_bl(Treug_bl(NN, 0))
            x4 = X_pnt_bl(Treug_bl(NN, 1)) : Y4 = y_pnt_bl(Treug_bl(NN, 1)) : S = Z_pnt_bl(Treug_bl(NN, 1))
            x5 = X_pnt_bl(Treug_bl(NN, 2)) : Y5 = y_pnt_bl(Treug_bl(NN, 2)) : S23 = Z_pnt_bl(Treug_bl(NN, 2))

            ' The search tests every face up to the final index.
            If NN > Kol_f_B Then GoTo ed
            ' The bounding box of the triangle is rebuilt for every face and used as a cheap
            ' rejection before the area test.
            ymax = -99999999999999.0 : ymin = 99999999999999.0 : xmin = 99999999999999.0 : xmax = -99999999999999.0
            If x < xmin Then xmin = x
            If x4 < xmin Then xmin = x4
            If x5 < xmin Then xmin = x5

            If Y < ymin Then ymin = Y
            If Y4 < ymin Then ymin = Y4
            If Y5 < ymin Then ymin = Y5
            If x > xmax Then xmax = x
            If x4 > xmax Then xmax = x4
            If x5 > xmax Then xmax = x5
            If Y > ymax Then ymax = Y
            If Y4 > ymax Then ymax = Y4
            If Y5 > ymax Then ymax = Y5

            If Xt > xmax Then GoTo a
            If Xt < xmin Then GoTo a
            If Yt > ymax Then GoTo a
            If Yt < ymin Then GoTo a

            ' s12 is twice the triangle's area, and the other three are twice the areas of the
            ' triangles formed by the test point with each edge.
            s12 = Abs(x * (Y4 - Y5) + x4 * (Y5 - Y) + x5 * (Y - Y4))
            S13 = Abs(Xt * (Y4 - Y5) + x4 * (Y5 - Yt) + x5 * (Yt - Y4))
            S24 = Abs(x * (Yt - Y5) + Xt * (Y5 - Y) + x5 * (Y - Yt))
            S34 = Abs(x * (Y4 - Yt) + x4 * (Yt - Y) + Xt * (Y - Y4))

            ' The three sub-areas add up to the whole only when the point lies inside or on the
            ' triangle; e.g. triangle (0,0),(10,0),(0,10) gives 100, and point (2,3) gives
            ' 50+20+30 = 100.
            If Abs(s12 - S13 - S24 - S34) < 0.5 Then
                ' a, b, c, d are the coefficients of the plane a·x + b·y + c·z + d = 0 through the
                ' three vertices; with those vertices at elevations 0, 0 and 10 they give a=0,
                ' b=-100, c=100, d=0, so Z1 = 3 at (2,3).
                a = Y * S - Y4 * Z + Y4 * S23 - Y5 * S + Y5 * Z - Y * S23
                b = x * S23 - x5 * Z + x4 * Z - x * S + x5 * S - x4 * S23
                c = x * Y4 - x4 * Y + x4 * Y5 - x5 * Y4 + x5 * Y - x * Y5
                d = x * Y5 * S + x4 * Y * S23 + x5 * Y4 * Z - x * Y4 * S23 - x4 * Y5 * Z - x5 * Y * S
                Z1 = -(a * Xt + b * Yt + d) / c
                GoTo ed
            End If
a:
        Next
ed:
        ' z2 starts equal to the black result, so when no red face contains the point the red
        ' elevation repeats the black one.
        z2 = Z1
        '' test red
        If Kol_f_R = 0 Then Exit Sub

        For NN = 0 To Kol_f_R
            x = X_pnt_red(Treug_red(NN, 0)) : Y = y_pnt_red(Treug_red(NN, 0)) : Z = Z_pnt_red(Treug_red(NN, 0))
            x4 = X_pnt_red(Treug_red(NN, 1)) : Y4 = y_pnt_red(Treug_red(NN, 1)) : S = Z_pnt_red(Treug_red(NN, 1))
            x5 = X_pnt_red(Treug_red(NN, 2)) : Y5 = y_pnt_red(Treug_red(NN, 2)) : S23 = Z_pnt_red(Treug_red(NN, 2))

            If NN > Kol_f_R Then GoTo ed2
            ymax = -99999999999999.0 : ymin = 99999999999999.0 : xmin = 99999999999999.0 : xmax = -99999999999999.0
            If x < xmin Then xmin = x
            If x4 < xmin Then xmin = x4
            If x5 < xmin Then xmin = x5

            If Y < ymin Then ymin = Y
            If Y4 < ymin Then ymin = Y4
            If Y5 < ymin Then ymin = Y5
            If x > xmax Then xmax = x
            If x4 > xmax Then xmax = x4
            If x5 > xmax Then xmax = x5
            If Y > ymax Then ymax = Y
            If Y4 > ymax Then ymax = Y4
            If Y5 > ymax Then ymax = Y5

            If Xt > xmax Then GoTo a2
            If Xt < xmin Then GoTo a2
            If Yt > ymax Then GoTo a2
            If Yt < ymin Then GoTo a2

            s12 = Abs(x * (Y4 - Y5) + x4 * (Y5 - Y) + x5 * (Y - Y4))
            S13 = Abs(Xt * (Y4 - Y5) + x4 * (Y5 - Yt) + x5 * (Yt - Y4))
            S24 = Abs(x * (Yt - Y5) + Xt * (Y5 - Y) + x5 * (Y - Yt))
            S34 = Abs(x * (Y4 - Yt) + x4 * (Yt - Y) + Xt * (Y - Y4))

            ' The red search uses a much tighter tolerance than the black one, 0.0005 instead of
            ' 0.5, on the doubled-area difference.
            If Abs(s12 - S13 - S24 - S34) < 0.0005 Then
                a = Y * S - Y4 * Z + Y4 * S23 - Y5 * S + Y5 * Z - Y * S23
                b = x * S23 - x5 * Z + x4 * Z - x * S + x5 * S - x4 * S23
                c = x * Y4 - x4 * Y + x4 * Y5 - x5 * Y4 + x5 * Y - x * Y5
                d = x * Y5 * S + x4 * Y * S23 + x5 * Y4 * Z - x * Y4 * S23 - x4 * Y5 * Z - x5 * Y * S
                z2 = -(a * Xt + b * Yt + d) / c
                GoTo ed2
            End If
a2:
        Next
ed2:

    End Sub

    ''' <summary>
    ''' Copies the triangle list from Final.1.ele in FolderWork into DirR &amp; Name as a count
    ''' followed by an index and three vertex numbers per line.
    ''' </summary>
    Public Sub Trio(Name As String)
        Dim bb As Long, CC As Long, dd As Long

        If Dir(FolderWork & "\Final.1.ele") = "" Then Exit Sub
        FileOpen(1, FolderWork & "\Final.1.ele", OpenMode.Input)
        FileOpen(2, DirR & Name, OpenMode.Output)
        Dim jj As Long = 0, ee As Long, nn As Long
        ' The header holds the triangle count followed by two more values; both of these are read
        ' into jj and not kept.
        Input(1, ee)
        Input(1, jj)
        Input(1, jj)
        PrintLine(2, ee)
        For jj = 1 To ee
            Input(1, nn)
            Input(1, bb)
            Input(1, CC)
            Input(1, dd)
            PrintLine(2, nn, bb, CC, dd)
        Next
        FileClose(1)
        FileClose(2)
    End Sub

    ''' <summary>
    ''' Asks for a text entity and returns only its numeric characters, with the pick point stored
    ''' in tw5.
    ''' </summary>
    Public Sub ReadChisla(ByRef Rezul As String)
        Dim i As Integer, A, slb, St
        ThisDrawing = app.ActiveDocument
        Rezul = ""
        On Error GoTo 9913
        A = ""
        slb = ThisDrawing
        ThisDrawing.Utility.GetEntity(slb, A, "Укажите надпись")
        ' Entities whose object name does not contain "ext" are passed over, leaving Rezul empty.
        If InStr(slb.ObjectName, "ext") = 0 Then GoTo 28
        Dim Sr, SRR
        Sr = ""
        St = slb.TextString
        tw5(0) = A(0)
        tw5(1) = A(1)
        tmpdbl = 0
        ' Only the part after the last semicolon is used, so formatting codes before it are
        ' dropped; "ab;12,5 m" becomes "12.5".
        SRR = InStrRev(St, ";", , 1)
        St = Mid(St, SRR + 1)
        Rezul = ""
        For i = 1 To Len(St)
            Sr = Asc(Mid(St, i, 1))
            ' Characters 48-57 are digits; commas and periods both become a period, and minus
            ' signs are kept.
            If Sr > 47 And Sr < 58 Then Rezul = Rezul & Mid(St, i, 1)
            If Sr = 46 Or Sr = 44 Then Rezul = Rezul & "."
            If Sr = 45 Then Rezul = Rezul & "-"
        Next
28:
        slb = Nothing
        Exit Sub
9913:
        ' On any error the result is the string "-999".
        Rezul = -999
    End Sub

    ''' <summary>
    ''' Returns the picked entity's text only when its object name equals St_Text; otherwise Rezul
    ''' stays empty.
    ''' </summary>
    Public Sub ReadText(ByRef Rezul As String)   '' чтение текста
        Dim slb As Object
        ThisDrawing = app.ActiveDocument
        slb = ThisDrawing.ModelSpace
        Dim m_result As Object


        m_result = " "
        Rezul = ""
        ThisDrawing.Utility.GetEntity(slb, m_result, "Укажите надпись")
        If slb Is Nothing Then
        ElseIf IsNothing(slb) = False Then
            slb.Update()
            If slb.ObjectName = St_Text Then
                Rezul = slb.TextString
                slb = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the picked entity's text in both Rezul and the shared Stroka, and stores the pick
    ''' point in tw5.
    ''' </summary>
    Public Sub ReadStroKa(ByRef Rezul As String)   '' чтение текста
        Dim slb As Object
        Dim m_result As Object

        slb = ThisDrawing.ModelSpace
        m_result = " "
        Rezul = ""
        On Error GoTo 9913
        ThisDrawing.Utility.GetEntity(slb, m_result, "Укажите надпись ")
100:
        slb.Update()
        Stroka = slb.TextString

        Rezul = slb.TextString
        slb.Update()
        tw5(0) = m_result(0)
        tw5(1) = m_result(1)
28:
        slb = Nothing
        Exit Sub
9913:
        ' The active error is cleared and later errors are ignored, so the routine always ends
        ' with Rezul set to "-999".
        On Error GoTo -1
        On Error Resume Next
        Rezul = slb.TextString
        Rezul = -999
    End Sub


    ''' <summary>
    ''' Handles a picked line or polyline: a line stores its end points in tw1 and tw2, and a
    ''' polyline writes its vertices to file nom.
    ''' </summary>
    Public Sub ReadLine()
        Dim Otvet As Object, i As Long, ii As Integer
        ' If both colour parts are zero, red is set to 255.
        If Red_Priv + Gri_Priv = 0 Then Red_Priv = 255

        Dim vert() As Object, J, Lay As Object, pnt1 As Object, pnt2
        Dim TT As Object = ""
        On Error GoTo lin

        J = ""
        Lay = ThisDrawing
        ThisDrawing.Utility.GetEntity(Lay, J, " Укажите линию ")
        If Lay Is Nothing Then
        ElseIf IsNothing(Lay) = False Then
            Lay.Update()
            TT = Lay.ObjectName
            ' Only X and Y of each end are stored; tw1(2) is left unchanged and later supplies the
            ' elevation for polyline vertices.
            If Lay.ObjectName = "AcDbLine" Then
                Lay.Color = Common.Color
                pnt2 = Lay.endPoint
                tw2(0) = pnt2(0)
                tw2(1) = pnt2(1)
                pnt1 = Lay.startPoint
                tw1(0) = pnt1(0)
                tw1(1) = pnt1(1)
                TT = Lay.ObjectName
            End If
        End If

29:
        ' After a line is handled control also reaches these tests, but none of them match, so the
        ' routine just exits.
        If Lay.ObjectName = "AcDbPolyline" Then
            vert = Lay.Coordinates
            Lay.Color = Common.Color
            Lay.Update()
            i = UBound(vert)
            N_toch_lin = 0
            ' Lightweight polyline coordinates are X,Y pairs, so stepping by 2 visits each vertex;
            ' six values give three vertices.
            For ii = 1 To i Step 2
                Stroka = vert(ii - 1) & "," & vert(ii) & "," & tw1(2)
                PrintLine(nom, Stroka)
                N_toch_lin += 1
            Next
            Lay = Nothing
            Stroka = "0"
            Exit Sub
        ElseIf Lay.ObjectName = "AcDb2dPolyline" Then
            vert = Lay.Coordinates
            Lay.Color = Common.Color
            Lay.Update()
            i = UBound(vert)
            N_toch_lin = 0
            ' These coordinates are X,Y,Z triples, and stepping by 3 uses only X and Y; nine
            ' values (upper bound 8) give ii = 1, 4, 7 for three vertices.
            For ii = 1 To i - 1 Step 3
                Stroka = vert(ii - 1) & "," & vert(ii) & "," & tw1(2)

                PrintLine(nom, Stroka)
                N_toch_lin += 1
            Next
            Lay = Nothing
            Stroka = "0"
            Exit Sub
        ElseIf Lay.ObjectName = "AcDb3dPolyline" Then
            vert = Lay.Coordinates
            Lay.Color = Common.Color
            Lay.Update()
            i = UBound(vert)
            N_toch_lin = 0
            For ii = 1 To i - 1 Step 3
                Stroka = vert(ii - 1) & "," & vert(ii) & "," & tw1(2)

                PrintLine(nom, Stroka)
                N_toch_lin += 1
            Next
            Lay = Nothing
            Stroka = "0"
            Exit Sub

        End If

        Exit Sub
' A failed pick or property access shows a message asking the user to pick the line again.
lin:
        Otvet = MsgBox("Повторите, пожалуйста, указание линии", vbInformation, "ИНЖКАД")


    End Sub

    ''' <summary>
    ''' Sets Ygol to the angle in radians between segment i and segment J, each running from
    ''' (KoordXc, KoordYc) to (KoordX, KoordY).
    ''' </summary>
    Public Sub OprYgla(i, J)
        Dim b As Double, z As Double, V As Double, HH As Double, deltaX As Double, Gr As Object
        Ygol = 0
        On Error GoTo 999
        deltaX = KoordX(i) - KoordXc(i)
        ' A vertical segment gets a tiny run instead of zero, so its slope becomes very large
        ' instead of causing a division by zero.
        If deltaX = 0 Then deltaX = 0.00001
        V = (KoordY(i) - KoordYc(i)) / deltaX
        z = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX
        deltaX = KoordX(J) - KoordXc(J)
        If deltaX = 0 Then deltaX += 0.00001
        b = (KoordY(J) - KoordYc(J)) / deltaX
        HH = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / deltaX
        ' The formula tan θ = (b − V)/(1 + V·b) fails when the slopes multiply to −1, so
        ' near-perpendicular lines are set to π/2.
        If System.Math.Abs(V * b + 1) < 0.001 Then Ygol = Math.PI / 2 Else _
         Ygol = System.Math.Atan((b - V) / (1 + V * b))
        Gr = (Ygol * 180 / 3.14159265358979)
        GoTo 99

999:
        If Ygol < 0 Then Gr = -Gr
        Ygol = (Gr / 180) * 3.14159265358979
99:
    End Sub

    ''' <summary>
    ''' Same angle as OprYgla, but it writes the module-level deltaX and returns degrees in Ygolgr,
    ''' folded so negative results become positive.
    ''' </summary>
    Public Sub OprYglag(i, J)
        Dim b As Double, z As Double, V As Double, HH As Double
        Ygol = 0
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        V = (KoordY(i) - KoordYc(i)) / deltaX
        z = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX
        deltaX = KoordX(J) - KoordXc(J)
        If deltaX = 0 Then deltaX += 0.00001
        b = (KoordY(J) - KoordYc(J)) / deltaX
        HH = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / deltaX
        If Math.Abs(V * b + 1) < 0.001 Then Ygol = Math.PI / 2 Else _
         Ygol = System.Math.Atan((b - V) / (1 + V * b))
        Ygolgr = (Ygol * 180 / 3.14159265358979)
        ' Atan yields values between −90° and 90°, so −30° becomes 150°, giving results in the 0
        ' to 180 range.
        If Ygolgr < 0 Then Ygolgr = 180 + Ygolgr
    End Sub

    ''' <summary>
    ''' Returns the angle in degrees between segment i and the next segment i + 1; for slopes 0 and
    ''' 1 this is atan(1) = 45°.
    ''' </summary>
    Public Function OprYg(i)
        Dim b As Double, z As Double, V As Double, HH As Double, J As Integer
        J = i + 1
        OprYg = 0
        Ygol = 0
        ' On any error the function returns its initial value of 0.
        On Error GoTo 999
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        V = (KoordY(i) - KoordYc(i)) / deltaX
        z = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX
        deltaX = KoordX(J) - KoordXc(J)
        If deltaX = 0 Then deltaX += 0.00001
        b = (KoordY(J) - KoordYc(J)) / deltaX
        HH = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / deltaX
        If System.Math.Abs(V * b + 1) < 0.001 Then Ygol = Math.PI / 2 Else _
         Ygol = System.Math.Atan((b - V) / (1 + V * b))
        OprYg = (Ygol * 180 / 3.14159265358979)
999:
    End Function

End Module
