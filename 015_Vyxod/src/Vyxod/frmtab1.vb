' Lets the user pick a point in the active AutoCAD drawing and then place label text there, taken
' from table files on disk. Button1 stores the picked point in tw1. Each radio button sets the
' mode Iw, starts T1 again from that point and calls V_Podp. V_Podp opens the table file for that
' mode, snaps T1's X to the nearest profile station in most modes, and loads the file's lines into
' ComboBox1. Button2 writes the chosen line, or the whole prim file in mode 5, as text at T1.
' Button3 appends the combo text to that mode's file.
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Namespace Vyxod
Public Class frmtab1
    ''' <summary>
    ''' Fetched on every call, so each drawing operation goes to whichever document is active at
    ''' that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return DirectCast(Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument(),  _
                AcadDocument)
        End Get
    End Property

    Private metka
    Private pod
    ''' <summary>
    ''' Extra gap of 5 that V_Podp adds after a segment shorter than 0.01.
    ''' </summary>
    Private dobax
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A local, so each click gets its own single retry.
        Dim retried As Boolean
        Hide()
        ' The first error below returns to the prompt, and the form stays hidden meanwhile; a
        ' second one (a second cancel) shows the form again without a point.
        On Error GoTo L1
L0:
981:
        Prompt = vbNewLine & "Укажите точку 1   :"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        metka = 1
        ' tw1 keeps the picked point; each option starts T1 again from a copy of it, then shifts
        ' and snaps it, and Button2 writes at T1.
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        ' V_Podp snaps T2 as well, so it starts from the same picked point.
        T2 = T1
        RadioButton1.Enabled = True
        RadioButton2.Enabled = True
        RadioButton3.Enabled = True
        RadioButton4.Enabled = True
        RadioButton5.Enabled = True
        Show()
        Exit Sub
