' Collects a borehole log from the user and draws it into the active AutoCAD drawing. On load,
' soil-type records are read from an XML file into shared 1-based arrays, and their names fill six
' lists. Button1 asks for the borehole's top point T1, recomputes the profile's lowest level and
' offers groundwater and layer-bottom depths. The name and depth combo boxes form a chain: each
' choice stores a layer code in NomCloy or a layer bottom in NizCloy, and enables only the next
' box, so layers are entered top to bottom. Button2 draws a caption, an optional groundwater mark
' and one hatched, numbered rectangle per layer from these arrays.
Namespace Vyxod
Public Class frmGeo0
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property
    ''' <summary>
    ''' Dkah shifts drawing Y/10 into the printed level (see Button2), pod is a scratch depth value
    ''' and Glyb_pod is the groundwater line's Y coordinate; all are untyped fields.
    ''' </summary>
    Dim Dkah, pod, Glyb_pod
    ''' <summary>
    ''' Extra spacing added to PAB when a segment length is near zero.
    ''' </summary>
    Dim dobax
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Nastroyka()

        ' Uses whatever B_minProf holds after Nastroyka; Button1 and Button2 recompute it before
        ' use.
        Dkah = -B_minProf

        Dim i As Object = 0

        Dim doc As New System.Xml.XmlDocument
        doc.Load(Disk + "\san\BAS\" + ru + "\NormativXML\Имена_ИГС.xml")

        Dim nodes As System.Xml.XmlNodeList
        nodes = doc.DocumentElement.SelectNodes("Имена_ИГС")

        ' Record k in file order fills slot k of NomGeo, ImyaGeo, HtryhGeo, ScalGeo and AngelGeo,
        ' so a combo box SelectedIndex plus one maps back to the same slot.
        For Each k As Xml.XmlNode In nodes

            i = i + 1
            NomGeo(i) = k.CreateNavigator.SelectSingleNode("Код").Value

            ImyaGeo(i) = k.CreateNavigator.SelectSingleNode("Наименование").Value.ToString
            HtryhGeo(i) = k.CreateNavigator.SelectSingleNode("ТипШтриховки").Value.ToString
            ScalGeo(i) = k.CreateNavigator.SelectSingleNode("МасштабШтрих").Value
            AngelGeo(i) = k.CreateNavigator.SelectSingleNode("УголНаклонаШтрих").Value
            ComboBox2.Items.Add(ImyaGeo(i))
            ComboBox4.Items.Add(ImyaGeo(i))
            ComboBox6.Items.Add(ImyaGeo(i))
            ComboBox8.Items.Add(ImyaGeo(i))
            ComboBox10.Items.Add(ImyaGeo(i))
            ComboBox12.Items.Add(ImyaGeo(i))
        Next
        doc = Nothing


        ' Only ComboBox1 stays enabled; the other boxes are unlocked one at a time by the
        ' selection chain below.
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

    ''' <summary>
    ''' Picks the borehole point, then prepares the depth lists; the form is hidden so the user can
    ''' click in the drawing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
        Prompt = vbCrLf + "Укажите точку   " + CStr(nac1) + ":"
        Try
            ' GetPoint throws when the prompt is cancelled or fails; the form is shown again and
            ' nothing else changes.
            T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        Catch
            Me.Show()
            Exit Sub
        End Try
        TextBox1.Enabled = True


        Dim s2 As Single = 1111110.0

        B_minProf = 111111

        ' Lowest level is the minimum of h, HAT and Ho over stations with nonzero h, each minus 5,
        ' where Ho counts only from 0.1 up; e.g. a minimum of 12.4 gives 7.4, then Int(7.4-3)=4.
        For i = 1 To Nz

            If (h(i) = 0) Then GoTo 11
            If (h(i) < B_minProf) Then B_minProf = h(i) - 5.0
            If (HAT(i) < B_minProf) Then B_minProf = HAT(i) - 5.0
            If (Ho(i) < 0.1) Then GoTo 11
            If (Ho(i) < B_minProf) Then B_minProf = Ho(i) - 5.0
