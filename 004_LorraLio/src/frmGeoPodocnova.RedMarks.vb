' Collects survey points from the KrasnyeOtmetki layer, removes near-duplicates, writes them to
' Final.node and Red.pnt, and marks each one in the drawing with a red circle and an elevation
' label. Button17 does the collecting and writing, and re-enables Button32 when it finishes.
' Button32 then runs triangulation2.exe on "final" in the work folder, and Button18 passes Red.fac
' and the squared TextBox5 value to Server. Points are kept in allpoints with four slots each, and
' an entry whose X and Y are both zero counts as empty, so a real point at the origin is dropped.
Imports System.Math
Imports ENG = LorraLio
Imports System.Runtime.InteropServices


Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Public WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Public WithEvents Button32 As System.Windows.Forms.Button

    Dim xxN, xxK
    Dim hd As Integer
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim account, account1, idx, F, h, i
        Opacity = 0.5
        Dim mspace As ZWCAD.ZcadModelSpace
        mspace = ThisDrawing.ModelSpace
        Dim obj
        Dim aa
        aa = 0
        Button17.Text = "Идет обработка!"
        Button17.Enabled = False

        ' Определяем координаты кругов и линий на слое KrasnyeOtmetki
        aa = 0
        ' With On Error Resume Next, an entity that has no Layer, center or endpoint property does
        ' not stop the loop, and Err is cleared at label 1 so one failure does not carry over to
        ' the next entity.
        For Each obj In mspace
            On Error Resume Next
            If obj.Layer <> "KrasnyeOtmetki" Then GoTo 1
            If IsNothing(obj.Layer) = False Then
                If obj.ObjectName = "AcDbCircle" Then

                    xxN = obj.center

                    ' A circle centred at the origin would look like an empty slot, so it is
                    ' skipped.
                    If Abs(xxN(0)) + Abs(xxN(1)) = 0 Then GoTo 22

                    allpoints(aa * 4) = xxN(0)
                    allpoints(aa * 4 + 1) = xxN(1)
                    allpoints(aa * 4 + 2) = xxN(2)
                    ' The fourth slot repeats Z; this handler reads only the first three.
                    allpoints(aa * 4 + 3) = xxN(2)

                    aa = aa + 1
                End If
            End If
22:

            If obj.ObjectName = "AcDbLine" Then
                obj.Update()
                xxN = obj.endPoint
                xxK = obj.startPoint
                ' If reading either endpoint failed, the line is skipped before any slot is
                ' written, so its two points are never half-stored.
                If Err().Number <> 0 Then GoTo 1
                allpoints(aa * 4) = xxN(0)
                allpoints(aa * 4 + 1) = xxN(1)
                allpoints(aa * 4 + 2) = xxN(2)
                allpoints(aa * 4 + 3) = xxN(2)
                aa = aa + 1
                allpoints(aa * 4) = xxK(0)
                allpoints(aa * 4 + 1) = xxK(1)
                allpoints(aa * 4 + 2) = xxK(2)
                allpoints(aa * 4 + 3) = xxK(2)
                aa = aa + 1
            End If
1:

            Err().Clear()
        Next
        ' Конец определения координат на слое KrasnyeOtmetki
        On Error GoTo 0

        ' Удаляем двойные точки
        For account = 0 To aa - 1
            For i = account + 1 To aa
                ' Two points count as duplicates when |dX|+|dY| is at most 0.01. For example,
                ' (10.000, 5.000) and (10.004, 5.005) give 0.009, so the later one is zeroed and
                ' the first is kept.
                If Abs(allpoints(account * 4) - allpoints(i * 4)) + Abs(allpoints(account * 4 + 1) - allpoints(i * 4 + 1)) <= 0.01 Then
                    allpoints(i * 4) = 0
                    allpoints(i * 4 + 1) = 0
                End If
909:        Next
        Next
        ' Считаем количество реальный точек на слое
        account1 = 0
        ' Only slots that survived deduplication are counted, because both file headers need the
        ' final count before any point rows are written.
        For F = 0 To aa - 1
            If Abs(allpoints(F * 4)) + Abs(allpoints(F * 4 + 1)) = 0 Then

            Else
                account1 = account1 + 1
            End If