L1:
        If retried Then Show() : Exit Sub
        retried = True
        Resume L0
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If Not RadioButton1.Checked Then Exit Sub
        Iw = 1
        T1 = tw1.Clone()
        V_Podp()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If Not RadioButton2.Checked Then Exit Sub
        'точка вставки M
        Iw = 2
        T1 = tw1.Clone()
        ' The point goes 5 units above the picked one.
        T1(1) += 5
        V_Podp()

    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If Not RadioButton3.Checked Then Exit Sub
        ' точка вставки
        Iw = 3
        T1 = tw1.Clone()
        T1(1) += 5
        V_Podp()


    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If Not RadioButton4.Checked Then Exit Sub
        Iw = 4
        T1 = tw1.Clone()
        ' Names beginning with G stop here, so Iw is already 4 while the combo still shows the
        ' previous mode's list.
        If Mid$(Names, 1, 1) = "G" Then Exit Sub
        V_Podp()
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If Not RadioButton5.Checked Then Exit Sub
        Iw = 5
        T1 = tw1.Clone()
        V_Podp()
    End Sub
    ''' <summary>
    ''' Appends the combo box text as one new line to the file that V_Podp reads for the same Iw, so
    ''' the entry shows up next time that mode is chosen. Modes 1 and 3 share the Tryb file.
    ''' </summary>
    Private Sub Z_Podp() Handles Button3.Click
        nom = FreeFile()
        Dim stroki(99) As String

        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "Tryb", OpenMode.Append) ' изменения
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "PODOSN.PRO ", OpenMode.Append)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "Tryb", OpenMode.Append) ' изменения
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "pokr", OpenMode.Append)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "prim", OpenMode.Append)
        If Iw = 6 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "grunt", OpenMode.Append)
        Stroka = ComboBox1.Text
        PrintLine(nom, Stroka)
        FileClose(nom)
    End Sub


    ''' <summary>
    ''' Opens the table file for the current mode and, except in modes 1 and 5, moves T1 and T2 to
    ''' the nearest station X. It then fills ComboBox1 from the file that is still open.
    ''' </summary>
    Private Sub V_Podp()
        Example_ActiveTextStyle()

        nom = FreeFile()
        Dim stroka(99) As String
        Dim minDist1, minDist2 As Single


        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "Tryb", OpenMode.Input) ' изменения
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "PODOSN.PRO ", OpenMode.Input)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "Tryb", OpenMode.Input) ' изменения
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "pokr", OpenMode.Input)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "prim", OpenMode.Input)
        If Iw = 6 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "grunt", OpenMode.Input)

        ' In modes 1 and 5 no snapping is done, and T1 keeps the picked X.
        If Iw = 1 Then GoTo 15
        If Iw = 5 Then GoTo 15
        Nomm1 = 1
        minDist1 = 1111111
        minDist2 = 1111111
        Nomm2 = Nz

        ' Sets the first station's offset. For example, a G name has Dob_X = -10 from Load, so
        ' PAB(1) = 7 - 1 = 6, which is X = 6*10+40 = 100 in the drawing.
        If Mid$(Names, 1, 1) = "W" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid$(Names, 1, 1) = "B" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid$(Names, 1, 1) = "K" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid$(Names, 1, 1) = "T" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid$(Names, 1, 1) = "G" Then PAB(1) = 7 + Dob_X * 0.1


        ' Each station follows the previous one by the scaled segment length. A segment with dl
        ' below 0.01 still adds 5, so with PAB(1) = 8 and dl(1) = 0 the next station is PAB(2) =
        ' 13, at X = 170.
        For i As Integer = 2 To Nz
            dobax = 0
            If (dl(i - 1) < 0.01) Then dobax = 5

            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next i

        Dim dist As Single


        dist = 99999.0#
        ' Linear search for the station closest to T1's X. The comparison is strict, so on a tie
        ' the lower index wins. With stations at X = 100 and 170, a pick at X = 105 gives Nomm1 =
        ' 1.
        For i As Integer = 1 To Nz
            dist = Math.Abs(PAB(i) * 10 + 40 - T1(0))
            If dist < minDist1 Then
                minDist1 = dist
                Nomm1 = i
            End If
        Next i
        Dim MMM1(3) As Double
        For i As Integer = 1 To Nz
            dist = Math.Abs(PAB(i) * 10 + 40 - T2(0))
            If dist < minDist2 Then
                minDist2 = dist
                Nomm2 = i
            End If
        Next i
        MMM1(3) = 0#
        ' Snaps the X coordinates to the chosen stations. The Y coordinates keep the pick, plus
        ' the mode's shift of 5.
        T1(0) = (PAB(Nomm1) * 10 + 40)
        T2(0) = (PAB(Nomm2) * 10 + 40)
        T3 = T2
        T3(0) = PAB(Nomm1) * 10 + 40
        T3 = T1
        T3(0) = PAB(Nomm2) * 10 + 40
