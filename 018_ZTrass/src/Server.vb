' Loads two triangulated surfaces, black and red, from point and face text files into the module's
' shared arrays. It draws their triangles as 3D faces in the active drawing and finds the
' elevation of a plan point on each surface. It also has helpers that let the user pick text or
' lines, and helpers that measure the angle between two segments. Load_Surface fills the arrays,
' and Ris_Surface and Ris_Surface_red call it themselves; Klient_Land_Serv does not, so it reads
' whatever the last load left. Option Compare Text makes every string comparison here
' case-insensitive, including layer names, object names and the "Civil" setting.
Option Compare Text
Imports System.Math

Module Server
    Public tmpdbl
    Public Sloi_Name As String
    Public N_toch_lin As Integer
    Public deltaX As Double
    Public Ygolgr As Double
    ''' <summary>
    ''' Point arrays are indexed by the point number read from each record, not by file order. They
    ''' are sized to the header count plus 100, so a point number above that raises an index error.
    ''' </summary>
    Public X_pnt_bl() As Double
    Public y_pnt_bl() As Double
    Public Z_pnt_bl() As Double
    Public X_pnt_red() As Double
    Public y_pnt_red() As Double
    Public Z_pnt_red() As Double
    ''' <summary>
    ''' One row per face, holding three point numbers that index the matching point arrays.
    ''' </summary>
    Public Treug_bl(,) As Long
    Public Treug_red(,) As Long
    ''' <summary>
    ''' After loading, these counters hold the last record number read from the file, not the header
    ''' count. Every loop over faces runs from 0 up to that value.
    ''' </summary>
    Public Kol_p_B As Long
    Public Kol_p_R As Long
    Public Kol_f_B As Long
    Public Kol_f_R As Long
    ''' <summary>
    ''' Only black points update these bounds. Storing a Double into a Long rounds the elevation to
    ''' a whole number.
    ''' </summary>
    Public Z_min_tr As Long
    Public Z_max_tr As Long
    ''' <summary>
    ''' Vertical scale applied to Z when faces are drawn; 1 keeps true heights, and X and Y are
    ''' never scaled.
    ''' </summary>
    Public RB_mas As Double = 1
#Region "подпрограммы для работы с поверхностью"


    ''' <summary>
    ''' Each file starts with a count followed by records. A .pnt record is a point number and three
    ''' coordinates; a .fac record is a face number and three point numbers. The black surface is
    ''' skipped when either of its files is missing. A missing Red.fac ends the sub, and the red
    ''' arrays keep whatever they held before.
    ''' </summary>
    Public Sub Load_Surface()
        '   Открытие и чтение ицх.точек полигонов
        AcCiv = GetSetting("ZaldaTra", "Startup", "acadCivil", "")
        If Dir(DirR + "Black.pnt") = "" Then

        Else

            If Dir(DirR + "Black.fac") = "" Then

            Else
                ' Sentinels, so the first point read replaces both bounds unless its elevation
                ' lies outside -9999..9999.
                Z_min_tr = 9999
                Z_max_tr = -9999
                FileOpen(1, DirR + "Black.pnt", OpenMode.Input)
                Input(1, Kol_p_B)
                ReDim X_pnt_bl(Kol_p_B + 100)
                ReDim y_pnt_bl(Kol_p_B + 100)
                ReDim Z_pnt_bl(Kol_p_B + 100)
                AcCiv = GetSetting("ZaldaTra", "Startup", "acadCivil", "")
                Do While Not EOF(1)
                    ' The header value in Kol_p_B is overwritten here by each record's own number,
                    ' which then becomes the array slot.
                    Input(1, Kol_p_B)
                    ' With the "Civil" setting, the file stores Y before X, so the first two
                    ' fields are read in swapped order.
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
                FileOpen(1, DirR + "Black.fac", OpenMode.Input)
                Input(1, Kol_f_B)
                ' Unlike the red faces, this array gets no spare rows, so a face number above the
                ' header count raises an index error.
                ReDim Treug_bl(Kol_f_B, 2)
                Dim iii As Long
                iii = 0
                Do While Not EOF(1)
                    iii = iii + 1
                    Input(1, Kol_f_B)
                    Input(1, Treug_bl(Kol_f_B, 0))
                    Input(1, Treug_bl(Kol_f_B, 1))
                    Input(1, Treug_bl(Kol_f_B, 2))
                Loop
                FileClose(1)
            End If
        End If
        '   Открытие и чтение красных точек полигонов
        If Dir(DirR + "Red.pnt") = "" Then

        Else

            If Dir(DirR + "Red.fac") = "" Then Exit Sub
            ' File number 1 is reused for each file in turn, so every FileOpen must be matched by
            ' a FileClose before the next one.
            FileOpen(1, DirR + "Red.pnt", OpenMode.Input)
            Input(1, Kol_p_R)
            ReDim X_pnt_red(Kol_p_R + 100)
            ReDim y_pnt_red(Kol_p_R + 100)
            ReDim Z_pnt_red(Kol_p_R + 100)
            Dim iii As Long
            iii = 0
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
            FileOpen(1, DirR + "Red.fac", OpenMode.Input)
            Input(1, Kol_f_R)
            ' Five spare rows let face numbers run a little past the header count.
            ReDim Treug_red(Kol_f_R + 5, 2)
            iii = 0
            Do While Not EOF(1)
                iii = iii + 1
                Input(1, Kol_f_R)
                Input(1, Treug_red(Kol_f_R, 0))
                Input(1, Treug_red(Kol_f_R, 1))
                Input(1, Treug_red(Kol_f_R, 2))

            Loop
            FileClose(1)
        End If
    End Sub

    ''' <summary>
    ''' Reloads both surfaces, then clears the "trian" layer so a rerun does not stack a second
    ''' copy. It then adds one blue 3D face per black triangle whose three plan edges all pass the
    ''' length test. dlin is compared with squared plan lengths, and 0 means 2500, so edges up to 50
    ''' units are kept.
    ''' </summary>
    Public Sub Ris_Surface(ByVal dlin)

        Dim v3(2), v4(2), v5(2) As Double
        Load_Surface()
        Sloi_Active("trian")
        For Each obj As Object In ThisDrawing.ModelSpace
            If obj.Layer = "trian" Then
                obj.Delete()
            End If
        Next
        ' Example: an edge of 30 by 40 gives 900+1600=2500 and is kept; 30 by 41 gives 2581 and
        ' drops the whole triangle.
        If dlin = 0 Then dlin = 2500
        Color.SetRGB(0, 0, 255)
        Dim nnn As Long
        For nnn = 0 To Kol_f_B
            v3(0) = X_pnt_bl(Treug_bl(nnn, 0))
            v3(1) = y_pnt_bl(Treug_bl(nnn, 0))
            v3(2) = Z_pnt_bl(Treug_bl(nnn, 0)) * RB_mas
            v4(0) = X_pnt_bl(Treug_bl(nnn, 1))
            v4(1) = y_pnt_bl(Treug_bl(nnn, 1))
            v4(2) = Z_pnt_bl(Treug_bl(nnn, 1)) * RB_mas
            v5(0) = X_pnt_bl(Treug_bl(nnn, 2))
            v5(1) = y_pnt_bl(Treug_bl(nnn, 2))
            v5(2) = Z_pnt_bl(Treug_bl(nnn, 2)) * RB_mas

            If (v3(0) - v4(0)) ^ 2 + (v3(1) - v4(1)) ^ 2 > dlin Then Continue For
            If (v3(0) - v5(0)) ^ 2 + (v3(1) - v5(1)) ^ 2 > dlin Then Continue For
            If (v5(0) - v4(0)) ^ 2 + (v5(1) - v4(1)) ^ 2 > dlin Then Continue For
            ' The first vertex is repeated as the fourth corner so the 3D face is drawn as a
            ' triangle.
            Dim tr As ZWCAD.Zcad3DFace = ThisDrawing.ModelSpace.Add3DFace(v3, v4, v5, v3)
            tr.TrueColor = Color
        Next
    End Sub
    ''' <summary>
    ''' Same as Ris_Surface for the red faces on layer "trian_Red". The count in the message is
    ''' Kol_f_R, the last face number read, not the number of faces that pass the edge filter.
    ''' </summary>
    Public Sub Ris_Surface_red(ByVal dlin)


        Color.SetRGB(255, 0, 0)
        Dim v3(2), v4(2), v5(2) As Double
        Load_Surface()
        For Each obj As Object In ThisDrawing.ModelSpace
            If obj.Layer = "trian_Red" Then obj.Delete()

        Next
        MsgBox("Найдено и построено " + Str(Kol_f_R) + " граней")
        Sloi_Active("trian_Red")
        If dlin = 0 Then dlin = 2500
        Dim nnn As Long
        For nnn = 0 To Kol_f_R
            ' Any error inside the loop jumps to the end of the sub, so faces already added stay
            ' in the drawing.
            On Error GoTo 99
            v3(0) = X_pnt_red(Treug_red(nnn, 0))
            v3(1) = y_pnt_red(Treug_red(nnn, 0))
            v3(2) = Z_pnt_red(Treug_red(nnn, 0)) * RB_mas
            v4(0) = X_pnt_red(Treug_red(nnn, 1))
            v4(1) = y_pnt_red(Treug_red(nnn, 1))
            v4(2) = Z_pnt_red(Treug_red(nnn, 1)) * RB_mas
            v5(0) = X_pnt_red(Treug_red(nnn, 2))
            v5(1) = y_pnt_red(Treug_red(nnn, 2))
            v5(2) = Z_pnt_red(Treug_red(nnn, 2)) * RB_mas

            If (v3(0) - v4(0)) ^ 2 + (v3(1) - v4(1)) ^ 2 > dlin Then Continue For
            If (v3(0) - v5(0)) ^ 2 + (v3(1) - v5(1)) ^ 2 > dlin Then Continue For
            If (v5(0) - v4(0)) ^ 2 + (v5(1) - v4(1)) ^ 2 > dlin Then Continue For
            Dim tr As ZWCAD.Zcad3DFace = ThisDrawing.ModelSpace.Add3DFace(v3, v4, v5, v3)
            tr.TrueColor = Color
10:
        Next
99:
999:
    End Sub

    ''' <summary>
    ''' Returns in Z1 the elevation of (Xt, Yt) on the black surface and in z2 its elevation on the
    ''' red one. Each search scans faces in order and stops at the first triangle that contains the
    ''' point. Z1 and z2 are read only from the arrays Load_Surface left behind.
    ''' </summary>
    Public Sub Klient_Land_Serv(ByVal Nom_port As Integer,
                           ByVal Xt As Double,
                           ByVal Yt As Double,
                           ByRef Z1 As Double, ByRef z2 As Double)

        Dim x1, x2, x3 As Double
        Dim Y1, y2, y3 As Double
        Dim zv1, zv2, zv3 As Double
        Dim S As Double
        Dim dx1, dx2, dy1, dy2, dx3, dy3 As Double
        Dim minx, miny, maxx, maxy As Double
        Dim L, L1 As Integer
        Dim A, B, C, D As Double
        Dim T12 As Double
        Dim T21 As Double
        Dim T23 As Double
        Dim T32 As Double
        Dim T31 As Double
        Dim T13 As Double
        ' With no black faces, both outputs come back unchanged.
        If Kol_f_B = 0 Then GoTo 180
        For L = 0 To Kol_f_B
            x1 = X_pnt_bl(Treug_bl(L, 0))
            Y1 = y_pnt_bl(Treug_bl(L, 0))
            zv1 = Z_pnt_bl(Treug_bl(L, 0))
            x2 = X_pnt_bl(Treug_bl(L, 1))
            y2 = y_pnt_bl(Treug_bl(L, 1))
            zv2 = Z_pnt_bl(Treug_bl(L, 1))
            x3 = X_pnt_bl(Treug_bl(L, 2))
            y3 = y_pnt_bl(Treug_bl(L, 2))
            zv3 = Z_pnt_bl(Treug_bl(L, 2))

            ' Reaching the last row jumps straight on without testing it. If no earlier face
            ' contained the point, Z1 keeps the caller's value.
            If L = Kol_f_B Then GoTo 100
            minx = 99999999999999
            maxx = -99999999999999
            miny = 99999999999999
            maxy = -99999999999999
            If x1 < minx Then minx = x1
            If x2 < minx Then minx = x2
            If x3 < minx Then minx = x3
            If Y1 < miny Then miny = Y1
            If y2 < miny Then miny = y2
            If y3 < miny Then miny = y3
            If x1 > maxx Then maxx = x1
            If x2 > maxx Then maxx = x2
            If x3 > maxx Then maxx = x3
            If Y1 > maxy Then maxy = Y1
            If y2 > maxy Then maxy = y2
            If y3 > maxy Then maxy = y3
            ' Cheap bounding-box rejection before the area test.
            If Xt > maxx Then GoTo 10
            If Xt < minx Then GoTo 10
            If Yt > maxy Then GoTo 10
            If Yt < miny Then GoTo 10
            ' T12 is twice the triangle's area. The other three are twice the areas of the
            ' triangles formed by putting the point in place of one vertex. Example: for
            ' (0,0),(10,0),(0,10), point (2,2) gives 60+20+20=100=T12, so it is inside. Point
            ' (8,8) gives 60+80+80=220, so it is outside.
            T12 = Abs(x1 * (y2 - y3) + x2 * (y3 - Y1) + x3 * (Y1 - y2))
            T31 = Abs(Xt * (y2 - y3) + x2 * (y3 - Yt) + x3 * (Yt - y2))
            T23 = Abs(x1 * (Yt - y3) + Xt * (y3 - Y1) + x3 * (Y1 - Yt))
            T13 = Abs(x1 * (y2 - Yt) + x2 * (Yt - Y1) + Xt * (Y1 - y2))


            ' Tolerance is in doubled-area units: 0.5 here, and the red search uses the much
            ' tighter 0.0005.
            If Abs(T12 - T31 - T23 - T13) < 0.5 Then

                ' A, B, C, D describe the plane Ax+By+Cz+D=0 through the three vertices, and z is
                ' solved from it. Example: vertices (0,0,0),(10,0,10),(0,10,0) give A=-100, B=0,
                ' C=100, D=0, so z=Xt, which is 2 at (2,2).
                A = Y1 * zv2 - y2 * zv1 + y2 * zv3 - y3 * zv2 + y3 * zv1 - Y1 * zv3
                B = x1 * zv3 - x3 * zv1 + x2 * zv1 - x1 * zv2 + x3 * zv2 - x2 * zv3
                C = x1 * y2 - x2 * Y1 + x2 * y3 - x3 * y2 + x3 * Y1 - x1 * y3
                D = x1 * y3 * zv2 + x2 * Y1 * zv3 + x3 * y2 * zv1 - x1 * y2 * zv3 - x2 * y3 * zv1 - x3 * Y1 * zv2
                Z1 = -(A * Xt + B * Yt + D) / C
                GoTo 100
            End If