9999:   Next
        Sloi_Active("Извлечённые_отметки")
        layerObj.color = ZWCAD.ZcColor.zcRed
        layerObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020

        FileOpen(5, Nastr.FolderWork & "\Final.node", OpenMode.Output)
        ' Сохраняем количество точек
        Print(5, account1, 2, 0, 0, vbNewLine)

        FileOpen(4, Nastr.DirR & "Red.pnt", OpenMode.Output)
        Print(4, account1, vbNewLine)
        ' Points are renumbered from 0 in both files, so indices stay consecutive even where
        ' duplicates were removed.
        account1 = 0
        For idx = 0 To aa - 1
            If Abs(allpoints(idx * 4)) + Abs(allpoints(idx * 4 + 1)) = 0 Then
            Else
                Print(4, account1, allpoints(idx * 4), allpoints(idx * 4 + 1), allpoints(idx * 4 + 2), vbNewLine)
                Print(5, account1, allpoints(idx * 4), allpoints(idx * 4 + 1), vbNewLine)
                tw1(0) = allpoints(idx * 4)
                tw1(1) = allpoints(idx * 4 + 1)
                tw1(2) = allpoints(idx * 4 + 2)
                ' Each point gets a circle of radius 0.3 and a text label of height 0.2 at the
                ' same insertion point.
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
                Circus.color = ZWCAD.ZCAD_COLOR.zcRed
                Circus.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
                Circus.Update()
                ' The elevation is formatted with two decimals and culture group separators, so
                ' 152.3 becomes "152.30".
                h = String.Format("{0:n2}", tw1(2))
                QText = ThisDrawing.ModelSpace.AddText(h, tw1, 0.2)
                QText.color = ZWCAD.ZCAD_COLOR.zcRed
                QText.Update()
                account1 = account1 + 1
            End If
        Next
        FileClose(4)
        FileClose(5)
        MsgBox("Cохранены oтметки красной поверхности в количестве " & account1 & "  штук")
        Opacity = 1

        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД!"
        Button17.Enabled = True
        Button32.Enabled = True
    End Sub

    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        ' The working directory is changed so the relative name "final" resolves inside the work
        ' folder. Shell starts the program and returns without waiting, and the directory is then
        ' set to Nastr.Disk.
        ChDir(Nastr.FolderWork)
        Stroka = Nastr.FolderWork & "\triangulation2.exe -PQ final"
        Shell(Stroka, 1)
        ChDir(Nastr.Disk)
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Server.Load_Surface()

        Sloi_Active("trian_Red")
        Opacity = 0.5
        Button18.Text = "Идет обработка!"
        Button18.Enabled = False
        Server.Trio("Red.fac")
        ' Val reads only the leading number, so "5" gives 25 and non-numeric text gives 0.
        Dim tir = (Val(TextBox5.Text)) ^ 2
        Server.Ris_Surface_red(tir)
        Button18.Text = "Показать триангуляцию красной поверхности"
        Button18.Enabled = True
        Opacity = 1
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim obj, aa
        Dim mspace As ZWCAD.ZcadModelSpace
        mspace = ThisDrawing.ModelSpace
        For Each obj In mspace
            If obj.Layer = "trian" Then obj.Delete()
        Next
        For Each obj In mspace
            If obj.Layer = "trian_Red" Then obj.Delete()
        Next
        ' Layers.Item is zero-based, hence aa - 1. The search stops at the first layer named
        ' KrasnyeOtmetki, which is switched off.
        For aa = 1 To ThisDrawing.Layers.Count
            If ThisDrawing.Layers.Item(aa - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(aa - 1).LayerOn = False
                Exit For
            End If
        Next
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim mspace As ZWCAD.ZcadModelSpace
        Dim obj
        mspace = ThisDrawing.ModelSpace
        ' Entities on the trian and trian_Red layers are deleted before the device call with hd,
        ' and the form closes last.
        For Each obj In mspace
            If obj.Layer = "trian" Then obj.Delete()
        Next
        For Each obj In mspace
            If obj.Layer = "trian_Red" Then obj.Delete()
        Next
        MyBase.Finalize()
        DKLK5.Result = DKLK5.ACloseDevice3(hd)
        Me.Close()

    End Sub
End Class
