' Loads two triangulated surfaces, black and red, from point and face text files in DirR into the
' module's shared arrays, draws them as 3D faces, and interpolates elevations on them. It also
' picks text, lines and polylines in the active drawing and measures angles between lines.
' Load_Surface must run before Ris_Surface, Ris_Surface_red or Klient_Land_Serv read the arrays;
' the two drawing routines call it themselves, while Klient_Land_Serv does not. Point arrays are
' indexed by the point number stored in each file record, and each triangle row holds three such
' numbers. The pick routines return results through ByRef strings and the shared tw1, tw2, tw5 and
' Stroka values, and ReadLine writes polyline vertices to the already open file number nom.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices

Imports Autodesk.AutoCAD.Geometry

Namespace Vyxod
Module server

    ''' <summary>
    ''' Angle set by OprYglag in degrees, shifted into the range 0 up to 180.
    ''' </summary>
    Public Ygolgr As Double
    ''' <summary>
    ''' Holds the last X difference computed by OprYglag or OprYg, which is the one for the second
    ''' line.
    ''' </summary>
    Public deltaX As Double
    ''' <summary>
    ''' Number of vertices ReadLine wrote for the last picked polyline, reset to 0 for each
    ''' polyline.
    ''' </summary>
    Public N_toch_lin As Integer
    ''' <summary>
    ''' When 1, Load_Surface reads faces from Pov.fac instead of Black.fac.
    ''' </summary>
    Public Kol_p_Bbb As Integer = 0
    ''' <summary>
    ''' Multiplier on Z when faces are drawn; 1 draws elevations as stored. Klient_Land_Serv does
    ''' not apply it.
    ''' </summary>
    Public RB_mas As Double = 1


    ''' <summary>
    ''' Point coordinates indexed by the point number from each file record, sized to the header
    ''' count plus 100.
    ''' </summary>
    Public X_pnt_bl() As Double, y_pnt_bl() As Double, Z_pnt_bl() As Double
    Public X_pnt_red() As Double, y_pnt_red() As Double, Z_pnt_red() As Double

    ''' <summary>
    ''' Each row holds three point numbers that index the matching point arrays, one per triangle
    ''' corner in columns 0, 1 and 2.
    ''' </summary>
    Public Treug_bl(,) As Long, Treug_red(,) As Long
    ''' <summary>
    ''' After loading, each of these holds the index of the last record read rather than the header
    ''' count, and the drawing and search loops run from 0 to that value.
    ''' </summary>
    Public Kol_p_B As Long, Kol_p_R As Long, Kol_f_B As Long, Kol_f_R As Long
    ''' <summary>
    ''' Elevation range of the black points; the fields are Long, so the Double Z values are rounded
    ''' when stored.
    ''' </summary>
    Public Z_min_tr As Long, Z_max_tr As Long

    Public Sloi_Name As String, tmpdbl

    ''' <summary>
    ''' Wraps the active document as its COM AcadDocument on every read, so it follows whichever
    ''' drawing is current.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property

    Sub Load_Surface()


        Dim yY As Long

        AcCiv = GetSetting("ZaldaTra", "Startup", "acadCivil", "")

        ' Without Black.pnt nothing is loaded, red included; without Black.fac the black stage is
        ' skipped and only the red files are tried.
        If Dir(DirR & "Black.pnt") = "" Then Exit Sub
        If Dir(DirR & "Black.fac") = "" Then GoTo Circle5
        ' Sentinel bounds, so the first point read replaces both.
        Z_min_tr = 9999 : Z_max_tr = -9999

        nom = FreeFile()
        ' Kol_p_B still holds the value left by any earlier load here, because the loop below
        ' overwrites it with point numbers.
        If Kol_p_B = 1 Then
            FileOpen(nom, DirR & "Pov.pnt", OpenMode.Input)
        Else
            FileOpen(nom, DirR & "Black.pnt", OpenMode.Input)
        End If


        ' The first value is the point count and only sizes the arrays; each record after it
        ' starts with its own point number, which becomes the array index, so a number above the
        ' count plus 100 raises an out-of-range error.
        Input(nom, Kol_p_B)
        ReDim X_pnt_bl(Kol_p_B + 100), y_pnt_bl(Kol_p_B + 100), Z_pnt_bl(Kol_p_B + 100)
        AcCiv = GetSetting("ZaldaTra", "Startup", "acadCivil", "")
        Do While Not EOF(nom)
            Input(nom, Kol_p_B)
            ' With the acadCivil setting equal to "Civil", the first coordinate of a record is
            ' stored as Y and the second as X.
            If AcCiv = "Civil" Then
                Input(nom, y_pnt_bl(Kol_p_B))
                Input(nom, X_pnt_bl(Kol_p_B))
                Input(nom, Z_pnt_bl(Kol_p_B))
            Else
                Input(nom, X_pnt_bl(Kol_p_B))
                Input(nom, y_pnt_bl(Kol_p_B))
                Input(nom, Z_pnt_bl(Kol_p_B))
            End If

            If Z_min_tr > Z_pnt_bl(Kol_p_B) Then Z_min_tr = Z_pnt_bl(Kol_p_B)
            If Z_max_tr < Z_pnt_bl(Kol_p_B) Then Z_max_tr = Z_pnt_bl(Kol_p_B)
        Loop
        FileClose(nom)
        nom = FreeFile()

        If Kol_p_Bbb = 1 Then
            FileOpen(nom, DirR & "Pov.fac", OpenMode.Input)
        Else
            FileOpen(nom, DirR & "Black.fac", OpenMode.Input)
        End If


        Input(nom, Kol_f_B)
        ' Rows run from 0 to the header count; each face record then fills the row given by its
        ' own index.
        ReDim Treug_bl(Kol_f_B, 2)

        yY = 0
        Do While Not EOF(nom)

            Input(nom, Kol_f_B)
            Input(nom, Treug_bl(Kol_f_B, 0))
            Input(nom, Treug_bl(Kol_f_B, 1))
            Input(nom, Treug_bl(Kol_f_B, 2))
            yY = yY + 1

        Loop
        FileClose(nom)

Circle5:
        ' Both red files must exist; otherwise the red arrays keep whatever an earlier load left
        ' in them.
        If Dir(DirR & "Red.pnt") = "" Then Exit Sub
        If Dir(DirR & "Red.fac") = "" Then Exit Sub

        nom = FreeFile()
        FileOpen(nom, DirR & "Red.pnt", OpenMode.Input)

        Input(nom, Kol_p_R)
        ' Same layout and Civil swap as the black point file, but no elevation range is tracked
        ' for red.
        ReDim X_pnt_red(Kol_p_R + 100), y_pnt_red(Kol_p_R + 100), Z_pnt_red(Kol_p_R + 100)
        yY = 0
        Do While Not EOF(nom)
            Input(nom, Kol_p_R)

            If AcCiv = "Civil" Then
                Input(nom, y_pnt_red(Kol_p_R))
                Input(nom, X_pnt_red(Kol_p_R))
                Input(nom, Z_pnt_red(Kol_p_R))
            Else
                Input(nom, X_pnt_red(Kol_p_R))
                Input(nom, y_pnt_red(Kol_p_R))
                Input(nom, Z_pnt_red(Kol_p_R))
            End If

        Loop
        FileClose(nom)


        nom = FreeFile()
        FileOpen(nom, DirR & "Red.fac", OpenMode.Input)

        Input(nom, Kol_f_R)
        ' Five spare rows beyond the header count.
        ReDim Treug_red(Kol_f_R + 5, 2)
        Do While Not EOF(nom)

            Input(nom, Kol_f_R)
            Input(nom, Treug_red(Kol_f_R, 0))
            Input(nom, Treug_red(Kol_f_R, 1))
            Input(nom, Treug_red(Kol_f_R, 2))

        Loop
        FileClose(nom)

    End Sub

    ' Протолкнуть поверхность
    Sub Ris_Surface(ByVal dlin)

        Dim j As Long, ent

        Dim p1(2) As Double, p2(2) As Double, p3(2) As Double

        ' Reloads from disk on every call, so changes to the files appear in the next drawing.
        Call Load_Surface()

        Call Sloi_Active("trian")

        ' Removes the previous drawing of the surface, which is every model-space entity on layer
        ' trian.
        For Each ent In ThisDrawing.ModelSpace
            If ent.Layer = "trian" Then ent.Delete()
        Next

        ' dlin is compared with squared edge length, so 0 becomes 2500, meaning edges up to 50
        ' drawing units.
        If dlin = 0 Then dlin = 2500

        Color.SetRGB(255, 191, 0)

        For j = 0 To Kol_f_B

            p1(0) = X_pnt_bl(Treug_bl(j, 0))
            p1(1) = y_pnt_bl(Treug_bl(j, 0))
            p1(2) = Z_pnt_bl(Treug_bl(j, 0)) * RB_mas

            p2(0) = X_pnt_bl(Treug_bl(j, 1))
            p2(1) = y_pnt_bl(Treug_bl(j, 1))
            p2(2) = Z_pnt_bl(Treug_bl(j, 1)) * RB_mas

            p3(0) = X_pnt_bl(Treug_bl(j, 2))
            p3(1) = y_pnt_bl(Treug_bl(j, 2))
            p3(2) = Z_pnt_bl(Treug_bl(j, 2)) * RB_mas

            ' A triangle is drawn only if all three plan edges pass. For example, corners (0,0)
            ' and (40,30) give 40²+30² = 2500, which is not above 2500 and passes, while (0,0) and
            ' (40,31) give 2561 and the triangle is skipped.
            If (((p1(0) - p2(0)) ^ 2 + (p1(1) - p2(1)) ^ 2) > dlin) Then Continue For
            If (((p1(0) - p3(0)) ^ 2 + (p1(1) - p3(1)) ^ 2) > dlin) Then Continue For
            If (((p3(0) - p2(0)) ^ 2 + (p3(1) - p2(1)) ^ 2) > dlin) Then Continue For

            ' Создаём поверхность
            Dim face As Autodesk.AutoCAD.Interop.Common.Acad3DFace = ThisDrawing.ModelSpace.Add3DFace(p1, p2, p3, p1)
            ' The fourth corner repeats p1, so each 3D face is a triangle; it takes the shared
            ' Color set before the loop.
            face.TrueColor = Color
        Next

    End Sub

    ''' <summary>
    ''' Works like Ris_Surface for the red surface on layer trian_Red, except that old faces are
    ''' deleted before the layer is made active.
    ''' </summary>
    Sub Ris_Surface_red(ByVal dlin)
        Dim j As Long, ent

        Dim p1(2) As Double, p2(2) As Double, p3(2) As Double


        Color.SetRGB(255, 127, 127)
        Call Load_Surface()
        For Each ent In ThisDrawing.ModelSpace
            If ent.Layer = "trian_Red" Then ent.Delete()
        Next

        Call Sloi_Active("trian_Red")
        If dlin = 0 Then dlin = 2500

        For j = 0 To Kol_f_R
            ' Any error, such as a point number outside the arrays, jumps to L1, which ends the
            ' sub and leaves the remaining triangles undrawn.
            On Error GoTo L1
            p1(0) = X_pnt_red(Treug_red(j, 0))
            p1(1) = y_pnt_red(Treug_red(j, 0))
            p1(2) = Z_pnt_red(Treug_red(j, 0)) * RB_mas

            p2(0) = X_pnt_red(Treug_red(j, 1))
            p2(1) = y_pnt_red(Treug_red(j, 1))
            p2(2) = Z_pnt_red(Treug_red(j, 1)) * RB_mas

            p3(0) = X_pnt_red(Treug_red(j, 2))
            p3(1) = y_pnt_red(Treug_red(j, 2))
            p3(2) = Z_pnt_red(Treug_red(j, 2)) * RB_mas

            ' Same squared-length test as Ris_Surface; L0 only moves on to the next triangle.
            If ((p1(0) - p2(0)) ^ 2 + (p1(1) - p2(1)) ^ 2) > dlin Then GoTo L0
            If ((p1(0) - p3(0)) ^ 2 + (p1(1) - p3(1)) ^ 2) > dlin Then GoTo L0
            If ((p3(0) - p2(0)) ^ 2 + (p3(1) - p2(1)) ^ 2) > dlin Then GoTo L0
            ' Создаём поверхность
            Dim face As Autodesk.AutoCAD.Interop.Common.Acad3DFace = ThisDrawing.ModelSpace.Add3DFace(p1, p2, p3, p1)
            face.TrueColor = Color
L0:
        Next

        GoTo L2
L1:


L2:

    End Sub
    ''' <summary>
    ''' Finds elevations under the plan point (Xt, Yt): Z1 from the first black triangle containing
    ''' it and z2 from the first red one. It relies on arrays already filled by Load_Surface.
    ''' </summary>
    Sub Klient_Land_Serv(ByVal Nom_port As Integer, ByVal Xt As Double, ByVal Yt As Double _
                , ByRef Z1 As Double, ByRef z2 As Double)

        Dim k As Integer, X1 As Double, X2 As Double, Y1 As Double, Y2 As Double _
, p1 As Double, p2 As Double, p3 As Double, p4 As Double, Xp1 As Double, Xp2 As Double, Xp3 As Double _
, Yp1 As Double, Yp2 As Double, Yp3 As Double, Zp1 As Double, Zp2 As Double, Zp3 As Double _
, f11 As Double, f22 As Double, f33 As Double, f44 As Double

        ' With no black faces loaded, both outputs keep the values passed in.
        If Kol_f_B = 0 Then Exit Sub

        For k = 0 To Kol_f_B
            Xp1 = X_pnt_bl(Treug_bl(k, 0))
            Yp1 = y_pnt_bl(Treug_bl(k, 0))
            Zp1 = Z_pnt_bl(Treug_bl(k, 0))
            Xp2 = X_pnt_bl(Treug_bl(k, 1))
            Yp2 = y_pnt_bl(Treug_bl(k, 1))
            Zp2 = Z_pnt_bl(Treug_bl(k, 1))
            Xp3 = X_pnt_bl(Treug_bl(k, 2))
            Yp3 = y_pnt_bl(Treug_bl(k, 2))
            Zp3 = Z_pnt_bl(Treug_bl(k, 2))
            ' Start values beyond any expected coordinate, so the first comparisons replace them.
            X1 = 99999999999999.0
            X2 = -99999999999999.0
            Y1 = 99999999999999.0
            Y2 = -99999999999999.0

            ' Y1 and Y2 collect the smallest and largest X of the triangle, and X1 and X2 the
            ' smallest and largest Y.
            If Xp1 < Y1 Then
                Y1 = Xp1
            End If
            If Xp2 < Y1 Then
                Y1 = Xp2
            End If
            If Xp3 < Y1 Then
                Y1 = Xp3
            End If
            If Yp1 < X1 Then
                X1 = Yp1
            End If
            If Yp2 < X1 Then
                X1 = Yp2
            End If
            If Yp3 < X1 Then
                X1 = Yp3
            End If

            If Xp1 > Y2 Then
                Y2 = Xp1
            End If
            If Xp2 > Y2 Then
                Y2 = Xp2
            End If
            If Xp3 > Y2 Then
                Y2 = Xp3
            End If
            If Yp1 > X2 Then
                X2 = Yp1
            End If
            If Yp2 > X2 Then
                X2 = Yp2
            End If
            If Yp3 > X2 Then
                X2 = Yp3
            End If

            ' Bounding-box rejection, which skips the area test for triangles that clearly miss
            ' the point.
            If Xt > Y2 Then
                Continue For
            End If
            If Xt < Y1 Then
                Continue For
            End If
            If Yt > X2 Then
                Continue For
            End If
            If Yt < X1 Then
                Continue For
            End If

            ' p1 is twice the triangle's area, and p2 to p4 are twice the areas of the triangles
            ' formed with the query point; they add up to p1 only when the point is inside or on
            ' an edge. Example: corners (0,0), (1,0), (0,1) and point (0.25,0.25) give p1 = 1 and
            ' 0.5 + 0.25 + 0.25.
            p1 = Math.Abs(Xp1 * (Yp2 - Yp3) + Xp2 * (Yp3 - Yp1) + Xp3 * (Yp1 - Yp2))
            p2 = Math.Abs(Xt * (Yp2 - Yp3) + Xp2 * (Yp3 - Yt) + Xp3 * (Yt - Yp2))
            p3 = Math.Abs(Xp1 * (Yt - Yp3) + Xt * (Yp3 - Yp1) + Xp3 * (Yp1 - Yt))
            p4 = Math.Abs(Xp1 * (Yp2 - Yt) + Xp2 * (Yt - Yp1) + Xt * (Yp1 - Yp2))

            ' The tolerance here is 0.5 in doubled-area units; the red search uses 0.0005.
            If Math.Abs(p1 - p2 - p3 - p4) < 0.5 Then
                ' f11, f22, f33 and f44 are the coefficients of the plane f11·X + f22·Y + f33·Z +
                ' f44 = 0 through the three corners, solved for Z at the point. Example: corners
                ' (0,0,0), (1,0,0), (0,1,1) give 0, -1, 1, 0, so Z = Yt, which is 0.5 at
                ' (0.25,0.5).
                f11 = Yp1 * Zp2 - Yp2 * Zp1 + Yp2 * Zp3 - Yp3 * Zp2 + Yp3 * Zp1 - Yp1 * Zp3
                f22 = Xp1 * Zp3 - Xp3 * Zp1 + Xp2 * Zp1 - Xp1 * Zp2 + Xp3 * Zp2 - Xp2 * Zp3
                f33 = Xp1 * Yp2 - Xp2 * Yp1 + Xp2 * Yp3 - Xp3 * Yp2 + Xp3 * Yp1 - Xp1 * Yp3
                f44 = Xp1 * Yp3 * Zp2 + Xp2 * Yp1 * Zp3 + Xp3 * Yp2 * Zp1 - Xp1 * Yp2 * Zp3 - Xp2 * Yp3 * Zp1 - Xp3 * Yp1 * Zp2
                Z1 = -(f11 * Xt + f22 * Yt + f44) / f33
                Exit For
            End If
        Next

        ' If no red triangle contains the point, z2 stays equal to Z1; if no black one did, Z1
        ' still holds its incoming value.
        z2 = Z1
        If Kol_f_R = 0 Then Exit Sub

        For k = 0 To Kol_f_R

            Xp1 = X_pnt_red(Treug_red(k, 0))
            Yp1 = y_pnt_red(Treug_red(k, 0))
            Zp1 = Z_pnt_red(Treug_red(k, 0))
            Xp2 = X_pnt_red(Treug_red(k, 1))
            Yp2 = y_pnt_red(Treug_red(k, 1))
            Zp2 = Z_pnt_red(Treug_red(k, 1))
            Xp3 = X_pnt_red(Treug_red(k, 2))
            Yp3 = y_pnt_red(Treug_red(k, 2))
            Zp3 = Z_pnt_red(Treug_red(k, 2))

            X1 = 99999999999999.0
            X2 = -99999999999999.0
            Y1 = 99999999999999.0
            Y2 = -99999999999999.0

            If Xp1 < Y1 Then
                Y1 = Xp1
            End If
            If Xp2 < Y1 Then
                Y1 = Xp2
            End If
            If Xp3 < Y1 Then
                Y1 = Xp3
            End If
            If Yp1 < X1 Then
                X1 = Yp1
            End If
            If Yp2 < X1 Then
                X1 = Yp2
            End If
            If Yp3 < X1 Then
                X1 = Yp3
            End If

            If Xp1 > Y2 Then
                Y2 = Xp1
            End If
            If Xp2 > Y2 Then
                Y2 = Xp2
            End If
            If Xp3 > Y2 Then
                Y2 = Xp3
            End If
            If Yp1 > X2 Then
                X2 = Yp1
            End If
            If Yp2 > X2 Then
                X2 = Yp2
            End If
            If Yp3 > X2 Then
                X2 = Yp3
            End If

            If Xt > Y2 Then
                Continue For
            End If
            If Xt < Y1 Then
                Continue For
            End If
            If Yt > X2 Then
                Continue For
            End If
            If Yt < X1 Then
                Continue For
            End If

            p1 = Math.Abs(Xp1 * (Yp2 - Yp3) + Xp2 * (Yp3 - Yp1) + Xp3 * (Yp1 - Yp2))
            p2 = Math.Abs(Xt * (Yp2 - Yp3) + Xp2 * (Yp3 - Yt) + Xp3 * (Yt - Yp2))
            p3 = Math.Abs(Xp1 * (Yt - Yp3) + Xt * (Yp3 - Yp1) + Xp3 * (Yp1 - Yt))
            p4 = Math.Abs(Xp1 * (Yp2 - Yt) + Xp2 * (Yt - Yp1) + Xt * (Yp1 - Yp2))

            If Math.Abs(p1 - p2 - p3 - p4) < 0.0005 Then
                f11 = Yp1 * Zp2 - Yp2 * Zp1 + Yp2 * Zp3 - Yp3 * Zp2 + Yp3 * Zp1 - Yp1 * Zp3
                f22 = Xp1 * Zp3 - Xp3 * Zp1 + Xp2 * Zp1 - Xp1 * Zp2 + Xp3 * Zp2 - Xp2 * Zp3
                f33 = Xp1 * Yp2 - Xp2 * Yp1 + Xp2 * Yp3 - Xp3 * Yp2 + Xp3 * Yp1 - Xp1 * Yp3
                f44 = Xp1 * Yp3 * Zp2 + Xp2 * Yp1 * Zp3 + Xp3 * Yp2 * Zp1 - Xp1 * Yp2 * Zp3 - Xp2 * Yp3 * Zp1 - Xp3 * Yp1 * Zp2
                z2 = -(f11 * Xt + f22 * Yt + f44) / f33
                ' L0 only ends the sub, so the first containing red triangle decides z2.
                GoTo L0
            End If

        Next k
        Exit Sub
L0:

    End Sub


    ''' <summary>
    ''' Copies Final.1.ele from FolderWork to DirR &amp; Name. The first header value is the record
    ''' count, the next two are read and dropped, and each record's four integers go on their own
    ''' line after the count, the same count-then-four-values layout that Load_Surface reads from a
    ''' .fac file.
    ''' </summary>
    Sub Trio(ByVal Name As String)


        Dim col_vShVr As Long, i As Long, y1 As Long, y2 As Long, y3 As Long, y4 As Long

        ' Without the input file, no output file is created.
        If Dir(FolderWork & "\Final.1.ele") = "" Then Exit Sub
        nom = FreeFile()
        FileOpen(nom, FolderWork & "\Final.1.ele", OpenMode.Input)

        ' Output uses the fixed file number 2, not FreeFile.
        FileOpen(2, DirR & Name, OpenMode.Output)
        i = 0
        Input(nom, col_vShVr)
        Input(nom, i)
        Input(nom, i)
        PrintLine(2, col_vShVr)
        For i = 1 To col_vShVr
            Input(nom, y1)
            Input(nom, y2)
            Input(nom, y3)
            Input(nom, y4)
            PrintLine(2, y1, y2, y3, y4)
        Next
        FileClose(nom)
        FileClose(2)


    End Sub

    ''' <summary>
    ''' Prompts for a text entity and returns only the digits, separators and minus signs after its
    ''' last semicolon; the pick point goes to tw5.
    ''' </summary>
    Public Sub ReadChisla(ByRef Rezul As String)
        Rezul = ""
        ' Any error raised by the pick or the reads sends control to L0.
        On Error GoTo L0
        Dim pickedEnt, charCode, lastSemicolon
        Dim k As Integer
        Dim tmparr As Object = ""
        Dim tmp As Object
        pickedEnt = ThisDrawing

        ThisDrawing.Utility.GetEntity(pickedEnt, tmparr, "Укажите надпись")
        ' Only entities whose object name contains "ext" are read; for any other entity Rezul
        ' stays empty.
        If (InStr(pickedEnt.ObjectName, "ext")) Then

            tmp = pickedEnt.TextString
            tw5(0) = tmparr(0)
            tw5(1) = tmparr(1)

            tmpdbl = 0
            ' Text up to and including the last semicolon is dropped, and with no semicolon
            ' InStrRev gives 0, so the whole string is kept. Example: "\A1;12,5" leaves "12,5".
            lastSemicolon = InStrRev(tmp, ";", , vbTextCompare)

            tmp = Mid(tmp, lastSemicolon + 1)

            Rezul = ""
            For k = 1 To Len(tmp)
                charCode = Asc(Mid(tmp, k, 1))

                ' Codes 48 to 57 are digits, and 46 and 44 (point and comma) both become "."; 45, the
                ' minus sign, is kept.
                ' Example: "12,35 m" gives "12.35".
                If (charCode > 47 And charCode < 58) Then
                    Rezul = Rezul & Mid(tmp, k, 1)
                End If
                If (charCode = 46 Or charCode = 44) Then
                    Rezul = Rezul & "."
                End If
                If charCode = 45 Then Rezul = Rezul & "-"

            Next k
        End If
L1:
        pickedEnt = Nothing
        Exit Sub

L0:
        ' Assigning -999 to the String parameter yields "-999".
        Rezul = -999

    End Sub

    ''' <summary>
    ''' Returns the TextString of the picked entity only when its object name equals St_Text;
    ''' otherwise Rezul is empty.
    ''' </summary>
    Public Sub ReadText(ByRef Rezul As String)
        Dim entObj As Autodesk.AutoCAD.Interop.Common.AcadObject
        Dim tmp As String = " "
        tmp = " "
        entObj = ThisDrawing.ModelSpace
        Dim pt1 As Object
        pt1 = " "
        Rezul = ""

        ThisDrawing.Utility.GetEntity(entObj, pt1, "Укажите надпись")
        If entObj Is Nothing Then Exit Sub
        If Not IsNothing(entObj) Then
            entObj.Update()
            If entObj.ObjectName = St_Text Then
                Rezul = entObj.TextString
                entObj = Nothing
                Exit Sub
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns the picked entity's text in both Rezul and the shared Stroka and stores the pick
    ''' point in tw5.
    ''' </summary>
    Public Sub ReadStroKa(ByRef Rezul As String)

        Dim entObj As Autodesk.AutoCAD.Interop.Common.AcadObject = ThisDrawing.ModelSpace
        Dim pt1 As Object = " "
        Rezul = ""
        ' Any error, such as picking an entity without a TextString, sets Rezul to "-999".
        On Error GoTo ll2
        ThisDrawing.Utility.GetEntity(entObj, pt1, "Укажите надпись ")

        ' Обновим вид
L1:
        entObj.Update()
        Stroka = entObj.TextString
        Rezul = entObj.TextString
        entObj.Update()
        tw5(0) = pt1(0)
        tw5(1) = pt1(1)

L2:
        entObj = Nothing
        Exit Sub

ll2:
        Rezul = -999
    End Sub

    'Запрос линии
    Sub ReadLine()
        Dim k1 As Integer, qqq
        Dim tmp As String = ""

        ' If both colour channels are 0, red is forced to 255 so the highlight is not black.
        If Red_Priv + Gri_Priv = 0 Then Red_Priv = 255
        Color.SetRGB(Red_Priv, Gri_Priv, 0)

        ' An error shows a message asking the user to pick again, and nothing is returned.
        On Error GoTo L0

        Dim tmparr As Object = ""
        Dim entObj As Autodesk.AutoCAD.Interop.Common.AcadObject = ThisDrawing
        ThisDrawing.Utility.GetEntity(entObj, tmparr, " Укажите линию ")

        If entObj Is Nothing Then GoTo L1
        If Not IsNothing(entObj) Then
            entObj.Update()
            tmp = entObj.ObjectName
            ' A line is recoloured and its end and start points stored in tw2 and tw1. Nothing is
            ' written to the file, and the polyline checks below do not match its name, so the sub
            ' ends.
            If entObj.ObjectName = "AcDbLine" Then
                entObj.TrueColor = Color
                Dim p2 = entObj.endPoint
                tw2(0) = p2(0)
                tw2(1) = p2(1)
                Dim p1 = entObj.startPoint
                tw1(0) = p1(0)
                tw1(1) = p1(1)
                tmp = entObj.ObjectName
            End If
        End If


L1:
        ' For polylines, each vertex is written to file number nom, which the caller must already
        ' have open for output; Stroka is left as "0" afterwards.
        If entObj.ObjectName = "AcDbPolyline" Then
            Dim lwp As Object() = entObj.Coordinates
            entObj.TrueColor = Color
            entObj.Update()
            Dim m As Long = UBound(lwp, 1)
            N_toch_lin = 0

            ' Lightweight polyline coordinates are X, Y pairs. Each vertex is written as "X,Y,Z",
            ' with Z taken from tw1(2) rather than from the vertex.
            For k1 = 1 To m Step 2
                ' Example: 3 vertices give 6 values, so m = 5 and k1 takes 1, 3, 5, reading the
                ' pairs at 0-1, 2-3 and 4-5.
                Stroka = lwp(k1 - 1) & "," & lwp(k1) & "," & tw1(2)

                PrintLine(nom, Stroka)
                N_toch_lin += 1
            Next k1
            entObj = Nothing
            Stroka = "0"
            Exit Sub


        End If
        If entObj.ObjectName = "AcDb2dPolyline" Then
            Dim lwp As Object() = entObj.Coordinates
            entObj.TrueColor = Color
            entObj.Update()
            Dim m As Long = UBound(lwp, 1)
            N_toch_lin = 0

            ' 2D polyline coordinates come in X, Y, Z triples, so the step is 3.
            For k1 = 1 To m - 1 Step 3
                ' Example: 3 vertices give 9 values, so m = 8 and k1 takes 1, 4, 7, reading X and
                ' Y at 0-1, 3-4 and 6-7; the stored Z is replaced by tw1(2).
                Stroka = lwp(k1 - 1) & "," & lwp(k1) & "," & tw1(2)

                PrintLine(nom, Stroka)
                N_toch_lin += 1
            Next k1
            entObj = Nothing
            Stroka = "0"
            Exit Sub
        End If
        If entObj.ObjectName = "AcDb3dPolyline" Then
            Dim lwp As Object() = entObj.Coordinates
            entObj.TrueColor = Color
            entObj.Update()
            Dim m As Long = UBound(lwp, 1)
            N_toch_lin = 0

            ' 3D polylines are read with the same triple stride as 2D ones.
            For k1 = 1 To m - 1 Step 3
                Stroka = lwp(k1 - 1) & "," & lwp(k1) & "," & tw1(2)

                PrintLine(nom, Stroka)
                N_toch_lin += 1
            Next k1
            entObj = Nothing
            Stroka = "0"
        End If
        Exit Sub

L0:
        qqq = MsgBox("Повторите, пожалуйста, указание линии", MsgBoxStyle.Information, "ИНЖКАД")

    End Sub

    ' Ориентация угла
    Sub OprYgla(ByVal i, ByVal J)
        ' Ygol - угол поворота оси Y к оси X
        Dim LL1 As Double, LL2 As Double, BB1 As Double, BB2 As Double
        ' Ygol gets the angle between line i and line J, each running from (KoordXc, KoordYc) to
        ' (KoordX, KoordY), from the slopes LL1 and LL2 via tan = (LL2 - LL1)/(1 + LL1·LL2), in
        ' radians between -π/2 and π/2.
        Ygol = 0
        On Error GoTo L0
        BB1 = KoordX(i) - KoordXc(i)
        ' A vertical line would divide by zero, so its X difference is nudged to 0.00001, which
        ' gives a very steep slope instead.
        If BB1 = 0 Then BB1 = 0.00001
        LL1 = (KoordY(i) - KoordYc(i)) / BB1
        BB2 = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / BB1

        BB1 = (KoordX(J) - KoordXc(J))
        If BB1 = 0 Then BB1 = BB1 + 0.00001
        LL2 = (KoordY(J) - KoordYc(J)) / BB1
        BB2 = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / BB1
        ' A slope product near -1 means perpendicular lines, where the formula's denominator nears
        ' zero, so π/2 is used directly. Example: slopes 0 and 1 give atan(1) = π/4.
        If Math.Abs(LL1 * LL2 + 1) < 0.001 Then
            Ygol = Pi0 / 2
        Else
            Ygol = Math.Atan((LL2 - LL1) / (1 + LL1 * LL2))
        End If
        Dim u1 As Object = Ygol * 180 / Pi0
        GoTo L1
L0:
        If Ygol < 0 Then u1 = -u1
        Ygol = (u1 / 180) * Pi0
L1:
    End Sub

    ' Ориентация угла
    Sub OprYglag(ByVal i, ByVal J)
        ' Ygol - угол поворота оси Y к оси X
        ' Ygolgr - в градусах

        Dim LL1 As Double, LL2 As Double, BB1 As Double, BB2 As Double
        Ygol = 0
        ' Same slope calculation as OprYgla, and deltaX is left holding line J's X difference.
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001

        LL1 = (KoordY(i) - KoordYc(i)) / deltaX
        BB2 = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX

        deltaX = (KoordX(J) - KoordXc(J))
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        LL2 = (KoordY(J) - KoordYc(J)) / deltaX
        BB2 = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / deltaX
        If Math.Abs(LL1 * LL2 + 1) < 0.001 Then
            Ygol = Pi0 / 2
        Else
            Ygol = Math.Atan((LL2 - LL1) / (1 + LL1 * LL2))
        End If
        Ygolgr = Ygol * 180 / Pi0
        ' Negative angles are moved into the range 0 to 180; for example, -45 becomes 135.
        If Ygolgr < 0 Then Ygolgr = 180 + Ygolgr

    End Sub

    ' Ориентация угла
    Function OprYg(ByVal i) As Object
        Dim uu, LL1 As Double, LL2 As Double, BB1 As Double, BB2 As Double, j As Integer
        ' Compares line i with the next line i+1 using the same slope formula and returns the
        ' angle in degrees, while Ygol gets it in radians. An error returns 0, because uu is set
        ' only at the end.
        j = i + 1 : uu = 0
        Ygol = 0
        On Error GoTo L0
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        LL1 = (KoordY(i) - KoordYc(i)) / deltaX

        BB2 = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX
        deltaX = (KoordX(j) - KoordXc(j))
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        LL2 = (KoordY(j) - KoordYc(j)) / deltaX
        BB2 = (KoordYc(j) * KoordX(j) - KoordXc(j) * KoordY(j)) / deltaX
        If Math.Abs(LL1 * LL2 + 1) < 0.001 Then
            Ygol = Pi0 / 2
        Else
            Ygol = Math.Atan((LL2 - LL1) / (1 + LL1 * LL2))
        End If
        uu = Ygol * 180 / Pi0
L0:
        OprYg = uu
    End Function

End Module
End Namespace
