' Lets the user edit a road plan alignment, held as a chain of straight segments in shared arrays,
' and turns it into drawing entities and report tables in the active AutoCAD drawing. Segment i
' keeps its start in KoordXc/KoordYc, its end in KoordX/KoordY, and its curve inputs in LL1, LL2,
' Radius and Uchirenie. ComboBox1 labels of the form "i-1 - i" select a segment, and Val(label)+1
' gives its array index, which N_tec holds; N_tras counts the segments. Button handlers copy the
' fields into the arrays, then call writeDor and readDor, or draw with RisOci, RisOci_Otrezki and
' RisKlot. Vedomosti builds three tables by inserting block files and writing text at column
' positions in Kz, moving tw1 down one row at a time.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Math
Imports Autodesk.AutoCAD.Interop.Common


Public Class frmDorPlan
    ''' <summary>
    ''' Table origin read from TextBox15/16. Vert_x is the left edge that every row returns to, and
    ''' Vert_y is lowered by 100 before each following table.
    ''' </summary>
    Private Vert_y, Vert_x As Double

    'Vedomosti
    Dim VedK(23) As String
    Dim VedU(19) As String
    Dim VedPk(31) As String
    ''' <summary>
    ''' Second-line values for the curve table; a cell that has one is drawn as two stacked texts
    ''' when the two values differ.
    ''' </summary>
    Dim VedPk_d(31) As String
    ''' <summary>
    ''' Receives the formatted angle text from each Ygol_str call.
    ''' </summary>
    Dim StrokU As String
    ''' <summary>
    ''' X position of each table column, rewritten at the start of each table; only the first 9, 19
    ''' or 31 entries belong to the current table.
    ''' </summary>
    Dim Kz(31) As Double

    ''' <summary>
    ''' Loop variables and the drawing collection for the PlanOsi cleanup in Button7.
    ''' </summary>
    Dim El As Object
    Dim ModSP As AcadModelSpace
    ''' <summary>
    ''' Angle in degrees handed to Ygol_str.
    ''' </summary>
    Dim Fi As Double
    ''' <summary>
    ''' Set True by KoordXY only after both points are accepted; Vstavka reads it to decide whether
    ''' to roll an insertion back.
    ''' </summary>
    Private KoordOk As Boolean

    ''' <summary>
    ''' Resolved again on every access, so after OpenNamesDwg or OpenPodDwg switches the active
    ''' document, the calls below act on the new drawing.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return DirectCast(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument(), Autodesk.AutoCAD.Interop.AcadDocument)
        End Get
    End Property

    ''' <summary>
    ''' Stores the field values into the segment named in ComboBox1, hides the form so the user can
    ''' pick a point, then selects the segment whose line lies closest to that point.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
        ' Any error, including a cancelled pick, jumps to met999, so the form is always shown
        ' again.
        On Error GoTo met999
        Dim d, l1, l2 As Double,
        i, J, N As Integer

        N = 0
        ' Val reads only the leading number of a label such as "2 - 3", so this gives index 3.
        N = Val(ComboBox1.Text) + 1

        LL1(N) = Val(TextBox1.Text)
        LL2(N) = Val(TextBox2.Text)
        Radius(N) = Val(TextBox3.Text)
        Uchirenie(N) = Val(ComboBox2.Text)

        'Ввод координат точки
        On Error GoTo met999
met2:
        Prompt = vbCrLf + "Укажите точку отрезка:"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)

        ' Starts far above any real deviation, so the first segment checked always becomes the
        ' first candidate.
        d = 99999999.0#

        ' Raz = |l1 - l2 - L3| is zero for a point on the segment, because the distances to its
        ' two ends add up to its length. Example: segment (0,0)-(10,0), click (4,3): l2 = 6.708,
        ' L3 = 5, Raz = |10 - 11.708| = 1.708. The strict ">" keeps the earlier segment on a tie.
        For i = 1 To N_tras
            l1 = Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2)
            l2 = Sqrt((KoordX(i) - T1(0)) ^ 2 + (KoordY(i) - T1(1)) ^ 2)
            Dim L3 As Double = Sqrt((KoordXc(i) - T1(0)) ^ 2 + (KoordYc(i) - T1(1)) ^ 2)
            Dim Raz As Double = Math.Abs(l1 - l2 - L3)


            If d > Raz Then
                d = Raz
                J = i
            End If
        Next i
met1:
        i = J
        tw1(0) = KoordXc(J)
        tw1(1) = KoordYc(J)
        tw2(0) = KoordX(J)
        tw2(1) = KoordY(J)

        ' Relabelling the combo makes the next save or redraw act on the segment just picked.
        ComboBox1.Text = CType(J - 1, String) + "  -  " + CType(J, String)
        ' Marks the chosen segment with a heavy blue line in model space.
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.color = ACAD_COLOR.acBlue
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt060

        ' Loads the chosen segment's stored values into the fields.
        NastrTextBox(J)

met999:
        Me.Show()

    End Sub
    ''' <summary>
    ''' Fills the fields for segment iii. Coordinates with magnitude up to 0.001 and lengths or
    ''' radius up to 0.001 are left blank, so unset zeros show as empty fields. TextBox26 gets the
    ''' segment length, and TextBox35 gets 180 - Alfa as angle text, or blank when Alfa is exactly
    ''' 0.
    ''' </summary>
    Private Sub NastrTextBox(ByVal iii)
        Frame2.Enabled = True
        TextBox5.Text = "" : TextBox6.Text = "" : TextBox7.Text = "" : TextBox8.Text = ""
        TextBox1.Text = "" : TextBox2.Text = "" : TextBox3.Text = ""

        Dim Z As Object
        Z = Sqrt((KoordXc(iii) - KoordX(iii)) ^ 2 + (KoordYc(iii) - KoordY(iii)) ^ 2)

        If Math.Abs(KoordXc(iii)) > 0.001 Then TextBox5.Text = KoordXc(iii)
        If Math.Abs(KoordYc(iii)) > 0.001 Then TextBox6.Text = KoordYc(iii)
        If Math.Abs(KoordX(iii)) > 0.001 Then TextBox7.Text = KoordX(iii)
        If Math.Abs(KoordY(iii)) > 0.001 Then TextBox8.Text = KoordY(iii)

        If LL1(iii) > 0.001 Then TextBox1.Text = String.Format("{0:0.00}", LL1(iii))
        If LL2(iii) > 0.001 Then TextBox2.Text = String.Format("{0:0.00}", LL2(iii))
        If Radius(iii) > 0.001 Then TextBox3.Text = String.Format("{0:0.00}", Radius(iii))

        TextBox26.Text = String.Format("{0:n2}", Z)

        If Alfa(iii) = 0 Then
            TextBox35.Text = ""
        Else
            Fi = 180 - Alfa(iii)
            Call Ygol_str(Fi, StrokU)
            TextBox35.Text = StrokU
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call Udalenie()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call Vstavka()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' A filled start X field means the current segment already has coordinates, so the user
        ' must confirm before replacing them.
        If TextBox5.Text <> "" Then
            Dim VV As Object
            VV = MsgBox("Координаты участка заданы" + vbCrLf + "Хотите изменить?", MsgBoxStyle.YesNo, "ИНЖКАД")

            If VV <> MsgBoxResult.Yes Then Exit Sub
        End If

        ' Errors raised while picking points, such as a cancelled pick, end here without changing
        ' anything else.
        On Error GoTo met1
        Call KoordXY(N_tec)
met1:

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click  ' Сохранение
        ' Stores the fields into segment N_tec, then reloads everything from what writeDor just
        ' saved.
        N_tec = Val(ComboBox1.Text) + 1

        LL1(N_tec) = Val(TextBox1.Text)
        LL2(N_tec) = Val(TextBox2.Text)
        Radius(N_tec) = Val(TextBox3.Text)
        Uchirenie(N_tec) = Val(ComboBox2.Text)
        Call writeDor()
        Call readDor()
    End Sub

    Private Sub me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Settings and surface must be loaded before the drawing is opened and the segment data is
        ' read.
        Call Nastr.Nastroyka()
        Call Server.Load_Surface()

        ' These show the global station values as they stand at load.
        TextBox9.Text = Npic
        TextBox10.Text = Rast
        TextBox13.Text = ChagPic
        TextBox14.Text = Mas_type

        Call OpenPodDwg()

        ' Records the entity count of the freshly opened drawing's model space.
        Nnn_b = ThisDrawing.ModelSpace.Count
        Nnn = ThisDrawing.ModelSpace.Count
        Me.Text = "План дороги  " + Names

        'Ширина необустраиваемой обочины
        ComboBox2.Items.Add(0)
        Dim j As Integer
        For j = 1 To 32
            ComboBox2.Items.Add(0.3 + j * 0.1)
        Next j

        ' Removes axis and curve-variant entities left from earlier work, so readDor and the
        ' drawing steps start from a clean model space.
        Call Vosstan()
        Call Sloi_Active("PlanOsi")
        Call readDor()
        ' The fields must be filled after readDor, otherwise they would show stale arrays.
        Call NastrTextBox(1)

        ComboBox1.Items.Clear()
        ComboBox1.Text = "0 - 1"
        ComboBox2.Text = CType(Uchirenie(1), String)

        Dim i As Integer
        For i = 1 To N_tras
            ' Str gives a leading space for positive numbers, for example " 0 -  1"; Val skips
            ' blanks and stops at "-", so the index still parses correctly.
            ComboBox1.Items.Add(Str(i - 1) + " - " + Str(i))
        Next i

    End Sub
    '--------------------------------Ведомости---------------------------------
    Private Sub Vedomosti(ByVal Ntabl)
        ' Writes the route tables: the vertex coordinate table, the angle table and the curve
        ' elements table, each under its own header block. When Ntabl is 3 only the third is
        ' built, and Vert_x/Vert_y keep whatever values they last had in this form instance.
        Dim N, J As Integer, mp As Double
        Dim i As Object
        Dim n_kil As Integer
        Dim l1, d As Double
        n_kil = 0

        If Ntabl = 3 Then GoTo met5

        '----------Ведомости элементов кривых в плане-------------
        mp = 0
        ' The field origin is used only when the first two tables are built.
        Vert_x = Val(TextBox15.Text)
        Vert_y = Val(TextBox16.Text)

        Dim KZZ As Object
        ' Columns of the coordinate table start 0.6 to the right of the table origin.
        KZZ = Vert_x + 0.6

        Kz(1) = KZZ + 0.0
        Kz(2) = KZZ + 10.4
        Kz(3) = KZZ + 41.3
        Kz(4) = KZZ + 68.1
        Kz(5) = KZZ + 94.2
        Kz(6) = KZZ + 119.7
        Kz(7) = KZZ + 146.6
        Kz(8) = KZZ + 172.5
        Kz(9) = KZZ + 199.1

        For N = 1 To 9 : VedK(N) = " " : Next N

        '---------------нижний три абзаца ведомости-----------------
        Stroka = Disk + "\Dorogi\bas\" + Ru + "\VedK.dwg"
        tw1(0) = Vert_x
        tw1(1) = Vert_y
        Dim Cell As Object
        ' Inserts the header block from the file at the origin as a single 1x1 array, and tw1 then
        ' serves as the row cursor for Put_VedK.
        Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        Npic = Val(TextBox9.Text) : Rast = Val(TextBox10.Text) : ChagPic = Val(TextBox13.Text)
        J = Npic : d = Rast
        l1 = Npic * 100 + Rast

        ' First row: route start, using the start point of segment 1.
        VedK(2) = " " + Ntr : VedK(3) = "  Начало " : VedK(4) = "трассы "
        VedK(5) = String.Format("{0:n2}", KoordXc(1)) : VedK(6) = String.Format("{0:n2}", KoordYc(1))
        Call Put_VedK(1)
        ' For each vertex N this writes three rows: the end of segment N, the vertex point Xp/Yp,
        ' and the start of segment N+1. Only the third row ends with the doubled border
        ' (Put_VedK(1)).
        For N = 1 To N_tras - 1
            For J = 1 To 9 : VedK(J) = " " : Next J

            VedK(2) = Nkk(N) + "+" + NkkP(N)
            VedK(3) = String.Format("{0:n2}", KoordX(N))
            VedK(4) = String.Format("{0:n2}", KoordY(N))
            Call Put_VedK(0)

            For J = 1 To 9 : VedK(J) = " " : Next J

            VedK(1) = " " + String.Format("{0:n0}", N)
            VedK(2) = Vug(N) + "+" + VugP(N)
            VedK(5) = String.Format("{0:n2}", Xp(N))
            VedK(6) = String.Format("{0:n2}", Yp(N))
            Call Put_VedK(0)
            For J = 1 To 9 : VedK(J) = "" : Next J
            VedK(2) = Kkk(N) + "+" + KkkP(N)
            VedK(7) = String.Format("{0:n2}", KoordXc(N + 1))
            VedK(8) = String.Format("{0:n2}", KoordYc(N + 1))
            Call Put_VedK(1)
            For J = 1 To 9 : VedK(J) = " " : Next J
        Next N
        VedPk(2) = Ktr
        ' Last row: route end, using the end point of the last segment.
        VedK(2) = " " + Ktr : VedK(3) = "  Конец " : VedK(4) = "трассы "
        VedK(5) = String.Format("{0:n2}", KoordX(N_tras))
        VedK(6) = String.Format("{0:n2}", KoordY(N_tras))
        Call Put_VedK(1)

        ' Объявляем ведомость углов поворота .......................................
        Vert_y = tw1(1) - 100.0

        KZZ = Vert_x + 0.6

        Kz(1) = KZZ + 0.0
        Kz(2) = KZZ + 10.6
        Kz(3) = KZZ + 25.7
        Kz(4) = KZZ + 40.65
        Kz(5) = KZZ + 55.1
        Kz(6) = KZZ + 79.8
        Kz(7) = KZZ + 102.5
        Kz(8) = KZZ + 116.6
        Kz(9) = KZZ + 133.7
        Kz(10) = KZZ + 150.8
        Kz(11) = KZZ + 168.0
        Kz(12) = KZZ + 185.0
        Kz(13) = KZZ + 202.2
        Kz(14) = KZZ + 215.9
        Kz(15) = KZZ + 230.1
        Kz(16) = KZZ + 244.0
        Kz(17) = KZZ + 257.3
        Kz(18) = KZZ + 280.0
        Kz(19) = KZZ + 309.9

        For N = 1 To 19 : VedU(N) = " " : Next N

        '---------------нижний 4 абзаца ведомости-----------------
        Stroka = Disk + "\Dorogi\bas\" + Ru + "\VedU.dwg"
        tw1(0) = Vert_x
        tw1(1) = Vert_y

        Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        ' Start station in metres is Rast + Npic*Pas. Example: Npic 12, Rast 35, Pas 100 gives l1
        ' = 1235, so Int(1.235 + 0.001) + 1 = km 2. The 0.001 absorbs rounding just below a whole
        ' kilometre.
        J = Npic : d = Rast : l1 = Rast + Npic * Pas

        i = 1
        n_kil = CInt(Int(l1 / 1000 + 0.001) + 1)       ' Километр
        VedU(2) = " " + String.Format("{0:n0}", n_kil)
        VedU(3) = String.Format("{0:n0}", J) ' пикет
        VedU(4) = String.Format("{0:n2}", d)
        VedU(5) = " Начало " : VedU(6) = "трассы "
        Call Put_VedU(1)
        l1 = Rast + Npic * Pas
        For N = 1 To N_tras - 1
            For J = 1 To 19 : VedU(J) = " " : Next J
            ' Running chainage adds the straight, both transition lengths and the arc of each
            ' vertex in turn.
            l1 = l1 + LLotr(N) + LL1(N) + LLokr(N) + LL2(N)

            ' Straight length from the previous vertex point, or from the route start for the
            ' first vertex.
            If N > 1 Then mp = Sqrt((Yp(N - 1) - Yp(N)) ^ 2 + (Xp(N - 1) - Xp(N)) ^ 2) Else mp = Sqrt((KoordYc(N) - Yp(N)) ^ 2 + (KoordXc(N) - Xp(N)) ^ 2)

            ' Kilometre taken from the vertex station texts. Example: Vug "23", VugP "40.5", Pas
            ' 100 gives 2340.5 m and Int(2.3405 + 1) = 3.
            n_kil = CInt(Int((Val(Vug(N)) * Pas + Val(VugP(N))) / 1000 + 1))

            VedU(2) = "  " + String.Format("{0:n0}", n_kil)
            VedU(3) = " " + Vug(N) : VedU(4) = VugP(N)

            VedU(17) = String.Format("{0:n2}", mp)
            VedU(18) = String.Format("{0:n2}", LLotr(N))
            Call Put_VedU(0)

            For J = 1 To 19 : VedU(J) = " " : Next J

            VedU(1) = "  " + String.Format("{0:n0}", N)
            VedU(13) = Nkk(N) : VedU(14) = NkkP(N) : VedU(15) = Kkk(N) : VedU(16) = KkkP(N)
            Fi = Alfa(N)
            Call Ygol_str(Fi, StrokU)

            ' The turn direction picks the column: Napr 1 fills column 6, Napr 2 fills column 5,
            ' and any other value leaves both blank.
            If Napr(N) = 1 Then VedU(6) = StrokU
            If Napr(N) = 2 Then VedU(5) = StrokU
            ' Distance from the vertex point to the end of segment N goes in column 8, and column
            ' 12 is twice that distance minus LLokr.
            mp = Sqrt((KoordY(N) - Yp(N)) ^ 2 + (KoordX(N) - Xp(N)) ^ 2)
            VedU(7) = String.Format("{0:n0}", Radius(N))
            VedU(8) = String.Format("{0:n2}", mp)

            VedU(12) = String.Format("{0:n2}", 2 * mp - LLokr(N))

            ' Distance from the Xokr/Yokr point to the vertex, less the radius.
            mp = Sqrt((Yokr(N) - Yp(N)) ^ 2 + (Xokr(N) - Xp(N)) ^ 2) - Radius(N)
            VedU(9) = String.Format("{0:n2}", mp)
            VedU(10) = String.Format("{0:n2}", LLokr(N))
            VedU(11) = " 0"

            Call Put_VedU(1)
        Next N

        For J = 1 To 16 : VedU(J) = " " : Next J
        ' Closing station. Example: l1 = 2347.25, Pas 100 gives picket J = 23 and remainder d =
        ' 47.25.
        l1 = l1 + LLotr(N_tras)
        n_kil = CInt(Int(l1 / 1000 + 0.001) + 1)       ' Километр
        J = CInt(Int(l1 / Pas + 0.001))              ' Пикет
        d = l1 - J * Pas                                  ' Метр

        VedU(2) = " " + String.Format("{0:n2}", n_kil)
        VedU(3) = String.Format("{0:n2}", J) : VedU(4) = String.Format("{0:n2}", d)

        VedU(5) = "  Конец " : VedU(6) = "трассы "

        ' The final straight runs from the last vertex point to the end of the last segment.
        mp = Sqrt((KoordY(N_tras) - Yp(N_tras - 1)) ^ 2 + (KoordX(N_tras) - Xp(N_tras - 1)) ^ 2)

        VedU(17) = String.Format("{0:n2}", mp)
        VedU(18) = String.Format("{0:n2}", LLotr(N_tras))

        Call Put_VedU(1)

        Vert_y = tw1(1) - 100.0

met5:
        '----------Ведомость отдельных точек трассы-------------

        Dim Prlin, Prcpir, Prtop, Prdomer, PrZdomer, PrBysector, PrSzamen As Double

        Prlin = 0 : Prcpir = 0 : Prtop = 0 : Prdomer = 0 : PrZdomer = 0 : PrBysector = 0 : PrSzamen = 0
        ' Columns of the curve table start 2.5 from the origin.
        KZZ = Vert_x + 2.5

        Kz(1) = KZZ + 0.0
        Kz(2) = KZZ + 10.6
        Kz(3) = KZZ + 23.8
        Kz(4) = KZZ + 36.8
        Kz(5) = KZZ + 65.6
        Kz(6) = KZZ + 94.7
        Kz(7) = KZZ + 110.4
        Kz(8) = KZZ + 131.7
        Kz(9) = KZZ + 152.7
        Kz(10) = KZZ + 173.5
        Kz(11) = KZZ + 194.5
        Kz(12) = KZZ + 223.3
        Kz(13) = KZZ + 252.2
        Kz(14) = KZZ + 273.5
        Kz(15) = KZZ + 294.2
        Kz(16) = KZZ + 315.0
        Kz(17) = KZZ + 336.0
        Kz(18) = KZZ + 357.2
        Kz(19) = KZZ + 378.1
        Kz(20) = KZZ + 399.3
        Kz(21) = KZZ + 419.9
        Kz(22) = KZZ + 433.8
        Kz(23) = KZZ + 446.5
        Kz(24) = KZZ + 459.3
        Kz(25) = KZZ + 472.6
        Kz(26) = KZZ + 485.8
        Kz(27) = KZZ + 498.9
        Kz(28) = KZZ + 511.8
        Kz(29) = KZZ + 525.6
        Kz(30) = KZZ + 546.8
        Kz(31) = KZZ + 567.3

        n_kil = 0

        For J = 1 To 31 : VedPk(J) = "" : Next J

        '---------------нижний три абзаца ведомости-----------------
        Stroka = Disk + "\Dorogi\bas\" + Ru + "\VedPK.dwg"
        tw1(0) = Vert_x
        tw1(1) = Vert_y

        ' This header is placed 100 below the angle table, or at Vert_y unchanged when Ntabl is 3.
        Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        J = Npic : d = Rast : l1 = Rast + Npic * Pas

        VedPk(2) = "  " + String.Format("{0:n0}", J)
        VedPk(3) = String.Format("{0:n2}", d)
        VedPk(4) = "  Начало "
        VedPk(5) = "трассы "
        Call Put_VedPK(1, 1)

        n_kil = 0

        ' Each vertex first gets an in-between line (mode 5) carrying the preceding straight and
        ' LLotr, then its main row. Both values are also added to the running totals.
        For N = 1 To N_tras - 1

            For J = 1 To 31 : VedPk(J) = "" : VedPk_d(J) = "" : Next J


            ' For the first vertex the straight is measured from the route start; after that it
            ' runs between consecutive vertex points.
            If N = 1 Then
                KZZ = Sqrt((KoordYc(N) - Yp(N)) ^ 2 + (KoordXc(N) - Xp(N)) ^ 2)
            ElseIf N = N_tras Then
                KZZ = Sqrt((KoordY(N) - Yp(N - 1)) ^ 2 + (KoordX(N) - Xp(N - 1)) ^ 2)
            Else
                KZZ = Sqrt((Yp(N - 1) - Yp(N)) ^ 2 + (Xp(N - 1) - Xp(N)) ^ 2)
            End If

            VedPk(29) = String.Format("{0:n2}", KZZ)
            PrSzamen = PrSzamen + KZZ
            VedPk(30) = String.Format("{0:n2}", LLotr(N))
            Prcpir = Prcpir + LLotr(N)

            Call Put_VedPK(5, 1)
            VedPk(29) = "" : VedPk(30) = ""

            VedPk(1) = "  " + String.Format("{0:n2}", N)

            VedPk(2) = Vug(N) : VedPk(3) = VugP(N)
            Fi = Alfa(N)
            Call Ygol_str(Fi, StrokU)

            If Napr(N) = 1 Then VedPk(5) = " " + StrokU
            If Napr(N) = 2 Then VedPk(4) = " " + StrokU

            VedPk(6) = String.Format("{0:n2}", Radius(N))
            VedPk(7) = String.Format("{0:n2}", KT1(N))
            ' A second tangent value is stored only for an asymmetric curve, which makes Put_VedPK
            ' stack the two values.
            If LL1(N) <> LL2(N) Then VedPk_d(7) = String.Format("{0:n2}", KT2(N))
            Prtop = Prtop + KT1(N) + KT2(N)

            ' Arcs shorter than 0.2 leave the arc, Domer and Bisekt columns empty.
            If LLokr(N) < 0.2 Then GoTo met4

            VedPk(8) = String.Format("{0:n2}", LLokr(N))
            VedPk(16) = String.Format("{0:n2}", LLokr(N))
            VedPk(9) = String.Format("{0:n2}", Domer(N))
            VedPk(10) = String.Format("{0:n2}", Bisekt(N))
met4:
            ' With no transitions the angle columns 11 and 12 are skipped, but the later columns
            ' are still filled.
            If LL1(N) + LL2(N) < 0.01 Then GoTo met3

            Fi = bt1(N)
            Call Ygol_str(Fi, StrokU)
            VedPk(11) = " " + StrokU

            If bt2(N) <> bt1(N) Then
                Fi = bt2(N)
                Call Ygol_str(Fi, StrokU)
                VedPk_d(11) = " " + StrokU
            End If

            If LLokr(N) < 0.2 Then GoTo met3
            ' Column 12 holds the turn angle left over after both transition angles are taken
            ' away.
            Fi = Alfa(N) - (bt1(N) + bt2(N))
            Call Ygol_str(Fi, StrokU)
            VedPk(12) = " " + StrokU

met3:

            If Dt1(N) > 0.01 Then VedPk(13) = String.Format("{0:n2}", Dt1(N))
            If Dt2(N) > 0.01 Then VedPk_d(13) = String.Format("{0:n2}", Dt2(N))
            Prdomer = Prdomer + Dt1(N) + Dt2(N)
            If p1(N) > 0.001 Then VedPk(14) = String.Format("{0:n2}", p1(N))
            If p2(N) > 0.001 Then VedPk_d(14) = String.Format("{0:n2}", p2(N))

            If LL1(N) > 0.001 Then VedPk(15) = String.Format("{0:n2}", LL1(N))
            If LL2(N) > 0.001 Then VedPk_d(15) = String.Format("{0:n2}", LL2(N))
            ' The second line of column 16 holds the arc plus the first transition.
            If LL1(N) > 0.001 Then VedPk_d(16) = String.Format("{0:n2}", LL1(N) + LLokr(N))

            KZZ = LLokr(N) + LL1(N) + LL2(N)
            ' In a single-line If, both statements after Then are conditional, so Prlin only grows
            ' when the row has a curve length.
            If KZZ > 0.001 Then VedPk(17) = String.Format("{0:n2}", KZZ) : Prlin = Prlin + KZZ

            VedPk(18) = String.Format("{0:n2}", KT1(N) + Dt1(N))
            VedPk_d(18) = String.Format("{0:n2}", KT2(N) + Dt2(N))
            PrZdomer = PrZdomer + KT1(N) + KT2(N) + Dt1(N) + Dt2(N)

            VedPk(19) = String.Format("{0:n2}", Domer(N))
            PrBysector = PrBysector + Domer(N)
            ' mp is not reassigned in this table, so it still holds the last value set earlier in
            ' the method.
            If mp + p1(N) + p2(N) > 0.001 Then VedPk(20) = String.Format("{0:n2}", Bisekt(N))

            VedPk(21) = Nkk(N) : VedPk(22) = NkkP(N)
            VedPk(23) = Nko(N) : VedPk(24) = NkoP(N)
            VedPk(25) = Kko(N) : VedPk(26) = KkoP(N)
            VedPk(27) = " " + Kkk(N) : VedPk(28) = KkkP(N)
            Call Put_VedPK(1, 1)

        Next N
        '-----------Итоги ведомости--------

        For J = 1 To 31
            VedPk(J) = "" : VedPk_d(J) = ""
        Next J

        ' Closing rows: the end straight as a mode-5 line, then the route-end row.
        VedPk(2) = Ktr
        VedPk(4) = "  Конец " : VedPk(5) = "трассы "

        mp = Sqrt((KoordY(N_tras) - Yp(N_tras - 1)) ^ 2 + (KoordX(N_tras) - Xp(N_tras - 1)) ^ 2)
        VedPk(29) = String.Format("{0:n2}", mp) : PrSzamen = PrSzamen + mp
        VedPk(30) = String.Format("{0:n2}", LLotr(N_tras)) : Prcpir = Prcpir + LLotr(N_tras)

        Call Put_VedPK(5, 1)
        Call Put_VedPK(1, 1)

        For J = 1 To 31
            VedPk(J) = ""
        Next J
        ' The totals row; mode 6 prints cells 1 to 30 and then the three formula lines, which use
        ' cell 31.
        VedPk(4) = "  ИТОГО "
        VedPk(7) = String.Format("{0:n0}", Prtop)
        VedPk(13) = String.Format("{0:n2}", Prdomer)
        VedPk(17) = String.Format("{0:n2}", Prlin)
        VedPk(18) = String.Format("{0:n2}", PrZdomer)
        VedPk(19) = String.Format("{0:n2}", PrBysector)
        VedPk(29) = String.Format("{0:n2}", PrSzamen)
        VedPk(30) = String.Format("{0:n2}", Prcpir)
        VedPk(31) = String.Format("{0:n2}", Prcpir + Prlin)
        Call Put_VedPK(6, 1)

    End Sub

    ''' <summary>
    ''' Writes one row of VedK cells under a row block, using Forma4_niz_1 when nn is 0 and
    ''' Forma4_niz otherwise. Cells 22 and 23 go 2 units down and cells 1 to 21 go 4 further down. A
    ''' 260-unit rule is drawn when nn equals N_tras.
    ''' </summary>
    Private Sub Put_Forma4(ByVal nn)
        Dim i As Object

        If nn = 0 Then
            Stroka = Disk + "\Dorogi\bas\" + Ru + "\Forma4_niz_1.dwg"
            Dim Cell As Object
            Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        Else
            Stroka = Disk + "\Dorogi\bas\" + Ru + "\Forma4_niz.dwg"
            Dim Cell As Object
            Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        End If


        'угол
        tw1(1) = tw1(1) - 2
        tw1(0) = Kz(22)
        Dim Text As AcadText
        If VedK(22) <> "" Then Text = ThisDrawing.ModelSpace.AddText(VedK(22), tw1, 2.1)
        tw1(0) = Kz(23)
        If VedK(23) <> "" Then Text = ThisDrawing.ModelSpace.AddText(VedK(23), tw1, 2.1)

        tw1(1) = tw1(1) - 4
        For i = 1 To 21
            tw1(0) = Kz(i)
            If VedK(i) <> "" Then Text = ThisDrawing.ModelSpace.AddText(VedK(i), tw1, 2.1)

        Next i

        '---------------нижний три абзаца ведомости-----------------
        tw1(0) = Vert_x
        tw1(1) = tw1(1)
        tw1(1) = tw1(1) - 2
        '________________
        'Вывод на чертеж
        If nn = N_tras Then
            tw2(0) = tw1(0) + 260
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        End If
    End Sub


    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' The label "N_tras-1 - N_tras" names the last entry, and nothing is redrawn for it.
        N_tec = Val(ComboBox1.Text) + 1
        If N_tec = N_tras Then Exit Sub
        LL1(N_tec) = Val(TextBox1.Text)
        LL2(N_tec) = Val(TextBox2.Text)
        Radius(N_tec) = Val(TextBox3.Text)
        ModSP = ThisDrawing.ModelSpace

        ' Removes every PlanOsi entity before the segment lines are drawn again.
        For Each El In ModSP
            If El.Layer = "PlanOsi" Then
                El.Delete()
            End If
        Next El

        Call RisOci_Otrezki()

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Reopens the base drawing before anything is stored or drawn.
        Call OpenPodDwg()
        N_tec = Val(ComboBox1.Text) + 1
        If N_tec = N_tras Then Exit Sub
        LL1(N_tec) = Val(TextBox1.Text)
        LL2(N_tec) = Val(TextBox2.Text)
        Radius(N_tec) = Val(TextBox3.Text)
        Uchirenie(N_tec) = Val(ComboBox2.Text)

        ' The layer gets red, and Color/Color_Gen hold blue and green when ClearChert_Layer and
        ' RisOci run.
        Color.SetRGB(250, 0, 0)
        Call Sloi_Active("PlanOsi")
        layerObj.TrueColor = Color
        Color.SetRGB(0, 0, 250)
        Color_Gen.SetRGB(0, 250, 0)
        Call ClearChert_Layer("PlanOsi")
        Call RisOci()

    End Sub

    ''' <summary>
    ''' Rebuilds the plan drawing from scratch: it empties the model space of the named plan file,
    ''' saves and reloads the data, draws the axis, then prepares with Pas = 100 and draws the
    ''' segment lines.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        Dim El, ModSP As Object

        Call OpenNamesDwg("_PlanTrass.dwg")

        ModSP = ThisDrawing.ModelSpace

        ' Deletes every entity in that drawing's model space, not only one layer.
        For Each El In ModSP
            El.Delete()
        Next El

        Call writeDor()
        Call readDor()

        Color.SetRGB(250, 0, 0)
        Color_Gen.SetRGB(250, 0, 0)
        Call RisOci()


        ' Pas must be set before Podgot uses it.
        Pas = 100.0

        Call Podgot(1)
        Call RisOci_Otrezki()
        tw1(0) = KoordXc(1)
        tw1(1) = KoordYc(1)
        tw2(0) = KoordXc(N_tras)
        tw2(1) = KoordYc(N_tras)
        Stroka = "_zoom _Window " + String.Format("{0:n0}", tw1(0)) + "," + String.Format("{0:n0}", tw1(1)) + " " +
            String.Format("{0:n0}", tw2(0)) + "," + String.Format("{0:n0}", tw2(1)) + " "
        ThisDrawing.Application.ZoomAll()

    End Sub


    ''' <summary>
    ''' Saves the four station settings to the .pic file one per line, replacing its contents, and
    ''' then saves the current segment.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Npic = Val(TextBox9.Text)
        Rast = Val(TextBox10.Text)
        ChagPic = Val(TextBox13.Text)
        Mas_type = Val(TextBox14.Text)

        FileOpen(1, DirR + Names + ".pic", OpenMode.Output)
        PrintLine(1, Npic)
        PrintLine(1, Rast)
        PrintLine(1, ChagPic)
        PrintLine(1, Mas_type)
        FileClose(1)
        ' The negative distance is normalised only in memory, after the file is written. Example:
        ' Rast -20, Npic 5 becomes Rast 80, Npic 4, while the file keeps -20.
        If Rast < 0 Then Rast = Rast + 100 : Npic = Npic - 1

        N_tec = Val(ComboBox1.Text) + 1
        LL1(N_tec) = Val(TextBox1.Text)
        LL2(N_tec) = Val(TextBox2.Text)
        Radius(N_tec) = Val(TextBox3.Text)
        Uchirenie(N_tec) = Val(ComboBox2.Text)
        Call writeDor()
        Call readDor()
    End Sub
    '________________________________________________________________________________________
    Private Sub Vosstan()
        Dim El, ModSP As Object

        ModSP = ThisDrawing.ModelSpace

        For Each El In ModSP
            Stroka = El.Layer
            If Stroka = "PlanOsi" Then El.Delete()
        Next El
        For Each El In ModSP
            Stroka = El.Layer
            If Stroka = "R1" Or Stroka = "R2" Or Stroka = "R3" Or Stroka = "R4" Or Stroka = "R5" Or Stroka = "Tran" Then
                El.Delete()
            End If
        Next El

    End Sub 'Востановление исходного состояния участка
    ''' <summary>
    ''' Draws up to five curve variants for the current segment, one per layer R1 to R5, each in its
    ''' own colour. Radii come from Text1 to Text5, and a value of 0 or less skips that variant.
    ''' Afterwards Radius(N_tec) holds the Text5 value.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click 'Рисуем элементы
        Dim N As Integer
        Dim Str1 As String

        Str1 = "" : N = 0


        ' Takes the text before "-" as the segment number.
        Str1 = ComboBox1.Text : N = InStr(Str1, "-")
        Str1 = Mid(Str1, 1, N - 1)
        Call Vosstan()

        N_tec = Val(Str1) + 1
        If N_tec = N_tras Then Exit Sub
        Call RisOci_Otrezki()

        LL1(N_tec) = Val(TextBox1.Text)
        LL2(N_tec) = Val(TextBox2.Text)
        Radius(N_tec) = Val(Text1.Text)
        Call Sloi_Active("R1")
        Color.SetRGB(255, 0, 0)
        layerObj.TrueColor = Color
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040

        If Radius(N_tec) > 0 Then Call RisKlot(N_tec)

        Radius(N_tec) = Val(Text2.Text)
        Call Sloi_Active("R2")
        Color.SetRGB(0, 0, 255)
        layerObj.TrueColor = Color
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        If Radius(N_tec) > 0 Then Call RisKlot(N_tec)

        Radius(N_tec) = Val(Text3.Text)
        Call Sloi_Active("R3")
        Color.SetRGB(0, 255, 0)
        layerObj.TrueColor = Color
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        If Radius(N_tec) > 0 Then Call RisKlot(N_tec)

        Radius(N_tec) = Val(Text4.Text)
        Call Sloi_Active("R4")
        Color.SetRGB(255, 0, 255)
        layerObj.TrueColor = Color
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        If Radius(N_tec) > 0 Then Call RisKlot(N_tec)

        Radius(N_tec) = Val(Text5.Text)
        Call Sloi_Active("R5")
        Color.SetRGB(255, 255, 0)
        layerObj.TrueColor = Color
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        If Radius(N_tec) > 0 Then Call RisKlot(N_tec)
        ThisDrawing.Application.ZoomAll()

    End Sub

    ''' <summary>
    ''' Builds the tables in the named report drawing, after clearing its vedomosti layer and
    ''' setting black as that layer's colour.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        'Ведомости --------------------------------------
        Call OpenNamesDwg("_vedomosti.dwg")
        Call ClearChert_Layer("vedomosti")
        Color.SetRGB(0, 0, 0) : Call Sloi_Active("vedomosti")
        layerObj.TrueColor = Color
        ' Podgot(0) runs with a 100-metre picket step, which Vedomosti's station arithmetic also
        ' uses.
        Pas = 100.0
        Call Podgot(0)
        Call Vedomosti(1)

        ThisDrawing.Application.ZoomAll()

    End Sub

    ''' <summary>
    ''' Writes one coordinate-table row 6 units below the cursor, then a border block 2 further
    ''' down, so each row takes 8 units. With nn = 1 a second border 0.3 lower gives a doubled line,
    ''' and the cursor is restored so the spacing stays the same.
    ''' </summary>
    Private Sub Put_VedK(ByVal nn)
        tw1(0) = Vert_x : tw1(1) = tw1(1) - 6
        Dim i As Object
        For i = 1 To 9
            tw1(0) = Kz(i)
            If VedK(i) <> "" Then
                Dim Text As AcadText = ThisDrawing.ModelSpace.AddText(VedK(i), tw1, 2.1)
            End If

        Next i
        tw1(0) = Vert_x : tw1(1) = tw1(1) - 2
        Stroka = Disk + "\Dorogi\bas\" + Ru + "\niz_VedK.dwg"
        Dim Cell As Object
        Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        If nn = 1 Then
            tw1(1) = tw1(1) - 0.3
            Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
            tw1(1) = tw1(1) + 0.3
        End If
    End Sub
    ''' <summary>
    ''' Same row layout as Put_VedK, applied to the 19 angle-table cells and the niz_VedU border
    ''' block.
    ''' </summary>
    Private Sub Put_VedU(ByVal nn)
        tw1(0) = Vert_x : tw1(1) = tw1(1) - 6
        Dim i As Object
        For i = 1 To 19
            tw1(0) = Kz(i)
            If VedU(i) <> "" Then
                Dim Text As AcadText = ThisDrawing.ModelSpace.AddText(VedU(i), tw1, 2.1)
            End If
        Next i
        tw1(0) = Vert_x : tw1(1) = tw1(1) - 2
        Stroka = Disk + "\Dorogi\bas\" + Ru + "\niz_VedU.dwg"
        Dim Cell As Object
        Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        If nn = 1 Then
            tw1(1) = tw1(1) - 0.3
            Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
            tw1(1) = tw1(1) + 0.3
        End If
    End Sub

    ''' <summary>
    ''' Writes curve-table rows. Mode 5 places only cells 29 and 30 one unit below the cursor and
    ''' does not advance it. Mode 6 prints the totals and the formula block. Any other mode writes a
    ''' normal row with optional stacked second values.
    ''' </summary>
    Private Sub Put_VedPK(ByVal nn, ByVal nn1)
        Dim i As Object
        Dim Text As AcadText

        If nn = 5 Then
            tw1(0) = Kz(29) : tw1(1) = tw1(1) - 1
            If VedPk(29) <> "" Then Text = ThisDrawing.ModelSpace.AddText(VedPk(29), tw1, 2.1)
            tw1(0) = Kz(30)
            If VedPk(30) <> "" Then Text = ThisDrawing.ModelSpace.AddText(VedPk(30), tw1, 2.1)
            tw1(1) = tw1(1) + 1
            Exit Sub
        End If

        tw1(0) = Vert_x : tw1(1) = tw1(1) - 6
        tw5(0) = 0.0 : tw5(1) = tw1(1) - 3


        If nn = 6 Then
            '-----------Итоги ведомости----------
            For i = 1 To 30
                tw1(0) = Kz(i)
                If VedPk(i) <> "" Then Text = ThisDrawing.ModelSpace.AddText(VedPk(i), tw1, 2.1)
            Next i
        Else
            For i = 1 To 6
                tw1(0) = Kz(i)
                If VedPk(i) <> "" Then Text = ThisDrawing.ModelSpace.AddText(VedPk(i), tw1, 2.1)
            Next i

            tw1(0) = Kz(7)
            tw5(0) = Kz(7)
            ' After the loop ends, i is 7, so the text written below is cell 7.
            If VedPk(7) = "" Then
            ElseIf VedPk_d(7) = "" Then
                Text = ThisDrawing.ModelSpace.AddText(VedPk(i), tw1, 2.1)
            ElseIf Math.Abs(VedPk(7) - VedPk_d(7)) < 0.01 Then
                Text = ThisDrawing.ModelSpace.AddText(VedPk(7), tw1, 2.1)
            Else
                ' When the two values differ, the first goes 2.5 above the row line and the second
                ' 1 below it.
                tw1(1) = tw1(1) + 2.5
                Text = ThisDrawing.ModelSpace.AddText(VedPk(7), tw1, 2.1)
                tw1(1) = tw1(1) - 2.5
                tw1(1) = tw1(1) - 1
                Text = ThisDrawing.ModelSpace.AddText(VedPk_d(7), tw1, 2.1)
                tw1(1) = tw1(1) + 1

            End If
            '--------------текст и значение таблицы в одной строке
            For i = 8 To 10
                tw1(0) = Kz(i)
                If VedPk(i) <> "" Then Text = ThisDrawing.ModelSpace.AddText(VedPk(i), tw1, 2.1)
            Next i

            For i = 11 To 20
                tw1(0) = Kz(i) : tw5(0) = Kz(i)
                If VedPk(i) = "" Then
                ElseIf VedPk_d(i) = "" Then
                    Text = ThisDrawing.ModelSpace.AddText(VedPk(i), tw1, 2.1)
                ElseIf VedPk(i) = VedPk_d(i) Then
                    Text = ThisDrawing.ModelSpace.AddText(VedPk(i), tw1, 2.1)
                Else
                    tw1(1) = tw1(1) + 2.5
                    Text = ThisDrawing.ModelSpace.AddText(VedPk(i), tw1, 2.1)
                    tw1(1) = tw1(1) - 2.5
                    tw1(1) = tw1(1) - 1
                    Text = ThisDrawing.ModelSpace.AddText(VedPk_d(i), tw1, 2.1)
                    tw1(1) = tw1(1) + 1
                End If
            Next i

            For i = 21 To 28
                tw1(0) = Kz(i)
                If VedPk(i) <> "" Then Text = ThisDrawing.ModelSpace.AddText(VedPk(i), tw1, 2.1)
            Next i

        End If
        tw1(0) = Vert_x : tw1(1) = tw1(1) - 2

        If nn <> 6 Then
            Stroka = Disk + "\Dorogi\bas\" + Ru + "\Niz_VedPk.dwg"
            Dim Cell As Object
            Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        Else
            Stroka = Disk + "\Dorogi\bas\" + Ru + "\Niz_VedPk_1.dwg"
            Dim Cell As Object
            Cell = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
            'Вставка формулы в нижний блок
            tw1(0) = 300.0 : tw1(1) = tw1(1) - 15
            Stroka = VedPk(29) + " - " + VedPk(19) + " = " + VedPk(31)
            Text = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.1)
            tw1(1) = tw1(1) - 7.5
            Stroka = VedPk(18) + " - " + VedPk(17) + " = " + VedPk(19)
            Text = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.1)
            tw1(1) = tw1(1) - 7.5
            Stroka = VedPk(17) + " + " + VedPk(30) + " = " + VedPk(31)
            Text = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.1)

        End If
    End Sub
    '-------------------------------------------Таблица прямых вставок криввых !!!!
    Private Sub Udalenie()
        Dim V, N As Integer
        Dim R As Object
        V = Val(ComboBox1.Text)                                       'N - номер участка

        If V <= 1 Then Exit Sub

        R = MsgBox("Удаляется участок " + CType(V, String) + " - " + CType(V + 1, String), MsgBoxStyle.YesNo, "ИНЖКАД")
        If R <> MsgBoxResult.Yes Then Exit Sub                  ' Участок не удаляется

        V = V + 1
        N_tras = N_tras - 1
        LL1(V - 1) = 0.0 : LL2(V - 1) = 0.0 : Radius(V - 1) = 0.0

        If V <= N_tras + 1 Then
            ' When the loop runs it leaves N at N_tras + 1, the former last slot, which the lines
            ' below clear.
            For N = V To N_tras
                KoordXc(N) = KoordXc(N + 1) : KoordYc(N) = KoordYc(N + 1)
                KoordX(N) = KoordX(N + 1) : KoordY(N) = KoordY(N + 1)
                LL1(N) = LL1(N + 1) : LL2(N) = LL2(N + 1)
                Radius(N) = Radius(N + 1)
            Next N
        End If
        KoordXc(N) = 0.0 : KoordYc(N) = 0.0 : KoordX(N) = 0.0 : KoordY(N) = 0.0
        LL1(N) = 0.0 : LL2(N) = 0.0 : Radius(N) = 0.0
        ComboBox1.Items.Clear()
        For N = 1 To N_tras
            ComboBox1.Items.Add(CType(N - 1, String) + " - " + CType(N, String))

        Next N

        ' The selection resets to the first segment, while the fields keep what they showed.
        ComboBox1.Text = "0 - 1"

    End Sub '   Удаление прямой

    ''' <summary>
    ''' Inserts a new segment after the selected one, at index V+1, once its points are picked; the
    ''' selected segment's curve inputs are zeroed. Example: for label "2 - 3" entries from index 4
    ''' shift up one place and the new segment goes in at index 4.
    ''' </summary>
    Private Sub Vstavka()
        Dim V, N As Integer
        Dim R As Object
        V = Val(ComboBox1.Text)                                       'N - номер участка

        R = MsgBox("Вставка участка после участка " + CType(V, String) + " - " + CType(V + 1, String), MsgBoxStyle.YesNo, "ИНЖКАД")
        If R <> MsgBoxResult.Yes Then Exit Sub

        N_tras = N_tras + 1

        V = V + 1
        LL1(V) = 0.0 : LL2(V) = 0.0 : Radius(V) = 0.0
        If V < N_tras Then
            For N = N_tras To V + 2 Step -1
                KoordXc(N) = KoordXc(N - 1) : KoordYc(N) = KoordYc(N - 1)
                KoordX(N) = KoordX(N - 1) : KoordY(N) = KoordY(N - 1)
                LL1(N) = LL1(N - 1) : LL2(N) = LL2(N - 1)
                Radius(N) = Radius(N - 1)
            Next N

        End If

        ' KoordOk stays False if picking fails, errors out or a point is rejected, and then the
        ' shift is undone.
        On Error GoTo met1
        KoordOk = False
        Call KoordXY(V + 1)
met1:
        If Not KoordOk Then
            ' Moves the entries back down; the loop leaves N at N_tras, the slot that is then
            ' cleared.
            For N = V + 1 To N_tras - 1
                KoordXc(N) = KoordXc(N + 1) : KoordYc(N) = KoordYc(N + 1)
                KoordX(N) = KoordX(N + 1) : KoordY(N) = KoordY(N + 1)
                LL1(N) = LL1(N + 1) : LL2(N) = LL2(N + 1)
                Radius(N) = Radius(N + 1)
            Next N
            KoordXc(N) = 0.0 : KoordYc(N) = 0.0 : KoordX(N) = 0.0 : KoordY(N) = 0.0
            LL1(N) = 0.0 : LL2(N) = 0.0 : Radius(N) = 0.0
            N_tras = N_tras - 1
        End If

        ComboBox1.Items.Clear()
        For N = 1 To N_tras
            ComboBox1.Items.Add(CType(N - 1, String) + " - " + CType(N, String))

        Next N

        ' Restores the selection to the segment chosen before the insertion, replacing the label
        ' KoordXY set.
        ComboBox1.Text = CType(V - 1, String) + " - " + CType(V, String)
    End Sub '  Вставка прямой

    ''' <summary>
    ''' Asks for two points, checks each with Server.Klient_Land_Serv, and stores them as segment nu
    ''' with its curve inputs reset. When the returned value is zero, a message is shown and the
    ''' method exits without touching the arrays or KoordOk.
    ''' </summary>
    Private Sub KoordXY(ByVal nu)
        Dim l1 As Double
        Dim R

        T1 = 0 : T2 = 0
