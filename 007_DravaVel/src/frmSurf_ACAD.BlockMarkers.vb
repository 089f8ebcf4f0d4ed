' Collects elevation points from drawing objects on the layers listed in ListBox1 into the shared
' flat array allpoints. Each point takes four Doubles (x, y, elevation and a second elevation
' slot), and KolT holds the count. Point-type objects are also marked with a circle and an
' elevation label. AcozPointText then works on the same array: it moves the stored point nearest
' xx onto xx when it lies within the TextBox3 tolerance, and it can do the same for a second
' point. SavePointsBlockMarker must fill allpoints and KolT before AcozPointText reads them.
Option Explicit On
Partial Public Class frmSurf_ACAD
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When ticked, AcozPointText also snaps the second-nearest point and makes the two points
    ''' share one elevation pair.
    ''' </summary>
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Holds a polyline's vertex coordinates in SavePointsBlockMarker; AcozPointText declares a
    ''' local D that hides it.
    ''' </summary>
    Private D() As Double

    Sub AcozPointText()
        Dim i, D, NumAcoz
        Dim mind
        Dim ui
        ' Squared distances are compared, so points farther than about 1000 units from xx are
        ' never chosen.
        D = 999999.0 : NumAcoz = 0
        For ui = 0 To KolT - 1
            mind = (xx(0) - allpoints(ui * 4)) ^ 2 + (xx(1) - allpoints(ui * 4 + 1)) ^ 2
            If D > mind Then
                D = mind : NumAcoz = ui
            End If
        Next
        ' Only the minimum is square-rooted: with xx at (3,4) and the nearest point at (0,0), mind
        ' is 25 and D is 5, so the point is snapped when TextBox3 holds more than 5. With KolT 0
        ' the loop does not run, NumAcoz stays 0 and D is about 1000.
        D = Math.Sqrt(D)
        If D < CDbl(TextBox3.Text) Then
            ' Snapping resets the second elevation slot to the first.
            allpoints(NumAcoz * 4) = xx(0) : allpoints(NumAcoz * 4 + 1) = xx(1) : allpoints(NumAcoz * 4 + 3) = allpoints(NumAcoz * 4 + 2)
        End If
        If CheckBox1.Checked = False Then Exit Sub
        ' i keeps the first nearest index so that the second search skips it.
        i = NumAcoz
        D = 999999.0
        For ui = 0 To KolT - 1
            If i = ui Then GoTo ZZ1
            mind = (xx(0) - allpoints(ui * 4)) ^ 2 + (xx(1) - allpoints(ui * 4 + 1)) ^ 2
            If D > mind Then
                D = mind : NumAcoz = ui
            End If
ZZ1:
        Next
        D = Math.Sqrt(D)
        If D < CDbl(TextBox3.Text) Then : allpoints(NumAcoz * 4) = xx(0) : allpoints(NumAcoz * 4 + 1) = xx(1) : allpoints(NumAcoz * 4 + 3) = allpoints(NumAcoz * 4 + 2)
            ' The point whose second slot is larger copies both of its slots to the other point,
            ' so both snapped points end with the same pair.
            If allpoints(i * 4 + 3) > allpoints(NumAcoz * 4 + 3) Then
                allpoints(NumAcoz * 4 + 2) = allpoints(i * 4 + 2)
                allpoints(NumAcoz * 4 + 3) = allpoints(i * 4 + 3)
                Exit Sub
            Else
                allpoints(i * 4 + 2) = allpoints(NumAcoz * 4 + 2)
                allpoints(i * 4 + 3) = allpoints(NumAcoz * 4 + 3)
                Exit Sub
            End If
        End If
    End Sub

    Sub SavePointsBlockMarker()
        Dim Obj As Object, AA As Object, uu As Integer, ty As Integer
        Dim uy As Integer, mm As Double
        Dim i, ui, uiz
        Dim txt As String
        ModSP = ThisDrawing.ModelSpace
        ' Resetting KolT makes each run refill allpoints from index 0.
        KolT = 0
        For i = 0 To ListBox1.Items.Count - 1
            ' Every model space object is scanned once per listed layer, and only objects on that
            ' layer are kept.
            For Each Obj In ModSP
                ' Errors from late-bound property reads are suppressed; ZZ1 checks Err.Number, and
                ' PP clears it before the next object.
                On Error Resume Next
                If ListBox1.Items(i) <> Obj.Layer Then GoTo PP
                If Obj.ObjectName = "AcDbCircle" Then
                    ' TextBox8's text is converted to a number here, and circles larger than it
                    ' are skipped.
                    If Obj.Diameter <= TextBox8.Text Then
                        Obj.Update() : xx = Obj.center : GoTo ZZ1
                    Else
                        GoTo PP
                    End If
                End If
                If Obj.ObjectName = "AcDbEllipse" Then
                    ' The larger of the two radii is compared with the same limit.
                    If Obj.MajorRadius < Obj.MinorRadius Then : mm = Obj.MinorRadius : Else : mm = Obj.MajorRadius
                    End If
                    If mm <= TextBox8.Text Then
                        Obj.Update() : xx = Obj.center : GoTo ZZ1
                    Else
                        GoTo PP
                    End If
                End If

                If Obj.ObjectName = "AcDbPoint" Then '=============================== Воспринимаем только точки
                    Obj.Update() : xx = Obj.Coordinates : GoTo ZZ1
                End If
                If Obj.ObjectName = "AcDbBlockReference" Then
                    ' For blocks, TextBox8 is instead a text that the block name must contain.
                    If InStr(Obj.Name, TextBox8.Text) = 0 Then GoTo PP
                    xx = Obj.insertionPoint
                    ' A block inserted above 0.001 uses its insertion height. Otherwise the
                    ' elevation comes from the first attribute tagged as in TextBox1 whose value
                    ' is in range.
                    If xx(2) > 0.001 Then GoTo ZZ1
                    AA = Obj.GetAttributes : uy = UBound(AA)
                    If uy < 0 Then GoTo PP
                    For uu = 0 To uy
                        If AA(uu).TagString = TextBox1.Text Then
                            xx(2) = Val(AA(uu).TextString)
                            ' The range excludes its lower end and includes its upper end: with
                            ' 100 and 200 entered, 100 is rejected and 200 is kept.
                            If xx(2) <= CDbl(TextBox9.Text) Or xx(2) > CDbl(TextBox10.Text) Then GoTo NextAttr
                            GoTo ZZ1
                        End If