11:
        Next
        B_minProf = Int(B_minProf - 3)
        Dkah = -B_minProf

        ' PAB holds cumulative station positions: each segment length is scaled by AX, and a
        ' segment shorter than 0.01 adds 5 so stations do not coincide; PAB(1) is used as it
        ' stands.
        For i = 2 To Nz
            dobax = 0
            If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next

        dsa = 99999
        ' Nomm1 becomes the station whose PAB*10 lies nearest to T1(0)+70; e.g. with T1(0)=130 a
        ' station at PAB 20 gives 0 and wins. On ties the first station is kept.
        For i = 1 To Nz
            dsa = Math.Abs(PAB(i) * 10.0 - T1(0) - 70)
            If dsa < s2 Then
                s2 = dsa
                Nomm1 = i
            End If
        Next
        ComboBox1.Items.Clear()
        ComboBox1.Text = " 0"
        pod = 0
        ' Offers depths 0.00 down to -9.90 in steps of 0.1; the formatting follows the current
        ' culture.
        For i = 1 To 100
            ComboBox1.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next

        ComboBox3.Items.Clear()
        ComboBox3.Text = "0"

        pod = -Math.Abs(Val(ComboBox3.Text))
        ' Layer 1's bottom stays 0 until a depth is picked in ComboBox3.
        NizCloy(1) = 0.0

        For i = 1 To 100
            ComboBox3.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next
        Me.Show()
    End Sub

    ''' <summary>
    ''' A groundwater pick reopens the chain at layer 1's name and disables every depth box below.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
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

        ' Adding one converts the 0-based list index to the 1-based slot filled at load.
        nnGeo(1) = ComboBox2.SelectedIndex + 1

        NomCloy(1) = NomGeo(nnGeo(1))
        ComboBox3.Enabled = True

    End Sub

    ''' <summary>
    ''' Each depth box follows this pattern: the picked depth in metres, taken as downward whatever
    ''' its sign, becomes a Y coordinate ten units per metre below T1; e.g. T1(1)=500 and -2.50 give
    ''' NizCloy(1)=475. The next layer's bottom is preset to the same value, so it has zero
    ''' thickness until its own depth is picked, and the next list starts at this depth.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        ComboBox5.Items.Clear()
        ComboBox5.Text = ComboBox3.Text

        pod = -Math.Abs(Val(ComboBox3.Text))
        NizCloy(1) = T1(1) + pod * 10
        NizCloy(2) = NizCloy(1)
        For i = 1 To 100
            ComboBox5.Items.Add(String.Format("{0:n2}", pod))
            pod = pod - 0.1
        Next


        ComboBox4.Enabled = True
        ' Later depth boxes are disabled, so changing an upper layer forces the lower ones to be
        ' picked again in order.
        ComboBox5.Enabled = False
        ComboBox7.Enabled = False
        ComboBox9.Enabled = False
        ComboBox11.Enabled = False
        ComboBox13.Enabled = False
    End Sub

    ''' <summary>
    ''' Layer 2 name: stores its slot and code, then unlocks its depth box.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox4.SelectedIndexChanged

        nnGeo(2) = ComboBox4.SelectedIndex + 1
        NomCloy(2) = NomGeo(nnGeo(2))
        ComboBox5.Enabled = True


        ComboBox7.Enabled = False
        ComboBox9.Enabled = False
        ComboBox11.Enabled = False
        ComboBox13.Enabled = False
    End Sub

    ''' <summary>
    ''' Layer 2 bottom, same scheme as ComboBox3.
    ''' </summary>
    Private Sub ComboBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox5.SelectedIndexChanged
        ComboBox7.Items.Clear()
        ComboBox7.Text = ComboBox5.Text
        pod = -Math.Abs(Val(ComboBox5.Text))
        NizCloy(2) = T1(1) + pod * 10
        NizCloy(3) = NizCloy(2)
        For i = 1 To 100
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

    ''' <summary>
    ''' Layer 3 bottom, same scheme as ComboBox3.
    ''' </summary>
    Private Sub ComboBox7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox7.SelectedIndexChanged
        ComboBox9.Items.Clear()
        ComboBox9.Text = ComboBox7.Text

        pod = -Math.Abs(Val(ComboBox7.Text))
        NizCloy(3) = T1(1) + pod * 10
        NizCloy(4) = NizCloy(3)
        For i = 1 To 100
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

    ''' <summary>
    ''' Layer 4 bottom, same scheme as ComboBox3.
    ''' </summary>
    Private Sub ComboBox9_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox9.SelectedIndexChanged
        ComboBox11.Items.Clear()
        ComboBox11.Text = ComboBox9.Text

        pod = -Math.Abs(Val(ComboBox9.Text))
        NizCloy(4) = T1(1) + pod * 10
        NizCloy(5) = NizCloy(4)
        For i = 1 To 100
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
        ' Layer 5 bottom; it also fills the list for layer 6 and opens both layer-6 boxes at once.
        ComboBox13.SelectAll()
        ComboBox13.Items.Clear()

        ComboBox13.Text = ComboBox11.Text
        pod = -Math.Abs(Val(ComboBox13.Text))
        NizCloy(5) = T1(1) + pod * 10
        NizCloy(6) = NizCloy(5)
        For i = 1 To 100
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

    ''' <summary>
    ''' Draws the borehole column from T1, NizCloy, NomCloy and nnGeo, which the handlers above must
    ''' have filled.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim i As Integer, a = True, Black, Hatch As Object, kont(3) As Object, pAngle As Double, pScale As Double, [iN] As Integer, pType As Integer
        Dim puti As String
        pAngle = 0.0

        pScale = 0.5

        B_minProf = 111111
        pod = -Math.Abs(Val(ComboBox1.Text))
        ' Groundwater Y, using the same ten-units-per-metre scale as the layer bottoms.
        Glyb_pod = T1(1) + pod * 10
        For i = 1 To Nz
            If (h(i) = 0) Then GoTo 11
            If h(i) < B_minProf Then B_minProf = h(i) - 5.0
            If HAT(i) < B_minProf Then B_minProf = HAT(i) - 5.0
            If Ho(i) < 0.1 Then GoTo 11
            If Ho(i) < B_minProf Then B_minProf = Ho(i) - 5.0
11:
        Next
        B_minProf = Int(B_minProf - 3)
        Dkah = -B_minProf

        ' Replaces the value just computed; printed levels use Верх_Табл*0.1 - B_minProf + 5.
        Dkah = Верх_Табл * 0.1 - B_minProf + 5

        tw1(0) = T1(0)
        tw1(1) = T1(1)

        tw3(0) = T1(0)
        tw3(1) = T1(1)
        tw3(0) = T1(0)
        tw3(0) = T1(0)

        T3 = T1.Clone()
        pType = 0
        a = True
        ' The caption goes 10 units above the point and the TextBox1 text 3 units under it, both 2
        ' units high.
        T3(1) = T1(1) + 10

        Black = ThisDrawing.ModelSpace.AddText("Скважина", T3, 2.0)
        T3(1) = T3(1) - 3

        Black = ThisDrawing.ModelSpace.AddText(TextBox1.Text, T3, 2.0)

        T2 = T1
        T3 = T1.Clone()
        T4 = T1

        pod = -Math.Abs(Val(ComboBox1.Text)) * 10.0

        ' A zero groundwater depth skips the mark.
        If pod = 0 Then GoTo 2

        ' A 20-unit horizontal line centred on the point at Glyb_pod.
        tw2(0) = tw1(0) - 10.0
        tw3(0) = tw2(0) + 20.0

        tw2(1) = Glyb_pod
        tw3(1) = Glyb_pod
        Black = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw3(0) = tw1(0) - 14.5
        tw3(1) = tw3(1) + 1.0
        Black = ThisDrawing.ModelSpace.AddText("УГВ", tw3, 2.0)

        tw3(1) = tw3(1) - 4.0
        ' Printed level is Glyb_pod/10 - Dkah; e.g. Glyb_pod 485 and Dkah 40 print 8.50.
        Stroka = String.Format("{0:n2}", Glyb_pod * 0.1 - Dkah)
        Black = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.0)


2:
        ' The column is 10 units wide and centred on T1(0): tw1 and tw4 are the left corners, tw2
        ' and tw3 the right, and tw1(1) carries each layer's top.
        tw1(0) = tw1(0) - 5
        tw2(0) = tw1(0) + 10
        tw3(0) = tw2(0)
        tw4(0) = tw1(0)

        ' Slot 0 is the surface, so layer 1's thickness is measured from T1(1).
        NizCloy(0) = T1(1)

        For i = 1 To 6
            puti = HtryhGeo(nnGeo(i))
            ' An empty pattern name or a zero-thickness layer ends the whole loop, because label 3
            ' follows Next, so no deeper layer is drawn.
            If puti = "" Then GoTo 3
            If NizCloy(i) = NizCloy(i - 1) Then GoTo 3
            [iN] = 0
            ' If creating or styling the hatch fails, control jumps to L1 with iN still 0, and the
            ' layer is outlined without hatching.
            On Error GoTo L1
            Hatch = ThisDrawing.ModelSpace.AddHatch(pType, puti, a)
            pAngle = AngelGeo(nnGeo(i))
            pScale = ScalGeo(nnGeo(i))
            ' The angle is read in degrees and multiplied by Pi0/180; the scale from the file is
            ' divided by 5, e.g. 1.0 becomes 0.2.
            Hatch.PatternAngle = pAngle * Pi0 / 180.0
            Hatch.PatternScale = pScale / 5.0
            [iN] = 1
L1:
54:
            ' A layer with code 0 is skipped without moving tw1(1), so the next layer starts from
            ' the same top.
            If NomCloy(i) = 0 Then GoTo 31

            tw4(0) = tw1(0)
            tw4(0) = tw1(0)
            tw2(1) = tw1(1)
            tw3(1) = NizCloy(i)

            T3(1) = NizCloy(i) - Dob_y
            ' Layer 6 gets a fixed height of 2 units below its top instead of its NizCloy value.
            If i = 6 Then tw3(1) = tw1(1) - 2

            tw4(1) = tw3(1)

            ' These four lines form the hatch's outer boundary; the lines drawn next outline the
            ' same rectangle with lineweight 30.
            kont(0) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            kont(1) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            kont(2) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            kont(3) = ThisDrawing.ModelSpace.AddLine(tw4, tw1)
            If [iN] = 1 Then
                Hatch.AppendOuterLoop(kont)
            End If
            Black = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            Black.Lineweight = 30
            Black = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            Black.Lineweight = 30
            Black = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            Black.Lineweight = 30
            Black = ThisDrawing.ModelSpace.AddLine(tw4, tw1)
            Black.Lineweight = 30

            ' The marker is placed at the column's horizontal centre and at the layer's mid
            ' height.
            tw4(0) = tw1(0) + 5
            tw4(1) = (tw1(1) + tw3(1)) * 0.5

            ' The next layer starts at this layer's bottom.
            tw1(1) = tw3(1)

            Stroka1 = Str(i)
            Dim Krug(0 To 0) As Object
            ' A circle of radius 3 is added as an inner loop, so the hatch leaves it empty; the
            ' layer code is written inside it, offset by (-2,-1).
            Krug(0) = ThisDrawing.ModelSpace.AddCircle(tw4, 3.0)
            If [iN] = 1 Then
                Hatch.AppendInnerLoop(Krug)
            End If

            tw4(0) = tw4(0) - 2
            tw4(1) = tw4(1) - 1
            Black = ThisDrawing.ModelSpace.AddText(Str(NomCloy(i)), tw4, 2.0)
            tw4(0) = tw4(0) + 2
            tw4(1) = tw4(1) + 2

31:
        Next
3:
        ' Regenerates the drawing so the new entities are displayed.
        ThisDrawing.Regen(True)
    End Sub
End Class
End Namespace
