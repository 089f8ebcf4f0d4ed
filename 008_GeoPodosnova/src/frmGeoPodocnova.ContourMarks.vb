' Marks contour elevations in the active AutoCAD drawing through COM interop, with one button
' handler per marking action. Each handler first makes a target layer current through Sloi_Active
' and styles it through the shared layerObj. It then picks geometry from the user, adds blue
' circles of radius 0.2 with elevation text, or red lines, to model space, and shows the form
' again. The handlers share the tw1 and tw2 point arrays, the Circus and QText references and the
' Kol_p_R and Kol_p_B counters. A typed elevation must lie within the limits held in TextBox9 and
' TextBox10.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Runtime.InteropServices

Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the typed elevation that Button7 and Button8 use both as the Z of the marks and as the
    ''' label text.
    ''' </summary>
    Friend WithEvents TextBox2 As TextBox
    ''' <summary>
    ''' Only Button15 and Button16 use this box here, stepping it by 0.1.
    ''' </summary>
    Friend WithEvents TextBox4 As TextBox

    ''' <summary>
    ''' Circus and QText hold only the most recently created circle and text; each new mark
    ''' overwrites them, so they serve only to style an object right after it is added.
    ''' </summary>
    Dim Circus As AcadCircle
    Dim QText As AcadText
    ''' <summary>
    ''' Marks every vertex of every polyline on the picked contour's layer. A lightweight polyline
    ''' takes its height from Elevation, while other polylines use each vertex's own Z.
    ''' </summary>
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        Dim kl, i, n, p As Object
        Kol_p_R = 0
        ' From here on, any failing statement, including a cancelled pick, is skipped and
        ' execution goes on to the next one, so the handler ends at Show.
        On Error Resume Next
        Sloi_Active("Извлечённые_отметки")
        layerObj.Color = AcColor.acMagenta
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        Dim s As Object = ""
        Dim pline As Object = ThisDrawing

        Me.Hide()
        ' Only the Layer of the picked object matters afterwards, because the loop below replaces
        ' the elevation and coordinates read from it.
        ThisDrawing.Utility.GetEntity(pline, s, " Укажите черную горизонталь")

        Sloi_Name = pline.Layer

        Dim v As Object = pline.Elevation ' вернули отметку черной горизонтали
        Dim precis = pline.Coordinates
        pline.Update()
        Dim n1 As Object = UBound(precis)
        Dim m As Object = pline.ObjectName
        ' A name containing "Polyline" matches AcDbPolyline, AcDb2dPolyline and AcDb3dPolyline
        ' alike, so all three kinds on the layer are processed.
        For Each plinObj As Object In ThisDrawing.ModelSpace
            If plinObj.Layer <> Sloi_Name Then GoTo 1234
            i = InStr(plinObj.ObjectName, "Polyline")
            If i = 0 Then GoTo 1234
            v = plinObj.Elevation ' вернули отметку
            precis = plinObj.Coordinates
            plinObj.Update()
            n1 = UBound(precis)
            ' For AcDbPolyline, Coordinates is a flat X,Y list, so 4 vertices give UBound 7 and p
            ' takes the values 0, 2, 4 and 6.
            If plinObj.ObjectName = "AcDbPolyline" Then
                ' A lightweight polyline at elevation 0 is skipped entirely.
                If v = 0 Then GoTo 1234
                tw1(2) = v
                For p = 0 To n1 Step 2
                    tw1(0) = precis(p)
                    tw1(1) = precis(p + 1)
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = ACAD_COLOR.acBlue

                    ' Format n2 gives two decimals with group separators, so 152.5 becomes
                    ' "152.50".
                    Dim sss As String = String.Format("{0:n2}", v)
                    tw1(0) = tw1(0) + 0.5
                    ' The label shows the polyline's own elevation. It sits 0.5 to the right of a
                    ' circle of radius 0.2.
                    QText = ThisDrawing.ModelSpace.AddText(sss, tw1, 0.5)
                    Kol_p_R = Kol_p_R + 1
                Next
            Else

                ' Here Coordinates holds X,Y,Z triples. A vertex Z of 0 falls back to Elevation,
                ' and if that is also 0 the rest of this polyline is left unmarked. These vertices
                ' get circles but no text.
                For p = 0 To n1 Step 3
                    tw1(0) = precis(p)
                    tw1(1) = precis(p + 1)
                    tw1(2) = precis(p + 2)
                    If tw1(2) = 0 Then tw1(2) = v
                    If tw1(2) = 0 Then Exit For
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = ACAD_COLOR.acBlue
                    tw1(0) = tw1(0) + 0.5
                    Kol_p_R = Kol_p_R + 1
                Next
            End If
1234:
        Next
        Show()
        Exit Sub
9999:
        Show()
        ThisDrawing.Regen(AcRegenType.acAllViewports)
    End Sub
    ''' <summary>
    ''' Marks each point the user picks with the TextBox2 elevation. The GoTo 10 loop ends only when
    ''' GetPoint raises an error, for example on cancel, which jumps to 9913 and leaves.
    ''' </summary>
    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        Sloi_Active("Извлечённые_отметки")
        layerObj.Color = AcColor.acMagenta
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        Dim c = Val(TextBox2.Text)
        On Error GoTo 9913
        ' The limits are converted with CDbl, so non-numeric limit text raises an error and the
        ' handler exits silently through 9913.
        If c < CDbl(TextBox9.Text) Or c > CDbl(TextBox10.Text) Then
            MsgBox("Внимание!Заданная отметка не в диапазоне отметок", , "ИНЖКАД") : Exit Sub
        End If
        Dim Q As Double = 1
10:
        Prompt = vbCrLf & "Укажите точку :"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)

        ' The circle's Z is the parsed value, but the label prints TextBox2 exactly as typed.
        tw1(2) = Val(TextBox2.Text)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
        Circus.color = ACAD_COLOR.acBlue
        tw1(0) = T1(0) + 0.5
        QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
        QText.color = ACAD_COLOR.acBlue
        ' Button7 never resets Kol_p_B, so it keeps counting from earlier runs.
        Kol_p_B = Kol_p_B + 1
        GoTo 10

9913:

    End Sub
    ''' <summary>
    ''' Marks every vertex of the single picked polyline at the typed elevation H, whatever heights
    ''' the polyline itself carries.
    ''' </summary>
    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        Dim k, n As String
        Dim H = Val(TextBox2.Text)
        ' Val returns 0 for empty or non-numeric text, so both count as no elevation entered.
        If H = 0 Then n = MsgBox("Внимание!Задайте отметку черной горизонтали в окне", , "ИНЖКАД") : Exit Sub
        ' Only the range check runs under GoTo 9999, where a bad limit shows the form and
        ' regenerates. Resume Next takes over below.
        On Error GoTo 9999
        If H < CDbl(TextBox9.Text) Or H > CDbl(TextBox10.Text) Then
            n = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", , "ИНЖКАД") : Exit Sub
        End If
        Kol_p_B = 0
        On Error Resume Next
        Sloi_Active("Извлечённые_отметки")
        layerObj.Color = AcColor.acMagenta
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        Dim s As Object = ""
        Dim pline As Object = ThisDrawing

        Me.Hide()
        ThisDrawing.Utility.GetEntity(pline, s, " Укажите черную горизонталь")
        k = InStr(pline.ObjectName, "Polyline")
        ' If the picked object is not a polyline, nothing is drawn and the form is just shown
        ' again.
        If k = 0 Then GoTo 1234

        Dim precis = pline.Coordinates
        pline.Update()
        Dim n1 As Object = UBound(precis)

        ' This is set once, so every circle and label sits at Z = H.
        tw1(2) = H

        If pline.ObjectName = "AcDbPolyline" Then
            For p = 0 To n1 Step 2
                tw1(0) = precis(p)
                tw1(1) = precis(p + 1)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.color = ACAD_COLOR.acBlue
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
                Kol_p_B = Kol_p_B + 1
            Next
        Else

            ' The Z in each triple is read past but never copied, so tw1(2) keeps H.
            For p = 0 To n1 Step 3
                tw1(0) = precis(p)
                tw1(1) = precis(p + 1)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.color = ACAD_COLOR.acBlue
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
                Kol_p_B = Kol_p_B + 1
            Next
        End If
1234:
        Show()
        Exit Sub
9999:
        Show()
        ThisDrawing.Regen(AcRegenType.acAllViewports)


    End Sub
    ''' <summary>
    ''' Redraws each segment of every polyline on the picked red contour's layer as a red line of
    ''' 0.40 mm, with Kol_p_R counting segments.
    ''' </summary>
    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click
        Dim kl, i, n, p As Object
        Kol_p_R = 0
        ' Any error, including a cancelled pick, jumps to 9999, which shows the form and
        ' regenerates all viewports.
        On Error GoTo 9999
        Sloi_Active("KrasnyeOtmetki")
        layerObj.Color = AcColor.acMagenta
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        Dim s As Object = " "
        Dim pline As Object = ThisDrawing

        kl = ThisDrawing.Layers.Count
        Me.Hide()
        ThisDrawing.Utility.GetEntity(pline, s, " Укажите красную горизонталь")

        Sloi_Name = pline.Layer

        Dim z As Object = pline.Elevation
        Dim precis = pline.Coordinates
        pline.Update()
        Dim n1 As Object = UBound(precis)
        Dim m As Object = pline.ObjectName
        For Each plinObj As Object In ThisDrawing.ModelSpace
            If plinObj.Layer <> Sloi_Name Then GoTo 1234
            i = InStr(plinObj.ObjectName, "Polyline")
            If i = 0 Then GoTo 1234
            z = plinObj.Elevation ' вернули отметку
            precis = plinObj.Coordinates
            plinObj.Update()
            n1 = UBound(precis)
            Dim line As AcadLine
            If plinObj.ObjectName = "AcDbPolyline" Then
                ' Only lightweight polylines are filtered by the TextBox9 to TextBox10 range. The
                ' other branch has no such check.
                If z < CDbl(TextBox9.Text) Or z > CDbl(TextBox10.Text) Then
                    GoTo 1234
                End If
                tw1(2) = z
                tw2(2) = z
                ' The loop stops at n1 - 2 so that p + 3 stays in bounds: 3 vertices give UBound
                ' 5, so p is 0 and then 2, giving two lines.
                For p = 0 To n1 - 2 Step 2
                    tw1(0) = precis(p)
                    tw1(1) = precis(p + 1)
                    tw2(0) = precis(p + 2)
                    tw2(1) = precis(p + 3)

                    line = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                    line.Lineweight = ACAD_LWEIGHT.acLnWt040

                    line.Color = ACAD_COLOR.acRed
                    Kol_p_R = Kol_p_R + 1
                Next
            Else

                ' For triples, 3 vertices give UBound 8, so p is 0 and then 3, and p + 5 never
                ' passes 8.
                For p = 0 To n1 - 3 Step 3
                    tw1(0) = precis(p)
                    tw1(1) = precis(p + 1)
                    tw1(2) = precis(p + 2)
                    tw2(0) = precis(p + 3)
                    tw2(1) = precis(p + 4)
                    tw2(2) = precis(p + 5)
                    ' A zero Z at either end falls back to Elevation; if it is still zero, the
                    ' rest of this polyline is not drawn.
                    If tw1(2) = 0 Then tw1(2) = z
                    If tw1(2) = 0 Then Exit For
                    If tw2(2) = 0 Then tw2(2) = z

                    If tw2(2) = 0 Then Exit For
                    line = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                    line.Lineweight = ACAD_LWEIGHT.acLnWt040

                    line.Color = ACAD_COLOR.acRed
                    Kol_p_R = Kol_p_R + 1
                Next
            End If
1234:
        Next
        Show()
        Exit Sub
9999:

        Show()
        ThisDrawing.Regen(AcRegenType.acAllViewports)
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' Str puts a leading space before a non-negative number, so "10" becomes " 10.1". Val
        ' ignores that space, so repeated clicks keep working.
        TextBox4.Text = Str(Val(TextBox4.Text) + 0.1)
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' This mirrors Button15: Val reads the current text and 0.1 is subtracted, and empty text
        ' counts as 0.
        TextBox4.Text = Str(Val(TextBox4.Text) - 0.1)
    End Sub
End Class
