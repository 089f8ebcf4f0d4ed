' Lets the user outline a basin in the active drawing by picking points, then draws the outline as
' a polyline, labels it with its area and saves the drawing. Each picked vertex takes its
' elevation from TextBox1 and is added to the shared point lists P_X, P_Y and P_Z, unless an
' earlier point lies within 5 units, in which case that point is reused and no new marker is
' drawn. The outline ends when a pick lands within 1 unit of the start, or when picking fails,
' which closes it back to the first point. The finished polyline is kept in a field so that
' Button2_Click can hatch it.
Option Compare Text
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports Evnotec.zwcad.Runtime
Imports Evnotec.zwcad.EditorInput
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports ZWCAD


Public Class Bassen

    ''' <summary>
    ''' Set by Button1_Click and read by Button2_Click as the hatch boundary, so hatching needs a
    ''' finished outline first.
    ''' </summary>
    Dim polyline3d As ZWCAD.ZcadPolyline
    Dim Circus As ZWCAD.ZcadCircle
    Dim Stron As ZWCAD.ZcadText

    REM *************************************************************************************
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            ' Looked up on each access, so it refers to whichever document is active at that
            ' moment.
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    REM *************************************************************************************
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click   ' Задание бассейна
        Dim k As Integer = 0
        Dim ii As Integer
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ' N_T_ob indexes PoitX and PoitY, so resetting it makes this outline's points overwrite
        ' any earlier run's points from index 0.
        N_T_ob = 0
        Sloi_Active("Livnebka_Гран")
        Color.SetRGB(0, 125, 255)
        layerObj.TrueColor = Color
        layerObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        ' Each vertex takes a triple: x, y, elevation. n is the index of the last elevation
        ' filled, so it is 2 after the first point and 5 after the second. The array is enlarged
        ' when it fills.
        Dim plinea(999) As Double
        REM Вызов основной формы приложения в устойчивом (modeless) режиме
        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModelessDialog(Me)
        Prompt = vbCrLf & "Укажите точку   " & k + 1 & ":"
        ' A failed or cancelled first pick jumps to L0 and leaves the routine without drawing
        ' anything.
        On Error GoTo L0
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        On Error GoTo 0
        plinea(0) = T1(0)
        plinea(1) = T1(1)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        If N_xyz = 0 Then GoTo 11
        For ii = 1 To N_xyz
            ' A squared distance below 25 means an existing point lies closer than 5 units; that
            ' point is reused and the marker circle and text are skipped.
            If ((P_X(ii) - tw1(0)) ^ 2 + (P_Y(ii) - tw1(1)) ^ 2) < 25 Then GoTo 12
        Next ii
11:     N_xyz = N_xyz + 1
        P_X(N_xyz) = tw1(0)
        P_Y(N_xyz) = tw1(1)
        tw1(2) = Val(TextBox1.Text)
        P_Z(N_xyz) = tw1(2)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
        Circus.Lineweight = ZCAD_LWEIGHT.zcLnWt020
        Circus.Update()
        Stron = ThisDrawing.ModelSpace.AddText(TextBox1.Text, tw1, 0.5)
        Stron.color = ZWCAD.ZCAD_COLOR.zcBlue

12:     PoitX(N_T_ob) = T1(0)
        PoitY(N_T_ob) = T1(1)
        plinea(2) = Val(TextBox1.Text)
        Dim n As Integer = 2
        N_T_ob = N_T_ob + 1
        ' The form is shown modally between picks, so it can be used, including a change to
        ' TextBox1, before the next point is picked.
        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModalDialog(Me)
        ' From here on, any error, such as a cancelled GetPoint, jumps to label 2, which closes
        ' the outline back to its first point.
        On Error GoTo 2

        REM Вызов основной формы приложения в устойчивом (modeless) режиме
        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModelessDialog(Me)
1:
        k = k + 1
        Prompt = vbCrLf & "Укажите точку   " & k + 1 & ":"
        ' Passing T1 as the base point makes the pick rubber-band from the previous vertex.
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        Dim vekt1 As ZWCAD.ZcadLine = ThisDrawing.ModelSpace.AddLine(T2, T1)    ' добавляем вектор на чертеж
        vekt1.TrueColor = Color  ' цвет вектора
        T1(0) = T2(0)
        T1(1) = T2(1)
        ' n runs 2, 5, 8 and so on; with the starting bound of 999, the test 1001 > 999 at n = 995
        ' grows the array to bound 1999.
        If n + 6 > UBound(plinea) Then ReDim Preserve plinea(2 * UBound(plinea) + 1)
        plinea(n + 1) = T2(0)
        plinea(n + 2) = T2(1)
        plinea(n + 3) = Val(TextBox1.Text)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        For ii = 1 To N_xyz
            If ((P_X(ii) - tw1(0)) ^ 2 + (P_Y(ii) - tw1(1)) ^ 2) < 25 Then GoTo 112
        Next ii
        N_xyz = N_xyz + 1
        P_X(N_xyz) = tw1(0)
        P_Y(N_xyz) = tw1(1)
        tw1(2) = Val(TextBox1.Text)
        P_Z(N_xyz) = tw1(2)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
        Circus.Lineweight = ZCAD_LWEIGHT.zcLnWt020
        Circus.Update()
        Stron = ThisDrawing.ModelSpace.AddText(TextBox1.Text, tw1, 0.5)
        Stron.color = ZWCAD.ZCAD_COLOR.zcBlue