met111:
        ' An error while picking the first point branches back to that point's prompt.
        On Error GoTo met110
met110:

        Prompt = vbCrLf + "Укажите первую точку отрезка   :"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)

        ' A point exactly at the origin is treated as no point, and the prompt repeats.
        If T1(0) = 0 And T1(1) = 0 Then GoTo met111

        Dim X, Y As Double
        X = T1(0) : Y = T1(1)

        Call Server.Klient_Land_Serv(5558, X, Y, l1, l1)
        If l1 = 0 Then
            R = MsgBox("Точка игнорируется,лежит вне зоны триангуляции", MsgBoxStyle.Critical, "ИНЖКАД")
            Exit Sub
        End If
        On Error GoTo met112
met112:

        Prompt = vbCrLf + "Укажите вторую точку отрезка   :"
        ' The second pick rubber-bands from the first point.
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)

        X = T2(0) : Y = T2(1)

        Call Server.Klient_Land_Serv(5558, X, Y, l1, l1)
        If l1 = 0 Then
            R = MsgBox("Точка игнорируется,лежит вне зоны триангуляции", MsgBoxStyle.Critical, "ИНЖКАД")
            Exit Sub
        End If

        ' The cyan line is drawn before the origin check, so a re-prompt leaves it in place.
        lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
        lineLi.color = ACAD_COLOR.acCyan
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040

        If T2(0) = 0 And T2(1) = 0 Then GoTo met112

        KoordXc(nu) = T1(0)
        KoordYc(nu) = T1(1)
        KoordX(nu) = T2(0)
        KoordY(nu) = T2(1)
        ' New coordinates make any earlier curve inputs of this segment meaningless, so they are
        ' zeroed.
        LL1(nu) = 0.0 : LL2(nu) = 0.0 : Radius(nu) = 0.0
        KoordOk = True

        ComboBox1.Text = CType(nu - 1, String) + " - " + CType(nu, String)

        Call NastrTextBox(nu)
    End Sub

    ''' <summary>
    ''' Stores the typed coordinates into the current segment. CDbl raises an exception on an empty
    ''' field, so all four fields must be filled.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        KoordXc(N_tec) = CDbl(TextBox5.Text)
        KoordYc(N_tec) = CDbl(TextBox6.Text)
        KoordX(N_tec) = CDbl(TextBox7.Text)
        KoordY(N_tec) = CDbl(TextBox8.Text)

        ' Typing into the last entry appends a new segment and clears the fields for its input.
        If N_tec = N_tras Then
            N_tec = N_tec + 1
            N_tras = N_tras + 1
            ComboBox1.Items.Add(CType(N_tras - 1, String) + " - " + CType(N_tras, String))
            TextBox5.Text = "" : TextBox6.Text = "" : TextBox7.Text = "" : TextBox8.Text = ""
            TextBox1.Text = "" : TextBox2.Text = "" : TextBox3.Text = ""
        End If
        ComboBox1.Text = CType(N_tec - 1, String) + " - " + CType(N_tec, String)
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim J As Object
        J = InStr(ComboBox1.Text, "-")
        ' The current index is the label's first number plus one.
        N_tec = Int(Mid(ComboBox1.Text, 1, J - 1)) + 1
        Call NastrTextBox(N_tec)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Mirrors the first transition length into the second, so curves stay symmetric unless
        ' TextBox2 is edited afterwards.
        TextBox2.Text = TextBox1.Text
    End Sub

    Private Sub Frame7_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame7.Enter

    End Sub
End Class
