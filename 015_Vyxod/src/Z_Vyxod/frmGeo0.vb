' Builds a drawn borehole column from a point the user picks in the drawing. Load reads soil types
' from an XML list. Button1 picks the point, finds the nearest borehole and fills the first depth
' lists. The combo boxes then unlock in pairs, soil type then bottom depth, for up to six layers,
' writing into shared arrays such as nnGeo, NomCloy and NizCloy. Button2 reads those arrays and
' draws the groundwater line, then one hatched, framed rectangle per layer with its soil code in a
' circle.
Option Compare Text
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Runtime
Imports ZWCAD
Imports System.Math

Public Class frmGeo0
    ''' <summary>
    ''' Vertical offset equal to -B_minProf, added to elevations before scaling by 10, so the
    ''' column's y coordinates are measured from the profile base.
    ''' </summary>
    Private Dkah As Object
    ''' <summary>
    ''' Working depth in metres, always zero or negative, reused by every handler that builds a
    ''' depth list.
    ''' </summary>
    Private pod As Object
    Private dobax As Object

    Public ReadOnly Property ThisDrawing As ZcadDocument
        Get
            ThisDrawing = Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    ''' <summary>
    ''' Loads soil types into parallel 1-based arrays and fills the six soil-type lists; list
    ''' position k corresponds to array index k+1.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Nastroyka()
        Dkah = -B_minProf
        Dim ind As Object = 0
        Dim nodeList As Xml.XmlNodeList
        Dim Doc_Xml As New Xml.XmlDocument
        ' Without a resolver the XML loader does not fetch external resources such as DTDs while
        ' reading the normative file.
        Doc_Xml.XmlResolver = Nothing
        Doc_Xml.Load(Disk & "\san\BAS\" & ru & "\NormativXML\Имена_ИГС.xml")
        nodeList = Doc_Xml.DocumentElement.SelectNodes("Имена_ИГС")
        For Each Node As Xml.XmlNode In nodeList
            ' Incremented before storing, so the first node goes to index 1, matching
            ' SelectedIndex + 1 in the soil-type handlers.
            ind = ind + 1
            NomGeo(ind) = Node.CreateNavigator().SelectSingleNode("Код").Value
            ImyaGeo(ind) = Node.CreateNavigator().SelectSingleNode("Наименование").Value.ToString
            HtryhGeo(ind) = Node.CreateNavigator().SelectSingleNode("ТипШтриховки").Value.ToString
            ScalGeo(ind) = Node.CreateNavigator().SelectSingleNode("МасштабШтрих").Value
            AngelGeo(ind) = Node.CreateNavigator().SelectSingleNode("УголНаклонаШтрих").Value
            ComboBox2.Items.Add(ImyaGeo(ind))
            ComboBox4.Items.Add(ImyaGeo(ind))
            ComboBox6.Items.Add(ImyaGeo(ind))
            ComboBox8.Items.Add(ImyaGeo(ind))
            ComboBox10.Items.Add(ImyaGeo(ind))
            ComboBox12.Items.Add(ImyaGeo(ind))
        Next
        Doc_Xml = Nothing
        ' Every layer control starts disabled; the handlers below enable them one at a time after
        ' a point is picked.
        TextBox1.Enabled = False
        ComboBox2.Enabled = False
        ComboBox3.Enabled = False

        ComboBox4.Enabled = False
        ComboBox5.Enabled = False

        ComboBox6.Enabled = False
        ComboBox7.Enabled = False

        ComboBox8.Enabled = False
        ComboBox9.Enabled = False

        ComboBox10.Enabled = False
        ComboBox11.Enabled = False

        ComboBox12.Enabled = False
        ComboBox13.Enabled = False
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Shown modeless first so GetPoint can take input from the drawing, then shown modal again
        ' at the end of this handler.
        Application.ShowModelessDialog(Me)
        Prompt = vbCrLf & "Укажите точку   " & nac1 & ":"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        TextBox1.Enabled = True
        Dim dlina1 As Single = 1111111
        B_minProf = 111111
        ' Finds the lowest elevation over all boreholes, minus 5. Boreholes with h = 0 are
        ' skipped, and Ho is used only if at least 0.1. Example: h = 120.3, HAT = 118.7 and Ho = 0
        ' give 115.3; Int(115.3 - 3) = 112, so Dkah = -112.
        For n = 1 To Nz
            If h(n) = 0 Then GoTo w2
            If h(n) < B_minProf Then B_minProf = h(n) - 5
            If HAT(n) < B_minProf Then B_minProf = HAT(n) - 5
            If Ho(n) < 0.1 Then GoTo w2
            If Ho(n) < B_minProf Then B_minProf = Ho(n) - 5
w2:
        Next
        B_minProf = Int(B_minProf - 3)
        Dkah = -B_minProf
        ' ------------ координаты x
        ' на  вход идет PAB(n-1) 
        For n = 2 To Nz
            dobax = 0
            If dl(n - 1) < 0.01 Then dobax = 5
            ' Cumulative x positions along the profile. A gap under 0.01 gets 5 extra units so
            ' that coincident boreholes stay apart.
            PAB(n) = PAB(n - 1) + dl(n - 1) * AX + dobax
        Next n
        dsa = 99999 'точка выносится максимально далеко от ближайшей скважины
        ' ищем где скважина от указанной точки ближе всего
        For n = 1 To Nz
            ' Distance between the picked x and the borehole's drawn x, which is PAB * 10 - 70.
            ' The smallest distance sets Nomm1, and every later elevation is read from HAT(Nomm1).
            dsa = Abs((PAB(n) * 10 - T1(0) - 70))
            If dsa < dlina1 Then
                dlina1 = dsa     'min расстояние от точки до скважен
                Nomm1 = n        'номер ближайшей к точке скважины 
            End If
        Next n
        ' ---------- Получение отметки низа слоя грунта -------------
        ComboBox1.Items.Clear()
        ' Groundwater depth list with 100 entries, from 0.00 down to -9.90 in 0.1 steps.
        ComboBox1.Text = " 0"
        pod = -Abs(Val(ComboBox1.Text))
        For j = 1 To 100
            ComboBox1.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next
        ComboBox3.Items.Clear()
        ComboBox3.Text = "0"
        pod = -Abs(Val(ComboBox3.Text))
        ' Layer 1 bottom starts at the borehole's surface elevation, meaning zero depth.
        NizCloy(1) = HAT(Nomm1) + pod
        For j = 1 To 100
            ComboBox3.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next

        Application.ShowModalDialog(Me)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Changing the groundwater depth re-enables layer 1's soil type and disables every depth
        ' list after it, so the layers must be chosen again in order.
        NomCloy(1) = NomGeo(nnGeo(1))
        ComboBox2.Enabled = True

        ComboBox3.Enabled = False

        ComboBox5.Enabled = False

        ComboBox7.Enabled = False

        ComboBox9.Enabled = False

        ComboBox11.Enabled = False

        ComboBox13.Enabled = False
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' SelectedIndex is 0-based and the soil arrays are 1-based.
        nnGeo(1) = ComboBox2.SelectedIndex + 1
        NomCloy(1) = NomGeo(nnGeo(1))
        ComboBox3.Enabled = True
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Stores layer 1's bottom as surface elevation plus depth, for example 150.2 + (-2.5) =
        ' 147.7. The next depth list starts at this depth, so each later layer can only be deeper.
        ComboBox5.Items.Clear()
        ComboBox5.Text = ComboBox3.Text
        pod = -Abs(Val(ComboBox3.Text))
        NizCloy(1) = HAT(Nomm1) + pod
        For j = 1 To 100
            ComboBox5.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next
        ComboBox4.Enabled = True
        ComboBox5.Enabled = False

        ComboBox7.Enabled = False

        ComboBox9.Enabled = False

        ComboBox11.Enabled = False

        ComboBox13.Enabled = False
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox4.SelectedIndexChanged
        nnGeo(2) = ComboBox4.SelectedIndex + 1
        NomCloy(2) = NomGeo(nnGeo(2))
        ComboBox5.Enabled = True

        ComboBox7.Enabled = False

        ComboBox9.Enabled = False

        ComboBox11.Enabled = False

        ComboBox13.Enabled = False

    End Sub

    Private Sub ComboBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox5.SelectedIndexChanged
        ComboBox7.Items.Clear()
        ComboBox7.Text = ComboBox5.Text
        pod = -Abs(Val(ComboBox5.Text))
        NizCloy(2) = HAT(Nomm1) + pod
        For j = 1 To 100
            ComboBox7.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next
        ComboBox6.Enabled = True

        ComboBox7.Enabled = False

        ComboBox9.Enabled = False

        ComboBox11.Enabled = False

        ComboBox13.Enabled = False

    End Sub

    Private Sub ComboBox6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox6.SelectedIndexChanged
        nnGeo(3) = ComboBox6.SelectedIndex + 1
        NomCloy(3) = NomGeo(nnGeo(3))
        ComboBox7.Enabled = True

        ComboBox9.Enabled = False

        ComboBox11.Enabled = False

        ComboBox13.Enabled = False

    End Sub

    Private Sub ComboBox7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox7.SelectedIndexChanged
        ComboBox9.Items.Clear()
        ComboBox9.Text = ComboBox7.Text
        pod = -Abs(Val(ComboBox7.Text))
        NizCloy(3) = HAT(Nomm1) + pod
        For j = 1 To 100
            ComboBox9.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next
        ComboBox8.Enabled = True

        ComboBox9.Enabled = False

        ComboBox11.Enabled = False

        ComboBox13.Enabled = False

    End Sub

    Private Sub ComboBox8_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox8.SelectedIndexChanged
        nnGeo(4) = ComboBox8.SelectedIndex + 1
        NomCloy(4) = NomGeo(nnGeo(4))
        ComboBox9.Enabled = True

        ComboBox11.Enabled = False

        ComboBox13.Enabled = False
    End Sub

    Private Sub ComboBox9_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox9.SelectedIndexChanged
        ComboBox11.Items.Clear()
        ComboBox11.Text = ComboBox9.Text
        pod = -Abs(Val(ComboBox9.Text))
        NizCloy(4) = HAT(Nomm1) + pod
        For j = 1 To 100
            ComboBox11.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next
        ComboBox10.Enabled = True

        ComboBox11.Enabled = False

        ComboBox13.Enabled = False

    End Sub

    Private Sub ComboBox10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox10.SelectedIndexChanged
        nnGeo(5) = ComboBox10.SelectedIndex + 1
        NomCloy(5) = NomGeo(nnGeo(5))
        ComboBox11.Enabled = True

        ComboBox13.Enabled = False

    End Sub

    Private Sub ComboBox11_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox11.SelectedIndexChanged
        ' For layer 5 the last depth list is filled and both layer-6 controls are enabled
        ' together. Layer 6's bottom is not stored, and Button2 draws it at a fixed height
        ' instead.
        ComboBox13.SelectAll()
        ComboBox13.Items.Clear()
        ComboBox13.Text = ComboBox11.Text
        pod = -Abs(Val(ComboBox13.Text))
        NizCloy(5) = HAT(Nomm1) + pod
        For j = 1 To 100
            ComboBox13.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next
        ComboBox12.Enabled = True
        ComboBox13.Enabled = True


    End Sub

    Private Sub ComboBox12_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox12.SelectedIndexChanged
        nnGeo(6) = ComboBox12.SelectedIndex + 1
        NomCloy(6) = NomGeo(nnGeo(6))
        ComboBox13.Enabled = True
    End Sub

    Private Sub ComboBox13_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox13.SelectedIndexChanged


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim verhLoop As Boolean = True
        Dim oHatch As ZcadHatch
        Dim oLine As ZcadLine
        Dim oEntity(3) As ZcadEntity
        Dim angel1 As Double = -81 * 3.141592 / 180
        Dim Name1 As String
        Dim ip As Long
        Dim scale1 As Double = 0.5
        ' Repeats Button1's base computation so that Dkah matches the current borehole data at
        ' drawing time.
        B_minProf = 111111
        For n = 1 To Nz
            If h(n) = 0 Then GoTo w2
            If h(n) < B_minProf Then B_minProf = h(n) - 5
            If HAT(n) < B_minProf Then B_minProf = HAT(n) - 5
            If Ho(n) < 0.1 Then GoTo w2
            If Ho(n) < B_minProf Then B_minProf = Ho(n) - 5
w2:
        Next
        B_minProf = Int(B_minProf - 3)
        Dkah = -B_minProf
        ' tw1 is the top-left corner of the current layer rectangle. It starts at the picked point
        ' and moves down one layer per loop pass.
        tw1(0) = T1(0)
        tw1(1) = T1(1)    'отм точки в системе координат dwg на плане

        tw3(0) = T1(0)
        tw3(1) = T1(1)    'отм точки в системе координат dwg на плане
        tw3(0) = T1(0)
        tw3(0) = T1(0)

        T3 = T1.Clone()
        ip = 0
        verhLoop = True
        ' Two labels are placed 10 and 7 units above the picked point: a fixed caption and the
        ' TextBox1 text.
        T3(1) = T1(1) + 10
        Dim objText As ZcadText = ThisDrawing.ModelSpace.AddText("Скважина", T3, 2)
        T3(1) = T3(1) - 3
        objText = ThisDrawing.ModelSpace.AddText(TextBox1.Text, T3, 2)

        T2 = T1
        T3 = T1.Clone()
        T4 = T1

        ' - Уровень грунтовых вод --
        pod = -Abs(Val(ComboBox1.Text))
        ' A depth of zero means no groundwater level was chosen, so the line and its labels are
        ' skipped.
        If pod = 0 Then GoTo w1
        tw2(0) = tw1(0) - 20
        tw3(0) = tw2(0) + 40
        ' Drawing y = (elevation + Dkah) * 10. Example: HAT = 150.2, Dkah = -112 and depth -2.5
        ' give 382 - 25 = 357. The line runs 40 units wide, centred on the point.
        tw2(1) = (HAT(Nomm1) + Dkah) * 10 + pod * 10
        tw3(1) = tw2(1)
        oLine = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw3(0) = tw1(0) - 14.5
        tw3(1) = tw3(1) + 1
        objText = ThisDrawing.ModelSpace.AddText("УГВ", tw3, 2)
        tw3(1) = tw3(1) - 4
        Stroka = String.Format("{0:n2}", HAT(Nomm1) + pod)
        objText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2)
w1:
        ' The column is 10 units wide, from picked x - 5 to picked x + 5.
        tw1(0) = tw1(0) - 5
        tw2(0) = tw1(0) + 10
        tw3(0) = tw2(0)
        tw4(0) = tw1(0)

        '-----  петля штриховки начало
        NizCloy(0) = T1(1)
        For j = 1 To 6
            Name1 = HtryhGeo(nnGeo(j))
            If Name1 = "" Then Exit For
            If NizCloy(j) = NizCloy(j - 1) Then Exit For

            oHatch = ThisDrawing.ModelSpace.AddHatch(ip, Name1, verhLoop)

            angel1 = AngelGeo(nnGeo(j))
            scale1 = ScalGeo(nnGeo(j))
            ' The angle is read in degrees from the XML and converted to radians.
            oHatch.PatternAngle = angel1 * Math.PI / 180
            oHatch.PatternScale = scale1 / 5    'из=за (с*5)
            tw4(0) = tw1(0)

            tw4(0) = tw1(0)
            tw2(1) = tw1(1)
            ' Bottom edge of the layer in drawing units, using the same scaling as the groundwater
            ' line. Layer 6 instead gets a fixed height of 2 units.
            tw3(1) = (NizCloy(j) + Dkah) * 10
            If j = 6 Then tw3(1) = tw1(1) - 2
            tw4(1) = tw3(1)
            ' These four lines close the rectangle and become the hatch's outer boundary.
            oEntity(0) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            oEntity(1) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            oEntity(2) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            oEntity(3) = ThisDrawing.ModelSpace.AddLine(tw4, tw1)
            oHatch.AppendOuterLoop((oEntity))
            '------- рамка
            oLine = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            oLine.Lineweight = ZCAD_LWEIGHT.zcLnWt030
            oLine = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            oLine.Lineweight = ZCAD_LWEIGHT.zcLnWt030
            oLine = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            oLine.Lineweight = ZCAD_LWEIGHT.zcLnWt030
            oLine = ThisDrawing.ModelSpace.AddLine(tw4, tw1)
            oLine.Lineweight = ZCAD_LWEIGHT.zcLnWt030
            '----   внутри окружности
            tw4(0) = tw1(0) + 5
            tw4(1) = (tw1(1) + tw3(1)) * 0.5
            tw1(1) = tw3(1)
            '---Номер слоя на планы в кружочки
            Stroka1 = Str(j)
            Dim oCirc(0) As ZcadEntity
            oCirc(0) = ThisDrawing.ModelSpace.AddCircle(tw4, 3)
            ' The circle is appended as an inner loop, so the hatch leaves a clear disc for the
            ' soil code text.
            oHatch.AppendInnerLoop(oCirc)
            tw4(0) = tw4(0) - 2
            tw4(1) = tw4(1) - 1
            ' Text is offset left and down by 2 and 1 to sit roughly inside the radius-3 circle,
            ' and the point is then shifted back.
            objText = ThisDrawing.ModelSpace.AddText(Str(NomCloy(j)), tw4, 2)
            tw4(0) = tw4(0) + 2
            tw4(1) = tw4(1) + 2
        Next j
        '-----  петля штриховки конец
        ThisDrawing.Regen(True)

    End Sub

End Class
