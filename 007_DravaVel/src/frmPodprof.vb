' Records the user's choices from this form's buttons in members of Massivy rather than in the
' form itself. The load handler gives every selection, plus several display settings, a numeric
' starting value. Each button click then overwrites one selection with a short text code. Buttons
' fall into groups, one per Massivy member, so within a group the last click wins and a click in
' another group leaves earlier choices alone. Nothing is validated or confirmed here; each member
' simply holds whatever was assigned to it last.
Partial Public Class frmPodprof
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend WithEvents lets these controls be bound to handlers through Handles clauses and
    ''' reached from other code in the same assembly.
    ''' </summary>
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents TextBox50 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox51 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox52 As System.Windows.Forms.TextBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button

    ''' <summary>
    ''' Gives every group a defined value even if the user never clicks it. The starting values are
    ''' the number 1, not the padded strings the buttons write, so code reading these members may
    ''' see either form.
    ''' </summary>
    Private Sub frmPodpr0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Massivy.Bv = 1
        Massivy.Kv = 1
        Massivy.Gpv = 1
        Massivy.Gnv = 1
        Massivy.Tpv = 1
        Massivy.Tnv = 1
        Massivy.Komp_St = 1
        ' Koef_mas starts at 500 while its neighbours start at 1. No button below changes it,
        ' H_srift, Raz_ruv or l_line, so within this form those keep their load values.
        Massivy.Koef_mas = 500
        Massivy.H_srift = 1
        Massivy.Raz_ruv = 1
        Massivy.l_line = 1
    End Sub
    ''' <summary>
    ''' Each code has a leading space, so single-digit choices such as " 3" are two characters wide,
    ''' the same width as "TD" in the Kv group. Codes with a P suffix, like " 3P", are three
    ''' characters.
    ''' </summary>
    Private Sub Buttonv1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv1.Click
        Massivy.Bv = " 1"
    End Sub
    Private Sub Buttonv2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv2.Click
        Massivy.Bv = " 2"
    End Sub
    Private Sub Buttonv3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv3.Click
        Massivy.Bv = " 3"
    End Sub
    Private Sub Buttonv4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv4.Click
        Massivy.Bv = " 4"
    End Sub
    Private Sub Buttonv5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonv5.Click
        Massivy.Bv = " 5"
    End Sub

    ''' <summary>
    ''' The Kv group has seven buttons. Buttonk3 stores " 3P" rather than " 3", and Button18 stores
    ''' "TD", so anything reading Kv must accept both digit and letter codes.
    ''' </summary>
    Private Sub Buttonk1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk1.Click
        Massivy.Kv = " 1"
    End Sub
    Private Sub Buttonk2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk2.Click
        Massivy.Kv = " 2"
    End Sub
    Private Sub Buttonk3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk3.Click
        Massivy.Kv = " 3P"
    End Sub
    Private Sub Buttonk4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk4.Click
        Massivy.Kv = " 4"
    End Sub
    Private Sub Buttonk5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonk5.Click
        Massivy.Kv = " 5"
    End Sub
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Massivy.Kv = " 6"
    End Sub
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Massivy.Kv = "TD"
    End Sub

    ''' <summary>
    ''' Every Gpv code ends in P. For example, Buttongp2 gives " 2P", which is three characters
    ''' including the leading space.
    ''' </summary>
    Private Sub Buttongp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongp1.Click
        Massivy.Gpv = " 1P"
    End Sub
    Private Sub Buttongp2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongp2.Click
        Massivy.Gpv = " 2P"
    End Sub
    Private Sub Buttongp3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongp3.Click
        Massivy.Gpv = " 3P"
    End Sub

    ''' <summary>
    ''' These buttons give Gnv only " 1" or " 2". If neither is clicked, Gnv keeps the numeric 1 set
    ''' on load.
    ''' </summary>
    Private Sub Buttongn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongn1.Click
        Massivy.Gnv = " 1"
    End Sub
    Private Sub Buttongn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttongn2.Click
        Massivy.Gnv = " 2"
    End Sub

    ''' <summary>
    ''' Button1 through Button4 feed Tpv, while Button12 and Button18 feed Kv. A button's group is
    ''' therefore known from the member it assigns, not from its number.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Massivy.Tpv = " 1"
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Massivy.Tpv = " 2"
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Massivy.Tpv = " 3"
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Massivy.Tpv = " 4"
    End Sub

    ''' <summary>
    ''' Tnv has two codes, just like Gnv. Clicking Button5 after Button6 sets it back to " 1".
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Massivy.Tnv = " 1"
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Massivy.Tnv = " 2"
    End Sub

    ''' <summary>
    ''' Komp_St takes three codes. Choosing Button7 stores " 1", which differs from the load value 1
    ''' in type and in its leading space even though the digit is the same.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Massivy.Komp_St = " 1"
    End Sub
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Massivy.Komp_St = " 2"
    End Sub
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Massivy.Komp_St = " 3"
    End Sub

End Class
