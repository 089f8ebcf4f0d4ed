' Lets the user pick a point in the drawing, choose a text list read from a file, and write the
' chosen entry into model space at that point. Button1 stores the pick in tw1 and enables the
' radio buttons. Each radio button sets Iw, rebuilds T1 from tw1 with its own offset, and calls
' V_Podp. For some lists V_Podp first snaps the X of T1 and T2 to the nearest column position,
' then fills ComboBox1 from the file chosen by Iw. Button2 writes the selected entry into model
' space, or the whole file when Iw is 5, so a point must be picked before a list is chosen and
' placed.
Imports System.Math

Public Class frmtab1
    
    ''' <summary>
    ''' Set to 1 once a point has been picked.
    ''' </summary>
    Dim metka
    Dim pod
    ''' <summary>
    ''' Extra gap V_Podp adds after a near-zero length when building the column positions.
    ''' </summary>
    Dim dobax

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim retried As Boolean
        ' The first error in this handler resumes at L0, the line before the pick, so the pick is
        ' asked again; a second one (a second cancel) shows the form again without a point.
        On Error GoTo L1
L0:
981:

        Me.Hide()
        Prompt = vbCrLf & "Укажите точку 1   :"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)

        metka = 1

        ' tw1 keeps the raw pick, so every radio button can start again from it, however often the
        ' choice changes.
        tw1(0) = T1(0)
        tw1(1) = T1(1)

        ' T2 starts from the same pick; V_Podp snaps it together with T1.
        T2 = T1

        ' The options open only after a pick, because their handlers read tw1.
        RadioButton1.Enabled = True
        RadioButton2.Enabled = True
        RadioButton3.Enabled = True
        RadioButton4.Enabled = True
        RadioButton5.Enabled = True

        Me.Show()
        Exit Sub
L1:
        If retried Then Me.Show() : Exit Sub
        retried = True
        Resume L0
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If Not RadioButton1.Checked Then Exit Sub
        Iw = 1
        ' The copy lets offsets and snapping change T1 while the stored pick stays as it was.
        T1 = tw1.Clone()

        V_Podp()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If Not RadioButton2.Checked Then Exit Sub
        Iw = 2
        T1 = tw1.Clone()

        ' The point goes 5 units above the picked one.
        T1(1) = T1(1) + 5

        V_Podp()
        Exit Sub
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If Not RadioButton3.Checked Then Exit Sub
        Iw = 3
        T1 = tw1.Clone()

        T1(1) = T1(1) + 5

        V_Podp()
        Exit Sub
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If Not RadioButton4.Checked Then Exit Sub
        Iw = 4
        T1 = tw1.Clone()
        ' With the "G" prefix this option sets Iw and T1 but leaves the list as it was.
        If Mid(Names, 1, 1) = "G" Then Exit Sub
        V_Podp()
        Exit Sub
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If Not RadioButton5.Checked Then Exit Sub
        Iw = 5
        T1 = tw1.Clone()
        V_Podp()
    End Sub

    ''' <summary>
    ''' Appends the current ComboBox1 text as a line to the same file V_Podp reads for the current
    ''' Iw, so the entry shows in that list on its next load.
    ''' </summary>
    Private Sub Z_Podp()
        nom = FreeFile()

        Dim DATA(99) As String

        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\Tryb", OpenMode.Append)
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\PODOSN.PRO ", OpenMode.Append)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\Tryb", OpenMode.Append)
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\pokr", OpenMode.Append)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\prim", OpenMode.Append)
        If Iw = 6 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\grunt", OpenMode.Append)

        Stroka = ComboBox1.Text
        PrintLine(nom, Stroka)

        FileClose(nom)


    End Sub

    ''' <summary>
    ''' Fills ComboBox1 from the file selected by Iw, snapping T1 and T2 to column positions first,
    ''' except for lists 1 and 5.
    ''' </summary>
    Private Sub V_Podp()
        Example_ActiveTextStyle()

        nom = FreeFile()

        Dim DATA(99) As String

        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\PODOSN.PRO ", OpenMode.Input)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\pokr", OpenMode.Input)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\prim", OpenMode.Input)
        If Iw = 6 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\grunt", OpenMode.Input)
        If Iw = 1 Then GoTo 333

        If Iw = 5 Then GoTo 333
        Nomm1 = 1
        Dim minDist1, minDist2, dist As Single
        minDist1 = 1111111.0
        minDist2 = 1111111.0
        Nomm2 = Nz
        ' With the Dob_X values set on load, PAB(1) is 8, or 7 - 1 = 6 for "G".
        If Mid(Names, 1, 1) = "W" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Names, 1, 1) = "B" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Names, 1, 1) = "K" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Names, 1, 1) = "T" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Names, 1, 1) = "G" Then PAB(1) = 7 + Dob_X * 0.1

        ' Each position adds the previous length dl scaled by AX, plus 5 when that length is under
        ' 0.01; with PAB(1) = 8 and AX = 2, dl(1) = 3 gives PAB(2) = 14 and dl(1) = 0 gives 13.
        For i = 2 To Nz
            dobax = 0
            If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next
        dist = 99999
        ' A position's drawing X is PAB * 10 + 40 (PAB 8 gives 120); the one nearest T1's X wins,
        ' and the strict less-than keeps the lower index on ties. If Nz is below 1 the loop does
        ' nothing and Nomm1 stays 1.
        For l = 1 To Nz
            dist = [Math].Abs(PAB(l) * 10 + 40 - T1(0))
            If dist < minDist1 Then
                minDist1 = dist
                Nomm1 = l
            End If
        Next l
        Dim DATA1(3) As Double


        ' Same search for T2, whose index starts at Nz.
        For l = 1 To Nz
            dist = [Math].Abs(PAB(l) * 10 + 40 - T2(0))
            If dist < minDist2 Then
                minDist2 = dist
                Nomm2 = l
            End If
        Next
        DATA1(3) = 0.0


        T1(0) = PAB(Nomm1) * 10 + 40
        T2(0) = PAB(Nomm2) * 10 + 40

        T3 = T2
        T3(0) = PAB(Nomm1) * 10 + 40
        T3 = T1
        T3(0) = PAB(Nomm2) * 10 + 40
