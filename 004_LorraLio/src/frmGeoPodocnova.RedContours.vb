' Two button handlers draw red contour lines in model space on the KrasnyeOtmetki layer, at the
' elevation typed in TextBox4. One has the user pick a chain of points and labels each segment at
' its midpoint. The other turns the vertices of a picked polyline into separate lines. Both hide
' the form while the user picks and show it again afterwards. Both put the elevation in the third
' element of the shared tw1 and tw2 point arrays.
Imports ZWCAD
Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Sloi_Active("KrasnyeOtmetki")
        layerObj.color = ZcColor.zcMagenta
        layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt040
        ' Val gives 0 for empty or non-numeric text, so an elevation of exactly 0 is treated as
        ' not set and refused.
        tw1(2) = Val(TextBox4.Text)
        If tw1(2) = 0 Then MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", , "ИНЖКАД") : Exit Sub
        ' Any error, such as the one raised when point picking is cancelled, jumps to label 20,
        ' which is the only way out of the drawing loop.
        On Error GoTo 20
        tw1(2) = TextBox4.Text
        tw2(2) = TextBox4.Text
        Me.Hide()
        Prompt = vbCrLf & "Задайте отрезками красную горизонталь "
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0) : tw1(1) = T1(1)
10:
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        tw1(0) = T1(0) : tw1(1) = T1(1)
        tw2(0) = T2(0) : tw2(1) = T2(1)

        Dim NLine As ZcadLine
        NLine = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        NLine.Lineweight = ZCAD_LWEIGHT.zcLnWt040
        NLine.color = ZCAD_COLOR.zcRed
        Dim T5: T5 = NLine.Angle
        tw3(0) = (tw1(0) + tw2(0)) * 0.5
        tw3(1) = (tw1(1) + tw2(1)) * 0.5
        Dim Text2
        Dim Kot4 As Object = Val(TextBox4.Text)
        ' The label shows the fractional part times 100, so 125.35 gives "35.00"; a whole
        ' elevation such as 125 is shown in full as "125.00".
        Text2 = (Kot4 - Int(Kot4)) * 100
        If Text2 = 0 Then
            Stroka = String.Format("{0:n2}", Kot4)
        End If
        If Text2 <> 0 Then
            Stroka = String.Format("{0:n2}", Text2)
        End If

        QText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 0.2)
        QText.color = ZCAD_COLOR.zcRed
        ' The text is rotated about the midpoint by the segment angle, so the label runs along the
        ' line.
        QText.Rotate(tw3, T5)
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)

        T1 = T2
        GoTo 10
20:
        Me.Show()

        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim Kot As Double = Val(TextBox4.Text)
        If Kot = 0 Then MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", , "ИНЖКАД") : Exit Sub
        Kol_p_R = 0
        Sloi_Active("KrasnyeOtmetki")
        layerObj.color = ZcColor.zcMagenta
        layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt040
        Dim pts : pts = ""
        Me.Hide()
        El = ThisDrawing
        Try
            ' If nothing is selected the pick fails, so the form is restored and nothing is drawn.
            ThisDrawing.Utility.GetEntity(El, pts, " Укажите красную горизонталь")
        Catch
            Me.Show()
            Exit Sub
        End Try
        Dim Ind
        Ind = InStr(El.ObjectName, "polyline")
        If Ind = 0 Then Ind = InStr(El.ObjectName, "Polyline")
        If Ind <> 0 Then
            Dim T2() As Double : T2 = El.Coordinates
            El.Update()
            Dim NLine As ZcadLine
            Dim Num As Object : Num = UBound(T2)
            tw1(2) = Kot : tw2(2) = Kot
            ' An AcDbPolyline returns X,Y pairs, so it steps by 2, and three vertices give six
            ' values and two lines. Other polylines return X,Y,Z triples, so they step by 3. In
            ' both cases the vertex Z is replaced by Kot.
            If El.ObjectName = "AcDbPolyline" Then
                For KK As Object = 0 To Num - 2 Step 2
                    tw1(0) = T2(KK) : tw1(1) = T2(KK + 1)
                    tw2(0) = T2(KK + 2) : tw2(1) = T2(KK + 3)
                    NLine = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    NLine.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    NLine.color = ZCAD_COLOR.zcRed
                    Kol_p_R = Kol_p_R + 1
                Next KK
            Else
                For KK As Object = 0 To Num - 3 Step 3
                    tw1(0) = T2(KK) : tw1(1) = T2(KK + 1)
                    tw2(0) = T2(KK + 3) : tw2(1) = T2(KK + 4)
                    NLine = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    NLine.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    NLine.color = ZCAD_COLOR.zcRed
                    Kol_p_R = Kol_p_R + 1
                Next KK
            End If
        End If
        Me.Show()

        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

End Class
