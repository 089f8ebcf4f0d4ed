' Reads the .fl1 data file for the active drawing, derives a base profile level from the loaded
' heights, and fills the form's controls with names from ImyaGeo. The Load handler reads the data
' through read11, sets up HGeo and the running offsets in PAB, and fills ComboBox1, ComboBox2 and
' ListBox1. The ComboBox1 handlers then put the chosen name index into one of ten nnGeo slots, and
' ListBox1 is rebuilt to match.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core.Application

Namespace Vyxod
Public Class FrmGeoCloi0
    Public ReadOnly Property ThisDrawing As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property
    ''' <summary>
    ''' Slot number from 1 to 10 in nnGeo that the next ComboBox1 choice is written to.
    ''' </summary>
    Dim N_cloi As Integer
    Dim Dkah As Single, dobax As Single, dsa As Single
    Dim i As Integer, J As Integer, stroka1 As String
    Dim pod As Single, podz As Single, Nomm1 As Integer, Nommz As Integer

    Private Sub FrmGeoCloi0_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i
        N_cloi = 1
        Nastroyka()

        SelObj = ThisDrawing.ModelSpace.Count
        nom = FreeFile()
        ' When the file is missing, the handler returns before the level, the lists or PAB are
        ' set.
        If Dir(DirR & Names & ".fl1", FileAttribute.Normal) = "" Then
            Exit Sub
        End If

        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)

        Nommz = 1
        read11()

        FileClose(nom)
        ' The running minimum is lowered by 5 at each hit, so later values must beat it. For
        ' example, h=12, HAT=10 and Ho=0 give 7, then Int(7-3)=4, so Dkah is -4.
        B_minProf = 111111
        For i = 1 To Nz
            If h(i) = 0 Then GoTo a
            If h(i) < B_minProf Then B_minProf = h(i) - 5
            If HAT(i) < B_minProf Then B_minProf = HAT(i) - 5
            If Ho(i) < 0.1 Then GoTo a
            If Ho(i) < B_minProf Then B_minProf = Ho(i) - 5
a:      Next i
        B_minProf = Int(B_minProf - 3)
        Dkah = -B_minProf
        pod = 0.0

        For i = 1 To 100
            pod = pod + 0.1
        Next i

        FrmGeoCloi.ComboBox1.Items.Clear()
        ' The start is the negative of the number typed in ComboBox1. For example, text "2" fills
        ' ComboBox2 with -2 through 7.9 in steps of 0.1.
        pod = -Math.Abs(Val(FrmGeoCloi.ComboBox1.Text))

        For i = 1 To 100
            FrmGeoCloi.ComboBox2.Items.Add(Format(pod, "###0.##"))
            pod = pod + 0.1
        Next i
        For i = 1 To Razmer

            HGeo(i, 0) = HAT(i)
            HGeo(i, 1) = HAT(i)
        Next i
        Dkah = -B_minProf
        i = 0
        FrmGeoCloi.ComboBox1.Items.Add(ImyaGeo(i) & "")
        FrmGeoCloi.ListBox1.Items.Clear()
        For i = 1 To 10
            FrmGeoCloi.ListBox1.Items.Add(ImyaGeo(nnGeo(i)) & "")
        Next i
        For i = 1 To Nz
            HGeo(i, 0) = HAT(i)
        Next i
        PAB(1) = 0

        ' Distances build up from point 1. A near-zero segment adds 5, so dl(1)=0.005 with AX=100
        ' gives PAB(2)=5.5.
        For i = 2 To Nz
            dobax = 0
            If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next i

        Nomm1 = 1
        Nommz = 1
    End Sub


    ''' <summary>
    ''' Picks the first slot that already holds this index, or else the first empty slot. If neither
    ''' exists, N_cloi keeps its earlier value.
    ''' </summary>
    Private Sub ComboBox1_Click(sender As Object, e As EventArgs) Handles ComboBox1.Click
        Dim w = FrmGeoCloi.ComboBox1.SelectedIndex + 1
        Dim i

        For i = 1 To 10
            If w = nnGeo(i) Then
                N_cloi = i
                Exit For
            End If
            If nnGeo(i) = 0 Then
                N_cloi = i
                Exit For
            End If
        Next i


    End Sub


    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim w = FrmGeoCloi.ComboBox1.SelectedIndex + 1
        Dim i

        For i = 1 To 10
            If w = nnGeo(i) Then
                N_cloi = i
                Exit For
            End If
            If nnGeo(i) = 0 Then
                N_cloi = i
                Exit For
            End If
        Next i

        ' If no slot matched, this overwrites the slot chosen by the last selection.
        nnGeo(N_cloi) = FrmGeoCloi.ComboBox1.SelectedIndex + 1
        FrmGeoCloi.ListBox1.Items.Clear()
        For i = 1 To 10
            FrmGeoCloi.ListBox1.Items.Add(ImyaGeo(nnGeo(i)) & "")
        Next i
        podz = 0.0

    End Sub
End Class
End Namespace
