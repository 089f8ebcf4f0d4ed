' Two button handlers draw red contour lines in model space at the elevation typed in TextBox4, on
' the "KrasnyeOtmetki" layer. Button14 draws them interactively and labels each one, while
' Button13 copies the segments of a picked polyline. Both hide the form while the user picks in
' the drawing, then show it again. Both rely on shared point arrays tw1 and tw2, and on layerObj
' being set by Sloi_Active.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------------------
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Call Sloi_Active("KrasnyeOtmetki")
        layerObj.color = AcColor.acMagenta : layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040

        ' Val gives 0 for empty or non-numeric text, so a zero elevation is rejected and nothing
        ' is drawn.
        tw1(2) = Val(TextBox4.Text)
        If tw1(2) = 0 Then
            Dim Otvet As String = MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", MsgBoxStyle.OkOnly, "ИНЖКАД")
        Else
            ' Cancelling either GetPoint raises an error, which jumps to Vixod; this is the only
            ' way out of the drawing loop.
            On Error GoTo Vixod

            tw1(2) = TextBox4.Text
            tw2(2) = TextBox4.Text
            Me.Hide()

5:
            Prompt = vbCrLf & "Задайте отрезками красную горизонталь "
            T1 = ThisDrawing.Utility.GetPoint(, Prompt)
            tw1(0) = T1(0)
            tw1(1) = T1(1)

10:
            On Error GoTo Vixod
            ' Passing T1 as the base point shows a rubber band line from the previous point.
            T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
            tw1(0) = T1(0)
            tw1(1) = T1(1)
            tw2(0) = T2(0)
            tw2(1) = T2(1)

            Dim krasl As AcadLine
            krasl = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            krasl.Lineweight = ACAD_LWEIGHT.acLnWt040
            krasl.color = ACAD_COLOR.acRed
            Dim uygol As Object = krasl.Angle

            tw3(0) = (tw1(0) + tw2(0)) / 2
            tw3(1) = (tw1(1) + tw2(1)) / 2
            Dim X1, X3
            X1 = Val(TextBox4.Text)
            ' Labels show only the hundredths for fractional elevations. For example, 152.35 gives
            ' X3 near 35, which is labelled "35.00". A whole value such as 152 is labelled
            ' "152.00".
            X3 = (X1 - Int(X1)) * 100
            If X3 = 0 Then
                Stroka = String.Format("{0:n2}", X1)
            End If
            If X3 <> 0 Then
                Stroka = String.Format("{0:n2}", X3)
            End If

            QText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 0.2)
            QText.color = ACAD_COLOR.acRed
            ' Rotating about the midpoint by the segment's angle aligns the 0.2-high label with
            ' the line.
            QText.Rotate(tw3, uygol)
            ThisDrawing.Regen(AcRegenType.acAllViewports)
            ' Each new segment starts where the last one ended, so the segments form a chain.
            T1 = T2
            GoTo 10
Vixod:
            Me.Show()
        End If

    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click

        Dim M, P
        M = Val(TextBox4.Text)
        If M = 0 Then
            P = MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", MsgBoxStyle.OkOnly, "ИНЖКАД")
            Exit Sub
        End If
        Kol_p_R = 0
        Call Sloi_Active("KrasnyeOtmetki")
        layerObj.color = AcColor.acMagenta : layerObj.Lineweight = ACAD_LWEIGHT.acLnWt040
        Dim ID
        ID = ""
        Dim M1 As Double(), M2
        ' A cancelled pick jumps straight to 15 and shows the form again.
        On Error GoTo 15
        Me.Hide()
        El = ThisDrawing
        ThisDrawing.Utility.GetEntity(El, ID, " Укажите красную горизонталь")
        On Error GoTo 0
        ' Both letter cases are checked, so any object type containing "polyline" is accepted;
        ' anything else is skipped without drawing.
        P = InStr(El.ObjectName, "polyline")
        If P = 0 Then
            P = InStr(El.ObjectName, "Polyline")
        End If
        If P = 0 Then
            GoTo 15
        End If

        M1 = El.Coordinates
        El.Update()
        M2 = UBound(M1)

        tw1(2) = M
        tw2(2) = M
        ' Lightweight polylines store 2D vertices (x, y), so the stride is 2. Other polylines
        ' store x, y, z, so the stride is 3. For example, three 2D vertices give UBound 5, and i
        ' takes the values 0 and 2, making two lines.
        If El.ObjectName = "AcDbPolyline" Then
            For i As Object = 0 To (M2 - 2) Step 2
                tw1(0) = M1(i)
                tw1(1) = M1(i + 1)
                tw2(0) = M1(i + 2)
                tw2(1) = M1(i + 3)

                Dim krasl As AcadLine
                krasl = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                krasl.Lineweight = ACAD_LWEIGHT.acLnWt040
                krasl.color = ACAD_COLOR.acRed
                ' Kol_p_R counts the lines created; it is reset to zero at the start of each pick.
                Kol_p_R = Kol_p_R + 1
            Next i
        Else
            For i As Object = 0 To (M2 - 3) Step 3
                tw1(0) = M1(i)
                tw1(1) = M1(i + 1)
                tw2(0) = M1(i + 3)
                tw2(1) = M1(i + 4)

                Dim krasl As AcadLine
                krasl = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                krasl.Lineweight = ACAD_LWEIGHT.acLnWt040
                krasl.color = ACAD_COLOR.acRed
                Kol_p_R = Kol_p_R + 1
            Next i
        End If

15:
        Me.Show()
    End Sub
End Class
