' Extracts the red elevation points and drives the triangulation and display of the red surface.
' The first button gathers circle centres and line endpoints from the KrasnyeOtmetki layer into
' the shared allPoints buffer and drops near-duplicates. It writes the remaining points to
' Final.node and Red.pnt and marks each one in the drawing with a circle and its elevation text.
' Only after that save is the button that runs triangulation2.exe on "final" enabled. Another
' button passes Red.fac to Trio and draws the result with a squared threshold taken from TextBox5.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Array
Imports System.Math
Imports System.Windows.Forms


Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form
    'Построение поверхности по красным точкам, точки делятся на красные и зелёные

    Public WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Public WithEvents Button32 As System.Windows.Forms.Button

    ''' <summary>
    ''' Hold the coordinate arrays read from the current entity: a circle centre or line end point
    ''' in xxN, and a line start point in xxK.
    ''' </summary>
    Dim xxN
    Dim xxK

    Private Sub Button17_Click(sender As System.Object, e As System.EventArgs) Handles Button17.Click
        ' The form is half transparent while processing and restored to full opacity at the end.
        Me.Opacity = 0.5
        Dim alls, kras
        Server.ModSP = ThisDrawing.ModelSpace

        alls = 0
        Button17.Text = "Идет обработка!"
        Button17.Enabled = False

        alls = 0
        For Each dwgObj In Server.ModSP
            ' Errors are ignored for each entity; they are cleared at the bottom of the loop so
            ' one bad entity does not affect the next.
            On Error Resume Next
            If dwgObj.Layer <> "KrasnyeOtmetki" Then
            Else
                If Not IsNothing(dwgObj.Layer) Then

                    If dwgObj.ObjectName = "AcDbCircle" Then
                        xxN = dwgObj.center
                        ' A centre at exactly X=0, Y=0 is skipped because zero X and Y is the
                        ' marker for a removed point.
                        If Abs(xxN(0)) + Abs(xxN(1)) <> 0 Then
                            allPoints(alls * 4) = xxN(0)
                            allPoints(alls * 4 + 1) = xxN(1)
                            allPoints(alls * 4 + 2) = xxN(2)
                            ' Each point takes four slots: X, Y and Z twice; only the first Z slot
                            ' is read later in this method.
                            allPoints(alls * 4 + 3) = xxN(2)
                            alls = alls + 1
                        End If
                    End If
                End If
22:
                If dwgObj.ObjectName = "AcDbLine" Then

                    dwgObj.Update()
                    xxN = dwgObj.endPoint
                    xxK = dwgObj.startPoint
                    ' If reading either end point raised an error, Err is still set and the whole
                    ' line is skipped, so no half-filled pair is stored.
                    If Err.Number = 0 Then
                        allPoints(alls * 4) = xxN(0)
                        allPoints(alls * 4 + 1) = xxN(1)
                        allPoints(alls * 4 + 2) = xxN(2)
                        allPoints(alls * 4 + 3) = xxN(2)
                        alls = alls + 1
                        allPoints(alls * 4) = xxK(0)
                        allPoints(alls * 4 + 1) = xxK(1)
                        allPoints(alls * 4 + 2) = xxK(2)
                        allPoints(alls * 4 + 3) = xxK(2)
                        alls = alls + 1
                    End If
                End If
            End If
            Err.Clear()

        Next

        For i = 0 To alls - 1
            For j = i + 1 To alls
                ' The distance test is |dX|+|dY|. For example (10.000, 5.000) against (10.004,
                ' 5.005) gives 0.009, which is not above 0.01, so the later point j is removed and
                ' the earlier point i is kept.
                If Abs(allpoints(i * 4) - allpoints(j * 4)) + Abs(allPoints(i * 4 + 1) - allPoints(j * 4 + 1)) > 0.01 Then
                Else
                    ' Zeroing X and Y marks the point as removed. Every later pass skips points
                    ' whose X and Y are both zero.
                    allpoints(j * 4) = 0
                    allpoints(j * 4 + 1) = 0
                End If
909:
            Next
        Next

        ' Counts the surviving points so both file headers can state the count before the rows are
        ' written.
        kras = 0
        For i = 0 To alls - 1
            If Abs(allpoints(i * 4)) + Abs(allpoints(i * 4 + 1)) = 0 Then
            Else
                kras = kras + 1
            End If
