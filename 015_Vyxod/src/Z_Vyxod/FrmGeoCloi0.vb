' Prepares choices for FrmGeoCloi's combo boxes and list box from values held in shared
' module-level arrays, and lets the user assign entries to up to ten slots in nnGeo. On load, if a
' file built from DirR and Names with the extension ".fl1" exists, read11 fills those arrays. The
' load then derives B_minProf, copies HAT into HGeo and builds cumulative positions in PAB. Each
' combo selection writes its 1-based index into the slot chosen by N_cloi and redraws the list.
Imports ZWCAD 'Подключение библиотеки ZWCAD
Imports EvnoTec.ZaldeLix 'Подключение 2-х расширений библиотеки ZwCAD
Imports EvnoTec.ZaldeLix.Geometry

Namespace Z_Vyxod
Public Class FrmGeoCloi0

    ''' <summary>
    ''' Slot in nnGeo, from 1 to 10, that the next combo selection fills.
    ''' </summary>
    Private N_cloi As Integer
    Private Dkah, dobax, dsa As Single
    Private i, J As Integer
    Private stroka1 As String

    Private pod, podz As Single
    Private Nomm1, Nommz As Integer

    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Private Sub FrmGeoCloi0_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Object
        N_cloi = 1
        Call Nastroyka()
        SelObj = ThisDrawing.ModelSpace.Count
        nom = FreeFile()

        ' When the file is missing, nothing below runs and the controls stay unfilled.
        If Dir$(DirR & Names & ".fl1", FileAttribute.Normal) <> "" Then

            FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
            Nommz = 1
            read11()
            FileClose(nom)

            B_minProf = 111111

            For i = 1 To Nz
                If h(i) = 0 Then
                    ' A zero in h skips the point entirely, so its HAT and Ho are ignored too.
                    GoTo KOD
                End If
                ' Worked example: if h = 12.3 is the smallest value, B_minProf becomes 7.3, then
                ' Int(7.3 - 3) = 4 and Dkah = -4.
                If h(i) < B_minProf Then B_minProf = h(i) - 5
                If HAT(i) < B_minProf Then B_minProf = HAT(i) - 5
                If Ho(i) >= 0.1 Then
                    If Ho(i) < B_minProf Then B_minProf = Ho(i) - 5
                End If
KOD:
            Next

            B_minProf = Int(B_minProf - 3)
            Dkah = -B_minProf

            pod = 0
            For i = 1 To 100
                pod = pod + 0.1
            Next
            FrmGeoCloi.ComboBox1.Items.Clear()
            ' Entries count up from the negated text value. For example, "2" gives -2, -1.9 and so
            ' on through 100 steps of 0.1.
            pod = -Math.Abs(Val(FrmGeoCloi.ComboBox1.Text))
            For i = 1 To 100
                FrmGeoCloi.ComboBox2.Items.Add(Format(pod, "###0.##"))
                pod = pod + 0.1
            Next
            For i = 1 To Razmer
                HGeo(i, 0) = HAT(i)
                HGeo(i, 1) = HAT(i)
            Next
            Dkah = -B_minProf

                        For i = 0 To 2
                FrmGeoCloi.ComboBox1.Items.Add(ImyaGeo(i) & "")
            Next
            FrmGeoCloi.ListBox1.Items.Clear()
            ' The list holds one row for each of the ten slots, and each row shows the name of
            ' that slot's index.
            For i = 1 To 10
                FrmGeoCloi.ListBox1.Items.Add(ImyaGeo(nnGeo(i)) & "")
            Next

            For i = 1 To Nz
                HGeo(i, 0) = HAT(i)
            Next

            PAB(1) = 0
            For i = 2 To Nz
                dobax = 0
                ' A segment shorter than 0.01 still advances by 5, so points do not coincide. With
                ' dl = 2 and AX = 10, the step is 20.
                If dl(i - 1) < 0.01 Then dobax = 5
                PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
            Next
            Nomm1 = 1 : Nommz = 1
        End If
    End Sub

    Private Sub ComboBox1_Click(sender As Object, e As EventArgs) Handles ComboBox1.Click
        Dim N, i As Object

        N = FrmGeoCloi.ComboBox1.SelectedIndex + 1
        For i = 1 To 10
            ' The first slot that already holds N wins, otherwise the first empty (0) slot does.
            ' If neither exists, N_cloi keeps its value.
            If N = nnGeo(i) Then
                N_cloi = i
                Exit Sub
            End If
            If nnGeo(i) = 0 Then
                N_cloi = i
                Exit Sub
            End If
        Next
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim N, i As Object

        N = FrmGeoCloi.ComboBox1.SelectedIndex + 1
        For i = 1 To 10
            If N = nnGeo(i) Then
                N_cloi = i
                Exit For
            End If
            If nnGeo(i) = 0 Then
                N_cloi = i
                Exit For
            End If
        Next
        ' Reselecting an item reuses its own slot instead of filling a second one.
        nnGeo(N_cloi) = FrmGeoCloi.ComboBox1.SelectedIndex + 1
        FrmGeoCloi.ListBox1.Items.Clear()
        For i = 1 To 10
            FrmGeoCloi.ListBox1.Items.Add(ImyaGeo(nnGeo(i)) & "")
        Next
        podz = 0
    End Sub
End Class
End Namespace
