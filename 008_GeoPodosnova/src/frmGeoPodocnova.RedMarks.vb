' Form handlers that collect red-marked ground points from the AutoCAD drawing, export them to
' text files, start an external triangulation, and draw or clear the resulting surfaces. Button17
' walks model space and gathers circle centres and line endpoints on the KrasnyeOtmetki layer into
' the shared allpoints array. It then drops near-duplicates, writes Red.pnt and Final.node, and
' redraws each point as a labelled red circle. Button32, which Button17 enables when it finishes,
' runs triangulation2.exe on the node file in FolderWork. Button18 calls server routines on
' Red.fac to draw the red triangulation. The other handlers delete entities on the triangulation
' and mark layers, close the hardware device, and step numeric text boxes by 0.5.
Imports HardwareKey
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System
Imports System.Math, System.Threading.Thread
Imports System.Text, System.IO
Imports Microsoft.Win32

Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Untyped fields that receive the coordinate arrays read from circles and lines during
    ''' Button17's scan: index 0 is X, 1 is Y, 2 is Z.
    ''' </summary>
    Dim PointA, PointB

    ''' <summary>
    ''' Button5 passes this handle to ACloseDevice3 before closing the form.
    ''' </summary>
    Dim _deviceHandle As Integer  'хендл моего устройства

    Public WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Public WithEvents Button32 As System.Windows.Forms.Button

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Opacity = 0.5
        Dim CurrentSpace As AcadModelSpace = ThisDrawing.ModelSpace
        Dim thisobject As Object
        Dim m As Object = 0
        Button17.Text = "Идет обработка!"
        Button17.Enabled = False

        ' Число отмеченных красным точек
        m = 0
        ' allpoints keeps four slots per point: X, Y, Z, and Z again. Point number m uses indices
        ' m*4 to m*4+3, so point 2 fills slots 8 to 11.
        For Each thisobject In CurrentSpace
            ' Set inside the loop so that an entity without the expected properties does not stop
            ' the scan. Err is cleared at NoPoint for every entity, so one failure cannot affect
            ' the next entity's Err.Number check.
            On Error Resume Next
            If thisobject.Layer <> "KrasnyeOtmetki" Then GoTo NoPoint
            If IsNothing(thisobject.Layer) = False Then
                If thisobject.ObjectName = "AcDbCircle" Then
                    PointA = thisobject.center
                    ' A circle centred exactly at (0,0) is not stored, because an X plus Y
                    ' magnitude of zero is the marker for a removed point. Control jumps to the
                    ' line check.
                    If Abs(PointA(0)) + Abs(PointA(1)) = 0 Then GoTo 22
                    allpoints(m * 4) = PointA(0)
                    allpoints(m * 4 + 1) = PointA(1)
                    allpoints(m * 4 + 2) = PointA(2)
                    allpoints(m * 4 + 3) = PointA(2)
                    m = m + 1
                End If
            End If
22:         If thisobject.ObjectName = "AcDbLine" Then
                thisobject.Update()
                PointA = thisobject.endPoint
                PointB = thisobject.startPoint
                ' If reading either endpoint failed, the line is skipped completely so that only
                ' half a pair is never stored.
                If Err.Number <> 0 Then GoTo NoPoint
                ' Each line adds two points, its end point and then its start point, so m grows by
                ' 2.
                allpoints(m * 4) = PointA(0)
                allpoints(m * 4 + 1) = PointA(1)
                allpoints(m * 4 + 2) = PointA(2)
                allpoints(m * 4 + 3) = PointA(2)
                m = m + 1
                allpoints(m * 4) = PointB(0)
                allpoints(m * 4 + 1) = PointB(1)
                allpoints(m * 4 + 2) = PointB(2)
                allpoints(m * 4 + 3) = PointB(2)
                m = m + 1
            End If
NoPoint:
            Err.Clear()
        Next
        On Error GoTo 0

        ' Сравнение точек, являющихся очень близкими и удаление дубликатов
        For i = 0 To m - 1
        For j = i + 1 To m
            If Abs(allpoints(i * 4) - allpoints(j * 4)) + Abs(allpoints(i * 4 + 1) - allpoints(j * 4 + 1)) <= 0.01 Then
                allpoints(j * 4) = 0 : allpoints(j * 4 + 1) = 0 : Continue For
                'Не учитываются по координатам символы при удалении,
                'число 4 - это характеристика, сколько элементов хранятся
                'для одной точки
            End If
909:
        Next
        Next

        ' Survivors are counted first, because both files begin with the count before any row is
        ' written.
        Dim kr As Object = 0
        For i = 0 To m - 1
            If (Abs(allpoints(i * 4)) + Abs(allpoints(i * 4 + 1))) = 0 Then Continue For
            kr = kr + 1
9999:
        Next
        ' m=kr- количество красных точек уникальных
        Sloi_Active("Извлечённые_отметки")
        'Запомнить даные точки в Final.node, Red.pnt
        layerObj.color = AcColor.acRed
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt020
        ' Final.node starts with a header of count, 2, 0, 0, and each row then holds index, X, Y.
        ' Red.pnt starts with the count, and each row holds index, X, Y, Z.
        FileOpen(5, FolderWork & "\Final.node", OpenMode.Output)
        Print(5, kr, 2, 0, 0, vbNewLine)
        FileOpen(4, DirR & "Red.pnt", OpenMode.Output)
        Print(4, kr, vbNewLine)
        ' Reset so that the written points are numbered from 0 with no gaps, skipping the zeroed
        ' entries.
        kr = 0
        For i = 0 To m - 1
            If (Abs(allpoints(i * 4)) + Abs(allpoints(i * 4 + 1))) = 0 Then Continue For
            Print(4, kr, allpoints(i * 4), allpoints(i * 4 + 1), allpoints(i * 4 + 2), vbNewLine)
            Print(5, kr, allpoints(i * 4), allpoints(i * 4 + 1), vbNewLine)
            tw1(0) = allpoints(i * 4)
            tw1(1) = allpoints(i * 4 + 1)
            tw1(2) = allpoints(i * 4 + 2)

            ' Отрисовка в качестве кружка
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
            Circus.Lineweight = ACAD_LWEIGHT.acLnWt020
            Circus.Update()
            ' Z is formatted to two decimals, so 152.347 becomes "152.35".
            Dim zz As Object = String.Format("{0:n2}", tw1(2))
            QText = ThisDrawing.ModelSpace.AddText(zz, tw1, 0.2)
            QText.color = ACAD_COLOR.acRed
            QText.Update()
            kr = kr + 1
        Next
        FileClose(4)

        FileClose(5)
        MsgBox("Cохранены oтметки красной поверхности в количестве " & kr & "  штук")

        Opacity = 1
        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД!"
        Button17.Enabled = True
        ' Enabled only here, so the triangulation step follows an export of Final.node.
        Button32.Enabled = True
    End Sub

    Private Sub Button32_Click(sender As Object, e As EventArgs) Handles Button32.Click
        ' The executable runs with FolderWork as the current directory, so the bare name "final"
        ' resolves to the Final.node written there. The directory is changed back to Disk
        ' afterwards.
        ChDir(FolderWork)

        Stroka = """" & FolderWork & "\triangulation2.exe"" -PQ final"
        ' Started with a normal window and Wait set to False, so this handler returns at once and
        ' does not wait for the triangulation to finish.
        Shell(Stroka, 1, False)

        ChDir(Disk)
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        server.Load_Surface()
        Massivy.Sloi_Active("trian_Red")
        Opacity = 0.5
        Button18.Text = "Идет обработка!"
        Button18.Enabled = False
        server.Trio("Red.fac") 'затем вызвать триангуляцию

        Dim px
        ' The value in TextBox1 is squared before it is passed on, so 3 becomes 9.
        px = (Val(TextBox1.Text)) ^ 2
        server.Ris_Surface_red(px)
        Button18.Text = "Показать триангуляцию красной поверхности"
        Button18.Enabled = True
        Opacity = 1
        ' Regenerates all viewports so that the new triangulation entities are displayed.
        ThisDrawing.Regen(Autodesk.AutoCAD.Interop.Common.AcRegenType.acAllViewports)
    End Sub


    ''' <summary>
    ''' Deletes both triangulations and switches the red marks layer off, as Button28_Click does.
    ''' </summary>
    Private Sub Button25_Click(sender As Object, e As EventArgs)
        Dim CurrentSpace As AcadModelSpace = ThisDrawing.ModelSpace
        Dim thisobject As Object

        'Очищаем слой trian - тела удаляем
        For Each thisobject In CurrentSpace
            If thisobject.Layer = "trian" Then
                thisobject.Delete()
            End If
        Next

        For Each thisobject In CurrentSpace
            If thisobject.Layer = "trian_Red" Then
                thisobject.Delete()
            End If
        Next

        ' Layers are searched by name with a zero-based index (k - 1). Only the first match is
        ' switched off.
        Dim n2 As Object = ThisDrawing.Layers.Count
        Dim k As Object
        For k = 1 To n2 Step +1
            If ThisDrawing.Layers.Item(k - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(k - 1).LayerOn = False : Exit For
            End If
        Next
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim CurrentSpace As AcadModelSpace = ThisDrawing.ModelSpace
        Dim thisobject As Object
        'Очищаем слой trian - тела удаляем
        For Each thisobject In CurrentSpace
            If thisobject.Layer = "trian" Then
                thisobject.Delete()
            End If
        Next

        For Each thisobject In CurrentSpace
            If thisobject.Layer = "trian_Red" Then
                thisobject.Delete()
            End If
        Next

        ' The device is released before the form closes.
        Result = ACloseDevice3(_deviceHandle)
        Close()
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Dim otv
        ' Confirmation is asked only when Red.pnt exists. The file itself is left on disk, and
        ' only drawing entities are removed.
        If Dir(DirR & "Red.pnt") <> "" Then
            otv = MsgBox("Удалить информацию по отметкам красной земли, накопленной при работе данной программы?", vbYesNo + vbInformation, "ИНЖКАД")
            If otv = vbNo Then Exit Sub
        End If
        Opacity = 0.5
        ' Progress is shown on Button4 rather than on Button19.
        Button4.Text = "Удаляются отметки!!!"
        Button4.Enabled = False
        Dim thisobject As Object
        Dim CurrentSpace As AcadModelSpace = ThisDrawing.ModelSpace
        For Each thisobject In CurrentSpace
            If thisobject.Layer = "KrasnyeOtmetki" Then
                thisobject.Delete()
            End If
        Next
        CurrentSpace = ThisDrawing.ModelSpace
        For Each thisobject In CurrentSpace
            If thisobject.Layer = "trian_Red" Then
                thisobject.Delete()
            End If
        Next
        ThisDrawing.Regen(Autodesk.AutoCAD.Interop.Common.AcRegenType.acAllViewports)
        Button4.Text = "Начать сначала"
        Button4.Enabled = True
        Opacity = 1
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs)

        ' CDbl raises an exception if TextBox4 does not hold a number. "10" becomes 10.5.
        TextBox4.Text = CDbl(TextBox4.Text) + 0.5

    End Sub


    Private Sub Button20_Click(sender As Object, e As EventArgs)

        TextBox4.Text = CDbl(TextBox4.Text) - 0.5

    End Sub


    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        ' Steps TextBox2 down by 0.5, so "10" becomes 9.5. Text that is not numeric makes CDbl
        ' raise an exception.
        TextBox2.Text = CDbl(TextBox2.Text) - 0.5

    End Sub

    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        TextBox2.Text = CDbl(TextBox2.Text) + 0.5
    End Sub
End Class
