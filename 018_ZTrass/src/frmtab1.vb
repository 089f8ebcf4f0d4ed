' Lets the user pick a point in the active ZWCAD drawing, choose one of five caption kinds, and
' place caption text read from a per-kind file under Disk\san\bas\ru\tab. Button1 stores the
' picked point in tw1 and enables the radio buttons. Each radio button sets Iw, restarts T1 from
' tw1 and calls V_Podp, which loads the matching file into ComboBox1 and, for kinds 2 to 4, snaps
' T1 and T2 to the nearest column position built from dl. Button2 then writes the chosen line,
' plus any "#" continuation lines, as model-space text at T1, or for kind 5 writes the whole file.
' Option Compare Text makes the first-letter checks on Names ignore case.
Option Compare Text

Imports System.Math


Public Class frmtab1
    Dim metka
    Dim pod
    ''' <summary>
    ''' Extra gap of 5 added to a column position in V_Podp when the preceding segment length is
    ''' below 0.01.
    ''' </summary>
    Dim dobax

    ''' <summary>
    ''' Re-read on every use, so each call acts on whichever ZWCAD document is active at that
    ''' moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModelessDialog(Me)
        ' Any error in picking, such as a cancelled prompt, jumps to L0 at the end.
        On Error GoTo L0
981:

        ' The picked point is kept in tw1 so every radio button can start again from it.
        Prompt = vbCrLf & "Укажите точку 1   :"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        metka = 1
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        ' T2 starts at the picked point and becomes the second point that V_Podp snaps to a
        ' column.
        T2 = T1
        RadioButton1.Enabled = True
        RadioButton2.Enabled = True
        RadioButton3.Enabled = True
        RadioButton4.Enabled = True
        RadioButton5.Enabled = True

        ' The form is hidden for picking and reopened modally, so a caption kind is chosen before
        ' anything is placed.
        Me.Hide()
        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModalDialog(Me)
L0:
    End Sub

    '---текст подписи = содержимое файла

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If Not RadioButton1.Checked Then Exit Sub

        Iw = 1

        ' Clone gives T1 its own copy, so the +5 shift, column snapping and Button2's lowering
        ' never alter tw1.
        T1 = tw1.Clone()

        V_Podp()

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If Not RadioButton2.Checked Then Exit Sub
        Iw = 2
        T1 = tw1.Clone()

        ' Kinds 2 and 3 place their text 5 units above the picked point.
        T1(1) = T1(1) + 5
        V_Podp()


    End Sub


    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If Not RadioButton3.Checked Then Exit Sub
        Iw = 3
        T1 = tw1.Clone()
        T1(1) = T1(1) + 5
        V_Podp()
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If Not RadioButton4.Checked Then Exit Sub
        Iw = 4
        T1 = tw1.Clone()

        ' Button1 re-enables this button for every prefix, so a "G" drawing must be turned away
        ' here too.
        If Mid(Names, 1, 1) = "G" Then GoTo L0
        V_Podp()
        Exit Sub

L0:
    End Sub

  
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If Not RadioButton5.Checked Then Exit Sub
        Iw = 5
        T1 = tw1.Clone()

        V_Podp()
    End Sub

    Private Sub Z_Podp()        '--вставить в таблицу---
        nom = FreeFile()
        Dim m1(99) As String
        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\PODOSN.PRO ", OpenMode.Input)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\pokr", OpenMode.Input)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\prim", OpenMode.Input)
        Stroka = ComboBox1.Text
        Print(nom, Stroka)
        FileClose(nom)
    End Sub
    ''' <summary>
    ''' Fills ComboBox1 from the file chosen by Iw; for kinds other than 1 and 5 it first moves T1
    ''' and T2 onto the nearest column x.
    ''' </summary>
    Private Sub V_Podp()
        ' Adds the "Standart" text style to the drawing before any text is placed.
        Call Example_ActiveTextStyle()
        nom = FreeFile()

        Dim a(99) As String
        Dim i, k As Integer
        Dim Text As String

        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\PODOSN.PRO ", OpenMode.Input)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\Tryb", OpenMode.Input)
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\pokr", OpenMode.Input)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\prim", OpenMode.Input)


        If Iw = 1 Then GoTo lapo_0
        If Iw = 5 Then GoTo lapo_0
        Nomm1 = 1
        Dim minDist1, minDist2 As Single
        Dim t3Local() As Double

        minDist1 = 1111111
        minDist2 = 1111111
        ' If Nz is below 1 neither search loop runs, so Nomm1 stays 1 and Nomm2 stays Nz.
        Nomm2 = Nz
        ' -------------
        If Mid(Names, 1, 1) = "B" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Names, 1, 1) = "K" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Names, 1, 1) = "T" Then PAB(1) = 8 + Dob_X * 0.1
        If Mid(Names, 1, 1) = "G" Then PAB(1) = 7 + Dob_X * 0.1

        ' Each column follows the previous one by its segment length scaled by AX, e.g. PAB(1) =
        ' 8, dl(1) = 2, AX = 10 gives PAB(2) = 28; a near-zero segment still advances by 5.
        For k = 2 To Nz
            dobax = 0
            If dl(k - 1) < 0.01 Then dobax = 5
            PAB(k) = PAB(k - 1) + dl(k - 1) * AX + dobax

        Next k
        Dim dist As Single = 99999
        ' Column k lies at drawing x = PAB(k)*10 + 40, so PAB = 28 maps to 320; the strict < keeps
        ' the lowest k on a tie.
        For k = 1 To Nz
            dist = Math.Abs(PAB(k) * 10 + 40 - T1(0))
            If dist < minDist1 Then
                minDist1 = dist
                Nomm1 = k
            End If
        Next k


        ReDim t3Local(3)


        ' -------------

        
       
        For k = 1 To Nz
            dist = Math.Abs(PAB(k) * 10 + 40 - T2(0))
            If dist < minDist2 Then
                minDist2 = dist
                Nomm2 = k

            End If
        Next k
        'Еще одна точка
        t3Local(3) = 0

        ' Only the x coordinates are snapped; the y values keep the picked point's height.
        T1(0) = PAB(Nomm1) * 10 + 40
        T2(0) = PAB(Nomm2) * 10 + 40
        T3 = T2
        T3(0) = PAB(Nomm1) * 10 + 40
        T3 = T1
        T3(0) = PAB(Nomm2) * 10 + 40
        '----
lapo_0:
        ' At most 999 lines are read and each is cut to 80 characters; the first line becomes the
        ' default text.
        ComboBox1.Items.Clear()
        ComboBox1.Text = " "
        For i = 1 To 999
            If EOF(nom) Then Exit For
            Text = LineInput(nom)
            If i = 1 Then ComboBox1.Text = Mid(Text, 1, 80)

            ComboBox1.Items.Add(Mid(Text, 1, 80))

        Next i
        FileClose(nom)
    End Sub

    Sub Example_ActiveTextStyle()
        Dim tst1 As ZWCAD.ZcadTextStyle
        tst1 = ThisDrawing.TextStyles.Add("Standart")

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

        If Mid(Names, 1, 1) = "B" Then Dob_X = 0
        If Mid(Names, 1, 1) = "K" Then Dob_X = 0
        If Mid(Names, 1, 1) = "T" Then Dob_X = 0
        If Mid(Names, 1, 1) = "G" Then Dob_X = -10
        If Mid(Names, 1, 1) = "G" Then Dob_y = 65
        If Mid(Names, 1, 1) = "T" Then RadioButton2.Enabled = False
        If Mid(Names, 1, 1) = "T" Then RadioButton3.Enabled = False
        If Mid(Names, 1, 1) = "T" Then RadioButton4.Enabled = False
        If Mid(Names, 1, 1) = "G" Then RadioButton4.Enabled = False
    End Sub

    ''' <summary>
    ''' Places the chosen caption and disables the radio buttons until a new point is picked.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim pointpode(2) As Double
        Dim as1 As String
        Dim azn1 As ZWCAD.ZcadText
        Dim tz, yz As Double
        Dim os1 As String
        Dim n1, n2, n3 As Object

        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        RadioButton3.Enabled = False
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False

        If Iw = 5 Then GoTo lpo_1
        If ComboBox1.Items.Count = 0 Then Exit Sub
        n1 = ComboBox1.SelectedIndex
        ' With nothing selected, the first item is used.
        If n1 < 0 Then n1 = 0
        as1 = ComboBox1.Items.Item(n1)

        ' Text goes 2 units right of and 5 units below T1, with letters 2.5 high.
        pointpode(0) = T1(0) + 2
        pointpode(1) = T1(1) - 5
        ' T1 itself is lowered 3, so a further click without choosing a kind again writes lower
        ' each time.
        T1(1) = T1(1) - 3
        tz = 2.5 '--размер букв в мм.--'
        azn1 = ThisDrawing.ModelSpace.AddText(as1, pointpode, tz)

        ' A next item starting with "#" continues the text, 3 units lower and without the "#".
        as1 = ""
        If n1 + 1 < ComboBox1.Items.Count Then as1 = ComboBox1.Items.Item(n1 + 1)
        If Mid(as1, 1, 1) = "#" Then
            as1 = Mid(as1, 2)

            pointpode(1) = pointpode(1) - 3
            azn1 = ThisDrawing.ModelSpace.AddText(as1, pointpode, tz)
        End If


        ' The item two places after the selection is read only after a continuation line.
        as1 = ""
        If n1 + 2 < ComboBox1.Items.Count AndAlso Mid(ComboBox1.Items.Item(n1 + 1), 1, 1) = "#" Then as1 = ComboBox1.Items.Item(n1 + 2)

        If Mid(as1, 1, 1) = "#" Then
            as1 = Mid(as1, 2)

            pointpode(1) = pointpode(1) - 3
            azn1 = ThisDrawing.ModelSpace.AddText(as1, pointpode, tz)
        End If
        GoTo lrem1

lpo_1:
        nom = FreeFile()


        ' Kind 5 writes every line of the file from T1 downward, 6 units apart, dropping any
        ' leading "#".
        pointpode(0) = T1(0)
        pointpode(1) = T1(1)
        pointpode(2) = 0
        tz = 2.5 '--размер букв в мм.--'
        FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\prim", OpenMode.Input)
        For n1 = 1 To 999


            If EOF(nom) Then Exit For
            os1 = LineInput(nom)
            If Mid(os1, 1, 1) = "#" Then os1 = Mid(os1, 2)

            azn1 = ThisDrawing.ModelSpace.AddText(os1, pointpode, tz)
            pointpode(1) = pointpode(1) - 6

        Next n1
lrem1:
        FileClose(nom)
        ' Regenerates the active viewport so the new text shows at once.
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)


    End Sub
End Class
