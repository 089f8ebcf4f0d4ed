' Lets the user choose settings on a form and writes them to a plain text settings file. The small
' button handlers store short string codes in the shared variables Bv, Tpv and Tnv. These codes
' stay in effect until the save handler writes them into the file's first line, together with
' Komp_St and the scale picked by the check boxes. The save handler then writes many text box
' contents and check box states, one value per line, closes the file and copies it to a second
' folder under Nastr.Disk.
Imports Microsoft.Win32
Partial Public Class frmPodprof
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the form's handlers can attach to them; their Text and Checked values
    ''' feed the save handler.
    ''' </summary>
    Friend WithEvents TextBox45 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Builds the settings file from the current form state. Each value sits on its own line, so a
    ''' field is known only by its position; adding, removing or reordering a PrintLine call shifts
    ''' every later field.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button10.Click

        ' l_line is set to 1 here and reset to 0 below when CheckBox8 is clear, so it always ends
        ' as 1 or 0.
        If (CheckBox8.Checked) Then
            l_line = 1
        End If
        ' The scale checks run in the order 500, 1000, 2000, 5000 and each overwrites the previous
        ' one, so with several boxes checked the last checked one wins; with none checked Koef_mas
        ' keeps whatever value it already had.
        If (CheckBox4.Checked) Then
            Koef_mas = 500
        End If
        If (CheckBox5.Checked) Then
            Koef_mas = 1000
        End If
        If (CheckBox6.Checked) Then
            Koef_mas = 2000
        End If
        If (CheckBox7.Checked) Then
            Koef_mas = 5000
        End If
        If (CheckBox8.Checked = False) Then l_line = 0
        ' Val reads the leading number of the text and gives 0 when there is none, so "12 mm"
        ' becomes 12 and an empty box becomes 0.
        Raz_ruv = Val(TextBox45.Text)
        H_srift = Val(TextBox44.Text)
        ' FreeFile gives a file number not currently in use; OpenMode.Output creates the file or
        ' empties an existing one.
        nom = FreeFile()
        FileOpen(nom, Nastr.DirR & "Podprf.pro", OpenMode.Output)
        ' Str puts a leading space before a non-negative number, so Koef_mas 1000 is written as "
        ' 1000"; the code strings Bv, Tpv and Tnv are written unchanged.
        Stroka = Bv & "," & Kv & "," & Gpv & "," & Gnv & "," & Tpv & "," & Tnv & "," & Str(Komp_St) & "," & Str(Koef_mas)
        PrintLine(nom, Stroka)
        ' For example, a value of 10 in TextBox44, 2 in TextBox45 and l_line 1 give the line " 10,
        ' 2, 1".
        Stroka = Str(H_srift) & "," & Str(Raz_ruv) & "," & Str(l_line)
        PrintLine(nom, Stroka)
        PrintLine(nom, TextBox30.Text)
        PrintLine(nom, TextBox37.Text)
        PrintLine(nom, TextBox41.Text)
        PrintLine(nom, TextBox31.Text)
        PrintLine(nom, TextBox36.Text)
        PrintLine(nom, TextBox40.Text)
        PrintLine(nom, TextBox32.Text)
        PrintLine(nom, TextBox35.Text)
        PrintLine(nom, TextBox39.Text)
        PrintLine(nom, TextBox33.Text)
        PrintLine(nom, TextBox34.Text)
        PrintLine(nom, TextBox38.Text)
        ' Each pair of complementary tests writes exactly one line: "1" when the box is checked
        ' and "0" otherwise.
        If (CheckBox3.Checked = False) Then PrintLine(nom, "0")
        If (CheckBox3.Checked = True) Then PrintLine(nom, "1")
        If (CheckBox4.Checked = False) Then PrintLine(nom, "0")
        If (CheckBox4.Checked = True) Then PrintLine(nom, "1")
        PrintLine(nom, TextBox22.Text)
        PrintLine(nom, TextBox26.Text)
        PrintLine(nom, TextBox25.Text)
        PrintLine(nom, TextBox28.Text)
        PrintLine(nom, TextBox24.Text)
        PrintLine(nom, TextBox27.Text)
        PrintLine(nom, TextBox23.Text)
        PrintLine(nom, TextBox21.Text)
        PrintLine(nom, TextBox1.Text)
        PrintLine(nom, TextBox2.Text)
        PrintLine(nom, TextBox3.Text)
        PrintLine(nom, TextBox4.Text)
        PrintLine(nom, TextBox5.Text)
        PrintLine(nom, TextBox6.Text)
        PrintLine(nom, TextBox13.Text)
        PrintLine(nom, TextBox12.Text)
        PrintLine(nom, TextBox11.Text)
        PrintLine(nom, TextBox29.Text)
        PrintLine(nom, TextBox10.Text)
        PrintLine(nom, TextBox9.Text)
        PrintLine(nom, TextBox8.Text)
        PrintLine(nom, TextBox7.Text)
        PrintLine(nom, TextBox20.Text)
        PrintLine(nom, TextBox19.Text)
        PrintLine(nom, TextBox11.Text)
        PrintLine(nom, TextBox18.Text)
        PrintLine(nom, TextBox42.Text)
        PrintLine(nom, TextBox17.Text)
        PrintLine(nom, TextBox16.Text)
        PrintLine(nom, TextBox15.Text)
        PrintLine(nom, TextBox14.Text)
        If (CheckBox1.Checked = False) Then PrintLine(nom, "0")
        If (CheckBox1.Checked = True) Then PrintLine(nom, "1")
        If (CheckBox2.Checked = False) Then PrintLine(nom, "0")
        If (CheckBox2.Checked = True) Then PrintLine(nom, "1")
        If (CheckBox3.Checked = False) Then PrintLine(nom, "0")
        If (CheckBox3.Checked = True) Then PrintLine(nom, "1")
        If (CheckBox9.Checked = False) Then PrintLine(nom, "0")
        If (CheckBox9.Checked = True) Then PrintLine(nom, "1")
        If (CheckBox11.Checked = False) Then PrintLine(nom, "0")
        If (CheckBox11.Checked = True) Then PrintLine(nom, "1")
        ' A fixed final line "3" follows all the flags.
        PrintLine(nom, "3")
        ' The file is closed before copying so that every written line is flushed and the file is
        ' no longer held open.
        FileClose(nom)
        FileCopy(Nastr.DirR & "Podprf.pro", Nastr.Disk & "\san\BAS\Podprf.pro ")


    End Sub
    Private Sub Button11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button11.Click
        Close()
    End Sub
    ''' <summary>
    ''' Each of these handlers only stores a code in a shared variable; nothing is written until the
    ''' save handler runs, and a later click on another handler for the same variable replaces the
    ''' earlier code.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button13.Click
        Tnv = "3"
    End Sub
    Private Sub Button14_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button14.Click
        Tpv = "5"
    End Sub
    Private Sub Button15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button15.Click
        Tnv = "4"
    End Sub
    Private Sub Button16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button16.Click
        Tpv = "6"
    End Sub
    Private Sub Button17_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button17.Click
        Tpv = "7"
    End Sub
    ''' <summary>
    ''' Clicking the tab page itself sets the same Tpv code as Button19.
    ''' </summary>
    Private Sub TabPage8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage8.Click
        Tpv = "8"
    End Sub
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        Tpv = "8"
    End Sub
    ''' <summary>
    ''' The code keeps a leading space, like the numbers Str formats on the same line.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        Bv = " 7"
    End Sub
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Tpv = "9"
    End Sub
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        Tnv = "5"
    End Sub
End Class