112:    n = n + 3
        PoitX(N_T_ob) = T2(0)
        PoitY(N_T_ob) = T2(1)
        N_T_ob = N_T_ob + 1
        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModalDialog(Me)
        ' A squared distance above 1 keeps the loop picking; a pick within 1 unit of the first
        ' point ends the outline, and that pick stands as the closing vertex.
        If (plinea(0) - T2(0)) ^ 2 + (plinea(1) - T2(1)) ^ 2 > 1 Then GoTo 1
        GoTo 3
2:      plinea(n + 1) = plinea(0)
        plinea(n + 2) = plinea(1)
        plinea(n + 3) = Val(TextBox1.Text)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        For ii = 1 To N_xyz
            tw1(2) = P_Z(ii)
            If ((P_X(ii) - tw1(0)) ^ 2 + (P_Y(ii) - tw1(1)) ^ 2) < 25 Then GoTo 212
        Next ii
        N_xyz = N_xyz + 1
        P_X(N_xyz) = tw1(0)
        P_Y(N_xyz) = tw1(1)
        tw1(2) = Val(TextBox1.Text)
        P_Z(N_xyz) = tw1(2)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = ZWCAD.ZCAD_COLOR.zcBlue
        Circus.Lineweight = ZCAD_LWEIGHT.zcLnWt020
        Circus.Update()
        Stron = ThisDrawing.ModelSpace.AddText(TextBox1.Text, tw1, 0.5)
        Stron.color = ZWCAD.ZCAD_COLOR.zcBlue
212:    n = n + 3
3:      On Error GoTo 0
        ' Dim tw(n) gives n + 1 elements, so AddPolyline receives exactly the filled triples; for
        ' example, four vertices give n = 11 and twelve values.
        Dim tw(n) As Double
        For ii = 0 To n
            tw(ii) = plinea(ii)
        Next ii
        Dim XSI, XSA, YSI, YSA As Double
        XSI = 99999999
        XSA = -99999999
        YSI = 99999999
        YSA = -99999999
        ' Steps by 3 over x and y only to find the bounding box, whose centre places the area
        ' label.
        For ii = 0 To n Step 3
            If plinea(ii) < XSI Then XSI = plinea(ii)
            If plinea(ii) > XSA Then XSA = plinea(ii)
            If plinea(ii + 1) < YSI Then YSI = plinea(ii + 1)
            If plinea(ii + 1) > YSA Then YSA = plinea(ii + 1)
        Next ii
        tw1(0) = (XSI + XSA) / 2
        tw1(1) = (YSI + YSA) / 2

        polyline3d = ThisDrawing.ModelSpace.AddPolyline(tw) ' добавляем 3D полилинию
        polyline3d.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030

        ' The area is scaled by 0.0001 and formatted to two decimals; an area of 250000 gives
        ' 25.00.
        Dim FOb As String = String.Format("{0:n2}", polyline3d.Area * 0.0001)
        Label3.Text = FOb
        SaveSetting("ZaldaTra", "Startup", "F_ob", FOb)
        qText = ThisDrawing.ModelSpace.AddText(FOb, tw1, 4)
        qText.TrueColor = Color
        qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
        ' DirR is joined directly to the file name, so the stored path must end with a separator.
        ThisDrawing.SaveAs(DirR & "Бассейн")
L0:
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ents(0) As ZWCAD.ZcadEntity
        Dim patternType As Long = 1 ' zcHatchPatternTypePreDefined: ANSI31 is a predefined pattern
        Dim HatchObj As ZWCAD.ZcadHatch
        Dim associative As Boolean = True
        Dim patternName As String = "ANSI31"
        ' Builds an associative ANSI31 hatch at angle 0 and scale 1, whose outer loop is the last
        ' outline made by Button1_Click.
        HatchObj = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, associative)
        Dim HatchAngleValue As Double = 0
        Dim HatchScaleValue As Double = 1
        HatchObj.PatternAngle = HatchAngleValue
        HatchObj.PatternScale = HatchScaleValue
        ents(0) = polyline3d
        HatchObj.AppendOuterLoop(ents)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Bassen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
