Imports Vyxod
Imports Vyxod.Massivy

Namespace Ychastok
''' <summary>
''' The window of the command AKCON. Button1 reads the route DirR & Names & ".fl1" (read11) and draws
''' it with the helpers of AKconometrij on the current drawing: a well (Колодец) at each node and a
''' pipe (Цилиндр) from each node to the next, at the nodes' tray levels OKT, its radius half the
''' diameter of the section (DLOK(Nse, 1)).
''' </summary>
Public Class frmAKCON
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        nom = FreeFile()
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        read11()
        For i As Integer = 1 To Nz
            tw1(0) = KoordX(i) : tw1(1) = KoordY(i) : tw1(2) = OKT(i)
            Колодец(i)
            If i = Nz Then Exit For
            tw2(0) = KoordX(i + 1) : tw2(1) = KoordY(i + 1) : tw2(2) = OKT(i + 1)
            radius = DLOK(Nse(i), 1) / 2
            Цилиндр()
        Next
    End Sub
End Class
End Namespace
