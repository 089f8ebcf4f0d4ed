' Draws node annotations along a profile in model space. For each node j from 1 to Nz, the x
' position is PAB(j) scaled by 10, and No_k is called with No(j) before No_i is read. Nodes whose
' No value is below 3000 get two vertical labels: one near the base with name, diameter, NOMKOL
' and angle, and one for a height value above the ground line. Other nodes get a colored marker of
' three thick line segments with the EckPlan text and diameter, drawn twice, starting at y=1 and
' y=-160. All text is 2 units high and rotated 90 degrees about its insertion point.
Option Compare Text

Imports System
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Runtime
Imports System.Math
Imports EvnoTec.ZaldeLix.Geometry
Imports dbx = EvnoTec.ZaldeLix.DatabaseServices.ObjectId

Partial Module Profil

    Public Sub mos_ord()
        Dim i, j As Integer
        Dim sh As Double = 167
        For j = 1 To Nz
            tw1(0) = PAB(j) * 10
            tw3(0) = tw1(0)
            tw4(0) = tw1(0)
            No_k(No(j))
            If No(j) < 3000 Then
                Stroka = ""
                If Len(haim(No_i)) > 2 Then
                    Stroka = haim(No_i)
                    ' Diameter is shown in thousandths after a diameter code. The 0.0001 offset
                    ' keeps Int from dropping a unit, so 0.15 gives 150, and Str prepends a space.
                    If Dog(j) > 0.0001 Then Stroka = Stroka & " %%C" & Str(Int((Dog(j) + 0.0001) * 1000))
                End If
                If NOMKOL(j) <> " " Then Stroka = Stroka & "  " & NOMKOL(j)
                ' Angle is rounded half up, so 44.6 gives 45, and is followed by the degree code.
                If Ygl_to(j) <> 0 Then Stroka = Stroka & Str(Int(Ygl_to(j) + 0.5)) & "%%d"
                tw1(0) = tw1(0) - 0.5 : tw1(1) = 1.5
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                qText.Height = 2
                qText.Rotate(tw1, PI / 2)

                tw1(1) = (h(j) + dkah) * 10 + 3
                ' Absolute difference between h(j) and НизТрубы(j), formatted to two decimals.
                Stroka = "H=" & String.Format("{0:n2}", (Math.Abs(h(j) - НизТрубы(j))))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                qText.Height = 2
                qText.Rotate(tw1, PI / 2)

            Else
                ' Later checks override earlier ones, so a K2 prefix gets its own color. With no
                ' match, Color keeps its previous value.
                If Mid(EckPlan(No_i), 1, 1) = "B" Then Color.SetRGB(0, 0, 255)
                If Mid(EckPlan(No_i), 1, 1) = "K" Then Color.SetRGB(165, 41, 0)
                If Mid(EckPlan(No_i), 1, 2) = "K2" Then Color.SetRGB(0, 191, 255)
                If Mid(EckPlan(No_i), 1, 1) = "T" Then Color.SetRGB(0, 255, 255)
                If Mid(EckPlan(No_i), 1, 1) = "W" Then Color.SetRGB(255, 0, 0)
                If Mid(EckPlan(No_i), 1, 1) = "G" Then Color.SetRGB(255, 255, 0)
                For i = 1 To 2
                    If i = 1 Then
                        tw1(1) = 1
                    End If
                    If i = 2 Then
                        tw1(1) = -160
                    End If
                    ' In the first pass the segments run over y 1 to 7.5, 15 to 25 and 25 to 33,
                    ' with text at 8.5 and 27.
                    tw2(0) = tw1(0) : tw2(1) = tw1(1) + 6.5
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.TrueColor = Color
                    lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt100

                    tw2(1) = tw2(1) + 1
                    Stroka = EckPlan(No_i)
                    qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
                    qText.Height = 2
                    qText.Rotate(tw2, PI / 2)

                    tw1(1) = tw2(1) + 6.5
                    tw2(1) = tw1(1) + 10
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.TrueColor = Color
                    lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt100
                    tw2(1) = tw2(1) + 2
                    If Dog(j) > 0.001 Then
                        Stroka = " %%C" & Str(Int((Dog(j) + 0.0001) * 1000))
                        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)
                        qText.Height = 2
                        qText.Rotate(tw2, PI / 2)
                    End If

                    tw1(1) = tw1(1) + 10
                    tw2(1) = tw1(1) + 8
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.TrueColor = Color
                    lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt100

                Next i
            End If
        Next j
    End Sub
End Module
