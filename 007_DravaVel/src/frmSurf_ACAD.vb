' Lets the user pick an object in the drawing to get a height mark and its layer, then keeps the
' form's search range around that mark. The pick handler hides the form and records the picked
' entity's layer in ListBox1. It then takes a Z value from one of these sources: a block's
' insertion point, one of the block's attributes, or a circle, polyline, ellipse or point. When a
' block attribute is confirmed, every block in model space with the same name gets a circle and
' text at its attribute value, and its coordinates are appended to allpoints, counted by KolT.
' Load fills the range boxes and the combo from shared settings, and the checkbox keeps
' CommandButton9 enabled only while it is unchecked.
Partial Public Class frmSurf_ACAD
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ModSP holds the model space collection walked by the pick handler. result is only read at
    ''' load, where a nonzero value stops setup.
    ''' </summary>
    Dim ModSP, result As Object
    ''' <summary>
    ''' KolT is a field, so the count carries over between clicks. The handler increments it before
    ''' writing, so starting from zero the first marked block fills allpoints slots 4 to 7.
    ''' </summary>
    Dim KolT As Long
    ''' <summary>
    ''' Shared coordinate array filled from whatever the picked entity offers; its third element is
    ''' the mark tested against the range at label u.
    ''' </summary>
    Dim xx As Object

    Dim Nctr_M, Nctr_T As Integer

    Friend WithEvents CommandButton9 As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents Frame15 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button

    Private Sub CommandButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton8.Click
        Dim M As Object
        Dim LayNow As String
        Dim Kol As Long
        Dim NomAtr As Integer = 999
        ' —————— select the object and take the coordinates X and Y and Z ———
        On Error Resume Next
        Me.Hide() '---эта операция необходима - чтобы горела кнопка выбора объекта
        'цель следующей комманды определить объект принадлежащий слою по которому будет определяться верхний диапазон в форме
        M = Nothing
        ThisDrawing.Utility.GetEntity(M, " ", "Укажите объект, принадлежащий искомому слою")
        M.Update()
        System.Diagnostics.Debug.Print(M.ObjectName)
        If M Is Nothing Then
        Else
            M.Update()
            LayNow = M.Layer
            ' Each item is selected in turn until one matches, so the picked layer ends up
            ' selected if it was already listed. Otherwise it is appended, and repeated picks on
            ' one layer add no duplicate.
            For Kol = 0 To ListBox1.Items.Count - 1
                ListBox1.SelectedIndex = Kol
                If ListBox1.Items(Kol) = LayNow Then GoTo LayerFound
            Next Kol

            ListBox1.Items.Add(LayNow)
LayerFound:
            Dim TT As String, dz As Object
            Dim yy As Object
            Dim text11 As Object
            Dim p, Kol3, n As Integer ' циклы и длины строк
            If M.ObjectName = "AcDbBlockReference" Then
                ComboBox3.Text = "Блок"
                Label8.Text = "Имя Блока"
                TextBox8.Text = M.Name

                M.Update()
                xx = M.insertionPoint
                ' Both branches ask the same question. Answering Yes takes the insertion point's Z
                ' as the mark and goes straight to the range check.
                If xx(2) <> 0 Then
                    TT = "1.Число             "
                    dz = MsgBox(TT + Str(xx(2)) + vbCrLf + " соответствует указанной Вами на чертеже отметке?", vbYesNo, "ИНЖКАД")
                    If dz = vbYes Then GoTo u

                Else
                    TT = "1.Число             "
                    dz = MsgBox(TT + Str(xx(2)) + vbCrLf + " соответствует указанной Вами на чертеже отметке?", vbYesNo, "ИНЖКАД")
                    If dz = vbYes Then GoTo u
                End If
                yy = M.GetAttributes
                If Err.Number <> 0 Then GoTo u

                ' UBound of an empty attribute array is below zero, so a block without attributes
                ' goes to the range check with its insertion Z.
                Kol3 = UBound(yy, 1)
                If Kol3 < 0 Then GoTo u
                For Kol = 0 To Kol3
                    ' Each attribute value is offered in turn as the mark. The first one confirmed
                    ' sets NomAtr, the attribute index then read from every matching block.
                    xx(2) = Val(yy(Kol).TextString)
                    TT = "2.Число          "
                    dz = MsgBox(TT + Str(xx(2)) + vbCrLf + " соответствует указанной Вами на чертеже отметке?", vbYesNo, "ИНЖКАД")

                    If dz = vbYes Then
                        TextBox1.Text = yy(Kol).TagString

                        Massivy.Sloi_Active("ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ")
                        If (met_surf = "red") Then
                            Massivy.Sloi_Active("KrasnyeOtmetki")
                        End If

                        NomAtr = Kol
                        TextBox8.Text = M.Name
                        ModSP = ThisDrawing.ModelSpace
                        ' M is reused as the loop variable, so the picked block is kept in Picked
                        ' and put back in M after the loop.
                        Dim Picked As Object = M
                        ' Every block reference with the same name and at least NomAtr+1
                        ' attributes is marked; all others jump to label 19000.
                        For Each M In ModSP

                            If M.ObjectName <> "AcDbBlockReference" Then GoTo 19000
                            If TextBox8.Text <> M.Name Then GoTo 19000
                            xx = M.insertionPoint
                            yy = M.GetAttributes
                            If NomAtr > UBound(yy, 1) Then GoTo 19000
                            Stroka = yy(NomAtr).TextString

                            ' Replaces a decimal comma with a point so Val can read the value,
                            ' keeping at most two characters after the comma: "145,678" becomes
                            ' "145.67", and Val gives 145.67.
                            n = Len(Stroka)
                            For p = 1 To n
                                If Mid(Stroka, p, 1) = "," Then
                                    Stroka = Mid(Stroka, 1, p - 1) + "." + Mid(Stroka, p + 1, 2)
                                End If
                            Next p

                            Massivy.tw1(0) = xx(0)
                            Massivy.tw1(1) = xx(1)
                            Massivy.tw1(2) = Val(Stroka)
                            ' A circle of radius 0.3 and text of height 0.2 are placed at the
                            ' block's X and Y, with the attribute value as Z. Colour index 1 is
                            ' used for red marks and 5 otherwise.
                            Circus = ThisDrawing.ModelSpace.AddCircle(Massivy.tw1, 0.3)
                            Circus.color = 5
                            If (met_surf = "red") Then
                                Circus.color = 1
                            End If
                            Circus.Lineweight = 20
                            Circus.Update()

                            text11 = ThisDrawing.ModelSpace.AddText(Stroka, Massivy.tw1, 0.2)
                            text11.color = 5
                            If met_surf = "red" Then
                                text11.color = 1
                            End If


                            M.Update()
                            KolT = KolT + 1
                            ' Each point takes four slots: X, Y, then the mark twice.
                            allpoints(KolT * 4) = Massivy.tw1(0)
                            allpoints(KolT * 4 + 1) = Massivy.tw1(1)
                            allpoints(KolT * 4 + 2) = Massivy.tw1(2)
                            allpoints(KolT * 4 + 3) = Massivy.tw1(2)
