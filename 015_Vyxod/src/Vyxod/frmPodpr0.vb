' Collects a set of choices through button clicks and stores each one in a shared variable that
' other code reads. On load, frmPodpr0_Load puts every choice variable to 1, sets Koef_mas to
' 500.0, and sets H_srift, Raz_ruv and l_line to 1, so each has a value even if the user clicks
' nothing. Each click handler then overwrites one variable with a short text code. Within a group,
' the last button clicked wins and earlier clicks leave no trace. The handlers keep no state of
' their own and need no order among themselves, and Load runs before the form can take clicks, so
' a click always replaces a default.
Namespace Vyxod
Partial Public Class frmPodpr0
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to these controls. Assigning another
    ''' control to one of these fields moves the matching handler to that control.
    ''' </summary>
    Friend WithEvents Buttonk3 As System.Windows.Forms.Button
    Friend WithEvents Buttonk2 As System.Windows.Forms.Button
    Friend WithEvents Buttonk1 As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Buttonv5 As System.Windows.Forms.Button
    Friend WithEvents Buttonv4 As System.Windows.Forms.Button
    Friend WithEvents Buttonv3 As System.Windows.Forms.Button
    Friend WithEvents Buttonv2 As System.Windows.Forms.Button
    Friend WithEvents Buttonv1 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents TextBox46 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox47 As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents TextBox48 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox49 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox50 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox51 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox52 As System.Windows.Forms.TextBox
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button

    ''' <summary>
    ''' These defaults are the number 1, while the click handlers store text such as " 1" with a
    ''' leading space. What a later reader sees therefore depends on how these variables are
    ''' declared.
    ''' </summary>
    Private Sub frmPodpr0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Bv = 1
        Kv = 1
        Gpv = 1
        Gnv = 1
        Tpv = 1
        Tnv = 1
        Komp_St = 1
        ' No handler on this form changes Koef_mas, H_srift, Raz_ruv or l_line, so they keep these
        ' values unless other code sets them.
        Koef_mas = 500.0
        H_srift = 1
        Raz_ruv = 1
        l_line = 1
    End Sub

    ''' <summary>
    ''' Buttonv1 to Buttonv5 set Bv to " 1" through " 5". For example, clicking Buttonv2 and then
    ''' Buttonv4 leaves Bv as " 4".
    ''' </summary>
    Private Sub Buttonv1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv1.Click
        Bv = " 1"
    End Sub

    Private Sub Buttonv2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv2.Click
        Bv = " 2"
    End Sub

    Private Sub Buttonv3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv3.Click
        Bv = " 3"
    End Sub

    Private Sub Buttonv4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv4.Click
        Bv = " 4"
    End Sub

    Private Sub Buttonv5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv5.Click
        Bv = " 5"
    End Sub
    ''' <summary>
    ''' The Kv group has seven choices: " 1", " 2", " 3P", " 4", " 5", " 6" and "TD". All of them
    ''' write the same variable, so only the latest click counts.
    ''' </summary>
    Private Sub Buttonk1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk1.Click
        Kv = " 1"
    End Sub

    Private Sub Buttonk2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk2.Click
        Kv = " 2"
    End Sub

    Private Sub Buttonk3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk3.Click
        ' Unlike the other numeric Kv codes, this one is three characters long and carries a
        ' trailing P.
        Kv = " 3P"
    End Sub

    Private Sub Buttonk4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk4.Click
        Kv = " 4"
    End Sub

    Private Sub Buttonk5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk5.Click
        Kv = " 5"
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Kv = " 6"
    End Sub

    ''' <summary>
    ''' This is the only code on the form with no leading space.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Kv = "TD"
    End Sub

    ''' <summary>
    ''' Every Gpv code ends in P: " 1P", " 2P" or " 3P".
    ''' </summary>
    Private Sub Buttongp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongp1.Click
        Gpv = " 1P"
    End Sub

    Private Sub Buttongp2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongp2.Click
        Gpv = " 2P"
    End Sub

    Private Sub Buttongp3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongp3.Click
        Gpv = " 3P"
    End Sub

    ''' <summary>
    ''' Gnv has only two choices, " 1" and " 2".
    ''' </summary>
    Private Sub Buttongn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongn1.Click
        Gnv = " 1"
    End Sub

    Private Sub Buttongn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongn2.Click
        Gnv = " 2"
    End Sub

    ''' <summary>
    ''' Button1 to Button4 set Tpv to " 1" through " 4". The button numbers line up with the codes
    ''' here, but not in the Tnv and Komp_St groups that follow.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Tpv = " 1"
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Tpv = " 2"
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Tpv = " 3"
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Tpv = " 4"
    End Sub

    ''' <summary>
    ''' Button5 and Button6 set Tnv to " 1" and " 2", so the code is the button number minus 4.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Tnv = " 1"
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Tnv = " 2"
    End Sub

    ''' <summary>
    ''' Button7 to Button9 set Komp_St to " 1" through " 3". For example, Button9 gives " 3", which
    ''' is 9 minus 6.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Komp_St = " 1"
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Komp_St = " 2"
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Komp_St = " 3"
    End Sub

End Class
End Namespace
