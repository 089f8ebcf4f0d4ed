' Loads two triangulated surfaces, Black and Red, from point and face text files in the folder
' DirR into module-level arrays. It then answers height queries against them and manages the
' active drawing layer through the AutoCAD COM interface. Load_Surface must run before
' Klient_Land_Serv, because the query walks the arrays and triangle counts that the loader fills.
' A query finds the first triangle of each surface whose plan view contains the point and
' evaluates that triangle's plane there.
Imports Microsoft.VisualBasic.ControlChars
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.ApplicationServices

Module Server
    Public tw1(2), tw2(2), tw3(2), tw4(2) As Double, Prompt
    Public LineLi As Autodesk.AutoCAD.Interop.Common.AcadLine
    Public layerObj As Autodesk.AutoCAD.Interop.Common.AcadLayer
    Public DirR, Disk, VidAcad, Names, ru, n_Str
    Public Слой As String
    Public Текст, Ctr_tek, X_Y, N_Слои, N_G_Слои, stroka, FolderWork
    Public Color As New Autodesk.AutoCAD.Interop.Common.AcadAcCmColor
    Public AcCiv, tmpdbl
    Public Sloi_Name As String
    Public N_toch_lin As Integer
    Public deltaX, Ygolgr As Double
    ''' <summary>
    ''' Point coordinate arrays are indexed by the point number read from each .pnt record, not by
    ''' read order. Each is sized to the header count plus 100 spare slots.
    ''' </summary>
    Public X_pnt_bl(), y_pnt_bl(), Z_pnt_bl() As Double, X_pnt_red(), y_pnt_red(), Z_pnt_red() As Double
    ''' <summary>
    ''' Triangle tables hold three point numbers per row. After loading, Kol_f_B and Kol_f_R hold
    ''' the last face number read, which the query uses as its upper loop bound. Z_min_tr and
    ''' Z_max_tr are Long, so the Black height range is kept rounded to whole units.
    ''' </summary>
    Public Treug_bl(,) As Long, Treug_red(,) As Long, Kol_p_B, Kol_p_R, Kol_f_B, Kol_f_R, Z_min_tr, Z_max_tr As Long
    ''' <summary>
    ''' Fetches the COM document of the active drawing anew on every access, so callers act on
    ''' whichever drawing is active at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim m_oAcadCom As Autodesk.AutoCAD.Interop.AcadDocument = acDoc.GetAcadDocument()
            ThisDrawing = m_oAcadCom
        End Get
    End Property

    '-----------------------------------------------------------------
    Public Sub Load_Surface()
        Dim k As Long
        ' When this setting is "Civil", the first two coordinates of each point record are read in
        ' swapped order, so files written with Y first land in the right arrays.
        AcCiv = GetSetting("ZaldaTra", "Startup", "AcadCivil", "")
        ' Paths are built by concatenation, so DirR must end with a path separator. If either
        ' Black file is missing, Black is skipped and loading goes straight to Red.
        If Dir(DirR + "Black.pnt") = "" Then GoTo 1
        If Dir(DirR + "Black.fac") = "" Then GoTo 1

        ' Start values lie outside the expected height range, so the first point sets both limits.
        Z_min_tr = 9999 : Z_max_tr = -9999
        FileOpen(1, DirR + "Black.pnt", OpenMode.Input)
        ' The first value is a header count used only for sizing. Each record then starts with its
        ' own point number, which picks the array slot.
        Input(1, Kol_p_B)
        ReDim X_pnt_bl(Kol_p_B + 100)
        ReDim y_pnt_bl(Kol_p_B + 100)
        ReDim Z_pnt_bl(Kol_p_B + 100)
        AcCiv = GetSetting("ZaldaTra", "Startup", "AcadCivil", "")
        Do While Not EOF(1)
            Input(1, Kol_p_B)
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
        ' Face rows are indexed by face number, from 0 through the header count, so a face number
        ' above the header count falls outside the table.
        ReDim Treug_bl(Kol_f_B, 2)

        k = 0
        Do While Not EOF(1)
            k = k + 1
            Input(1, Kol_f_B)
            Input(1, Treug_bl(Kol_f_B, 0))
            Input(1, Treug_bl(Kol_f_B, 1))
            Input(1, Treug_bl(Kol_f_B, 2))

        Loop

        FileClose(1)