19000:                  Next
                        ' After Exit For, control reaches label 1000 with M still a block and
                        ' falls to the final Else. Because NomAtr is no longer 999, no message
                        ' appears and the range check is skipped. If every attribute was refused,
                        ' NomAtr stays 999 and the unknown-marker message is shown.
                        M = Picked
                        Exit For
                    End If
                    If dz <> vbNo And xx(2) <> 0 Then
                        TT = "2.Число          "
                        dz = MsgBox(TT + Str(xx(2)) + vbCrLf + " соответствует указанной Вами на чертеже отметке?", vbYesNo, "ИНЖКАД")
                        If dz = vbYes Then
                            TextBox1.Text = yy(Kol).TagString
                            GoTo u
                        End If
                    End If

                Next Kol
            End If
1000:       Err.Number = 0
            ' Each supported type sets xx so that its third element is the mark. Circle and
            ' ellipse use the center, polylines overwrite the third coordinate with Elevation, and
            ' a point uses its coordinates.
            If M.ObjectName = "AcDbCircle" Then
                ComboBox3.Text = "Окружность"
                Label8.Text = "Размер"
                TextBox8.Text = M.Diameter '- величина диаметра круга
                M.Update()
                xx = M.center

            ElseIf M.ObjectName = "AcDb3dPolyline" Then
                ComboBox3.Text = "Полилиния"
                Label8.Text = "Размер"
                xx = M.Coordinates
                xx(2) = M.Elevation  ' соответствует состоянию полилинии

            ElseIf M.ObjectName = "AcDb2dPolyline" Then
                ComboBox3.Text = "Полилиния"
                Label8.Text = "Размер"
                xx = M.Coordinates
                xx(2) = M.Elevation

            ElseIf M.ObjectName = "AcDbPolyline" Then
                ComboBox3.Text = "Полилиния"
                Label8.Text = "Размер"
                xx = M.Coordinates
                xx(2) = M.Elevation  ' соответствует состоянию полилинии

            ElseIf M.ObjectName = "AcDbEllipse" Then
                ComboBox3.Text = "Элипс"
                Label8.Text = "Размер"

                ' The larger of the two radii is shown as the size.
                If M.MajorRadius < M.MinorRadius Then
                    TextBox8.Text = M.MinorRadius
                Else
                    TextBox8.Text = M.MajorRadius
                End If


                M.Update()
                xx = M.center

            ElseIf M.ObjectName = "AcDbPoint" Then
                ComboBox3.Text = "Точка"
                xx = M.Coordinates

            Else
                If NomAtr = 999 Then MsgBox("В базе данных ИНЖКАД указанный  вид маркера не зарегестрирован.", vbInformation, "ИНЖКАД")
                GoTo 19200
            End If