9999:
        Next
        Sloi_Active("ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ")
        layerObj.color = 1
        layerObj.Lineweight = 20
        FileOpen(5, Nastr.FolderWork & "\Final.node", OpenMode.Output)
        ' The Final.node header is the point count followed by 2, 0, 0; each row is an index, X
        ' and Y.
        Print(5, kras, 2, 0, 0, vbCrLf)
        FileOpen(4, Nastr.DirR & "Red.pnt", OpenMode.Output)
        Print(4, kras, vbCrLf)
        ' Renumbers from 0 so that the indices in both files run consecutively over surviving
        ' points only and match the header count.
        kras = 0
        For i = 0 To alls - 1
            If Abs(allpoints(i * 4)) + Abs(allpoints(i * 4 + 1)) = 0 Then Continue For
            Print(4, kras, allPoints(i * 4), allpoints(i * 4 + 1), allPoints(i * 4 + 2), vbCrLf)
            Print(5, kras, allpoints(i * 4), allpoints(i * 4 + 1), vbCrLf)
            tw1(0) = allpoints(i * 4) : tw1(1) = allpoints(i * 4 + 1) : tw1(2) = allpoints(i * 4 + 2)
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = 1
            Circus.Lineweight = 20
            Circus.Update()
            ' The label shows Z with two decimals, for example 12.345 becomes 12.35.
            Dim A = String.Format("{0:n2}", tw1(2))
            QText = ThisDrawing.ModelSpace.AddText(A, tw1, 0.2)
            QText.color = 1
            QText.Update()
            kras = kras + 1
        Next


        FileClose(4)
        FileClose(5)

        MsgBox("Cохранены oтметки красной поверхности в количестве " & kras & "  штук")
        Me.Opacity = 1
        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД!"
        Button17.Enabled = True
        ' Triangulation is enabled only after the node file has been written here.
        Button32.Enabled = True
    End Sub

    Private Sub Button32_Click(sender As System.Object, e As System.EventArgs) Handles Button32.Click
        ' The working folder is set first so the program finds "final" relative to it; Shell does
        ' not wait, and the later ChDir only changes this process's folder.
        ChDir(Nastr.FolderWork)
        Stroka = Nastr.FolderWork & "\triangulation2.exe -PQ final"
        Shell(Stroka, vbNormalFocus)
        ChDir(Nastr.Disk)
    End Sub

    Private Sub Button18_Click(sender As System.Object, e As System.EventArgs) Handles Button18.Click
        Load_Surface()
        Sloi_Active("trian_Red")
        Me.Opacity = 0.5
        Button18.Text = "Идет обработка!"
        Button18.Enabled = False
        Trio("Red.fac")
        ' The TextBox5 value is squared before it is passed on, so 3 becomes 9; Val of non-numeric
        ' text gives 0.
        Dim xx As Object = Val(TextBox5.Text) ^ 2
        Ris_Surface_red(xx)
        Button18.Text = "Показать триангуляцию красной поверхности"
        Button18.Enabled = True
        Me.Opacity = 1
    End Sub

    Private Sub Button25_Click(sender As System.Object, e As System.EventArgs)
        Dim i
        Server.ModSP = ThisDrawing.ModelSpace
        For Each dwgObj In Server.ModSP
            ' Removes entities from both triangulation layers, then hides the KrasnyeOtmetki
            ' source layer.
            If dwgObj.Layer = "trian" Then dwgObj.Delete() : Continue For
            If dwgObj.Layer = "trian_Red" Then dwgObj.Delete()
        Next
        With ThisDrawing
            ' Layers.Item is zero-based, so the loop counts from 1 and reads index i - 1.
            For i = 1 To ThisDrawing.Layers.Count
                If ThisDrawing.Layers.Item(i - 1).Name = "KrasnyeOtmetki" Then
                    ThisDrawing.Layers.Item(i - 1).LayerOn = 0
                    Exit For
                End If
            Next
        End With

    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        frmZaldatraPodg.Show()
        ' met_surf selects which mode flag is set and which label on the preparation form turns
        ' green before disp runs.
        If met_surf = "red" Then
            Disp_o(4) = 1 'включить режим красная поверхность
            frmZaldatraPodg.Label4.ForeColor = Drawing.Color.Green
        Else
            Disp_o(3) = 1 'включить режим зелёная поверхность
            frmZaldatraPodg.Label3.ForeColor = Drawing.Color.Green
        End If
        disp()
        Me.Close()
    End Sub

End Class