NextAttr:
                    Next
                    GoTo PP
                End If
                If InStr(Obj.ObjectName, "Polyline") = 0 Then GoTo PP
                D = Obj.Coordinates
                Obj.Update() : uiz = UBound(D)
                ' Non-3D polylines have a single elevation, so an out-of-range one is skipped
                ' whole.
                If Obj.ObjectName <> "AcDb3dPolyline" Then tw1(2) = Obj.elevation
                If Obj.ObjectName <> "AcDb3dPolyline" AndAlso (tw1(2) <= TextBox9.Text Or tw1(2) > TextBox10.Text) Then GoTo PP
                If Obj.ObjectName = "AcDb3dPolyline" Then ty = 3
                If Obj.ObjectName = "AcDbPolyline" Then ty = 2
                If Obj.ObjectName = "AcDb2dPolyline" Then ty = 2
                ' ty is the number of coordinates read per vertex: 3 for 3D polylines and 2
                ' otherwise.
                For ui = 0 To uiz Step ty
                    tw1(0) = D(ui) : tw1(1) = D(ui + 1)
                    If ty = 3 Then tw1(2) = D(ui + 2)
                    If tw1(2) <= TextBox9.Text Or tw1(2) > TextBox10.Text Then Continue For
                    allpoints(KolT * 4) = D(ui) : allpoints(KolT * 4 + 1) = D(ui + 1)
                    allpoints(KolT * 4 + 2) = tw1(2) : allpoints(KolT * 4 + 3) = tw1(2)
                    KolT = KolT + 1
                Next
                GoTo PP
ZZ1:            '==================== точечные объекты ==============
                If Err.Number <> 0 Then GoTo PP
                If xx(2) <= CDbl(TextBox9.Text) Or xx(2) > CDbl(TextBox10.Text) Then GoTo PP
                allpoints(KolT * 4) = xx(0)
                allpoints(KolT * 4 + 1) = xx(1)
                allpoints(KolT * 4 + 2) = xx(2)
                allpoints(KolT * 4 + 3) = xx(2)
                KolT = KolT + 1
                tw1(0) = xx(0) : tw1(1) = xx(1) : tw1(2) = xx(2)
                ' Each point-type object gets a marker circle of radius 0.3 and a text of height
                ' 0.2 at its position.
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
                Circus.Update()
                txt = Format(allpoints(i * 4 + 2), "###0.00")
                ' The label shows the elevation with two decimals, so 12.5 becomes "12.50".
                txt = String.Format("{0:n2}", tw1(2))
                Stron = ThisDrawing.ModelSpace.AddText(txt, tw1, 0.2)
                Stron.Update()

PP:
                Err.Clear()
            Next
        Next
    End Sub

    Private Sub Frame15_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame15.Enter

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Passes the layer name to Sloi_Active, then starts AutoCAD's _3dpoly command so the user
        ' can draw a 3D polyline.
        Sloi_Active("СтруктурныеЛинии")
        ThisDrawing.SendCommand("_3dpoly ")
    End Sub
End Class
