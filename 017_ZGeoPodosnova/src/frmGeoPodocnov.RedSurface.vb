' Collects red elevation points from circles and from both ends of lines on the KrasnyeOtmetki
' layer, drops near-duplicates, and writes them to Red.pnt (with Z) and Final.node (XY only),
' marking each point in the drawing with a red circle and elevation label. A second handler runs
' an external triangulation program on the "final" input in the work folder. A third reads the
' resulting Red.fac faces and draws the red surface. Shared state lives in Massivy (point buffer,
' layer helper) and Nastr (folders), and Button32 is enabled only after the points are saved.
Imports System.Math
Imports ZWCAD
Imports System.Runtime.InteropServices
Imports EvnoTec.ZcadLib.DBObjects

Partial Public Class frmGeoPodocnov
    Inherits System.Windows.Forms.Form

#Region "1. Разрезка красных отметок (начало), пункт №7 меню геоподоснова"


    ''' <summary>
    ''' Each point takes four slots in Massivy.allpoints (X, Y, Z, Z again), and Ks counts the
    ''' points stored so far.
    ''' </summary>
    Private Sub Button17_Click(sender As System.Object, e As System.EventArgs) Handles Button17.Click
        Me.Opacity = 0.5
        Dim Ii, Jj, Ks, nn, Gh, Jk
        Dim peremen
        Dim Obj As Object
        Dim acblk As ZcadModelSpace
        acblk = thisdrawing.ModelSpace
        Ks = 0
        Button17.Text = "Идет обработка!"
        Button17.Enabled = False

        Ks = 0
        For Each Obj In acblk
            ' Entities without the expected properties raise errors here; execution continues and
            ' the error is cleared at label 923.
            On Error Resume Next
            ' Only the red marks and segments on KrasnyeOtmetki are collected.
            If Obj.Layer <> "KrasnyeOtmetki" Then GoTo 923
            If Not IsNothing(Obj.Layer) Then
                If Obj.ObjectName = "AcDbCircle" Then
                    xxN = Obj.center

                    ' A circle centred exactly at (0,0) is skipped because zero X and Y is later
                    ' used as the mark of a removed point.
                    If (Abs(xxN(0))) + (Abs(xxN(1))) = 0 Then GoTo 922
                    Massivy.allpoints(Ks * 4) = xxN(0)
                    Massivy.allpoints(Ks * 4 + 1) = xxN(1)
                    Massivy.allpoints(Ks * 4 + 2) = xxN(2)
                    Massivy.allpoints(Ks * 4 + 3) = xxN(2)

                    Ks = Ks + 1
                End If

            End If
922:
            ' A line adds two points, its end point first and then its start point.
            If Obj.ObjectName = "AcDbLine" Then
                Obj.Update()
                xxN = Obj.endPoint
                xxK = Obj.startPoint

                ' If reading either endpoint failed, the whole line is skipped and nothing is
                ' stored.
                If Err.Number Then GoTo 923
                Massivy.allpoints(Ks * 4) = xxN(0)
                Massivy.allpoints(Ks * 4 + 1) = xxN(1)
                Massivy.allpoints(Ks * 4 + 2) = xxN(2)
                Massivy.allpoints(Ks * 4 + 3) = xxN(2)

                Ks = Ks + 1

                Massivy.allpoints(Ks * 4) = xxK(0)
                Massivy.allpoints(Ks * 4 + 1) = xxK(1)
                Massivy.allpoints(Ks * 4 + 2) = xxK(2)
                Massivy.allpoints(Ks * 4 + 3) = xxK(2)

                Ks = Ks + 1
            End If
923:        Err.Clear()
        Next
        ' Any later point whose X and Y differences sum to 0.01 or less is zeroed. For example,
        ' (100.004, 200.003) against (100, 200) gives 0.004 + 0.003 = 0.007, so the later copy is
        ' dropped.
        For Ii = 0 To Ks - 1
            For Jj = Ii + 1 To Ks
                If Abs(Massivy.allpoints(Ii * 4) - Massivy.allpoints(Jj * 4)) + Abs(Massivy.allpoints(Ii * 4 + 1) - Massivy.allpoints(Jj * 4 + 1)) <= 0.01 Then
                    Massivy.allpoints(Jj * 4) = 0
                    Massivy.allpoints(Jj * 4 + 1) = 0
                End If
900:        Next
909:    Next

        ' Survivors are counted first because both output files need the count in their header
        ' line.
        nn = 0
        For Gh = 0 To Ks - 1
            If Abs(Massivy.allpoints(Gh * 4 + 0)) + Abs(Massivy.allpoints(Gh * 4 + 1)) = 0 Then GoTo 89999
            nn = nn + 1