' Marks at or below 0.001 count as absent, so the checkbox is hidden and CommandButton9 and
' TextBox3 are offered instead. A mark outside the range pushes the bound past it: lower bound 140
' with mark 130 makes TextBox9 110, and upper bound 200 with mark 210 makes TextBox10 260.
u:          If xx(2) > 0.001 Then
                Dim OutLow As Boolean = False, OutHigh As Boolean = False
                OutLow = xx(2) < CDbl(TextBox9.Text)
                If OutLow Then

                    MsgBox("Внимание! указанная только что величина отметки превышает нижний диапазон допустимых значений " + vbCrLf + "Нижняя граница автоматически изменена. ", vbInformation, "ИНЖКАД")
                    TextBox9.Text = xx(2) - 20
                End If
                OutHigh = xx(2) > CDbl(TextBox10.Text)
                If OutHigh Then
                    MsgBox("Внимание! указанная только что величина отметки превышает верхний диапазон допустимых значений " + vbCrLf + "Верхняя граница автоматически изменена. ", vbInformation, "ИНЖКАД")
                    TextBox10.Text = xx(2) + 50

                End If
                CheckBox7.Visible = True : CheckBox7.Checked = True
                CommandButton9.Enabled = False
                Label4.Visible = False : TextBox3.Visible = False
            Else
                CheckBox7.Visible = False : CheckBox7.Checked = False
                CommandButton9.Enabled = True
                Label4.Visible = True : TextBox3.Visible = True
            End If
            Err.Clear()
        End If
19200:
        ' Every path reaches this line, so the form hidden at the start is shown again.
        Me.Show()
    End Sub
    Private Sub frmSurf_ACAD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim nn, i As Long
        Dim r As String
        Dim layeractive1 As Object


        Button10.Enabled = False

        Nctr_M = 0 : Nctr_T = 0
        ' met_surf sets Button13's caption suffix and colours. The same flag chooses the red
        ' colour and the second Sloi_Active call in the pick handler.
        If met_surf = "red" Then
            Button13.Text = Button13.Text & " красных отметок "
            Button13.BackColor = System.Drawing.Color.GreenYellow
            Button13.ForeColor = System.Drawing.Color.Red
        Else
            Button13.Text = Button13.Text & " черных отметок "
            Button13.BackColor = System.Drawing.Color.DarkGray

        End If
        ' When result is nonzero, loading stops here and leaves the range boxes, group visibility
        ' and combo list unset.
        If result <> 0 Then Exit Sub
        TextBox9.Text = Str(Otm_min) '. - это величины нижнего диапазона поиска отметок
        TextBox10.Text = Str(Otm_max) ' - это величины верхнего диапазона поиска отметок

        'Здесь механизм автоматического назначения - где можно назначать(на чертеже или в форме)
        'а если на чертеже - то нужно определить автоматический алгоритм или вычисления в соответствии с
        'конкретными величинами или бывают случаи когда это не обходимо не скольклоь раз за обмазку.
        If avtomat = 1 Then GroupBox2.Visible = False
        ' avtomat 1 shows Frame15 and Frame5 and hides GroupBox2, and 0 does the reverse. Any
        ' other value leaves all three as designed.
        If avtomat = 1 Then Frame15.Visible = True
        If avtomat = 1 Then Frame5.Visible = True
        If avtomat = 0 Then Frame15.Visible = False
        If avtomat = 0 Then Frame5.Visible = False

        If avtomat = 0 Then GroupBox2.Visible = True

        ' GetSetting reads the stored value Disk from section Startup and falls back to an empty
        ' string when it is absent.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", _
                "Disk", "")


        With ThisDrawing.Layers

            nn = .Count
            For i = 0 To nn - 1
                layeractive1 = .Item(i)
                r = layeractive1.Name
            Next i
        End With
        'Выбор для комбинированного значения в форме
        ComboBox3.Text = "Точка привязки текста"
        ' The combo items follow the marker types the pick handler recognises, plus text insertion
        ' points.
        ComboBox3.Items.Add("Точка привязки текста")
        ComboBox3.Items.Add("Блок")
        ComboBox3.Items.Add("Окружность")
        ComboBox3.Items.Add("Элипс")
        ComboBox3.Items.Add("Точка")

        Frame4.Enabled = True
        Frame15.Enabled = True

    End Sub

    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        ' Keeps CommandButton9 enabled exactly while the box is unchecked, matching the pairs of
        ' states set at label u.
        If CheckBox7.Checked = False Then
            CommandButton9.Enabled = True
        End If
        If CheckBox7.Checked = True Then
            CommandButton9.Enabled = False

        End If
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Choosing another marker type clears the name or size box so a stale value is not kept.
        TextBox8.Visible = True
        TextBox8.Text = ""
    End Sub


End Class