10:
        Next

100:
        ' The red result starts equal to the black one, so it is kept whenever no red face
        ' contains the point.
        z2 = Z1
        If Kol_f_R = 0 Then Exit Sub
        For L1 = 0 To Kol_f_R
            x1 = X_pnt_red(Treug_red(L1, 0))
            Y1 = y_pnt_red(Treug_red(L1, 0))
            zv1 = Z_pnt_red(Treug_red(L1, 0))
            x2 = X_pnt_red(Treug_red(L1, 1))
            y2 = y_pnt_red(Treug_red(L1, 1))
            zv2 = Z_pnt_red(Treug_red(L1, 1))
            x3 = X_pnt_red(Treug_red(L1, 2))
            y3 = y_pnt_red(Treug_red(L1, 2))
            zv3 = Z_pnt_red(Treug_red(L1, 2))
            ' As in the black search, the last red row is not tested.
            If L1 = Kol_f_R Then GoTo 170
            minx = 99999999999999
            maxx = -99999999999999
            miny = 99999999999999
            maxy = -99999999999999
            If x1 < minx Then minx = x1
            If x2 < minx Then minx = x2
            If x3 < minx Then minx = x3
            If Y1 < miny Then miny = Y1
            If y2 < miny Then miny = y2
            If y3 < miny Then miny = y3
            If x1 > maxx Then maxx = x1
            If x2 > maxx Then maxx = x2
            If x3 > maxx Then maxx = x3
            If Y1 > maxy Then maxy = Y1
            If y2 > maxy Then maxy = y2
            If y3 > maxy Then maxy = y3
            If Xt > maxx Then GoTo 150
            If Xt < minx Then GoTo 150
            If Yt > maxy Then GoTo 150
            If Yt < miny Then GoTo 150
            T12 = Abs(x1 * (y2 - y3) + x2 * (y3 - Y1) + x3 * (Y1 - y2))
            T31 = Abs(Xt * (y2 - y3) + x2 * (y3 - Yt) + x3 * (Yt - y2))
            T23 = Abs(x1 * (Yt - y3) + Xt * (y3 - Y1) + x3 * (Y1 - Yt))
            T13 = Abs(x1 * (y2 - Yt) + x2 * (Yt - Y1) + Xt * (Y1 - y2))
            If Abs(T12 - T31 - T23 - T13) < 0.0005 Then
                A = Y1 * zv2 - y2 * zv1 + y2 * zv3 - y3 * zv2 + y3 * zv1 - Y1 * zv3
                B = x1 * zv3 - x3 * zv1 + x2 * zv1 - x1 * zv2 + x3 * zv2 - x2 * zv3
                C = x1 * y2 - x2 * Y1 + x2 * y3 - x3 * y2 + x3 * Y1 - x1 * y3
                D = x1 * y3 * zv2 + x2 * Y1 * zv3 + x3 * y2 * zv1 - x1 * y2 * zv3 - x2 * y3 * zv1 - x3 * Y1 * zv2
                z2 = -(A * Xt + B * Yt + D) / C
                GoTo 170
            End If
