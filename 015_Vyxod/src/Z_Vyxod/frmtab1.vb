' Labels a profile drawing with captions read from plain text tables. The user picks a point with
' Button1. A category radio button then sets Iw, restores T1 from the stored pick tw1, may shift
' it, and calls V_Podp, which loads that category's table into ComboBox1 and, for most categories,
' snaps T1's X to the nearest station. Button2 draws the chosen line, or for category 5 the whole
' table, as text in model space; Button3 appends the combo text to the category's table. Iw, T1,
' T2 and tw1 are shared by these handlers, so a point must be picked and a category chosen before
' drawing.
Imports System.IO.Path

Imports System.Math
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Runtime
Imports ZWCAD
Imports EvnoTec.ZaldeLix.Colors

Namespace Z_Vyxod
Public Class frmtab1
    ''' <summary>
    ''' Returns the active document's ZcadDocument, read again on each access, so it follows
    ''' whichever document is active.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    ''' <summary>
    ''' dobax is used inside V_Podp as the per-station gap and is reset for every station; metka is
    ''' set to 1 when a point is picked.
    ''' </summary>
    Dim metka, pod, dobax

    ''' <summary>
    ''' Hides the form while the user picks a point in the drawing, then shows it again.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
        ' If the pick raises an error, such as a cancel, execution jumps to L0, so the buttons are
        ' still enabled and the form reappears with T1 and tw1 unchanged.
        On Error GoTo L0
981:
        Prompt = vbCrLf & "Укажите точку 1   :"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        metka = 1
        ' tw1 keeps the picked point unchanged; each category starts T1 again from a copy of it,
        ' so the shift and snapping of a category chosen before do not carry over.
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        ' T2 is taken from the pick here and is the second X that V_Podp snaps to a station.
        T2 = T1
L0:

        ' Category buttons only become usable here, because the form load disables them.
        RadioButton1.Enabled = True
        RadioButton2.Enabled = True
        RadioButton3.Enabled = True
        RadioButton4.Enabled = True
        RadioButton5.Enabled = True
        Show()
    End Sub

    ''' <summary>
    ''' Category 1 uses the pick unchanged, reads Tryb and is not snapped to a station.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If Not RadioButton1.Checked Then Exit Sub
        Iw = 1
        T1 = tw1.Clone()
        V_Podp()
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If Not RadioButton2.Checked Then Exit Sub
        Iw = 2
        ' The point goes 5 units above the picked one.
        T1 = tw1.Clone()
        T1(1) += 5
        V_Podp()
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If Not RadioButton3.Checked Then Exit Sub
        Iw = 3
        ' Uses the same upward shift as category 2, and reads Tryb like category 1, but unlike it
        ' is snapped to a station in V_Podp.
        T1 = tw1.Clone()
        T1(1) += 5

        V_Podp()
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If Not RadioButton4.Checked Then Exit Sub
        Iw = 4
        T1 = tw1.Clone()
        ' For settings starting with "G" the category is selected but no table is loaded, so
        ' ComboBox1 keeps the previous category's lines.
        If Mid(Nastr.Names, 1, 1) = "G" Then Exit Sub
        V_Podp()
    End Sub

    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged
        If Not RadioButton5.Checked Then Exit Sub
        ' Category 5 is not snapped; its table, prim, is drawn whole by Button2.
        Iw = 5
        T1 = tw1.Clone()
        V_Podp()
    End Sub
    ''' <summary>
    ''' Appends the current ComboBox1 text as one line to the selected category's table; Iw 1 and 3
    ''' share the Tryb file, so text added under either shows up in both.
    ''' </summary>
    Private Sub Z_Podp() Handles Button3.Click
        nom = FreeFile()
        Dim v(99) As String
        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "Tryb", OpenMode.Append)
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "PODOSN.PRO ", OpenMode.Append)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "Tryb", OpenMode.Append)
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "pokr", OpenMode.Append)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "prim", OpenMode.Append)
        If Iw = 6 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "grunt", OpenMode.Append)


        Stroka = ComboBox1.Text
        PrintLine(nom, Stroka)
        FileClose(nom)
23:
    End Sub
    ''' <summary>
    ''' Fills ComboBox1 from the category table after first moving T1 and T2 horizontally to the
    ''' nearest station for categories other than 1 and 5.
    ''' </summary>
    Private Sub V_Podp()
        Call Example_ActiveTextStyle()
        nom = FreeFile()
        Dim v(99) As String
        If Iw = 1 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "Tryb", OpenMode.Input)
        If Iw = 2 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "PODOSN.PRO ", OpenMode.Input)
        If Iw = 3 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "Tryb", OpenMode.Input)
        If Iw = 4 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "pokr", OpenMode.Input)
        If Iw = 5 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "prim", OpenMode.Input)
        If Iw = 6 Then FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "grunt", OpenMode.Input)
        If Iw <> 1 AndAlso Iw <> 5 Then

            Nomm1 = 1
            Dim minDist1 As Single = 1111111
            Dim minDist2 As Single = 1111111
            Nomm2 = Nz
            ' PAB holds station positions: the first is 8 (7 for "G") plus a tenth of Dob_X, so
            ' "G" with Dob_X = -10 gives 6.
            If Mid(Nastr.Names, 1, 1) = "W" Then PAB(1) = 8 + Dob_X * 0.1
            If Mid(Nastr.Names, 1, 1) = "B" Then PAB(1) = 8 + Dob_X * 0.1
            If Mid(Nastr.Names, 1, 1) = "K" Then PAB(1) = 8 + Dob_X * 0.1
            If Mid(Nastr.Names, 1, 1) = "T" Then PAB(1) = 8 + Dob_X * 0.1
            If Mid(Nastr.Names, 1, 1) = "G" Then PAB(1) = 7 + Dob_X * 0.1

            ' Each station lies dl(i-1)*AX past the previous one, and a length under 0.01, zero or
            ' negative included, adds a fixed 5. Example: PAB(1)=8, dl(1)=2, AX=5 gives PAB(2)=18.
            For i = 2 To Nz
                dobax = 0
                If dl(i - 1) < 0.01 Then dobax = 5
                PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax

            Next i
            Dim dist As Single
            dist = 99999
            For i = 1 To Nz
                ' A station maps to drawing X as PAB*10+40, so 8 and 18 give 120 and 220; a pick
                ' at X=180 is 60 and 40 away and snaps to station 2. The strict "<" keeps the
                ' first station on ties.
                dist = Math.Abs(PAB(i) * 10 + 40 - T1(0))
                If dist < minDist1 Then
                    minDist1 = dist
                    Nomm1 = i
                End If
            Next i
            Dim AP2(3) As Double

            ' Same search for T2; if Nz is below 1 both loops are skipped, leaving Nomm1 at 1 and
            ' Nomm2 at Nz.
            For i = 1 To Nz
                dist = Math.Abs(PAB(i) * 10 + 40 - T2(0))

                If dist < minDist2 Then
                    minDist2 = dist
                    Nomm2 = i
                End If
            Next i
            AP2(3) = 0

            ' Only X is replaced; Y keeps the category's shift.
            T1(0) = PAB(Nomm1) * 10 + 40
            T2(0) = PAB(Nomm2) * 10 + 40
            T3 = T2
            T3(0) = PAB(Nomm1) * 10 + 40
            T3 = T1
            T3(0) = PAB(Nomm2) * 10 + 40
        End If
        ComboBox1.Text = " "
        ComboBox1.Items.Clear()

        ' Reads at most 999 lines, each cut to 80 characters; the first becomes the default text,
        ' and an empty file leaves a single space.
        For j = 1 To 999
            If EOF(nom) Then GoTo 23
            Dim m = LineInput(nom)

            If j = 1 Then ComboBox1.Text = Mid(m, 1, 80)
            ComboBox1.Items.Add(Mid(m, 1, 80))
        Next j
23:
        FileClose(nom)
    End Sub

    ''' <summary>
    ''' Adds a text style named "Standart" to the drawing each time a table is loaded.
    ''' </summary>
    Public Sub Example_ActiveTextStyle()

        ThisDrawing.TextStyles.Add("Standart")


    End Sub

    ''' <summary>
    ''' Disables every category button until a point is picked and sets button 4's label and the
    ''' Dob_X and Dob_y offsets from the first letter of Nastr.Names.
    ''' </summary>
    Private Sub frmTab0_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dob_y = 0
        Call ReadPodPrf()
        RadioButton4.Text = "Покрытие"

        If Mid(Nastr.Names, 1, 1) = "T" Then RadioButton4.Text = "Абрис"
        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        RadioButton3.Enabled = False
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False
        If Mid(Nastr.Names, 1, 1) = "W" Then Dob_X = 0
        If Mid(Nastr.Names, 1, 1) = "B" Then Dob_X = 0
        If Mid(Nastr.Names, 1, 1) = "K" Then Dob_X = 0
        If Mid(Nastr.Names, 1, 1) = "T" Then Dob_X = 0
        If Mid(Nastr.Names, 1, 1) = "G" Then Dob_X = -10
        If Mid(Nastr.Names, 1, 1) = "G" Then Dob_y = 65
        ' Button1_Click later enables all five buttons whatever the letter.
        If Mid(Nastr.Names, 1, 1) = "T" Then RadioButton2.Enabled = False
        If Mid(Nastr.Names, 1, 1) = "T" Then RadioButton3.Enabled = False
        If Mid(Nastr.Names, 1, 1) = "T" Then RadioButton4.Enabled = False
        If Mid(Nastr.Names, 1, 1) = "G" Then RadioButton4.Enabled = False


    End Sub

    ''' <summary>
    ''' Draws the chosen table text at the current point and locks the category buttons until the
    ''' next pick.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim ip2(2) As Double
        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        RadioButton3.Enabled = False
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False
        If Iw <> 5 Then
            If ComboBox1.Items.Count = 0 Then Exit Sub
            Dim jj = ComboBox1.SelectedIndex
            ' With nothing selected the first line is used.
            If jj < 0 Then jj = 0
            Dim lineText As String = ComboBox1.Items(jj)
            ' Example: T1 = (100, 50) places the first line at (102, 45) with height 2.5, then T1
            ' becomes (100, 47), so pressing again without a new pick draws lower.
            ip2(0) = T1(0) + 2
            ip2(1) = T1(1) - (3 + 2)
            T1(1) -= 3    'Уменьшение расстояния по оси y
            Dim thikness As Double = 2.5
            ThisDrawing.ModelSpace.AddText(lineText, ip2, 2.5)
            lineText = ""
            If jj + 1 < ComboBox1.Items.Count Then lineText = ComboBox1.Items(jj + 1)
            ' A following item that begins with "#" is a continuation: the mark is dropped and it
            ' is drawn 3 units lower, so one caption spans up to three lines.
            If Mid(lineText, 1, 1) = "#" Then
                lineText = Mid(lineText, 2)
                ip2(1) = ip2(1) - 3 'Уменьшение расстояния по оси y 
                ThisDrawing.ModelSpace.AddText(lineText, ip2, 2.5)

            End If
            lineText = ""
            ' The third line is taken only when the second was also a continuation.
            If jj + 2 < ComboBox1.Items.Count AndAlso Mid(ComboBox1.Items(jj + 1), 1, 1) = "#" Then lineText = ComboBox1.Items(jj + 2)
            If Mid(lineText, 1, 1) = "#" Then
                lineText = Mid(lineText, 2)
                ip2(1) = ip2(1) - 3 'Уменьшение расстояния по оси y 
                ThisDrawing.ModelSpace.AddText(lineText, ip2, 2.5)

            End If
        Else
            ' Category 5 draws up to 999 lines of prim, each 6 units below the last, starting at
            ' T1, with leading "#" marks removed.
            nom = FreeFile()
            ip2(0) = T1(0)
            ip2(1) = T1(1)
            ip2(2) = 0
            Dim thikness As Double = 2.5
            FileOpen(nom, Disk & "\san\bas\" & ru & "\tab\" & "prim", OpenMode.Input)
            For j = 1 To 999
                If EOF(nom) Then GoTo 10
                Dim m = LineInput(nom)
                If Mid(m, 1, 1) = "#" Then
                    m = Mid(m, 2)
                End If
                ThisDrawing.ModelSpace.AddText(m, ip2, thikness)
                ip2(1) = ip2(1) - 6 'Уменьшение расстояния по оси y
            Next j
        End If
10:
        FileClose(nom)
        ' Regenerates the active viewport so the new text appears.
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
    End Sub

    ''' <summary>
    ''' Category 6 reads grunt with the same upward shift and station snapping as categories 2 and
    ''' 3.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton6.CheckedChanged
        If Not RadioButton6.Checked Then Exit Sub
        Iw = 6
        T1 = tw1.Clone()
        T1(1) += 5
        V_Podp()
    End Sub
End Class
End Namespace