1:      If Dir(DirR + "Red.pnt") = "" Then GoTo 2
        If Dir(DirR + "Red.fac") = "" Then GoTo 2
        FileOpen(1, DirR + "Red.pnt", OpenMode.Input)
        Input(1, Kol_p_R)
        ReDim X_pnt_red(Kol_p_R + 100)
        ReDim y_pnt_red(Kol_p_R + 100)
        ReDim Z_pnt_red(Kol_p_R + 100)
        k = 0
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
        ReDim Treug_red(Kol_f_R + 5, 2)

        k = 0
        Do While Not EOF(1)
            k = k + 1
            Input(1, Kol_f_R)
            Input(1, Treug_red(Kol_f_R, 0))
            Input(1, Treug_red(Kol_f_R, 1))
            Input(1, Treug_red(Kol_f_R, 2))
        Loop
        FileClose(1)
2:
    End Sub
    '-----------------------------------------------------------------
    Public Sub Klient_Land_Serv(ByVal Nom_port As Integer, ByVal Xt As Double, ByVal Yt As Double, ByRef Z1 As Double, ByRef z2 As Double)
        ' Returns heights at (Xt, Yt): Z1 from Black and z2 from Red, with z2 falling back to Z1
        ' when no Red triangle covers the point. If no Black triangle covers it, Z1 keeps the
        ' caller's value. When Kol_f_B is 0, the routine returns at once without touching either
        ' output, even if Red is loaded. The local arrays tw1 to tw3 shadow the module fields and
        ' hold the X, Y and Z of the three vertices.
        Dim Ddd, a, b, c, d, D1, D2, D3 As Double, i As Integer, tw1(), tw2(), tw3() As Double
        If Kol_f_B = 0 Then GoTo 4
        ReDim tw1(2), tw2(2), tw3(2)
        For i = 0 To Kol_f_B

            tw1(0) = X_pnt_bl(Treug_bl(i, 0))
            tw2(0) = y_pnt_bl(Treug_bl(i, 0))
            tw3(0) = Z_pnt_bl(Treug_bl(i, 0))

            tw1(1) = X_pnt_bl(Treug_bl(i, 1))
            tw2(1) = y_pnt_bl(Treug_bl(i, 1))
            tw3(1) = Z_pnt_bl(Treug_bl(i, 1))

            tw1(2) = X_pnt_bl(Treug_bl(i, 2))
            tw2(2) = y_pnt_bl(Treug_bl(i, 2))
            tw3(2) = Z_pnt_bl(Treug_bl(i, 2))

            ' A cheap bounding-box rejection comes first: c and d become the x minimum and
            ' maximum, and a and b the y minimum and maximum.
            a = 99999999999999 : b = -99999999999999
            c = 99999999999999 : d = -99999999999999

            '===============================================================
            'выясняем x_min и y_min
            If tw1(0) < c Then c = tw1(0)
            If tw1(1) < c Then c = tw1(1)
            If tw1(2) < c Then c = tw1(2)
            If tw2(0) < a Then a = tw2(0)
            If tw2(1) < a Then a = tw2(1)
            If tw2(2) < a Then a = tw2(2)
            '-----------------------------------------------------------------
            'выясняем x_max и y_max
            If tw1(0) > d Then d = tw1(0)
            If tw1(1) > d Then d = tw1(1)
            If tw1(2) > d Then d = tw1(2)
            If tw2(0) > b Then b = tw2(0)
            If tw2(1) > b Then b = tw2(1)
            If tw2(2) > b Then b = tw2(2)
            '---------------------------------------------------------------------------------------------
            'Определяем принадлежность точки Xt#,Yt# заданному треугольнику
            If Xt > d Then GoTo 2
            If Xt < c Then GoTo 2
            If Yt > b Then GoTo 2
            If Yt < a Then GoTo 2
            ' D1 is twice the triangle's area, and D2, D3 and Ddd are twice the areas of the
            ' sub-triangles made by replacing vertex 0, 1 or 2 with the point. They sum to D1 only
            ' when the point lies inside or on an edge; Black allows a gap of 0.5 and Red 0.0005.
            ' Example: vertices (0,0), (10,0), (0,10) and point (2,3) give D1=100, D2=50, D3=20
            ' and Ddd=30, which sum to 100.
            D1 = Math.Abs(tw1(0) * (tw2(1) - tw2(2)) + tw1(1) * (tw2(2) - tw2(0)) + tw1(2) * (tw2(0) - tw2(1)))
            D2 = Math.Abs(Xt * (tw2(1) - tw2(2)) + tw1(1) * (tw2(2) - Yt) + tw1(2) * (Yt - tw2(1)))
            D3 = Math.Abs(tw1(0) * (Yt - tw2(2)) + Xt * (tw2(2) - tw2(0)) + tw1(2) * (tw2(0) - Yt))
            Ddd = Math.Abs(tw1(0) * (tw2(1) - Yt) + tw1(1) * (Yt - tw2(0)) + Xt * (tw2(0) - tw2(1)))
            If (Math.Abs(D1 - D2 - D3 - Ddd) < 0.5) Then
                ' a, b and c are the components of the plane normal, the cross product of two
                ' edges, and d is the constant, so the plane is a·x+b·y+c·z+d=0. Continuing the
                ' example with vertex heights 0, 10 and 20 gives a=-100, b=-200, c=100 and d=0, so
                ' Z1=-(-200-600)/100=8.
                a = tw2(0) * tw3(1) - tw2(1) * tw3(0) + tw2(1) * tw3(2) - tw2(2) * tw3(1) + tw2(2) * tw3(0) - tw2(0) * tw3(2)
                b = tw1(0) * tw3(2) - tw1(2) * tw3(0) + tw1(1) * tw3(0) - tw1(0) * tw3(1) + tw1(2) * tw3(1) - tw1(1) * tw3(2)
                c = tw1(0) * tw2(1) - tw1(1) * tw2(0) + tw1(1) * tw2(2) - tw1(2) * tw2(1) + tw1(2) * tw2(0) - tw1(0) * tw2(2)
                d = tw1(0) * tw2(2) * tw3(1) + tw1(1) * tw2(0) * tw3(2) + tw1(2) * tw2(1) * tw3(0) - tw1(0) * tw2(1) * tw3(2) - tw1(1) * tw2(2) * tw3(0) - tw1(2) * tw2(0) * tw3(1)
                'Искомая высота в точке Xt, Yt
                Z1 = -(a * Xt + b * Yt + d) / c
                ' The first matching triangle wins, so on a shared edge the lower-numbered face
                ' decides the height.
                GoTo 3
            End If