150:
        Next
        GoTo 180
170:
180:
    End Sub

    ''' <summary>
    ''' Copies an element file from FolderWork to DirR+Name. It keeps the first header value as the
    ''' record count and reads two more header values only to skip them. Each record's four numbers
    ''' are then written out on their own line. The output has the same shape Load_Surface reads
    ''' from a .fac file: a count, then four numbers per record.
    ''' </summary>
    Public Sub Trio(ByVal Name As String)

        If Dir(FolderWork + "\Final.1.ele") = "" Then Exit Sub
        FileOpen(1, FolderWork + "\Final.1.ele", OpenMode.Input)
        FileOpen(2, DirR + Name, OpenMode.Output)
        Dim px1, py1, px2, py2 As Long
        Dim n, i As Long


        Input(1, n)
        Input(1, i)
        Input(1, i)
        PrintLine(2, n)

        ' Reusing i as the loop counter discards the header values just read into it.
        For i = 1 To n
            Input(1, px1)
            Input(1, py1)
            Input(1, px2)
            Input(1, py2)
            PrintLine(2, px1, py1, px2, py2)
        Next

        FileClose(1)
        FileClose(2)
    End Sub

    ''' <summary>
    ''' Asks the user to pick an entity. For an object whose type name contains "ext", it keeps only
    ''' the digits and decimal separators after the last ";" in its text. For example, "abc;L=1,250"
    ''' gives "1.250". The pick point goes to tw5, and any error leaves Rezul as "-999".
    ''' </summary>
    Public Sub ReadChisla(ByRef Rezul As String)
        Dim Vl As Object
        Dim Point1 As Object
        Dim iii As Integer
        Dim As1, UgolR, tmpugl

        Rezul = ""
        On Error GoTo 9913
        Point1 = ""
        Vl = ThisDrawing
        ThisDrawing.Utility.GetEntity(Vl, Point1, "Укажите надпись")
        If InStr(Vl.ObjectName, "ext") <> 0 Then
            As1 = Vl.TextString
            tw5(0) = Point1(0)
            tw5(1) = Point1(1)
            tmpdbl = 0
            ' InStrRev returns 0 when there is no ";", so Mid then starts at 1 and keeps the whole
            ' string.
            tmpugl = InStrRev(As1, ";")
            As1 = Mid(As1, tmpugl + 1)
            Rezul = ""
            For iii = 1 To Len(As1)
                UgolR = Asc(Mid(As1, iii, 1))

                ' Characters between "/" and ":" in ASCII are the digits 0 to 9; both "." and ","
                ' become ".".
                If UgolR > Asc("/") And UgolR < Asc(":") Then Rezul = Rezul & Mid(As1, iii, 1)
                If UgolR = Asc(".") Or UgolR = Asc(",") Then Rezul = Rezul & "."

            Next iii
        End If
28:
        Vl = Nothing
        Exit Sub
9913:
        Rezul = (-999)
    End Sub


    ''' <summary>
    ''' Returns the picked entity's text only when its object name equals St_Text; otherwise Rezul
    ''' stays empty.
    ''' </summary>
    Public Sub ReadText(ByRef Rezul As String)
        Dim Vl As ZWCAD.ZcadObject
        Dim Point1 As Object

        Vl = ThisDrawing.ModelSpace
        Point1 = " "
        Rezul = ""
        ThisDrawing.Utility.GetEntity(Vl, Point1, "Укажите надпись")
        If Vl Is Nothing Then
        Else

            If Not IsNothing(Vl) Then
                Vl.Update()
                If Vl.ObjectName = St_Text Then
                    Rezul = Vl.TextString
                    Vl = Nothing
                End If
                Exit Sub
            Else
            End If
        End If



    End Sub


    ''' <summary>
    ''' Copies the picked entity's text into both Stroka and Rezul and stores the pick point in tw5.
    ''' If the pick or the text read fails, control goes to the error handler, where Rezul is set to
    ''' "-999".
    ''' </summary>
    Public Sub ReadStroKa(ByRef Rezul As String)
        Dim Vl As ZWCAD.ZcadObject
        Dim Point1 As Object

        Vl = ThisDrawing.ModelSpace
        Point1 = " "
        Rezul = ""
        On Error GoTo 9913
        ThisDrawing.Utility.GetEntity(Vl, Point1, "Укажите надпись ")
