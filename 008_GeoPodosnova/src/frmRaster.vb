' Lets the user load JPEG scans one at a time, fix each one against two points whose real
' coordinates are typed in, and then rebuild all of them as a single base drawing. Button1 inserts
' a scan at the origin. Button2 and Button3 pick two points on it. Button4 turns the typed
' coordinates into a scale, rotation and origin for that sheet, then removes the temporary image.
' Button5 re-inserts every stored sheet, zooms and saves. Each button enables the next one, which
' fixes the order of the steps; the per-sheet arrays, indexed from 1 by N_plan, are the state they
' share.
Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Public Class frmRaster
    Inherits System.Windows.Forms.Form
    '
    Dim N_plan As Integer = 0
    ''' <summary>
    ''' Each array has slots 0 to 100, but N_plan is raised before it is used, so slot 0 is never
    ''' filled.
    ''' </summary>
    Dim name_plan(100) As String
    Dim X_plan(100), Y_plan(100) As Double
    Dim fi_plan(100), sk_plan(100) As Double
    '
    Dim rast As AcadRasterImage
    ' 
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            ' Fetched anew on each access, so it always refers to whichever document is active at
            ' that moment.
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument
        End Get
    End Property
    '
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '
        N_plan = N_plan + 1

        Dim s As Stream = Nothing

        OpenFileDialog1.InitialDirectory = Nastr.DirR
        OpenFileDialog1.Filter = "jpg files (*.jpg)|*.jpg"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = _
           System.Windows.Forms.DialogResult.OK Then
            Try

                ' The stream is opened and closed without being read; only the file path is kept.
                s = OpenFileDialog1.OpenFile()
                name_plan(N_plan) = OpenFileDialog1.FileName

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Finally
                ' ... Release resource.
                If s IsNot Nothing Then
                    s.Close()
                End If
            End Try
        Else
            ' A cancelled dialog undoes the earlier increment so that N_plan still equals the
            ' number of stored names.
            N_plan = N_plan - 1
            Exit Sub
        End If
        '
        tw5(0) = 0
        tw5(1) = 0
        ' Inserting at the origin with scale 1 and rotation 0 means the points picked next are in
        ' the image's own units, which Button4 depends on.
        rast = ThisDrawing.ModelSpace.AddRaster(name_plan(N_plan), tw5, 1, 0)
        Button2.Enabled = True
        '
        tw3(0) = 0
        tw3(1) = 0
        tw4(0) = 2
        tw4(1) = 2
        ThisDrawing.Application.ZoomWindow(tw3, tw4)
        '
        ThisDrawing.Regen(AcRegenType.acActiveViewport)
        '
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '
        Prompt = vbCrLf + "Укажите точку  1 :"
        ' The first pick is copied into tw1 because Button4 uses it as the known image point when
        ' it computes the offset.
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        TextBox1.Enabled = True
        TextBox2.Enabled = True
        Button3.Enabled = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '
        Prompt = vbCrLf + "Укажите точку  2 :"
        ' T1 is passed as the base point, so a rubber-band line is drawn from the first pick.
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        tw2(0) = T2(0)
        tw2(1) = T2(1)
        TextBox3.Enabled = True
        TextBox4.Enabled = True
        Button4.Enabled = True
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Line As AcadLine
        Dim dx0, dx1, dy1, dx2, dy2, dd As Double
        '
        Button2.Enabled = False
        TextBox1.Enabled = False
        TextBox2.Enabled = False
        Button3.Enabled = False
        TextBox3.Enabled = False
        TextBox4.Enabled = False
        '
        Button5.Enabled = True
        Button6.Enabled = True
        '
        Line = ThisDrawing.ModelSpace.AddLine(T1, T2)
        dx0 = Line.Length
        ' The angle is in radians; the real-coordinate angle minus it becomes the raster rotation
        ' when the sheets are combined.
        fi_plan(N_plan) = Line.Angle
        '
        dx1 = Val(TextBox1.Text)
        dy1 = Val(TextBox2.Text)
        dx2 = Val(TextBox3.Text)
        dy2 = Val(TextBox4.Text)
        '
        dd = ((dx1 - dx2) ^ 2 + (dy1 - dy2) ^ 2) ^ 0.5
        ' The scale is the real distance divided by the picked distance; if both picks coincide,
        ' dx0 is 0 and the scale is not finite.
        sk_plan(N_plan) = dd / dx0
        fi_plan(N_plan) = Math.Atan2(dy2 - dy1, dx2 - dx1) - fi_plan(N_plan)
        ' Вычисление смещения начала координат
        X_plan(N_plan) = dx1 - (tw1(0) * Math.Cos(fi_plan(N_plan)) - tw1(1) * Math.Sin(fi_plan(N_plan))) * sk_plan(N_plan)
        Y_plan(N_plan) = dy1 - (tw1(0) * Math.Sin(fi_plan(N_plan)) + tw1(1) * Math.Cos(fi_plan(N_plan))) * sk_plan(N_plan)
        '
        Line.Delete()
        '
        rast.Delete()
        '
        tw3(0) = dx1
        tw3(1) = dy1
        tw4(0) = dx2
        tw4(1) = dy2
        ThisDrawing.Application.ZoomWindow(tw3, tw4)
        '
        ThisDrawing.Regen(AcRegenType.acActiveViewport)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim i As Integer
        Dim xmin, ymin, xmax, ymax As Double
        '
        tw1(0) = 0.0
        tw1(1) = 0.0
        tw1(2) = 0.0
        ' Строка имени файла базовых блоков
        Stroka = Nastr.Disk + "\san\bas\acad\EngM.dwg"
        ' Inserts the block file from Nastr.Disk at the origin as a one-row, one-column array at
        ' unit scale.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0, 1.0, 1.0, 0.0, 1, 1, 1, 1)

        ' формирование объединенн. подосновы
        For i = 1 To N_plan
            ' Вставка растров
            tw5(0) = X_plan(i)
            tw5(1) = Y_plan(i)
            ' Each sheet is inserted with the origin, scale and rotation computed in Button4.
            ThisDrawing.ModelSpace.AddRaster(name_plan(i), tw5, sk_plan(i), fi_plan(i))
        Next i
        '
        xmin = 999999999
        ymin = 999999999
        xmax = -999999999
        ymax = -999999999
        For i = 1 To N_plan
            '
            If xmin > X_plan(i) Then xmin = X_plan(i)
            If ymin > Y_plan(i) Then ymin = Y_plan(i)
            '
            If xmax < X_plan(i) Then xmax = X_plan(i)
            If ymax < Y_plan(i) Then ymax = Y_plan(i)
        Next i
        '
        tw3(0) = xmin
        tw3(1) = ymin
        tw4(0) = xmax + 100
        tw4(1) = ymax + 100
        '
        ThisDrawing.Application.ZoomWindow(tw3, tw4)
        '
        ThisDrawing.Regen(AcRegenType.acActiveViewport)

        ' The folder and file name are joined by plain concatenation, so DirR must end with a path
        ' separator.
        ThisDrawing.SaveAs(Nastr.DirR & "Подоснова.dwg")

        Me.Close()
    End Sub

    Private Sub frmRaster_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