2:      Next i
3:      z2 = Z1
        ' The Red loop reuses the vertex buffers sized above; it is reached only after the Black
        ' check has passed.
        If Kol_f_R = 0 Then GoTo 4
        For i = 0 To Kol_f_R

            tw1(0) = X_pnt_red(Treug_red(i, 0))
            tw2(0) = y_pnt_red(Treug_red(i, 0))
            tw3(0) = Z_pnt_red(Treug_red(i, 0))

            tw1(1) = X_pnt_red(Treug_red(i, 1))
            tw2(1) = y_pnt_red(Treug_red(i, 1))
            tw3(1) = Z_pnt_red(Treug_red(i, 1))

            tw1(2) = X_pnt_red(Treug_red(i, 2))
            tw2(2) = y_pnt_red(Treug_red(i, 2))
            tw3(2) = Z_pnt_red(Treug_red(i, 2))

            a = 99999999999999 : b = -99999999999999
            c = 99999999999999 : d = -99999999999999

            '===============================================================
            'выясняем x_min и y_min
            If tw1(0) < c Then c = tw1(0)
            If tw1(1) < c Then c = tw1(1)
            If tw1(2) < c Then c = tw1(2)
            If tw2(0) < a Then a = tw2(0)
            If tw2(1) < a Then a = tw2(1)
            If tw2(2) < a Then a = tw2(2)
            '-----------------------------------------------------------------
            'выясняем x_max и y_max
            If tw1(0) > d Then d = tw1(0)
            If tw1(1) > d Then d = tw1(1)
            If tw1(2) > d Then d = tw1(2)
            If tw2(0) > b Then b = tw2(0)
            If tw2(1) > b Then b = tw2(1)
            If tw2(2) > b Then b = tw2(2)
            '---------------------------------------------------------------------------------------------
            'Определяем принадлежность точки Xt#,Yt# заданному треугольнику
            If Xt > d Then GoTo 5
            If Xt < c Then GoTo 5
            If Yt > b Then GoTo 5
            If Yt < a Then GoTo 5
            D1 = Math.Abs(tw1(0) * (tw2(1) - tw2(2)) + tw1(1) * (tw2(2) - tw2(0)) + tw1(2) * (tw2(0) - tw2(1)))
            D2 = Math.Abs(Xt * (tw2(1) - tw2(2)) + tw1(1) * (tw2(2) - Yt) + tw1(2) * (Yt - tw2(1)))
            D3 = Math.Abs(tw1(0) * (Yt - tw2(2)) + Xt * (tw2(2) - tw2(0)) + tw1(2) * (tw2(0) - Yt))
            Ddd = Math.Abs(tw1(0) * (tw2(1) - Yt) + tw1(1) * (Yt - tw2(0)) + Xt * (tw2(0) - tw2(1)))
            If (Math.Abs(D1 - D2 - D3 - Ddd) < 0.0005) Then
                a = tw2(0) * tw3(1) - tw2(1) * tw3(0) + tw2(1) * tw3(2) - tw2(2) * tw3(1) + tw2(2) * tw3(0) - tw2(0) * tw3(2)
                b = tw1(0) * tw3(2) - tw1(2) * tw3(0) + tw1(1) * tw3(0) - tw1(0) * tw3(1) + tw1(2) * tw3(1) - tw1(1) * tw3(2)
                c = tw1(0) * tw2(1) - tw1(1) * tw2(0) + tw1(1) * tw2(2) - tw1(2) * tw2(1) + tw1(2) * tw2(0) - tw1(0) * tw2(2)
                d = tw1(0) * tw2(2) * tw3(1) + tw1(1) * tw2(0) * tw3(2) + tw1(2) * tw2(1) * tw3(0) - tw1(0) * tw2(1) * tw3(2) - tw1(1) * tw2(2) * tw3(0) - tw1(2) * tw2(0) * tw3(1)
                'Искомая высота в точке Xt, Yt
                z2 = -(a * Xt + b * Yt + d) / c
                GoTo 4
            End If
5:      Next i
4:
    End Sub

    ''' <summary>
    ''' Makes the named layer current and switches it on, adding it to the drawing if no existing
    ''' layer has that name. Any COM error jumps to the exit, so failures are silent and the active
    ''' layer may stay unchanged. On success, layerObj is left pointing at the activated layer.
    ''' </summary>
    Public Sub Sloi_Active(ByVal Sloi_Name)
        On Error GoTo 999
        Dim i As Integer, kol_sl As Integer
        Dim newLayer As String
        kol_sl = ThisDrawing.Layers.Count
        ' The Layers collection is zero-based, hence i - 1.
        For i = 1 To kol_sl
            layerObj = ThisDrawing.Layers.Item(i - 1)
            newLayer = ThisDrawing.Layers.Item(i - 1).Name
            If newLayer = Sloi_Name Then GoTo 28
        Next i
        layerObj = ThisDrawing.Layers.Add(Sloi_Name)
28:     ThisDrawing.ActiveLayer = layerObj
        layerObj.LayerOn = True
999:    Exit Sub
    End Sub

End Module
