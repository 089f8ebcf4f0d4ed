' Offers fifteen buttons, each of which closes the form and stores a code in nam_SE, a variable
' declared outside this class. The digits after "K" match the button's number, so Button7 stores
' "K7". Only these click handlers assign nam_SE.
Namespace Vyxod
Public Class frmnam_SE
    ''' <summary>
    ''' Close does not leave the handler, so the assignment after it still runs before control
    ''' returns to the caller of the form.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
        nam_SE = "K1"
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()

        nam_SE = "K2"

    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()

        nam_SE = "K3"
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.Close()

        nam_SE = "K4"
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Me.Close()

        nam_SE = "K5"
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Me.Close()



        nam_SE = "K6"
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Me.Close()

        nam_SE = "K7"
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Me.Close()

        nam_SE = "K8"
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Me.Close()

        nam_SE = "K9"
    End Sub

    ''' <summary>
    ''' Codes grow to two digits from here, so "K10" through "K15" are longer than "K1" through
    ''' "K9".
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Me.Close()

        nam_SE = "K10"


    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click

        Me.Close()

        nam_SE = "K11"
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Me.Close()

        nam_SE = "K12"
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click

        Me.Close()

        nam_SE = "K13"
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click

        Me.Close()

        nam_SE = "K14"
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click

        Me.Close()


        nam_SE = "K15"
    End Sub

    ''' <summary>
    ''' Nothing here resets nam_SE, so closing the form without pressing a button leaves its
    ''' previous value in place.
    ''' </summary>
    Private Sub frmnam_SE_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
