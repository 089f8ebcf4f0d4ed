' The members of frmGeoPodocnov that only its other copy (008_GeoPodosnova/src/frmGeoPodocnov.vb,
' out of every build) holds: the drawing it works in, its Load, Button1 and Button33.
Partial Public Class frmGeoPodocnov
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the active document on every read, so each use follows whichever drawing is active
    ''' at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()

        ' The shared values below are set before frmSurf_ACAD is shown; Val turns non-numeric text
        ' into 0.
        met_surf = "Bl"  'Поверхность черной земли

        avtomat = 1  ' 1= съем автоматически , 0 = Съем вручную
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim QLayer2 As ZWCAD.ZcadLayer
        QLayer2 = ThisDrawing.Layers.Add("trian")

        Frm = New frmSurf_ACAD
        Frm.Show()
    End Sub

    Private Sub frmGeoPodocnova_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Nom_poz = 7
        N_Gryp = 1000

        ' Nastroyka runs first because the copy and Load_Surface use Disk and FolderWork.
        Call Nastroyka()
        FileCopy(Disk & "\San\prof\triangulation2.exe", FolderWork & "\triangulation2.exe")
        Load_Surface()

        SaveSetting("ZaldaTra", "Startup", "eng", "2")
        ' Only magnitudes above 0.1 fill the boxes, so a zero leaves the form's own text.
        If Math.Abs(Otm_min) > 0.1 Then
            TextBox9.Text = Otm_min
        End If
        If Math.Abs(Otm_max) > 0.1 Then
            TextBox10.Text = Otm_max
        End If
        ' Вкл слой Извлечённые_отметки
        For i = 1 To ThisDrawing.Layers.Count()
            ' The layer collection is indexed from 0, hence i - 1; if the layer is absent nothing
            ' changes.
            If ThisDrawing.Layers.Item(i - 1).Name = "Извлечённые_отметки" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = True
                Exit For
            End If
        Next
        ' Вкл слой красной поверхности
        For i = 1 To ThisDrawing.Layers.Count()
            If ThisDrawing.Layers.Item(i - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = True
                Exit For
            End If
        Next
    End Sub

    Private Sub Button33_Click(sender As Object, e As EventArgs) Handles Button33.Click
        Me.Hide()
        Try
            ' A cancelled pick throws, and the catch shows the form again with X_minG, Y_minG and
            ' Button34 left as they were.
            T1 = ThisDrawing.Utility.GetPoint(, "Укажите левый нижний угол")
        Catch ex As Exception
            Me.Show()
            Exit Sub
        End Try

        X_minG = T1(0)
        Y_minG = T1(1)
        ' Button34 is enabled only once a corner has been picked.
        Button34.Enabled = True
        Button34.BackColor = System.Drawing.Color.LightGreen
        Me.Show()
    End Sub
End Class