89999:  Next


        'Массивы готовы, достроим поверхности

        Massivy.Sloi_Active("Извлечённые_отметки")
        Massivy.layerObj.color = ZcColor.zcRed
        Massivy.layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt020

        ' The header is the point count, then 2, 0, 0: two-dimensional coordinates with no
        ' attributes and no boundary markers.
        FileOpen(5, Nastr.FolderWork & "\Final.node", OpenMode.Output)
        Print(5, nn, 2, 0, 0, vbNewLine)


        FileOpen(4, Nastr.DirR & "Red.pnt", OpenMode.Output)
        Print(4, nn, vbNewLine)


        ' nn is reset so surviving points are numbered from 0 without gaps, and the rows of both
        ' files share the same index.
        nn = 0
        For Jk = 0 To Ks - 1
            If Abs(Massivy.allpoints(Jk * 4 + 0)) + Abs(Massivy.allpoints(Jk * 4 + 1)) = 0 Then GoTo 9999

            Print(4, nn, Massivy.allpoints(Jk * 4), Massivy.allpoints(Jk * 4 + 1), Massivy.allpoints(Jk * 4 + 2), vbNewLine)
            Print(5, nn, Massivy.allpoints(Jk * 4), Massivy.allpoints(Jk * 4 + 1), vbNewLine)

            Massivy.tw1(0) = Massivy.allpoints(Jk * 4)
            Massivy.tw1(1) = Massivy.allpoints(Jk * 4 + 1)
            Massivy.tw1(2) = Massivy.allpoints(Jk * 4 + 2)

            ' The marker circle has radius 0.3 and the label text height 0.2, both placed at the
            ' point itself.
            Circus = thisdrawing.ModelSpace.AddCircle(Massivy.tw1, 0.3)
            Circus.color = ZCAD_COLOR.zcRed
            Circus.Lineweight = ZCAD_LWEIGHT.zcLnWt020
            Circus.Update()

            ' The label shows Z with two decimals, so 123.456 becomes "123.46".
            peremen = Format(Massivy.tw1(2), "n2")
            QText = thisdrawing.ModelSpace.AddText(peremen, Massivy.tw1, 0.2)
            QText.color = ZCAD_COLOR.zcRed
            QText.Update()

            nn = nn + 1
9999:   Next

        FileClose(4)
        FileClose(5)

        MsgBox("Cохранены oтметки красной поверхности в количестве " & nn & "  штук")
        Me.Opacity = 1
        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД!"
        Button17.Enabled = True
        ' Triangulation becomes available only once the point files have been written.
        Button32.Enabled = True

    End Sub

#End Region
#Region "2. Построение триангуляции по красным отметкам, пункт №8 меню геоподоснова"

    Private Sub Button32_Click(sender As System.Object, e As System.EventArgs) Handles Button32.Click

        ' Changing the folder lets the relative name "final" resolve inside the work folder. Shell
        ' does not wait, so the folder is restored while the program may still be running.
        ChDir(Nastr.FolderWork)
        Massivy.Stroka = Nastr.FolderWork & "\triangulation2.exe -PQ final"
        Shell(Massivy.Stroka, AppWinStyle.NormalFocus, False)
        ChDir(Nastr.Disk)
    End Sub

#End Region
#Region "3. Показать триангуляцию красной поверхности, пункт №9 меню геоподоснова"
    ''' <summary>
    ''' Loads the surface, makes trian_Red the active layer, reads the Red.fac triangles and draws
    ''' them.
    ''' </summary>
    Private Sub Button18_Click(sender As System.Object, e As System.EventArgs) Handles Button18.Click
        Server.Load_Surface()

        Massivy.Sloi_Active("trian_Red")

        Me.Opacity = 0.5

        Button18.Text = "Идет обработка!"
        Button18.Enabled = False

        Server.Trio("Red.fac")
        Dim Zdat
        ' The TextBox5 value is squared before it is passed on, so 5 gives 25.
        Zdat = Val(TextBox5.Text) ^ 2
        Server.Ris_Surface_red(Zdat)

        Button18.Text = "Показать триангуляцию красной поверхности"
        Button18.Enabled = True
        Me.Opacity = 1
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)

    End Sub
#End Region

    ''' <summary>
    ''' Removes the triangulation entities from both triangulation layers, then hides the
    ''' KrasnyeOtmetki layer.
    ''' </summary>
    Private Sub Button25_Click(sender As System.Object, e As System.EventArgs)
        Dim Obj As Object
        Dim acblk As ZcadModelSpace
        acblk = thisdrawing.ModelSpace
        For Each Obj In acblk
            If Obj.Layer = "trian" Then Obj.Delete()
        Next
        For Each Obj In acblk
            If Obj.Layer = "trian_Red" Then Obj.Delete()
        Next


        Dim ii

        ' Layer items are indexed from 0, so the 1-based counter is shifted by one.
        For ii = 1 To thisdrawing.Layers.Count
            If thisdrawing.Layers.Item(ii - 1).Name = "KrasnyeOtmetki" Then
                thisdrawing.Layers.Item(ii - 1).LayerOn = False
                Exit For
            End If
        Next

    End Sub


    ''' <summary>
    ''' Clears both triangulation layers, closes the device handle hd through DKLK5, and closes the
    ''' form.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Dim Obj As Object
        Dim acblk As ZcadModelSpace
        acblk = thisdrawing.ModelSpace

        For Each Obj In acblk
            If Obj.Layer = "trian" Then Obj.Delete()
        Next
        For Each Obj In acblk
            If Obj.Layer = "trian_Red" Then Obj.Delete()
        Next

        MyBase.Finalize()
        DKLK5.Result = DKLK5.ACloseDevice3(hd)
        Me.Close()

    End Sub

End Class
