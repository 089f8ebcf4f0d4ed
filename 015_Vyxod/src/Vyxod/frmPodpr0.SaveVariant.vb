' Saves the form's settings to the text file Podprf.pro in DirR and then copies it to the san\BAS
' folder under Disk. The small button handlers only set the shared strings Tpv, Tnv and Bv, so a
' choice reaches the file only when Button10 is clicked afterwards. Button10_Click collects those
' strings, the shared numbers and every text box and check box, and writes them line by line in a
' fixed order. That order is the whole layout of the file, so adding, removing or moving one
' PrintLine shifts every later line.
Namespace Vyxod
Partial Public Class frmPodpr0
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CheckBox4 to CheckBox7 choose Koef_mas in Button10_Click, and CheckBox8 chooses l_line.
    ''' CheckBox1, 2, 3, 4, 9 and 11 are also written to the file as "0"/"1" lines.
    ''' </summary>
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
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
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' TextBox45 and TextBox44 are the only boxes parsed as numbers, into Raz_ruv and H_srift.
    ''' Every other text box is written to the file as typed.
    ''' </summary>
    Friend WithEvents TextBox45 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox

#Region "Обработка нажатий кнопок"

    ''' <summary>
    ''' Builds Podprf.pro from the current state of the form and the shared variables, closes it,
    ''' then copies it. The first two lines are comma-joined values, and each later line holds a
    ''' single value.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

      ' l_line is set twice, to 1 here if CheckBox8 is checked and to 0 below if it is not, so it
      ' always ends as 1 or 0.
      If CheckBox8.Checked = True Then l_line = 1

      ' The scale checks run in order, so the last checked box wins: with CheckBox4 and CheckBox7
      ' both checked, Koef_mas ends at 5000. If none is checked, Koef_mas keeps whatever value it
      ' already had.
      If (CheckBox4.Checked = True) Then Koef_mas = 500.0
      '500
      If (CheckBox5.Checked = True) Then Koef_mas = 1000.0
      '1000
      If (CheckBox6.Checked = True) Then Koef_mas = 2000.0
      '2000
      If (CheckBox7.Checked = True) Then Koef_mas = 5000.0
      '5000

      If CheckBox8.Checked = False Then l_line = 0
      ' Val reads leading numeric characters and stops at the first that isn't part of a number,
      ' so "12.5mm" gives 12.5 and an empty or non-numeric box gives 0.
      Raz_ruv = Val(TextBox45.Text)
      H_srift = Val(TextBox44.Text)

      ' FreeFile returns a file number not yet in use, and FileOpen in Output mode creates the
      ' file or empties an existing one.
      nom = FreeFile()
      '---------------------------------
      FileOpen(nom, DirR & "Podprf.pro", OpenMode.Output)

      Stroka = Bv & "," & Kv & "," & Gpv & "," & Gnv & "," & Tpv & "," & Tnv & "," & Str$(Komp_St) & "," & Str$(Koef_mas)
      PrintLine(nom, Stroka)
      ' The second line holds font height, Raz_ruv and l_line in that order, each also with the
      ' Str$ leading space.
      Stroka = Str$(H_srift) & "," & Str$(Raz_ruv) & "," & Str$(l_line)
      PrintLine(nom, Stroka)

      ' From here each PrintLine writes one value on its own line. An empty box still writes an
      ' empty line, so the line count stays fixed whatever the user leaves blank.
      PrintLine(nom, TextBox30.Text)
      PrintLine(nom, TextBox37.Text)
      PrintLine(nom, TextBox41.Text)
      '1-4
      PrintLine(nom, TextBox31.Text)
      PrintLine(nom, TextBox36.Text)
      PrintLine(nom, TextBox40.Text)
      '5-7
      PrintLine(nom, TextBox32.Text)
      PrintLine(nom, TextBox35.Text)
      PrintLine(nom, TextBox39.Text)
      '8-10
      PrintLine(nom, TextBox33.Text)
      PrintLine(nom, TextBox34.Text)
      PrintLine(nom, TextBox38.Text)
      '11-13
      If (CheckBox3.Checked = False) Then PrintLine(nom, "0")
      If (CheckBox3.Checked = True) Then PrintLine(nom, "1")
      '14 Стена
      If (CheckBox4.Checked = False) Then PrintLine(nom, "0")
      If (CheckBox4.Checked = True) Then PrintLine(nom, "1")
      '15 Колода
      '---------------------------------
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

      ' The five flags that follow come out in the order CheckBox1, 2, 3, 9, 11, one "0"/"1" line
      ' each.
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
      ' The file always ends with the constant line "3".
      PrintLine(nom, "3")


      '-----------------
      FileClose(nom)

      ' The copy runs only after FileClose, so the copied file contains everything written above
      ' rather than a partly flushed file.
      FileCopy(DirR & "Podprf.pro", Disk & "\san\BAS\" & "Podprf.pro ")

    End Sub

    ''' <summary>
    ''' Closes the form without saving. Only Button10 writes anything.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
      Me.Close()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
      '3
      Tnv = "3"

    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
      '5
      Tpv = "5"
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
      '4
      Tnv = "4"
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
      '6
      Tpv = "6"
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
      '7
      Tpv = "7"
    End Sub

    ''' <summary>
    ''' Clicking the tab page itself sets Tpv to "8", the same value Button19 sets.
    ''' </summary>
    Private Sub TabPage8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage8.Click
      '8
      Tpv = "8"
    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
      Tpv = "8"
    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
      Bv = " 7"
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
      '9
      Tpv = "9"
    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
      '5
      Tnv = "5"
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
      ' Tpv is a string, so "101" and "102" are stored and written as text, the same as the
      ' single-digit values.
      Tpv = "101"
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
      Tpv = "102"
    End Sub
#End Region

End Class
End Namespace