100:
        Vl.Update()
        Stroka = Vl.TextString
        Rezul = Vl.TextString
        Vl.Update()
        tw5(0) = Point1(0)
        tw5(1) = Point1(1)
28:
        Vl = Nothing
        Exit Sub
9913:
        Rezul = Vl.TextString
        Rezul = -999
    End Sub

    ''' <summary>
    ''' Recolors the picked line or polyline. For a line, it stores the end and start points in tw2
    ''' and tw1. For a polyline, it writes each vertex to file nom as "x,y,z" and counts the
    ''' vertices in N_toch_lin. The written Z is always tw1(2), never the vertex's own height.
    ''' </summary>
    Public Sub ReadLine()
        Dim LL
        Dim Point1, Point2
        Dim iert
        Dim Vl As ZWCAD.ZcadObject
        Dim arvertex() As Object
        Dim CountVert As Long
        Dim I1 As Integer
        Dim R, G


        ' With no red or green component set, the color falls back to pure red.
        If Red_Priv + Gri_Priv = 0 Then
            Red_Priv = 255
        End If

        Color.SetRGB(Red_Priv, Gri_Priv, 0)

        LL = ""
        On Error GoTo L2
        Point1 = ""
        Vl = ThisDrawing
        ThisDrawing.Utility.GetEntity(Vl, Point1, " Укажите линию ")
        If Vl Is Nothing Then
        Else
            If Not IsNothing(Vl) Then
                Vl.Update()
                LL = Vl.ObjectName
                If Vl.ObjectName = "AcDbLine" Then
                    Vl.TrueColor = Color
                    Point2 = Vl.endPoint
                    tw2(0) = Point2(0)
                    tw2(1) = Point2(1)
                    Point1 = Vl.startPoint
                    tw1(0) = Point1(0)
                    tw1(1) = Point1(1)
                    LL = Vl.ObjectName
                End If
            End If
        End If
29:

        ' A plain line also reaches these checks; it matches none of the three types and leaves
        ' through the final Exit Sub.
        If Vl.ObjectName = "AcDbPolyline" Then
            arvertex = Vl.Coordinates
            Vl.TrueColor = Color
            Vl.Update()
            CountVert = UBound(arvertex)
            N_toch_lin = 0
            ' Lightweight polyline coordinates come in x,y pairs. For three vertices UBound is 5,
            ' so I1 takes 1, 3 and 5 and three points are written.
            For I1 = 1 To CountVert Step 2
                Stroka = arvertex(I1 - 1) & "," & arvertex(I1) & "," & tw1(2)
                PrintLine(nom, Stroka)
                N_toch_lin = N_toch_lin + 1
            Next I1
            Vl = Nothing
            Stroka = "0"
            Exit Sub


        ElseIf Vl.ObjectName = "AcDb2dPolyline" Then
            arvertex = Vl.Coordinates
            Vl.TrueColor = Color
            Vl.Update()
            CountVert = UBound(arvertex)
            N_toch_lin = 0
            ' 2D and 3D polyline coordinates come in x,y,z triples. For three vertices UBound is
            ' 8, so I1 takes 1, 4 and 7.
            For I1 = 1 To CountVert - 1 Step 3
                Stroka = arvertex(I1 - 1) & "," & arvertex(I1) & "," & tw1(2)
                PrintLine(nom, Stroka)
                N_toch_lin = N_toch_lin + 1
            Next I1
            Vl = Nothing
            Stroka = "0"
            Exit Sub

        ElseIf Vl.ObjectName = "AcDb3dPolyline" Then
            arvertex = Vl.Coordinates
            Vl.TrueColor = Color
            Vl.Update()

            CountVert = UBound(arvertex)
            N_toch_lin = 0
            ' Same stepping as the 2D case; the vertex's own Z, at index I1+1, is skipped.
            For I1 = 1 To CountVert - 1 Step 3
                Stroka = arvertex(I1 - 1) & "," & arvertex(I1) & "," & tw1(2)
                PrintLine(nom, Stroka)
                N_toch_lin = N_toch_lin + 1
            Next I1
            Vl = Nothing
            Stroka = "0"
            Exit Sub

        End If
        Exit Sub
L2:

        ' Any failure during picking or reading ends here with a prompt to pick again; the shared
        ' outputs are left as they were.
        iert = MsgBox("Повторите, пожалуйста, указание линии", vbInformation, "ИНЖКАД")
    End Sub

    ''' <summary>
    ''' Measures the angle between segment i and segment J, each running from (KoordXc,KoordYc) to
    ''' (KoordX,KoordY). It uses their slopes in tan θ = (b1-b)/(1+b·b1). Example: slopes 1 and 0
    ''' give atan(-1), so Ygol=-π/4 and Ygolgr=-45. The result goes to Ygol in radians and Ygolgr in
    ''' degrees.
    ''' </summary>
    Public Sub OprYgla(ByVal i, ByVal J)
        Ygol = 0
        Dim b As Double
        Dim b1 As Double
        Dim L1 As Double
        Dim L As Double

        On Error GoTo 999
        deltaX = KoordX(i) - KoordXc(i)
        ' A vertical segment gets a tiny dx instead, giving a very large slope rather than a
        ' division by zero.
        If deltaX = 0 Then deltaX = 0.00001
        b = (KoordY(i) - KoordYc(i)) / (deltaX)
        L1 = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / (deltaX)

        deltaX = KoordX(J) - KoordXc(J)
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        b1 = (KoordY(J) - KoordYc(J)) / deltaX
        L = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / deltaX


        ' A slope product near -1 means the segments are perpendicular, where the tangent formula
        ' would divide by about zero.
        If Abs(b * b1 + 1) < 0.001 Then
            Ygol = Math.PI / 2
            Ygolgr = 90
            GoTo 999

        Else
            Ygol = Math.Atan((b1 - b) / (1 + b1 * b))
        End If

        Ygolgr = (Ygol * 180 / Pi0)
        GoTo 99

999:
        ' In the perpendicular case Ygol is positive, so Ygolgr stays 90 and Ygol is rebuilt from
        ' it using Pi0.
        If Ygol < 0 Then Ygolgr = -Ygolgr
        Ygol = (Ygolgr / 180) * Pi0

99:
        Exit Sub

    End Sub

    ''' <summary>
    ''' Same angle as OprYgla, without an error handler. It folds negative degrees into 0..180, so
    ''' -45 becomes 135.
    ''' </summary>
    Public Sub OprYglag(ByVal i, ByVal J)
        Dim L1 As Double, L As Double
        Dim b As Double, b1 As Double
        Ygol = 0
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        b = (KoordY(i) - KoordYc(i)) / deltaX
        L1 = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX

        deltaX = KoordX(J) - KoordXc(J)
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        b1 = (KoordY(J) - KoordYc(J)) / deltaX
        L = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / deltaX


        If Abs(b * b1 + 1) < 0.001 Then
            Ygol = Math.PI / 2
        Else
            Ygol = Math.Atan((b1 - b) / (1 + b1 * b))
        End If

        Ygolgr = Ygol * 180 / Pi0
        If Ygolgr < 0 Then Ygolgr = 180 + Ygolgr
    End Sub

    ''' <summary>
    ''' Returns, in degrees, the angle between segment i and segment i+1 by the same slope formula.
    ''' The result is 0 if any step raises an error.
    ''' </summary>
    Public Function OprYg(ByVal i) As Object
        Dim m As Double
        Dim b As Double
        Dim mm As Double
        Dim bb As Double
        Dim j, ii As Double
        j = i + 1


        ii = 0
        Ygol = 0
        On Error GoTo 999

        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        m = (KoordY(i) - KoordYc(i)) / deltaX
        b = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX

        deltaX = KoordX(j) - KoordXc(j)
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        mm = (KoordY(j) - KoordYc(j)) / deltaX
        bb = (KoordYc(j) * KoordX(j) - KoordXc(j) * KoordY(j)) / deltaX

        If Abs(m * mm + 1) < 0.001 Then

            Ygol = Math.PI / 2

        Else
            Ygol = Math.Atan((mm - m) / (1 + m * mm))
        End If

        ii = (Ygol * 180 / Pi0)
999:
        OprYg = ii
    End Function

#End Region

    ''' <summary>
    ''' Read fresh on each access, so it always follows whichever drawing is currently active in the
    ''' host application.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property


End Module
