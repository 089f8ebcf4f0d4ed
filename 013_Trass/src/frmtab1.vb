' A form for placing text labels in the active AutoCAD drawing. Button1 hides the form, asks for a
' base point, keeps it in tw1 and enables five category radio buttons. Each category resets T1
' from tw1 and calls V_Podp. V_Podp fills ComboBox1 from that category's text file and, for
' categories 2 to 4, snaps the X of T1 and T2 onto the nearest computed column. Button2 then
' writes the chosen line, or the whole prim file for category 5, as single-line text at T1.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.ApplicationServices

Public Class frmtab1
    ''' <summary>
    ''' These fields are untyped Object; dobax is the per-column extra gap used in V_Podp, and metka
    ''' is set to 1 once a point is picked.
    ''' </summary>
    Dim metka, pod, dobax
    Public ReadOnly Property ThisDrawing As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            ' The active document is looked up on every access, so the property follows whichever
            ' drawing is active at the time of the call.
            Return (Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument))
        End Get
    End Property
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
        ' Any error, such as a cancelled prompt, jumps to the label at the end, which shows the form again.
        On Error GoTo Err_IP
981:
        Prompt = vbCrLf + "Укажите точку 1   :"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)


        metka = 1
        ' tw1 keeps the picked point; each category starts T1 again from a copy of it, so the
        ' shift and snapping of a category chosen before do not carry over.
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        T2 = T1
        ' All five categories are enabled here, including those that frmTab0_Load disabled for the
        ' T and G settings.
        RadioButton1.Enabled = True
        RadioButton2.Enabled = True
        RadioButton3.Enabled = True
        RadioButton4.Enabled = True
        RadioButton5.Enabled = True

        Me.Show()
        Exit Sub
Err_IP:
        Me.Show()

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Iw = 1
        T1 = tw1.Clone()
        V_Podp()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Iw = 2
        ' The point goes 5 units above the picked one.
        T1 = tw1.Clone()
        T1(1) = T1(1) + 5
        V_Podp()
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        Iw = 3
        T1 = tw1.Clone()
        T1(1) = T1(1) + 5
        V_Podp()
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        Iw = 4
        T1 = tw1.Clone()
        ' With a G setting, category 4 loads no list: ComboBox1 keeps its previous items, and only
        ' T1 is reset.
        If Mid(Nastr.Names, 1, 1) = "G" Then Exit Sub
        V_Podp()
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        Iw = 5
        T1 = tw1.Clone()
        V_Podp()
    End Sub

    Private Sub Z_Podp()
        nom = FreeFile()
        Dim lbPrim(99) As String

        ' Categories 1 and 3 use the same Tryb file; the file number comes from FreeFile, so it
        ' cannot clash with one already open.
        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\PODOSN.PRO ", OpenMode.Input)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\pokr", OpenMode.Input)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\prim", OpenMode.Input)
        Stroka = Me.ComboBox1.Text
        Print(nom, Stroka)

        FileClose(nom)

    End Sub

    Private Sub V_Podp()

        ' Only adds a style named Standart to the drawing's TextStyles; nothing here makes it the
        ' active style.
        Example_ActiveTextStyle()
        nom = FreeFile()
        Dim lbPrim(99) As String

        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\PODOSN.PRO ", OpenMode.Input)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\pokr", OpenMode.Input)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\prim", OpenMode.Input)
        'ввод точек    и  поиск ближайшей точки
        If Iw = 1 Then GoTo 1002
        If Iw = 5 Then GoTo 1001

        Nomm1 = 1
        Dim minDist1, minDist2, dist As Single
        minDist1 = 1111111
        minDist2 = 1111111
        Nomm2 = Nz
        ' For B, K and T with Dob_X 0, PAB(1) is 8; for G, Load sets Dob_X to -10, so PAB(1) is 7
        ' - 1 = 6.
        If Mid(Nastr.Names, 1, 1) = "B" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Nastr.Names, 1, 1) = "K" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Nastr.Names, 1, 1) = "T" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Nastr.Names, 1, 1) = "G" Then PAB(1) = 7 + Dob_X * 0.1
        For i As Integer = 2 To Nz
            ' A segment shorter than 0.01 still adds 5, so two columns never fall on the same
            ' position; with AX 1 and dl(1) 2, PAB(2) is 8 + 2 = 10.
            dobax = 0 : If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next i

        ' Both loops keep the column whose X, PAB(i)*10+40, is closest to the point; a tie keeps
        ' the lower index because the test is strict. With a picked X of 128 and columns at 120
        ' and 140, the distances are 8 and 12, so column 1 wins.
        dist = 99999
        For i As Integer = 1 To Nz

            dist = Math.Abs(PAB(i) * 10 + 40 - T1(0))
            If dist < minDist1 Then minDist1 = dist : Nomm1 = i

        Next i
        Dim tt22(0 To 3) As Double

        For i As Integer = 1 To Nz
            dist = Math.Abs(PAB(i) * 10 + 40 - T2(0))

            If dist < minDist2 Then minDist2 = dist : Nomm2 = i

        Next i
        tt22(3) = 0
        ' The label X is replaced by the nearest column's X, so the text lines up with a column
        ' rather than the exact click.
        T1(0) = PAB(Nomm1) * 10 + 40

        T2(0) = PAB(Nomm2) * 10 + 40
        T3 = T2
        T3(0) = PAB(Nomm1) * 10 + 40
        T3 = T1
        T3(0) = PAB(Nomm2) * 10 + 40

        'попадание в  файл лиям