15:
        'вствка списка файла
        ComboBox1.Text = " "
        ComboBox1.Items.Clear()
        Dim i3 As Integer
        ' Reads at most 999 lines and cuts each to 80 characters. The first line becomes the
        ' default text, so an empty file leaves the text as a single space.
        For i3 = 1 To 999
            If EOF(nom) Then Exit For
            Dim Linee00 As String = (LineInput(nom))
            If i3 = 1 Then ComboBox1.Text = Mid(Linee00, 1, 80)  ''вставка первой строки 
            ComboBox1.Items.Add(Mid(Linee00, 1, 80))
        Next
        FileClose(nom)


    End Sub
    ''' <summary>
    ''' Adds a text style named Standart to the active drawing. The returned style object is not
    ''' used here.
    ''' </summary>
    Public Sub Example_ActiveTextStyle()
        Dim ActText = ThisDrawing.TextStyles.Add("Standart")
    End Sub

    ''' <summary>
    ''' Runs ReadPodPrf before any setup that depends on the first letter of Names. The options stay
    ''' disabled until Button1 supplies a point.
    ''' </summary>
    Private Sub frmTab0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dob_y = 0
        Call ReadPodPrf()

        RadioButton4.Text = "Покрытие"
        If Mid$(Names, 1, 1) = "T" Then RadioButton4.Text = "Абрис"
        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        RadioButton3.Enabled = False
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False

        ' Dob_X moves the first station, and G names also get a vertical offset Dob_y.
        If Mid$(Names, 1, 1) = "W" Then Dob_X = 0#
        If Mid$(Names, 1, 1) = "B" Then Dob_X = 0#
        If Mid$(Names, 1, 1) = "K" Then Dob_X = 0#
        If Mid$(Names, 1, 1) = "T" Then Dob_X = 0#
        If Mid$(Names, 1, 1) = "G" Then Dob_X = -10#
        If Mid$(Names, 1, 1) = "G" Then Dob_y = 65#

        If Mid$(Names, 1, 1) = "T" Then RadioButton2.Enabled = False
        If Mid$(Names, 1, 1) = "T" Then RadioButton3.Enabled = False
        If Mid$(Names, 1, 1) = "T" Then RadioButton4.Enabled = False
        If Mid$(Names, 1, 1) = "G" Then RadioButton4.Enabled = False
    End Sub

    ''' <summary>
    ''' Disables the options again, so each new placement needs a fresh point from Button1.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim text5 As AcadText
        Dim T5(2) As Double
        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        RadioButton3.Enabled = False
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False
        Dim korzona As Double
        Dim stroka
        Dim nn
        If Iw = 5 Then
            GoTo l1
        End If
        If ComboBox1.Items.Count = 0 Then Exit Sub
        stroka = ComboBox1.SelectedIndex
        ' If nothing is selected, the first line of the list is used.
        If stroka < 0 Then stroka = 0
        Dim Stroka1 As String = ComboBox1.Items(stroka)
        ' Text is placed 2 right of and 5 below T1, at height 2.5. For T1 = (100, 50) the first
        ' line goes at (102, 45).
        T5(0) = T1(0) + 2
        T5(1) = T1(1) - 5
        T1(1) = T1(1) - 3
        korzona = 2.5
        text5 = ThisDrawing.ModelSpace.AddText(Stroka1, T5, 2.5)

        Stroka1 = ""
        If stroka + 1 < ComboBox1.Items.Count Then Stroka1 = ComboBox1.Items(stroka + 1)
        ' A following item that starts with # is a continuation line. It is written 3 units lower
        ' with the # removed, for example at (102, 42).
        If Mid$(Stroka1, 1, 1) = "#" Then
            Stroka1 = Mid$(Stroka1, 2)
            T5(1) = T5(1) - 3
            text5 = ThisDrawing.ModelSpace.AddText(Stroka1, T5, 2.5)
        End If
        Stroka1 = ""
        ' A third line is taken only when the second one was a continuation and the third also
        ' starts with #.
        If stroka + 2 < ComboBox1.Items.Count AndAlso Mid$(ComboBox1.Items(stroka + 1), 1, 1) = "#" Then Stroka1 = ComboBox1.Items(stroka + 2)
        If Mid$(Stroka1, 1, 1) = "#" Then
            Stroka1 = Mid$(Stroka1, 2)
            T5(1) = T5(1) - 3
            text5 = ThisDrawing.ModelSpace.AddText(Stroka1, T5, 2.5)

        End If

        GoTo L2
l1:
        'стандартные для труб 
        nom = FreeFile()
        T5(0) = T1(0)
        T5(1) = T1(1)
        T5(2) = 0
        korzona = 2.5
        FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "prim", OpenMode.Input)
        For nn = 1 To 999
            If EOF(nom) Then Exit For
            Dim st As String = (LineInput(nom))
            If Mid$(st, 1, 1) = "#" Then
                st = Mid$(st, 2)
            End If
            Dim enn As AcadText = ThisDrawing.ModelSpace.AddText(st, T5, korzona)
            T5(1) -= 6
        Next
L2:
        FileClose(nom)
        ' Regenerates only the active viewport, so the new text is shown.
        ThisDrawing.Regen(AcRegenType.acActiveViewport)
    End Sub

    ''' <summary>
    ''' Soil mode reads and appends the grunt file and places the point 5 above the pick, like modes
    ''' 2 and 3.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If Not RadioButton6.Checked Then Exit Sub
        Iw = 6
        T1 = tw1.Clone()
        T1(1) += 5
        V_Podp()
    End Sub
End Class
End Namespace
