' Lets the user pick a chain of points in the active drawing, joins them with thick red segments,
' and previews the next segment as a thin blue line. Button2 picks points and keeps the last two
' chain vertices in tw1 and tw2. Button1, Button3 and Button4 take the direction tw1→tw2, turn it
' counterclockwise, clockwise or not at all, and draw the preview from tw2 to tw4. Button2.Enabled
' marks that a preview line exists in lineLi, so a new preview deletes the old one first and
' picking the next point deletes it. Each handler shows the form modeless while it works and modal
' again at the end.
Imports EvnoTec.ZaldeLix.DatabaseServices

Public Class frmNapr0
    Inherits System.Windows.Forms.Form
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Public lineRe As ZWCAD.ZcadLine
    ''' <summary>
    ''' Number of points picked so far: 0 means the next pick is the first point, 1 the second, and
    ''' 2 or more a continuation from tw2.
    ''' </summary>
    Dim nt_r As Integer = 0
    ''' <summary>
    ''' Counts Button2 clicks; from the second click on, Button2 is disabled until a preview is
    ''' drawn.
    ''' </summary>
    Private nt_zzr As Integer = 0
    Dim ygol1 As Double
    Dim ygol As Double
    Dim Ras As Double

    ''' <summary>
    ''' Picks the next point. From the third pick on, it draws a segment tw2→tw3 and shifts the
    ''' vertices back (tw2 becomes tw1, tw3 becomes tw2), so the next preview starts from the newest
    ''' point.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Основная операция выбора точки
        '=============================================
        nt_zzr = nt_zzr + 1
        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModelessDialog(Me)
        If (nt_zzr > 1) Then
            Button2.Enabled = False
        End If

        Prompt = vbCrLf & "Укажите точку  :"

        If nt_r = 0 Then
            tw1 = ThisDrawing.Utility.GetPoint(, Prompt)
        ElseIf nt_r = 1 Then
            tw2 = ThisDrawing.Utility.GetPoint(tw1, Prompt)
            lineRe = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineRe.color = ZWCAD.ZCAD_COLOR.zcRed
            lineRe.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
            Button1.Enabled = True
            Button3.Enabled = True
            Button4.Enabled = True
        Else
            tw3 = ThisDrawing.Utility.GetPoint(tw2, Prompt)
            lineRe = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineRe.color = ZWCAD.ZCAD_COLOR.zcRed
            lineRe.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
            tw1(0) = tw2(0) : tw1(1) = tw2(1)
            tw2(0) = tw3(0) : tw2(1) = tw3(1)
            ' Removes the blue preview, which must exist because Button2 is only re-enabled after
            ' a preview is drawn.
            lineLi.Delete()
        End If
        nt_r = nt_r + 1
        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModalDialog(Me)
    End Sub

    ''' <summary>
    ''' Builds a throwaway line tw1→tw2 only to read its angle, then offsets it counterclockwise.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Deletes the earlier preview before drawing a new one, so repeated clicks leave a single
        ' blue line.
        If Button2.Enabled Then lineLi.Delete()
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        ygol = lineLi.Angle
        lineLi.Delete()

        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModelessDialog(Me)

        Button2.Enabled = True

        ' Val gives 0 for non-numeric text, which yields a zero-length preview.
        Ras = Val(TextBox1.Text)

        ' If no radio button is checked, ygol1 keeps its value from the previous call, which
        ' starts at 0.
        If RadioButton7.Checked = True Then ygol1 = ygol
        If RadioButton6.Checked = True Then ygol1 = ygol + Val(TextBox2.Text) * Math.PI / 180
        If RadioButton1.Checked = True Then ygol1 = ygol + 0.19198621771937607
        If RadioButton2.Checked = True Then ygol1 = ygol + 0.5235987755982984
        If RadioButton3.Checked = True Then ygol1 = ygol + 0.7853981633974475
        If RadioButton4.Checked = True Then ygol1 = ygol + 1.0471975511965967
        If RadioButton5.Checked = True Then ygol1 = ygol + 1.570796326794895

        ' Example: tw2=(10,0), ygol=0, Ras=5 with RadioButton7 gives tw4=(15,0).
        tw4(0) = tw2(0) + Ras * Math.Cos(ygol1)
        tw4(1) = tw2(1) + Ras * Math.Sin(ygol1)

        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw4)
        lineLi.color = ZWCAD.ZCAD_COLOR.zcBlue
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        Me.ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)

        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModalDialog(Me)

    End Sub

    ''' <summary>
    ''' Same as Button1, but the offsets are subtracted, turning the preview clockwise.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        If Button2.Enabled Then lineLi.Delete()
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        ygol = lineLi.Angle
        lineLi.Delete()

        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModelessDialog(Me)

        Button2.Enabled = True

        Ras = Val(TextBox1.Text)

        If RadioButton7.Checked = True Then ygol1 = ygol
        If RadioButton6.Checked = True Then ygol1 = ygol - Val(TextBox2.Text) * Math.PI / 180
        If RadioButton1.Checked = True Then ygol1 = ygol - 0.19198621771937607
        If RadioButton2.Checked = True Then ygol1 = ygol - 0.5235987755982984
        If RadioButton3.Checked = True Then ygol1 = ygol - 0.7853981633974475
        If RadioButton4.Checked = True Then ygol1 = ygol - 1.0471975511965967
        If RadioButton5.Checked = True Then ygol1 = ygol - 1.570796326794895

        tw4(0) = tw2(0) + Ras * Math.Cos(ygol1)
        tw4(1) = tw2(1) + Ras * Math.Sin(ygol1)

        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw4)
        lineLi.color = ZWCAD.ZCAD_COLOR.zcBlue
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        Me.ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)

        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModalDialog(Me)

    End Sub

    ''' <summary>
    ''' Previews a straight continuation of tw1→tw2 at the distance in TextBox1, ignoring the radio
    ''' buttons.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        If Button2.Enabled Then lineLi.Delete()

        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModelessDialog(Me)

        Button2.Enabled = True
        Ras = Val(TextBox1.Text)

        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        ygol = lineLi.Angle
        lineLi.Delete()

        tw4(0) = tw2(0) + Ras * Math.Cos(ygol)
        tw4(1) = tw2(1) + Ras * Math.Sin(ygol)

        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw4)
        lineLi.color = ZWCAD.ZCAD_COLOR.zcBlue
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        Me.ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)

        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModalDialog(Me)

    End Sub

End Class
