' Redraws a picked polyline as separate red line segments at the elevation typed in TextBox4, on
' the KrasnyeOtmetki layer. The form hides while the user picks, and comes back afterwards.
Imports nanoCAD
Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Private Sub Button13_Click(sender As System.Object, e As System.EventArgs) Handles Button13.Click
        Dim sh As Object
        Dim line1 As Object
        Dim eIdle As Object
        Dim Kr_h As Object
        Dim I As Object
        Dim I1 As Object
        Dim ObjectName As Object
        Dim MasCoord() As Double

        ' Val gives 0 for empty or non-numeric text, so zero is taken to mean no elevation was
        ' entered.
        Kr_h = Val(TextBox4.Text)
        If Kr_h = 0 Then
            eIdle = MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", MsgBoxStyle.OkOnly, "ИНЖКАД")
            GoTo ex14
        End If

        ' Kol_p_R counts the segments this run adds.
        Kol_p_R = 0

        Call Sloi_Active("KrasnyeOtmetki")
        layerObj.color = 222
        layerObj.Lineweight = 40

        sh = ""
        Me.Hide()

        ObjectName = ThisDrawing
        Try
            ' If picking fails, the Catch shows the hidden form again and exits.
            ThisDrawing.Utility.GetEntity(ObjectName, sh, " Укажите красную горизонталь")
        Catch
            Me.Show()
            Exit Sub
        End Try
        ' Any entity whose type name contains "polyline" or "Polyline" is accepted; any other pick
        ' adds nothing.
        eIdle = InStr(ObjectName.ObjectName, "polyline")
        If eIdle = 0 Then
            eIdle = InStr(ObjectName.ObjectName, "Polyline")
        End If
        If eIdle = 0 Then
        Else
            MasCoord = ObjectName.Coordinates
            ObjectName.Update()
            eIdle = UBound(MasCoord)
            ' Both endpoints get z = Kr_h, so every segment sits at the contour elevation.
            tw1(2) = Kr_h
            tw2(2) = Kr_h
            ' AcDbPolyline coordinates are x,y pairs, so 3 vertices give 6 values, UBound 5 and I1
            ' = 0,2, which makes 2 lines.
            If ObjectName.ObjectName = "AcDbPolyline" Then
                For I1 = 0 To eIdle - 2 Step 2
                    tw1(0) = MasCoord(I1)
                    tw1(1) = MasCoord(I1 + 1)
                    tw2(0) = MasCoord(I1 + 2)
                    tw2(1) = MasCoord(I1 + 3)
                    line1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    line1.Lineweight = 40
                    line1.color = 1
                    Kol_p_R = Kol_p_R + 1
                Next I1
            Else
                ' Here vertices are x,y,z triples: 9 values, UBound 8 and I = 0,3 give 2 lines.
                For I = 0 To eIdle - 3 Step 3
                    tw1(0) = MasCoord(I)
                    tw1(1) = MasCoord(I + 1)
                    tw2(0) = MasCoord(I + 3)
                    tw2(1) = MasCoord(I + 4)
                    line1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    line1.Lineweight = 40
                    line1.color = 1
                    Kol_p_R = Kol_p_R + 1
                Next I
            End If
        End If
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
ex14:   Exit Sub

    End Sub

End Class
