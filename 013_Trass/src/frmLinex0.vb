' Lets the user pick a range of segment indices in the active AutoCAD drawing and assign
' attributes to every segment in that range, drawing a coloured marker line over each one. Button1
' and Button2 set the start and end indices, which are kept ordered so the start is never greater
' than the end, and only then is GroupBox6 enabled; on load the same pair can be restored from
' saved settings. Radio buttons 16 to 21 choose which attribute panel is visible. The attribute
' radio buttons and list boxes write into shared per-segment arrays for indices N_ych up to K_ych
' minus one, calling metka_color for each. Button3 hides the panels, calls запись and then sends
' an undo command to the drawing.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Runtime
Public Class frmLinex0
    ''' <summary>
    ''' Looked up on every access, so it returns the COM document of whichever drawing is active at
    ''' that moment rather than the one active when the form opened.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property
    ''' <summary>
    ''' Untyped, so it holds an Object; with K_ych it bounds the range. Each attribute handler walks
    ''' indices N_ych through K_ych minus one, so N_ych = 3 and K_ych = 6 changes segments 3, 4 and
    ''' 5, and an equal pair changes nothing.
    ''' </summary>
    Dim N_ych
    Dim K_ych
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The form stays hidden while УкажитеТочку runs and is shown again when it returns. A
        ' cancelled pick shows it again and keeps the earlier point.
        Hide()
        Try
            УкажитеТочку(N_ych)
        Catch
            Show()
            Exit Sub
        End Try
        ' Str puts a leading space before a non-negative number, so the label shows for example "
        ' 7".
        Label1.Text = Str(N_ych)
        Show()

        StartPosition = FormStartPosition.WindowsDefaultBounds
        ' The end can only be picked once a start exists, and GroupBox6 stays disabled until the
        ' range is complete.
        Button2.Enabled = True
        GroupBox6.Enabled = False
    End Sub
    ''' <summary>
    ''' Receives the model-space object count taken when the form loads.
    ''' </summary>
    Dim Первая As Long
    Dim Последняя As Long
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Hide()
        ' Same pick flow as Button1 but for the end of the range; a cancelled pick leaves K_ych
        ' and both labels as they were.
        Try
            УкажитеТочку(K_ych)
        Catch
            Show()
            Exit Sub
        End Try
        ' Keeps the start no greater than the end: a start of 12 and an end of 5 are swapped to 5
        ' and 12, and equal values stay unchanged.
        Dim A_ych1 = K_ych
        If K_ych > N_ych Then
        Else
            K_ych = N_ych
            N_ych = A_ych1
        End If

        Label2.Text = Str(K_ych)
        Label1.Text = Str(N_ych)
        Show()
        GroupBox6.Enabled = True

        StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged
        ' Stores one code for every segment in the range and draws a marker whose shade follows
        ' the number passed to metka_color; IDOR and the other per-segment arrays are shared with
        ' the rest of the program.
        For i As Integer = N_ych To K_ych - 1
            IDOR(i) = 1

            metka_color(i, 1)
        Next

    End Sub

    Private Sub RadioButton6_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton6.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            IDOR(i) = 2

            metka_color(i, 2)
        Next
    End Sub

    Private Sub RadioButton7_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton7.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            IDOR(i) = 3

            metka_color(i, 3)
        Next
    End Sub

    Private Sub RadioButton13_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton13.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            ' Text attributes such as Osnov_to store the literal string, while the marker shade
            ' still uses a fixed number per choice, 1 to 3 here.
            Osnov_to(i) = "Естественное"

            metka_color(i, 1)
        Next
    End Sub

    Private Sub RadioButton14_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton14.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            Osnov_to(i) = "Песчаное"

            metka_color(i, 2)
        Next
    End Sub

    Private Sub RadioButton15_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton15.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            Osnov_to(i) = "Железобетонное"

            metka_color(i, 3)
        Next
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            ICTEC(i) = 1

            metka_color(i, 1)
        Next
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            ICTEC(i) = 2

            metka_color(i, 2)
        Next
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            IG(i) = 1

            metka_color(i, 1)
        Next
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            IG(i) = 2

            metka_color(i, 2)
        Next
    End Sub

    Private Sub RadioButton8_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton8.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            ' The five Abris_to choices use shades 1 to 5 in turn.
            Abris_to(i) = "Грунт"
            metka_color(i, 1)
        Next
    End Sub


    Private Sub RadioButton11_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton11.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            Abris_to(i) = "Газон"
            metka_color(i, 2)
        Next
    End Sub

    Private Sub RadioButton9_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton9.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            Abris_to(i) = "Асфальт"
            metka_color(i, 3)
        Next
    End Sub

    Private Sub RadioButton10_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton10.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            Abris_to(i) = "Проезжая часть"
            metka_color(i, 4)
        Next
    End Sub

    Private Sub RadioButton12_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton12.CheckedChanged
        For i As Integer = N_ych To K_ych - 1
            Abris_to(i) = "Зеленые насаждения"
            metka_color(i, 5)
        Next
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Returns the form to its state before a range was set: the end pick and GroupBox6 are
        ' disabled again and every attribute panel is hidden.
        Button2.Enabled = False
        GroupBox1.Visible = False
        GroupBox2.Visible = False
        GroupBox3.Visible = False
        GroupBox4.Visible = False
        GroupBox5.Visible = False
        GroupBox6.Enabled = False
        GroupBox7.Visible = False
        запись()
        ' SendCommand puts the text on the AutoCAD command line, where the trailing space acts as
        ' Enter; it is sent only after запись has returned.
        ThisDrawing.SendCommand("_undo ")
    End Sub
    ''' <summary>
    ''' Adds one new line per call from (KoordX, KoordY) to (KoordXc, KoordYc) at index i + 1, so
    ''' segment i reads coordinates one slot higher. The shade darkens by 10 per step of iv: iv = 0
    ''' gives RGB 255, 127, 127, iv = 1 gives 245, 117, 117 and iv = 5 gives 205, 77, 77. Earlier
    ''' markers are not removed, so a new choice draws on top of them.
    ''' </summary>
    Private Sub metka_color(ByRef i As Integer, ByRef iv As Integer)
        Color.SetRGB(255 - iv * 10, 127 - iv * 10, 127 - iv * 10)
        ' tw1 and tw2 are shared point arrays; only X and Y are set here, so Z keeps whatever
        ' value the arrays already hold.
        tw1(0) = KoordX(i + 1) : tw1(1) = KoordY(i + 1)
        tw2(0) = KoordXc(i + 1) : tw2(1) = KoordYc(i + 1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        ' acLnWt060 is the 0.60 mm lineweight.
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt060
        lineLi.TrueColor = Color

    End Sub

    Private Sub RadioButton17_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton17.CheckedChanged
        ' Each panel selector moves its own group box to a fixed spot and hides the others, so one
        ' attribute panel is visible at a time; GroupBox6 is left alone because its Enabled state
        ' tracks whether a range is set.
        GroupBox3.Left = 20
        GroupBox3.Top = 125
        GroupBox1.Visible = False
        GroupBox2.Visible = False
        GroupBox3.Visible = True
        GroupBox4.Visible = False
        GroupBox5.Visible = False

        GroupBox7.Visible = False
    End Sub

    Private Sub RadioButton20_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton20.CheckedChanged
        GroupBox5.Left = 10
        GroupBox5.Top = 135
        GroupBox1.Visible = False
        GroupBox2.Visible = False
        GroupBox3.Visible = False
        GroupBox4.Visible = False
        GroupBox5.Visible = True

        GroupBox7.Visible = False
    End Sub

    Private Sub RadioButton18_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton18.CheckedChanged
        GroupBox7.Left = 12
        GroupBox7.Top = 125
        GroupBox1.Visible = False
        GroupBox2.Visible = False
        GroupBox3.Visible = False
        GroupBox4.Visible = False
        GroupBox5.Visible = False

        GroupBox7.Visible = True
    End Sub

    Private Sub RadioButton21_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton21.CheckedChanged
        GroupBox4.Left = 20
        GroupBox4.Top = 125
        GroupBox1.Visible = False
        GroupBox2.Visible = False
        GroupBox3.Visible = False
        GroupBox4.Visible = True
        GroupBox5.Visible = False

        GroupBox7.Visible = False
    End Sub

    Private Sub RadioButton16_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton16.CheckedChanged
        GroupBox1.Left = 20
        GroupBox1.Top = 125
        GroupBox1.Visible = True
        GroupBox2.Visible = False
        GroupBox3.Visible = False
        GroupBox4.Visible = False
        GroupBox5.Visible = False

        GroupBox7.Visible = False
    End Sub

    Private Sub RadioButton19_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton19.CheckedChanged
        GroupBox2.Left = 20
        GroupBox2.Top = 125
        GroupBox1.Visible = False
        GroupBox2.Visible = True
        GroupBox3.Visible = False
        GroupBox4.Visible = False
        GroupBox5.Visible = False

        GroupBox7.Visible = False
    End Sub

    Private Sub frmLinex0_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both values are read from the registry under the ZaldaTra application key, with empty
        ' defaults when nothing is stored.
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        ' The two tests are complementary, so the same executable under Disk is started in either
        ' case, in a normal window with focus (style 1), before the working folder is switched to
        ' Disk.
        If Mid$(Names, 1, 1) = "T" Then Shell(Disk & "\san\prof\SechDALNETEC.exe", 1)
        If Mid$(Names, 1, 1) <> "T" Then Shell(Disk & "\san\prof\SechDALNETEC.exe", 1)
        ChDir(Disk)
        Первая = ThisDrawing.ModelSpace.Count
        Dim Перв As Integer = 1
        ' Lists at most ten rows of DLOK, stopping early at the first row whose first column is
        ' zero; list position p maps back to row p + 1, which ListBox1_SelectedIndexChanged relies
        ' on.
        Do While DLOK(Перв, 1) <> 0
            ' Values are scaled by 1000: a first column of 0.25 is shown as 250 with thousands
            ' grouping, and the other columns go through Str and Trim to drop Str's leading space.
            Tt(0) = String.Format("{0:n0}", DLOK(Перв, 1) * 1000) & "   :"
            Tt(1) = Trim(Str(DLOK(Перв, 2) * 1000)) & "  :"
            Tt(2) = Trim(Str(DLOK(Перв, 9) * 1000)) & "  :"
            Tt(3) = Trim(Str(DLOK(Перв, 10) * 1000)) & "  :"
            ListBox1.Items.Add(String.Format("{0:n0}", Перв) + "  :" + Tt(0) + Tt(1) + Tt(2) + Tt(3))
            ' No row is preselected, so picking any row, the first included, changes the index.
            ListBox1.SelectedIndex = -1
            Перв = Перв + 1
            If Перв > 10 Then Exit Do
        Loop
        GroupBox6.Enabled = False
        Button2.Enabled = False
        ' A saved start of 0 means no range was stored, so the end pick and GroupBox6 stay
        ' disabled.
        N_ych = Int(GetSetting("ZaldaTra", "Startup", "N_ych", "0"))
        If N_ych = 0 Then Exit Sub
        Label1.Text = Str(N_ych)
        StartPosition = FormStartPosition.WindowsDefaultBounds
        Button2.Enabled = True
        GroupBox6.Enabled = False
        ' A missing end reads as 0, and the swap below turns a saved start of 7 into the range 0
        ' to 7.
        K_ych = Int(GetSetting("ZaldaTra", "Startup", "K_ych", "0"))

        Dim A_ych1 = K_ych
        If K_ych > N_ych Then
        Else
            K_ych = N_ych
            N_ych = A_ych1
        End If

        Label2.Text = Str(K_ych)
        Label1.Text = Str(N_ych)
        Show()
        GroupBox6.Enabled = True

        StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        For i As Integer = N_ych To K_ych - 1
            ' The list row number is stored as the Nse value and also used as the marker shade, so
            ' row 3 gives shade 3; a cleared selection stores 0.
            Nse(i) = ListBox1.SelectedIndex + 1

            metka_color(i, Nse(i))
        Next
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        For i As Integer = N_ych To K_ych - 1
            ' List position plus one becomes the numeric code and the shade, the same mapping as
            ' the radio buttons for IDOR.
            IDOR(i) = ListBox2.SelectedIndex + 1

            metka_color(i, IDOR(i))
        Next
    End Sub

    Private Sub ListBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox3.SelectedIndexChanged
        For i As Integer = N_ych To K_ych - 1
            ' Stores the item text itself and always draws shade 1.
            Osnov_to(i) = ListBox3.Text
            metka_color(i, 1)
        Next
    End Sub

    Private Sub ListBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox4.SelectedIndexChanged
        For i As Integer = N_ych To K_ych - 1
            ' Position 0 stores ICTEC code 1 and draws shade 1, matching RadioButton4; position 1
            ' matches RadioButton3.
            ICTEC(i) = ListBox4.SelectedIndex + 1

            metka_color(i, ICTEC(i))
        Next
    End Sub

    Private Sub ListBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox5.SelectedIndexChanged
        For i As Integer = N_ych To K_ych - 1
            ' Position 0 stores IG code 1 and position 1 stores code 2, the same codes
            ' RadioButton1 and RadioButton2 write.
            IG(i) = ListBox5.SelectedIndex + 1

            metka_color(i, IG(i))
        Next
    End Sub

    Private Sub ListBox6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox6.SelectedIndexChanged
        For i As Integer = N_ych To K_ych - 1
            ' Like ListBox3, stores the item text rather than a code and always draws shade 1,
            ' whereas the Abris_to radio buttons draw shades 1 to 5.
            Abris_to(i) = ListBox6.Text
            metka_color(i, 1)
        Next
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        CleanZert(0)
    End Sub
End Class
