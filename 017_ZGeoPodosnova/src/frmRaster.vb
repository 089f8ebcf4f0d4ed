' Builds a georeferenced base drawing from scanned JPG plans. Each image is loaded at the origin,
' two of its points are picked on screen and matched to typed real coordinates, and the resulting
' scale, rotation and insertion point are stored for that image. The buttons must be used in order
' (load, pick point 1, pick point 2, compute, assemble), and each step enables the next. The
' parallel arrays indexed by N_plan are the shared state: Button4 fills them and Button5 reads
' them back to insert every image with its transform before saving.
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix
Imports EvnoTec.ZaldeLix.Runtime

Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Colors

Imports ZWCAD

Imports System
Imports System.IO
Imports System.Drawing.Imaging
Public Class frmRaster
    ''' <summary>
    ''' Count of loaded images and the current index into the parallel arrays below; slot 0 is never
    ''' used, so up to 100 images fit.
    ''' </summary>
    Dim N_plan As Integer = 0
    Private name_plan(100) As String
    Private X_plan(100) As Double
    Private Y_plan(100) As Double
    Private fi_plan(100) As Double
    Private sk_plan(100) As Double
    ''' <summary>
    ''' Temporary raster shown in image units so points can be picked on it; it is deleted once its
    ''' transform is computed.
    ''' </summary>
    Private rast As ZcadRasterImage
    Public ReadOnly Property ThisDrawing() As ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The counter is raised before the dialog and lowered again on cancel, so it stays
        ' advanced only when a file was chosen.
        N_plan = N_plan + 1
        Dim myStream As Stream = Nothing 'Объявляем переменную для файлового потока;
        OpenFileDialog1.InitialDirectory = DirR 'Задаем путь по умолчанию для диалогового окна;
        OpenFileDialog1.Filter = "jpg files (*.jpg)|*.jpg"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then 'Если нажали кнопку "ОК" в диалоговом окне, то
            Try
                ' The stream is opened only to check that the file can be read and is closed at
                ' once; only the path is kept.
                myStream = OpenFileDialog1.OpenFile() 'Открываем потоковую переменную, используя метод OpenFile объекта OpenFileDialog
                name_plan(N_plan) = OpenFileDialog1.FileName
            Catch Ex As EvnoTec.ZaldeLix.Runtime.Exception  'В случае ошибки программное создаем объект Ex типа Exception
            Finally      ' Независимо от того, всё ли хорошо или  случилась  ошибка, выполняем закрытие файла
                If (myStream IsNot Nothing) Then
                    myStream.Close()
                End If
            End Try
        Else
            N_plan = N_plan - 1
            Exit Sub
        End If
        tw5(0) = 0.0#
        tw5(1) = 0.0#
        ' Inserted at the origin with scale 1 and no rotation, so the points picked next are in
        ' the image's own coordinates, which Button4 then transforms.
        rast = ThisDrawing.ModelSpace.AddRaster(name_plan(N_plan), tw5, 1.0#, 0.0#)
        Button2.Enabled = True
        tw3(0) = 0.0#
        tw3(1) = 0.0#
        tw4(0) = 2.0#
        tw4(1) = 2.0#
        ThisDrawing.Application.ZoomWindow(tw3, tw4)
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Prompt = vbCrLf & "Укажите точку  1 :"

        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)

        TextBox1.Enabled = True
        TextBox2.Enabled = True
        Button3.Enabled = True
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Prompt = vbCrLf & "Укажите точку  2 :"

        ' Passing T1 as the base point draws a rubber band from point 1 while picking.
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        tw2(0) = T2(0)
        tw2(1) = T2(1)

        TextBox3.Enabled = True
        TextBox4.Enabled = True
        Button4.Enabled = True
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim x1_plan, y1_plan, x2_plan, y2_plan As Double

        Button2.Enabled = False
        TextBox1.Enabled = False
        TextBox2.Enabled = False
        Button3.Enabled = False
        TextBox3.Enabled = False
        TextBox4.Enabled = False
        Button5.Enabled = True
        Button6.Enabled = True

        Dim L As ZcadLine
        L = ThisDrawing.ModelSpace.AddLine(T1, T2)
        Dim d_plan As Double = L.Length
        ' The real-coordinate angle minus this one is later used as the raster's rotation.
        fi_plan(N_plan) = L.Angle
        ' Val reads leading digits with a dot as the decimal separator and returns 0 for text it
        ' cannot parse.
        x1_plan = Val(TextBox1.Text)
        y1_plan = Val(TextBox2.Text)
        x2_plan = Val(TextBox3.Text)
        y2_plan = Val(TextBox4.Text)
        ' Scale is real distance over picked distance, e.g. picked points 2 units apart and real
        ' points (1000,2000) and (1030,2040), which are 50 apart, give 25.
        sk_plan(N_plan) = ((x1_plan - x2_plan) ^ 2 + (y1_plan - y2_plan) ^ 2) ^ 0.5 / d_plan
        fi_plan(N_plan) = Math.Atan2(y2_plan - y1_plan, x2_plan - x1_plan) - fi_plan(N_plan)
        ' The insertion point is the entered point 1 minus the scaled and rotated picked point 1.
        X_plan(N_plan) = x1_plan - (tw1(0) * Math.Cos(fi_plan(N_plan)) - tw1(1) * Math.Sin(fi_plan(N_plan))) * sk_plan(N_plan)
        ' Continuing the example with picked point 1 at (0.4,0) on a horizontal picked line, the
        ' rotation is atan2(40,30)=0.927 rad, so X = 1000-0.4*0.6*25 = 994 and Y = 2000-0.4*0.8*25
        ' = 1992.
        Y_plan(N_plan) = y1_plan - (tw1(0) * Math.Sin(fi_plan(N_plan)) + tw1(1) * Math.Cos(fi_plan(N_plan))) * sk_plan(N_plan)
        L.Delete()
        ' The temporary raster is removed because Button5 re-adds every image with its final
        ' transform.
        rast.Delete()
        tw3(0) = x1_plan
        tw3(1) = y1_plan
        tw4(0) = x2_plan
        tw4(1) = y2_plan
        ThisDrawing.Application.ZoomWindow(tw3, tw4)
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim A_plan As Integer
        Dim x_min, y_min, x_max, y_max As Double
        tw1(0) = 0
        tw1(1) = 0
        tw1(2) = 0
        Stroka = Disk + "\san\bas\Zcad\EngM.dwg"
        ' A block from a fixed path is inserted at the origin at unit scale before any images are
        ' added.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For A_plan = 1 To N_plan
            tw5(0) = X_plan(A_plan)
            tw5(1) = Y_plan(A_plan)
            ' Each image from slot 1 to N_plan is added again with its own insertion point, scale
            ' and rotation, placing it in real coordinates.
            ThisDrawing.ModelSpace.AddRaster(name_plan(A_plan),
                                    tw5, sk_plan(A_plan), fi_plan(A_plan))
        Next

        x_min = 999999999
        y_min = 999999999
        x_max = -999999999
        y_max = -999999999
        ' The bounds cover only insertion points, not image extents, which is why a 100-unit
        ' margin is added to the upper corner below.
        For A_plan = 1 To N_plan
            If x_min > X_plan(A_plan) Then x_min = X_plan(A_plan)
            If y_min > Y_plan(A_plan) Then y_min = Y_plan(A_plan)
            If x_max < X_plan(A_plan) Then x_max = X_plan(A_plan)
            If y_max < Y_plan(A_plan) Then y_max = Y_plan(A_plan)
        Next

        tw3(0) = x_min
        tw3(1) = y_min
        tw4(0) = x_max + 100
        tw4(1) = y_max + 100
        ThisDrawing.Application.ZoomWindow(tw3, tw4)
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
        ' The drawing is saved under a fixed name in the default folder, and then the form closes.
        ThisDrawing.SaveAs(DirR + "Подоснова.dwg")
        Me.Close()
    End Sub

End Class
