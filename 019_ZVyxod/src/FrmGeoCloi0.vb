' Prepares the editing of geological layers along a profile. On load it reads the ".fl1" data file
' through read11 and derives a floor depth (B_minProf, Dkah) from the point depths. It also
' computes a cumulative horizontal position PAB for each point and fills the combo and list boxes
' with layer names. Its combo-box handlers then map the selected layer into a ten-slot nnGeo table
' and refresh the list to match.
Partial Public Class FrmGeoCloi0

    Dim N_cloi As Integer
    Dim Dkah, dobax, dsa As Single
    Dim i, J As Integer
    Dim stroka1 As String
    Dim pod, podz As Single
    Dim Nomm1, Nommz As Integer

    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property


    Private Sub FrmGeoCloi0_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim i As Object

        N_cloi = 1

        Call Nastroyka()
        SelObj = ThisDrawing.ModelSpace.Count
        nom = FreeFile()

        ' If the data file is missing, loading stops here, so B_minProf, Dkah, the combo and list
        ' contents and PAB are left unset.
        If Dir(DirR & Names & ".fl1") = "" Then
            Exit Sub
        End If

        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)

        Nommz = 1

        Call read11()

        FileClose(nom)


        ' This starts high so that the first nonzero depth replaces it. Each lower value is taken
        ' minus 5, then 3 more is taken off and the result truncated: a lowest h of 12.4 gives
        ' 7.4, then Int(4.4) = 4.
        B_minProf = 111111

        For i = 1 To Nz
            If h(i) = 0 Then
            Else
                If h(i) < B_minProf Then B_minProf = h(i) - 5
                If HAT(i) < B_minProf Then B_minProf = HAT(i) - 5
                If Ho(i) < 0.1 Then Continue For
                If Ho(i) < B_minProf Then B_minProf = Ho(i) - 5
            End If
        Next
        B_minProf = Int(B_minProf - 3)
        Dkah = -B_minProf
        pod = 0
        '---------------------------------------
        For i = 1 To 100
            pod = pod + 0.1
        Next
        Call FrmGeoCloi.ComboBox2.Clear()
        ' This builds 100 entries stepping up by 0.1 from minus the absolute ComboBox1 value, so
        ' text "2" gives -2, -1.9 and so on up to about 7.9.
        pod = -Math.Abs(Val(FrmGeoCloi.ComboBox1.Text))
        For i = 1 To 100
            Call FrmGeoCloi.ComboBox2.AddItem(Format(pod, "###0.##"))
            pod = pod + 0.1
        Next
        '-----------------------------------------

        For i = 1 To Razmer
            HGeo(i, 0) = HAT(i)
            HGeo(i, 1) = HAT(i)
        Next
        Dkah = -B_minProf
        i = 0
        Call FrmGeoCloi.ComboBox1.AddItem(ImyaGeo(i))
        '-----------------------------------------
        Call FrmGeoCloi.ListBox1.Clear()
        For i = 1 To 10
            Call FrmGeoCloi.ListBox1.AddItem(ImyaGeo(nnGeo(i)))

        Next
        '-----------------------------------------
        For i = 1 To Nz
            HGeo(i, 0) = HAT(i)
        Next

        PAB(1) = 0
        ' Segment lengths dl are scaled by AX and summed. A segment shorter than 0.01 adds 5, so
        ' neighbouring points never share a position.
        For i = 2 To Nz
            dobax = 0
            If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next


        Nomm1 = 1
        Nommz = 1
    End Sub

    Private Sub ComboBox1_Click(sender As Object, e As EventArgs) Handles ComboBox1.Click
        Dim i As Object
        Dim nomer As Object = FrmGeoCloi.ComboBox1.ListIndex + 1
        ' Picks the slot that already holds the selected layer number (ListIndex + 1), otherwise
        ' the first empty slot (0). If no slot among the ten matches, N_cloi keeps its previous
        ' value.
        For i = 1 To 10
            If nomer = nnGeo(i) Then
                N_cloi = i
                Exit For
            End If
            If nnGeo(i) = 0 Then
                N_cloi = i
                Exit For
            End If
        Next

    End Sub


    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim i As Object
        Dim nomer As Object = FrmGeoCloi.ComboBox1.ListIndex + 1
        For i = 1 To 10
            If nomer = nnGeo(i) Then
                N_cloi = i
                Exit For
            End If
            If nnGeo(i) = 0 Then
                N_cloi = i
                Exit For
            End If
        Next

        'Нумерация геологических слоев**************************************
        nnGeo(N_cloi) = FrmGeoCloi.ComboBox1.ListIndex + 1


        Call FrmGeoCloi.ListBox1.Clear()
        For i = 1 To 10
            Call FrmGeoCloi.ListBox1.AddItem(ImyaGeo(nnGeo(i)))

        Next


        podz = 0
    End Sub

End Class