333:

        ' Loads at most 999 lines, each cut to 80 characters, and shows the first one as the
        ' current text; an empty file leaves the text " " and the list empty.
        ComboBox1.Text = " "
        ComboBox1.Items.Clear()

        For i = 1 To 999

            If EOF(nom) Then Exit For

            Stroka = LineInput(nom)

            If i = 1 Then ComboBox1.Text = Mid(Stroka, 1, 80)
            ComboBox1.Items.Add(Mid(Stroka, 1, 80))

        Next i

        FileClose(nom)

    End Sub

    ''' <summary>
    ''' Adds a text style named "Standart" to the drawing; V_Podp calls it before each list load.
    ''' </summary>
    Public Sub Example_ActiveTextStyle()
        Dim Res = ThisDrawing.TextStyles.Add("Standart")
    End Sub


    Private Sub frmTab0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dob_y = 0
        ReadPodPrf()
        RadioButton4.Text = "Покрытие"
        If Mid(Names, 1, 1) = "T" Then RadioButton4.Text = "Абрис"

        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        RadioButton3.Enabled = False
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False

        ' Dob_X and Dob_y depend on the first letter of Names; V_Podp uses Dob_X to set PAB(1).
        If Mid(Names, 1, 1) = "W" Then Dob_X = 0
        If Mid(Names, 1, 1) = "B" Then Dob_X = 0
        If Mid(Names, 1, 1) = "K" Then Dob_X = 0
        If Mid(Names, 1, 1) = "T" Then Dob_X = 0
        If Mid(Names, 1, 1) = "G" Then Dob_X = -10

        If Mid(Names, 1, 1) = "G" Then Dob_y = 65
        ' The "T" and "G" prefixes switch off options that are not used for them.
        If Mid(Names, 1, 1) = "T" Then RadioButton2.Enabled = False
        If Mid(Names, 1, 1) = "T" Then RadioButton3.Enabled = False
        If Mid(Names, 1, 1) = "T" Then RadioButton4.Enabled = False
        If Mid(Names, 1, 1) = "G" Then RadioButton4.Enabled = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim DATA(2) As Double
        Dim Dpt1
        Dim T$
        Dim Stroka As String
        Dim A


        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        RadioButton3.Enabled = False
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False
        ' List 5 is written out whole instead of as a single entry.
        If Iw = 5 Then GoTo 234
        If ComboBox1.Items.Count = 0 Then Exit Sub


        ' With nothing selected, the first entry is used.
        A = ComboBox1.SelectedIndex
        If A < 0 Then A = 0
        T = ComboBox1.Items(A)


        ' Text height 2.5, placed 2 units right of and 5 units below T1; T1's Y also drops by 3.
        DATA(0) = T1(0) + 2
        DATA(1) = T1(1) - 5
        T1(1) = T1(1) - 3
        Dim HIG = 2.5
        Dpt1 = ThisDrawing.ModelSpace.AddText(T, DATA, 2.5)
        T = ""
        If A + 1 < ComboBox1.Items.Count Then T = ComboBox1.Items(A + 1)
        ' A next item that starts with "#" continues the entry and is written 3 units lower
        ' without the "#".
        If Mid(T, 1, 1) = "#" Then
            T = Mid(T, 2)
            DATA(1) = DATA(1) - 3
            Dpt1 = ThisDrawing.ModelSpace.AddText(T, DATA, 2.5)
        End If

        T = ""
        ' A third line is taken only when the second was a continuation; a selection at index 2
        ' with "#" items at 3 and 4 gives lines at Y - 5, Y - 8 and Y - 11.
        If A + 2 < ComboBox1.Items.Count AndAlso Mid(ComboBox1.Items(A + 1), 1, 1) = "#" Then T = ComboBox1.Items(A + 2)

        If Mid(T, 1, 1) = "#" Then
            T = Mid(T, 2)
            DATA(1) = DATA(1) - 3
            Dpt1 = ThisDrawing.ModelSpace.AddText(T, DATA, 2.5)
        End If
        GoTo 00


234:
        nom = FreeFile()

        DATA(0) = T1(0)
        DATA(1) = T1(1)
        DATA(2) = 0.0


        HIG = 2.5

        ' Writes each line of the file from T1 downward, 6 units apart, with any leading "#"
        ' removed, up to 999 lines.
        FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\prim", OpenMode.Input)

        For A = 1 To 999

            If EOF(nom) Then Exit For

            Stroka = LineInput(nom)

            If Mid(Stroka, 1, 1) = "#" Then Stroka = Mid(Stroka, 2)

            Dpt1 = ThisDrawing.ModelSpace.AddText(Stroka, DATA, HIG)
            DATA(1) = DATA(1) - 6


        Next A

00:

        FileClose(nom)


    End Sub

    ''' <summary>
    ''' List 6 works like lists 2 and 3: it reads its own file and starts 5 units above the pick.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If Not RadioButton6.Checked Then Exit Sub
        Iw = 6
        T1 = tw1.Clone()

        T1(1) = T1(1) + 5

        V_Podp()
        Exit Sub
    End Sub
End Class