1001:
1002:

        Me.ComboBox1.Items.Clear()
        Me.ComboBox1.Text = " "

        ' At most 999 lines are read, each cut to 80 characters, and the first one becomes the
        ' default text. An empty file leaves no items, so Button2 stops at its Count check.
        For i As Integer = 1 To 999

            If EOF(nom) Then Exit For
            Dim stro As String = LineInput(nom)
            If i = 1 Then Me.ComboBox1.Text = Mid(stro, 1, 80)
            Me.ComboBox1.Items.Add(Mid(stro, 1, 80))
        Next i
        FileClose(nom)

    End Sub

    Public Sub Example_ActiveTextStyle()
        Dim newTextStyle As AcadTextStyle
        newTextStyle = ThisDrawing.TextStyles.Add("Standart")
    End Sub

    Private Sub frmTab0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dob_y = 0
        ris.ReadPodPrf()
        RadioButton4.Text = "Покрытие"
        If Mid(Nastr.Names, 1, 1) = "T" Then RadioButton4.Text = "Абрис"
        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        RadioButton3.Enabled = False
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False

        ' The G setting shifts both axes: Dob_X moves the columns left, and Dob_y is set to 65.
        If Mid(Nastr.Names, 1, 1) = "B" Then Dob_X = 0
        If Mid(Nastr.Names, 1, 1) = "K" Then Dob_X = 0
        If Mid(Nastr.Names, 1, 1) = "T" Then Dob_X = 0
        If Mid(Nastr.Names, 1, 1) = "G" Then Dob_X = -10
        If Mid(Nastr.Names, 1, 1) = "G" Then Dob_y = 65
        ' For T, only categories 1 and 5 stay usable, and only until Button1 enables all five
        ' again.
        If Mid(Nastr.Names, 1, 1) = "T" Then RadioButton2.Enabled = False
        If Mid(Nastr.Names, 1, 1) = "T" Then RadioButton3.Enabled = False
        If Mid(Nastr.Names, 1, 1) = "T" Then RadioButton4.Enabled = False
        If Mid(Nastr.Names, 1, 1) = "G" Then RadioButton4.Enabled = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As Object
        Dim tt3(0 To 2) As Double
        Dim rb As AcadText
        Dim stroka1 As String
        Dim th As Double
        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        RadioButton3.Enabled = False
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False
        ' Category 5 ignores the combo box and prints every line of the prim file.
        If Iw = 5 Then GoTo 1501

        ' вывод однострочного текста
        i = ComboBox1.SelectedIndex

        If ComboBox1.Items.Count = 0 Then Exit Sub
        ' With no selection, the first item is used.
        If i < 0 Then i = 0
        stroka1 = CStr(ComboBox1.Items(i))

        ' The text starts 2 units right of T1 and 5 below it. T1 itself drops 3, so a repeated
        ' click places the next label 3 units lower; with T1 at (120, 50), the text goes to (122,
        ' 45).
        tt3(0) = T1(0) + 2
        tt3(1) = T1(1) - 5
        T1(1) = T1(1) - 3
        th = 2.5

        rb = ThisDrawing.ModelSpace.AddText(stroka1, tt3, 2.5)
        stroka1 = ""
        If i + 1 < ComboBox1.Items.Count Then stroka1 = CStr(ComboBox1.Items(i + 1))

        ' A following item that starts with # is a continuation line: the # is stripped and the
        ' line is written 3 units lower.
        If Mid(stroka1, 1, 1) = "#" Then
            stroka1 = Mid(stroka1, 2)
            tt3(1) = tt3(1) - 3
            rb = ThisDrawing.ModelSpace.AddText(stroka1, tt3, 2.5)

        End If
        stroka1 = ""
        ' A second continuation is taken only when the first follow-up was also a # line, so at
        ' most three lines are written.
        If i + 2 < ComboBox1.Items.Count AndAlso Mid(CStr(ComboBox1.Items(i + 1)), 1, 1) = "#" Then stroka1 = CStr(ComboBox1.Items(i + 2))

        If Mid(stroka1, 1, 1) = "#" Then
            stroka1 = Mid(stroka1, 2)
            tt3(1) = tt3(1) - 3
            rb = ThisDrawing.ModelSpace.AddText(stroka1, tt3, 2.5)

        End If

        GoTo 1502
        ' вывод многострочного текст
1501:
        nom = FreeFile()
        tt3(0) = T1(0)
        tt3(1) = T1(1)
        tt3(2) = 0
        th = 2.5

        FileOpen(nom, Disk & "\san\bas\" & Nastr.ru & "\tab\prim", OpenMode.Input)

        ' The lines go down from T1 in 6-unit steps; a leading # is stripped but otherwise
        ' ignored.
        For i = 1 To 999

            If EOF(nom) Then Exit For
            stroka1 = LineInput(nom)
            If Mid(stroka1, 1, 1) = "#" Then stroka1 = Mid(stroka1, 2)
            rb = ThisDrawing.ModelSpace.AddText(stroka1, tt3, th)
            tt3(1) = tt3(1) - 6
        Next i
1502:

        FileClose(nom)
        ' Regenerating the active viewport makes the new text objects visible.
        ThisDrawing.Regen(AcRegenType.acActiveViewport)
    End Sub
End Class
