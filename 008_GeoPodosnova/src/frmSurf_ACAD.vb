' Form handlers that collect surface elevation points from the active drawing into the shared
' allpoints buffer and draw each point as a circle labelled with its elevation. Marker layers are
' picked into ListBox1 and text layers into ListBox2. The run button then reads points either from
' markers that carry their own elevation or from text labels snapped to nearby markers, and keeps
' those inside the TextBox9..TextBox10 elevation range. Other handlers add points from
' interpolated breaklines, from 3D faces on a picked layer and from single picked labels. A
' separate group lays out points along a picked 3D polyline whose vertex elevations are set by
' hand and interpolated. KolT, allpoints, xx, tw1 and T1 are shared between handlers, so the order
' of clicks decides what each handler sees.
Imports Autodesk.AutoCAD.ApplicationServices

Partial Public Class frmSurf_ACAD

    ''' <summary>
    ''' Gives the COM document object of whichever drawing is active at the moment of each call, so
    ''' every handler works on the current drawing rather than on one fixed when the form opened.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property

    ''' <summary>
    ''' Learns the marker type from one picked entity. It registers the entity's layer in ListBox1,
    ''' fills the type, size and attribute fields, and leaves the marker's elevation in xx for the
    ''' range and checkbox logic at yuu12.
    ''' </summary>
    Private Sub CommandButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton8.Click
        Dim en As Long = 0
        Dim Obj As Object
        Dim i As Integer = 0
        Obj = ThisDrawing
        Dim t As Object
        t = " "
        Try
            ' GetEntity writes the picked entity into Obj. If the pick is cancelled or fails, the
            ' Catch sets Obj to Nothing, and the handler leaves on the next test.
            ThisDrawing.Utility.GetEntity(Obj, t, "Укажите объект, принадлежащий искомому слою")
            Obj.Update()
        Catch
            Obj = Nothing
        End Try

        If Obj Is Nothing Then Exit Sub
        Obj.Update()
        Dim Stroka11 As String = Obj.Layer

        ' Linear search for the layer name. A match jumps past the Add, so each layer appears in
        ' ListBox1 at most once; setting SelectedIndex on each pass leaves the match, or the last
        ' item, selected.
        For en = 0 To ListBox1.Items.Count - 1
            ListBox1.SelectedIndex = en
            If ListBox1.Items.Item(en) = Stroka11 Then GoTo uyu
        Next
        ListBox1.Items.Add(Stroka11)
uyu:
        ' Block references take the attribute path below; every other entity type continues at
        ' dddd.
        If Obj.ObjectName <> "AcDbBlockReference" Then GoTo dddd
        ComboBox3.Text = "Блок"
        Label8.Text = "Имя Блока"
        TextBox8.Text = Obj.Name
        Obj.Update()
        xx = Obj.insertionPoint
        ' A block with a nonzero insertion Z is offered as its own elevation source. Only if the
        ' user rejects it, or Z is exactly 0, are the attributes tried.
        If xx(2) = 0 Then GoTo yuyu2
        t = MsgBox("1.Число             " + Str(xx(2)) + vbCrLf + " соответствует указанной Вами на чертеже отметке?", vbYesNo, "ИНЖКАД")

        If t = vbYes Then GoTo yuu12
yuyu2:
        Dim ww As Object
        ' Each attribute value is shown in turn. The last one the user confirms sets i, the
        ' attribute index read from every block below, and TextBox1, the tag later matched in
        ' SavePointsBlockMarker.
        ww = Obj.GetAttributes

        If Err.Number Then GoTo yuu12
        Dim nn As Integer = UBound(ww)
        If nn < 0 Then GoTo yuu12

        For en = 0 To nn
            xx(2) = Val(ww(en).TextString)
            t = MsgBox("2.Число          " + Str(xx(2)) + vbCrLf + " соответствует указанной Вами на чертеже отметке?", vbYesNo, "ИНЖКАД")
            If t = vbYes Then
                i = en
                TextBox1.Text = ww(en).TagString
            End If
        Next en

        ' Applies the chosen attribute index to every reference of the same block name in model
        ' space. It stores and draws one point per reference.
        Dim acadModelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace = ThisDrawing.ModelSpace
        ' Picked keeps the user's entity because the For Each below reuses Obj as its loop
        ' variable.
        Dim Picked As Object = Obj
        For Each Obj In acadModelSpace

            If Obj.ObjectName <> "AcDbBlockReference" Then GoTo plp
            If TextBox8.Text <> (Obj.Name) Then GoTo plp
            xx = Obj.insertionPoint
            ww = Obj.GetAttributes
            ' Reading ww(i) assumes each reference of this block has at least i+1 attributes.
            Stroka = ww(i).TextString
            Dim Dlina As Integer = Len(Stroka)
            ' Turns a decimal comma into a dot and keeps at most two characters after it. For
            ' example, "152,375" becomes "152.37", which Val can then read.
            For pos As Integer = 1 To Dlina
                If Mid(Stroka, pos, 1) = "," Then
                    Stroka = Mid(Stroka, 1, pos - 1) + "." + Mid(Stroka, pos + 1, 2)
                End If
            Next
            tw1(0) = xx(0)
            tw1(1) = xx(1)
            tw1(2) = Val(Stroka)
            ' KolT is incremented before the write, so points from this loop occupy slots 1..KolT.
            ' Each slot is four doubles: X, Y, Z and a second copy of Z.
            KolT = KolT + 1
            allpoints(KolT * 4) = tw1(0)
            allpoints(KolT * 4 + 1) = tw1(1)
            allpoints(KolT * 4 + 2) = tw1(2)
            allpoints(KolT * 4 + 3) = tw1(2)
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue
            If met_surf = "red" Then
                Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
            End If
            Circus.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
            Circus.Update()
            Dim txt1 As Autodesk.AutoCAD.Interop.Common.AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 0.2)
            txt1.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue
            If met_surf = "red" Then
                txt1.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
            End If
            Obj.Update()
plp:
        Next
        ' After the loop, xx holds the insertion point of the last matching block the loop
        ' visited. That value is what yuu12 tests.
        Obj = Picked
        GoTo yuu12
dddd:
        Err.Number = 0
        ' For circles and ellipses the size shown in TextBox8 becomes the upper size limit that
        ' later marker searches accept.
        If Obj.ObjectName = "AcDbCircle" Then
            ComboBox3.Text = "Окружность"
            Label8.Text = "Размер"
            TextBox8.Text = Obj.Diameter
            Obj.Update()
            xx = Obj.center
            GoTo yuu12
        End If

        If Obj.ObjectName = "AcDb3dPolyline" Then
            ComboBox3.Text = "Полилиния"
            Label8.Text = "Размер"
            xx = Obj.Coordinates
            ' Elevation replaces element 2 of the coordinate array. For a lightweight polyline,
            ' whose coordinates are X, Y pairs, that element is the second vertex's X.
            xx(2) = Obj.Elevation
            GoTo yuu12
        End If

        If Obj.ObjectName = "AcDb2dPolyline" Then
            ComboBox3.Text = "Полилиния"
            Label8.Text = "Размер"
            xx = Obj.Coordinates
            xx(2) = Obj.Elevation
            GoTo yuu12
        End If

        If Obj.ObjectName = "AcDbPolyline" Then
            ComboBox3.Text = "Полилиния"
            Label8.Text = "Размер"
            xx = Obj.Coordinates
            xx(2) = Obj.Elevation
            GoTo yuu12
        End If

        If Obj.ObjectName = "AcDbEllipse" Then
            ComboBox3.Text = "Элипс"
            Label8.Text = "Размер"
            ' Uses the larger of the two radii so the size check is the same whichever axis is
            ' reported as major.
            If Obj.MajorRadius < Obj.MinorRadius Then
                TextBox8.Text = Obj.MinorRadius
            Else
                TextBox8.Text = Obj.MajorRadius
            End If
            Obj.Update()
            xx = Obj.center
            GoTo yuu12
        End If

        If Obj.ObjectName = "AcDbPoint" Then
            ComboBox3.Text = "Точка"
            xx = Obj.Coordinates
            GoTo yuu12
        End If

        ' Any other entity type ends the handler without touching the range fields or CheckBox7.
        MsgBox("В базе данных ИНЖКАД указанный  вид маркера не зарегестрирован.", MsgBoxStyle.Information, "ИНЖКАД")
        Exit Sub
yuu12:

        ' A marker elevation above 0.001 means markers carry their own Z. Before that is switched
        ' on, the range is widened to include it. For example, Z = 105 with lower bound 110 sets
        ' the lower bound to 85, and Z = 300 with upper bound 250 sets the upper bound to 350.
        If xx(2) > 0.001 Then

            If xx(2) < CDbl(TextBox9.Text) Then
                MsgBox("Внимание! указанная только что величина отметки превышает нижний диапазон допустимых значений " + vbCrLf + "Нижняя граница автоматически изменена. ", MsgBoxStyle.Information, "ИНЖКАД")
                TextBox9.Text = xx(2) - 20
            End If

            If xx(2) > CDbl(TextBox10.Text) Then
                MsgBox("Внимание! указанная только что величина отметки превышает верхний диапазон допустимых значений " + vbCrLf + "Верхняя граница автоматически изменена. ", MsgBoxStyle.Information, "ИНЖКАД")
                TextBox10.Text = xx(2) + 50
            End If
            ' With CheckBox7 checked, the run button reads elevations from the markers themselves.
            ' Text-layer picking (CommandButton9) and the snap radius (TextBox3) are then not
            ' needed, so they are disabled or hidden.
            CheckBox7.Visible = True
            CheckBox7.Checked = True
            CommandButton9.Enabled = False
            Label4.Visible = False
            TextBox3.Visible = False

        Else
            ' Flat markers need text labels for elevation, so text-layer picking and the snap
            ' radius field are made available again.
            CheckBox7.Visible = False
            CheckBox7.Checked = False
            CommandButton9.Enabled = True
            Label4.Visible = True
            TextBox3.Visible = True
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Resets the point buffer count and the breakline counters, labels Button13 by met_surf, and
    ''' fills the range fields and marker-type list.
    ''' </summary>
    Private Sub frmSurf_ACAD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        KolT = 0
        Button10.Enabled = False
        Nctr_M = 0
        Nctr_T = 0

        If met_surf = "red" Then
            Button13.Text = Button13.Text + " красных отметок "
            Button13.BackColor = System.Drawing.Color.GreenYellow
            Button13.ForeColor = System.Drawing.Color.Red
        Else
            Button13.Text = Button13.Text + " черных отметок "
            Button13.BackColor = System.Drawing.Color.DarkGray
        End If

        ' When HardwareKey.Result is nonzero, the handler returns here. The range fields, frame
        ' visibility and marker-type list are then left as designed.
        If (HardwareKey.Result <> 0) Then Exit Sub
        TextBox9.Text = Str(Otm_min)
        TextBox10.Text = Str(Otm_max)


        ' avtomat = 1 shows Frame15 and Frame5 and hides GroupBox2; avtomat = 0 does the reverse.
        ' Any other value leaves all three as designed.
        If avtomat = 1 Then
            GroupBox2.Visible = False
        End If

        If avtomat = 1 Then
            Frame15.Visible = True
        End If

        If avtomat = 1 Then
            Frame5.Visible = True
        End If

        If avtomat = 0 Then
            Frame15.Visible = False
        End If

        If avtomat = 0 Then
            Frame5.Visible = False
        End If

        If avtomat = 0 Then GroupBox2.Visible = True


        ' Reads the stored Disk value from the per-user settings area that GetSetting uses, with
        ' an empty string as the default.
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")

        Dim layers1 As Autodesk.AutoCAD.Interop.Common.AcadLayers = ThisDrawing.Layers
        Dim nn As Long = layers1.Count
        Dim layeractive1 As Autodesk.AutoCAD.Interop.Common.AcadLayer
        Dim jjj_lay As Long
        Dim NameLayer As String
        ' Walks every layer and reads its name. The result is not kept after the loop.
        For jjj_lay = 0 To nn - 1
            layeractive1 = layers1.Item(jjj_lay)
            NameLayer = layeractive1.Name
        Next jjj_lay


        ComboBox3.Text = "Точка привязки текста"
        ComboBox3.Items.Add("Точка привязки текста")
        ComboBox3.Items.Add("Блок")
        ComboBox3.Items.Add("Окружность")
        ComboBox3.Items.Add("Элипс")
        ComboBox3.Items.Add("Точка")

        Frame4.Enabled = True
        Frame15.Enabled = True

    End Sub

    ''' <summary>
    ''' Keeps CommandButton9 enabled exactly when CheckBox7 is unchecked, mirroring the state set by
    ''' CommandButton8.
    ''' </summary>
    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        If CheckBox7.Checked = False Then
            CommandButton9.Enabled = True
        End If
        If CheckBox7.Checked = True Then
            CommandButton9.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the size or block-name filter whenever the marker type changes, so an old limit does
    ''' not carry over to the new type.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        TextBox8.Visible = True
        TextBox8.Text = ""
    End Sub

    ''' <summary>
    ''' Shared point count. Some appenders write before incrementing and others after, and
    ''' CommandButton7 replaces it with the count of points drawn.
    ''' </summary>
    Dim KolT As Long
    ''' <summary>
    ''' Point buffer with four doubles per point (X, Y, Z, Z copy). Its 400001 elements hold point
    ''' slots 0 to 99999.
    ''' </summary>
    Dim allpoints(400000) As Double

    Public Sub New()
        ' Этот вызов является обязательным для конструктора форм Windows Forms.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Point variant shared by CommandButton8, Text_Marker, AcozPointText, SavePointsBlockMarker
    ''' and ReadChisla_Z. The last writer decides what the next reader gets.
    ''' </summary>
    Dim xx As Object
    Dim tmpdbl As Object

    Dim poly3D As Autodesk.AutoCAD.Interop.Common.AcadPolyline
    Dim Nctr_M, Nctr_T As Integer
    Dim Circus As Autodesk.AutoCAD.Interop.Common.AcadCircle
    Dim Stron As Autodesk.AutoCAD.Interop.Common.AcadText


    ''' <summary>
    ''' Main run. It collects points by the method CheckBox7 selects, then redraws every stored
    ''' point that lies inside the X_minG..Y_maxG window.
    ''' </summary>
    Private Sub CommandButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton7.Click
        Sloi_Active("Извлечённые_отметки")

        If met_surf = "red" Then
            Sloi_Active("KrasnyeOtmetki")

        End If

        ' The run needs a marker type. An empty ComboBox3 stops it before any drawing changes.
        If ComboBox3.Text = "" Then
            Dim t22 As Object
            t22 = MsgBox("Укажите маркер", MsgBoxStyle.Information, "ИНЖКАД")
            Exit Sub
        End If

        Me.Opacity = 0.4
        CommandButton7.Text = "Идет обработка точек!"
        CommandButton7.Enabled = False

        ' Checked means markers carry their own elevation (SavePointsBlockMarker); unchecked means
        ' elevations come from text labels snapped to markers (Text_Marker).
        If Me.CheckBox7.Checked = True Then
            SavePointsBlockMarker()
        Else
            Text_Marker()

        End If

        Sloi_Active("Извлечённые_отметки")

        If met_surf = "red" Then
            Sloi_Active("KrasnyeOtmetki")

        End If

        layerObj.color = Autodesk.AutoCAD.Interop.Common.AcColor.acBlue
        layerObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
        Dim ds As Long
        Dim kol2 As Long = 0

        ' The loop runs from 0 to KolT inclusive, so it reaches both slot conventions in the
        ' buffer. Slots whose Z is exactly 0 are skipped, as are points outside the global window.
        For ds = 0 To KolT

            If allpoints(ds * 4 + 2) = 0 Then GoTo nn12
            If X_minG > allpoints(ds * 4) Then GoTo nn12
            If Y_minG > allpoints(ds * 4 + 1) Then GoTo nn12
            If X_maxG < allpoints(ds * 4) Then GoTo nn12
            If Y_maxG < allpoints(ds * 4 + 1) Then GoTo nn12
            tw1(0) = allpoints(ds * 4)
            tw1(1) = allpoints(ds * 4 + 1)
            tw1(2) = allpoints(ds * 4 + 2)

            kol2 = kol2 + 1
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue

            If met_surf = "red" Then
                Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
            End If

            Circus.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
            Circus.Update()
            Dim Stron1 As Object
            ' The n2 format gives two decimals with group separators, for example 1234.567 becomes
            ' "1,234.57" under a culture that uses comma grouping.
            Stron1 = String.Format("{0:n2}", tw1(2))

            Stron = ThisDrawing.ModelSpace.AddText(Stron1, tw1, 0.5)
            Stron.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue

            If met_surf = "red" Then
                Stron.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
            End If

            Stron.Update()
nn12:

        Next ds

        ' From here on KolT is the number of points drawn, not the highest slot filled. Later
        ' appends start writing at this index.
        KolT = kol2
        MsgBox("Cчитаны oтметки поверхности в количестве " + Str(KolT) + "  штук" + vbCrLf + "Внимательно проверьте, все ли отметки земли зарегестрированы в ИНЖКАД" + vbCrLf + "При необходимости - выполните действия по считыванию незарегестрированных отметок" + vbCrLf)
        Frame5.Enabled = True
        CommandButton7.Enabled = True
        CommandButton7.Text = "В Ы П О Л Н И Т Ь"
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox2.Enabled = True
        Me.Opacity = 1

    End Sub


    ''' <summary>
    ''' Deletes every model-space entity on layer "trian", then every entity on the extracted-points
    ''' layer. The in-memory buffer is left as it is.
    ''' </summary>
    Private Sub CommandButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton28.Click
        Me.Opacity = 0.5
        CommandButton28.Text = "Идет обработка точек!"
        CommandButton28.Enabled = False
        CommandButton28.Enabled = False

        Dim acadModelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace = ThisDrawing.ModelSpace
        Dim Obj As Autodesk.AutoCAD.Interop.Common.AcadObject
        For Each Obj In acadModelSpace
            If Obj.Layer = "trian" Then
                Obj.Delete()
            End If
        Next

        For Each Obj In acadModelSpace
            If Obj.Layer = "Извлечённые_отметки" Then
                Obj.Delete()
            End If
        Next

        CommandButton28.Text = "Удалить результаты съемки"
        CommandButton28.Enabled = True
        Me.Opacity = 1.0
    End Sub


    ''' <summary>
    ''' Hands over to frmGeoPodocnova and stores the current range bounds in Otm_min and Otm_max.
    ''' Val reads only a leading number from each field.
    ''' </summary>
    Private Sub CommandButton34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton34.Click
        Me.Hide()
        frGeoPod = New frmGeoPodocnova
        frGeoPod.Show()
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
    End Sub


    Private Sub CommandButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton1.Click
        ListBox1.Items.Remove(ListBox1.SelectedItem)
    End Sub

    Private Sub CommandButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton2.Click
        ListBox2.Items.Remove(ListBox2.SelectedItem)
    End Sub

    ''' <summary>
    ''' Picks one entity and adds its layer to ListBox2, the text-layer list. Its object name is
    ''' kept in St_Text.
    ''' </summary>
    Private Sub CommandButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton9.Click
        Frm.Hide()

        On Error GoTo gil1
        Dim Obj As Object
        Obj = ThisDrawing
        Dim t As Object
        t = " "
        ThisDrawing.Utility.GetEntity(Obj, t, "Укажите объект, принадлежащий искомому слою")
        Obj.Update()
        If Obj Is Nothing Then
            GoTo gil1
        Else
            If Not IsNothing(Obj) Then
                ' Any error, including a cancelled pick, jumps to gil1, which only refreshes the
                ' combo text and shows the form again.
                St_Text = Obj.ObjectName
                Obj.Update()
                Dim Stroka11 As String = Obj.Layer
                Dim en As Long = 0

                ' A layer already in ListBox2 is not added a second time.
                For en = 0 To ListBox2.Items.Count - 1

                    If ListBox2.Items.Item(en) = Stroka11 Then
                        GoTo gil1
                    End If
                Next
                ListBox2.Items.Add(Stroka11)
            End If
        End If
gil1:

        ' With no marker layers registered, the marker type falls back to the text-anchor entry.
        If ListBox1.Items.Count = 0 Then ComboBox3.Text = "Точка привязки текста"
        Me.Show()

    End Sub


    ''' <summary>
    ''' Two passes. Pass one turns text entities on ListBox2 layers into points at their insertion
    ''' points. Pass two moves those points onto nearby markers on ListBox1 layers through
    ''' AcozPointText.
    ''' </summary>
    Sub Text_Marker()
        Dim ip As Object
        Dim I1 As Long
        Dim acadModelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace = ThisDrawing.ModelSpace
        ' Every entity is tested against every text layer. The inner loop only skips to yap12, so
        ' an entity on a listed layer is handled once per matching list entry.
        For Each ip In acadModelSpace
            For I1 = 0 To ListBox2.Items.Count - 1
                If ListBox2.Items(I1) <> ip.Layer Then GoTo yap12
                Stroka = ip.ObjectName

                ' Both tests use case-insensitive comparison, so any object name containing "text"
                ' in any case, such as AcDbText or AcDbMText, reaches label 100.
                If (InStrRev(Stroka, "Text", , CompareMethod.Text) <> 0) Then GoTo 100
                If (InStrRev(Stroka, "text", , CompareMethod.Text) = 0) Then GoTo yap12
100:
                ' From here on, conversion errors set Err instead of throwing. Err is checked
                ' after the numeric conversion and cleared at yap12.
                On Error Resume Next
                Dim ghu As Object
                ip.Update()

                Stroka = ip.TextString
                Dim tim As Double = 0

                Dim obiest As Object
                ' A semicolon marks formatting codes ahead of the visible value. Only the part
                ' after the last one is kept, and only its digits, dots and commas survive. For
                ' example, "\fArial|b0;152,37}" becomes "152,37".
                obiest = InStrRev(Stroka, ";", , CompareMethod.Text)
                If obiest = 0 Then GoTo zero10
                Dim Stroka3 As String
                Stroka3 = ip.TextString
                Stroka3 = Mid(Stroka3, obiest + 1)
                Stroka = ""
                Dim piy As Long

                For piy = 1 To Len(Stroka3)
                    ghu = Asc(Mid(Stroka3, piy, 1))

                    If ghu > 47 And ghu < 58 Then Stroka = Stroka + Mid(Stroka3, piy, 1)
                    If ghu = 46 Or ghu = 44 Then Stroka = Stroka + Mid(Stroka3, piy, 1)
                Next

zero10:
                Dim Stroka4 As String = ""
                Dim burn As Long = Len(Stroka)
                Dim t As Integer
                ' Turns each comma into a dot before the string is assigned to a Double.
                For t = 1 To burn
                    If Mid(Stroka, t, 1) = "," Then
                        Stroka4 = Stroka4 + "."
                    Else
                        Stroka4 = Stroka4 + Mid(Stroka, t, 1)
                    End If

                Next

                ' An unreadable string sets Err, and the next line then drops the entity.
                tim = Stroka4

                If Err.Number <> 0 Then GoTo yap12
                ' Keeps values above the lower bound and up to the upper bound. Both bounds are
                ' read from the text fields at each comparison.
                If (tim <= TextBox9.Text) Or (tim > TextBox10.Text) Then GoTo yap12
                xx = ip.insertionPoint
                ' Incremented before the write, so text points occupy slots 1..KolT, which is the
                ' range AcozPointText searches.
                KolT = KolT + 1
                allpoints(KolT * 4) = xx(0)
                allpoints(KolT * 4 + 1) = xx(1)
                allpoints(KolT * 4 + 2) = tim
                allpoints(KolT * 4 + 3) = tim
yap12:
                Err.Clear()
            Next
        Next

        acadModelSpace = ThisDrawing.ModelSpace
        Dim yip As Long
        ' For each marker layer, finds each accepted marker and passes its position in xx to
        ' AcozPointText.
        For yip = 0 To ListBox1.Items.Count - 1

            For Each ip In acadModelSpace
                On Error Resume Next
                If ListBox1.Items(yip) <> ip.Layer Then GoTo kindgyp

                ' A circle counts as a marker only if its diameter is at most TextBox8; an ellipse
                ' only if its larger radius is. Points and block references are always taken.
                If ip.ObjectName = "AcDbCircle" Then
                    ip.Update()

                    If ip.Diameter <= CDbl(TextBox8.Text) Then
                        ip.Update()
                        xx = ip.center
                        GoTo gopa10
                    End If
                End If

                If ip.ObjectName = "AcDbEllipse" Then
                    Dim tmpdbl1 As Double
                    If ip.MajorRadius < ip.MinorRadius Then
                        tmpdbl1 = ip.MinorRadius

                    Else
                        tmpdbl1 = ip.MajorRadius
                    End If

                    If (tmpdbl1 <= TextBox8.Text) Then
                        ip.Update()
                        xx = ip.center
                        GoTo gopa10
                    End If
                End If

                If ip.ObjectName = "AcDbPoint" Then
                    ip.Update()
                    xx = ip.Coordinates
                    GoTo gopa10
                End If

                If ip.ObjectName = "AcDbBlockReference" Then
                    ip.Update()
                    xx = ip.insertionPoint
                    GoTo gopa10
                End If
                GoTo kindgyp

gopa10:

                ' The snap runs only when reading the marker's position raised no error.
                If Err.Number = 0 Then AcozPointText()
kindgyp:
                Err.Clear()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Moves the stored text point nearest to the marker at xx onto the marker's XY position, if it
    ''' lies within the TextBox3 radius. Z is kept.
    ''' </summary>
    Sub AcozPointText()
        Dim dis1 As Object
        Dim yyi, iy As Object
        iy = 0
        ' Distances are compared squared, so 999999 admits points within about 999.9995 units. If
        ' none is nearer, iy stays 0 and slot 0 is the candidate.
        Dim disX As Object = 999999.0
        For yyi = 1 To KolT
            dis1 = (xx(0) - allpoints(yyi * 4)) ^ 2 + (xx(1) - allpoints(yyi * 4 + 1)) ^ 2

            If disX > dis1 Then
                disX = dis1
                iy = yyi
            End If
        Next
        ' For example, a marker at (10, 10) and a text point at (10.6, 10.8) give a squared
        ' distance of 0.36 + 0.64 = 1, so the distance is 1. With a radius of 1.5 the point moves
        ' to (10, 10).
        disX = Math.Sqrt(disX)
        If disX < CDbl(TextBox3.Text) Then
            allpoints(iy * 4) = xx(0)
            allpoints(iy * 4 + 1) = xx(1)
            allpoints(iy * 4 + 3) = allpoints(iy * 4 + 2)
        End If

        ' CheckBox1 also snaps the second-nearest point to the same marker. Both points then end
        ' up with the higher of their two elevations.
        If CheckBox1.Checked = False Then GoTo chur12

        Dim Io As Object = iy
        disX = 999999.0

        ' Same search as above with the first match Io excluded, so iy becomes the second-nearest
        ' point.
        For yyi = 1 To KolT
            If Io = yyi Then GoTo eryn
            dis1 = (xx(0) - allpoints(yyi * 4)) ^ 2 + (xx(1) - allpoints(yyi * 4 + 1)) ^ 2
            If disX > dis1 Then
                disX = dis1
                iy = yyi
            End If
eryn:
        Next
        disX = Math.Sqrt(disX)
        If disX < CDbl(TextBox3.Text) Then
            allpoints(iy * 4) = xx(0)
            allpoints(iy * 4 + 1) = xx(1)
            allpoints(iy * 4 + 3) = allpoints(iy * 4 + 2)

            ' Copies both Z slots from whichever of the two points has the larger copy slot. For
            ' example, Z values 101.2 and 101.5 both become 101.5.
            If allpoints(Io * 4 + 3) > allpoints(iy * 4 + 3) Then
                allpoints(iy * 4 + 2) = allpoints(Io * 4 + 2)
                allpoints(iy * 4 + 3) = allpoints(Io * 4 + 3)
            Else
                allpoints(Io * 4 + 2) = allpoints(iy * 4 + 2)
                allpoints(Io * 4 + 3) = allpoints(iy * 4 + 3)
            End If
        End If
chur12:

    End Sub

    ''' <summary>
    ''' For markers that carry their own elevation, stores each accepted marker on a ListBox1 layer
    ''' directly. Circles, ellipses, points and blocks are drawn with a label; polyline vertices are
    ''' stored only.
    ''' </summary>
    Sub SavePointsBlockMarker()

        Dim nm1 As Object
        Dim acadModelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace = ThisDrawing.ModelSpace
        Dim ip As Object
        For nm1 = 0 To ListBox1.Items.Count - 1

            For Each ip In acadModelSpace

                On Error Resume Next
                ' Errors set Err instead of throwing from here on. Any error skips to guy2, where
                ' Err is cleared for the next entity.
                If ListBox1.Items(nm1) <> ip.Layer Then GoTo guy2

                If ip.ObjectName = "AcDbCircle" Then
                    If ip.Diameter <= TextBox8.Text Then
                        ip.Update()
                        xx = ip.center
                        GoTo yan12
                    End If
                End If

                If ip.ObjectName = "AcDbEllipse" Then
                    Dim tmpdbl1 As Double
                    If ip.MajorRadius < ip.MinorRadius Then
                        tmpdbl1 = ip.MinorRadius
                    Else
                        tmpdbl1 = ip.MajorRadius
                    End If

                    If (tmpdbl1 <= TextBox8.Text) Then
                        ip.Update()
                        xx = ip.center
                        GoTo yan12
                    End If

                End If

                If ip.ObjectName = "AcDbPoint" Then
                    ip.Update()
                    xx = ip.Coordinates
                    GoTo yan12
                End If

                If ip.ObjectName = "AcDbBlockReference" Then

                    ' Blocks are matched when their name contains TextBox8 as a substring.
                    If InStr(ip.Name, TextBox8.Text) = 0 Then
                        GoTo guy2
                    End If

                    xx = ip.insertionPoint
                    ' A block with insertion Z above 0.001 uses that Z. Otherwise the attribute
                    ' whose tag equals TextBox1 supplies it.
                    If xx(2) > 0.001 Then GoTo yan12
                    Dim yyii As Object
                    yyii = ip.GetAttributes
                    Dim d3 As Integer = UBound(yyii)

                    If d3 < 0 Then GoTo guy2
                    Dim ii As Integer

                    For ii = 0 To d3
                        If yyii(ii).TagString = TextBox1.Text Then
                            xx(2) = Val(yyii(ii).TextString)
                            ' An attribute value out of range does not reject the block. The loop
                            ' moves on to the next attribute with the same tag.
                            If xx(2) <= CDbl(TextBox9.Text) Or xx(2) > CDbl(TextBox10.Text) Then GoTo 34
                            GoTo yan12
                        End If
34:
                    Next
                End If

                ' A 3D polyline vertex keeps its own Z; the other two types store the single polyline
                ' elevation. The step is 3 for 3D polylines and 2 for the other two types. Polyline
                ' points are stored here but not drawn, unlike the path at yan12.
                If InStr(ip.ObjectName, "Polyline") Then
                    ' D is the shared coordinate array field. Its stride depends on the polyline
                    ' type, as set in mov below.
                    D = ip.Coordinates

                    ip.Update()

                    Dim oyuk As Object = UBound(D)
                    ' For 2D and lightweight polylines the single elevation applies to all
                    ' vertices, so an out-of-range elevation skips the whole polyline.
                    If ip.ObjectName <> "AcDb3dPolyline" Then tw1(2) = ip.elevation
                    If ip.ObjectName <> "AcDb3dPolyline" AndAlso ((tw1(2) <= TextBox9.Text) Or (tw1(2) > TextBox10.Text)) Then GoTo guy2

                    Dim mov As Integer

                    If ip.ObjectName = "AcDb3dPolyline" Then
                        mov = 3
                    End If

                    If ip.ObjectName = "AcDbPolyline" Then
                        mov = 2
                    End If

                    If ip.ObjectName = "AcDb2dPolyline" Then
                        mov = 2
                    End If

                    Dim ii As Object

                    For ii = 0 To oyuk Step mov
                        tw1(0) = D(ii)
                        tw1(1) = D(ii + 1)
                        If mov = 3 Then tw1(2) = D(ii + 2)
                        ' Each vertex is range-checked on its own. This matters for 3D polylines,
                        ' whose vertices differ in Z.
                        If tw1(2) <= TextBox9.Text Or tw1(2) > TextBox10.Text Then Continue For
                        ' Written before the increment, so these points occupy slots from the
                        ' current KolT upward.
                        allpoints(KolT * 4) = D(ii)
                        allpoints(KolT * 4 + 1) = D(ii + 1)
                        allpoints(KolT * 4 + 2) = tw1(2)
                        allpoints(KolT * 4 + 3) = tw1(2)
                        KolT = KolT + 1
                    Next
                End If
                GoTo guy2

yan12:
                ' A failed property read on the path that jumped here drops the marker.
                If Err.Number <> 0 Then GoTo guy2

                ' Same range rule as elsewhere: above the lower bound, up to and including the
                ' upper bound.
                If xx(2) <= CDbl(TextBox9.Text) Or xx(2) > CDbl(TextBox10.Text) Then GoTo guy2

                allpoints(KolT * 4) = xx(0)
                allpoints(KolT * 4 + 1) = xx(1)
                allpoints(KolT * 4 + 2) = xx(2)
                allpoints(KolT * 4 + 3) = xx(2)
                KolT = KolT + 1

                tw1(0) = xx(0)
                tw1(1) = xx(1)
                tw1(2) = xx(2)

                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
                Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue

                If met_surf = "red" Then
                    Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
                End If

                Circus.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
                Circus.Update()

                Dim Stroka4 As String
                Stroka4 = Format(allpoints(nm1 * 4 + 2), "###0.00")
                ' The label shows the marker's own Z with two decimals.
                Stroka4 = String.Format("{0:n2}", tw1(2))
                Stron = ThisDrawing.ModelSpace.AddText(Stroka4, tw1, 0.2)
                Stron.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue

                If met_surf = "red" Then
                    Stron.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
                End If

                Stron.Update()
guy2:
                Err.Clear()

            Next
        Next
    End Sub

    Private Sub Frame15_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame15.Enter


    End Sub

    ''' <summary>
    ''' Activates the structural-lines layer, sets the shared colour to pure green, and starts
    ''' AutoCAD's interactive 3D polyline command. The form does not wait for the command to finish.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Sloi_Active("СтруктурныеЛинии")
        Massivy.Color.SetRGB(0, 255, 0)
        ThisDrawing.SendCommand("_3dpoly ")

    End Sub

    ''' <summary>
    ''' Breakline state for Button2 and Button3. nP_Str counts points stored for the current line,
    ''' Nach_to is its first slot, and otm_N and otm_K are the elevations at segment start and end.
    ''' </summary>
    Dim nP_Str As Integer = 0
    Dim p_pol() As Double
    Dim Nach_to As Integer
    Dim D() As Double
    Dim otm_N As Double
    Dim otm_K As Double
    Dim Di_st As Double

    ''' <summary>
    ''' Builds a breakline point by point. The first click stores T1 with the typed elevation. Each
    ''' later click interpolates points along T1..T2 between the previous and the new elevation,
    ''' then moves the start to T2.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If nP_Str = 0 Then
            Nach_to = KolT
            otm_N = Val(TextBox2.Text)

            ' An elevation of 0 counts as not entered, so nothing is stored and nP_Str stays 0.
            If otm_N <> 0 Then
                allpoints(KolT * 4) = T1(0)
                allpoints(KolT * 4 + 1) = T1(1)
                allpoints(KolT * 4 + 2) = otm_N
                allpoints(KolT * 4 + 3) = otm_N
                KolT = KolT + 1
                nP_Str = 1
            Else
                MsgBox(" Внимание! Запись точки не производится! Задайте отметку")
            End If

        Else
            otm_K = Val(TextBox2.Text)

            If otm_K <> 0 Then

                lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
                lineLi.TrueColor = Massivy.Color
                Di_st = lineLi.Length
                MsgBox(Str(Di_st))

                ' One step per whole unit of length. The loop runs from 0 to kol, so both ends are
                ' included and the first point repeats the previous segment's end. For example, T1
                ' (0,0), T2 (3,4), length 5, elevations 100 to 110 gives six points: (0,0,100),
                ' (0.6,0.8,102) and so on up to (3,4,110).
                Dim kol As Integer = Int(Di_st)
                Dim nnnn As Integer
                ' A segment shorter than one unit stores no points, but still moves the start
                ' point and elevation on.
                If kol < 1 Then GoTo helya
                For nnnn = 0 To kol
                    allpoints(KolT * 4) = T1(0) + (T2(0) - T1(0)) / kol * nnnn
                    allpoints(KolT * 4 + 1) = T1(1) + (T2(1) - T1(1)) / kol * nnnn
                    allpoints(KolT * 4 + 2) = otm_N + (otm_K - otm_N) / kol * nnnn
                    allpoints(KolT * 4 + 3) = otm_N + (otm_K - otm_N) / kol * nnnn
                    tw1(0) = allpoints(KolT * 4)
                    tw1(1) = allpoints(KolT * 4 + 1)
                    tw1(2) = allpoints(KolT * 4 + 2)

                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
                    Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue
                    If met_surf = "red" Then Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
                    Circus.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
                    Circus.Update()
                    Dim Stroka4 As Object
                    Stroka4 = String.Format("{0:n2}", tw1(2))

                    Stron = ThisDrawing.ModelSpace.AddText(Stroka4, tw1, 0.5)
                    Stron.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue
                    If met_surf = "red" Then Stron.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
                    Stron.Update()
                    KolT = KolT + 1
                    nP_Str = nP_Str + 1
                Next
' The end of this segment becomes the start of the next, for both position and elevation.
helya:
                otm_N = otm_K
                T1 = T2
            Else
                MsgBox(" Внимание! Запись точки не производится! Задайте отметку")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the points stored since Nach_to into a polyline and resets the breakline state. Each
    ''' Button2 store increments KolT and nP_Str together, so KolT - Nach_to equals nP_Str and the
    ''' array is filled exactly, as long as nothing else appended in between.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ReDim p_pol(nP_Str * 3 - 1)
        Dim ee As Integer = 0
        Dim kk As Long
        For kk = Nach_to To KolT - 1
            p_pol(ee) = allpoints(kk * 4)
            p_pol(ee + 1) = allpoints(kk * 4 + 1)
            p_pol(ee + 2) = allpoints(kk * 4 + 2)
            ee = ee + 3
        Next
        poly3D = ThisDrawing.ModelSpace.AddPolyline(p_pol)
        poly3D.TrueColor = Massivy.Color
        poly3D.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt040
        nP_Str = 0
        TextBox2.Text = 0

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click


    End Sub


    ''' <summary>
    ''' Explains the step to the user, then lets them pick the structural 3D polyline with the form
    ''' hidden.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Hide()
        Stroka = " Внимание!" + vbLf + "Вам необходимо указать структурную линию," + vbLf + " обозначенную 3-D полилинией и программа " + vbLf + "автоматически считает и запишет координаты узлов, "
        MsgBox(Stroka, MsgBoxStyle.Critical, "Инжкад")
        С_келет()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Vertices of the picked structural line: N_poi is the index of the last vertex, and Z_st
    ''' holds elevations entered by hand.
    ''' </summary>
    Dim N_poi As Integer

    Dim X_st(0 To 9999) As Double
    Dim Y_st(0 To 9999) As Double
    Dim Z_st(0 To 9999) As Double

    ''' <summary>
    ''' Reads the XY of each vertex of a picked 3D polyline into X_st and Y_st, and marks each
    ''' vertex with a circle, its index number and a red solid hatch. Any other entity type, or any
    ''' error, leaves the arrays untouched.
    ''' </summary>
    Private Sub С_келет()
        Dim PatternType As Long
        Dim C_x_y(700) As Double ' координаты заданной линии

        On Error GoTo 999
        Dim Obj As Object
        Obj = ThisDrawing
        ThisDrawing.Utility.GetEntity(Obj, T1, " Укажите линию ")

        If Obj.ObjectName = "AcDb3dPolyline" Then
            Dim pp() As Double = Obj.Coordinates

            Dim etta As Long = UBound(pp)
            Dim pi As Integer
            Dim tt0 As Integer = 0
            Dim acadModelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace = ThisDrawing.ModelSpace

            N_poi = -1
            ' Coordinates come in X, Y, Z triples. Only XY is kept, and Z_st is not reset here.
            For pi = 0 To etta Step 3
                N_poi = N_poi + 1
                X_st(N_poi) = pp(pi)
                Y_st(N_poi) = pp(pi + 1)
            Next

            For tt0 = 0 To N_poi
                tw1(0) = X_st(tt0)
                tw1(1) = Y_st(tt0)
                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.TrueColor = Massivy.Color
                qText = ThisDrawing.ModelSpace.AddText(Str(tt0), tw1, 2)
                qText.TrueColor = Massivy.Color
                Dim Hat As Autodesk.AutoCAD.Interop.Common.AcadHatch 'Объявляем переменную Hat как заливку
                ' The hatch boundary is a second circle added at the same spot, so each vertex
                ' carries two circles plus the fill.
                Hat = ThisDrawing.ModelSpace.AddHatch(1, "solid", True) 'Добавляем заливку в переменную Hat

                Dim Ptr(0) As Autodesk.AutoCAD.Interop.Common.AcadEntity
                Ptr(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Hat.AppendOuterLoop(Ptr)
                Color_GEN.SetRGB(255, 0, 0)

                Hat.TrueColor = Color_GEN
            Next

            ThisDrawing.Regen(Autodesk.AutoCAD.Interop.Common.AcRegenType.acActiveViewport)
        End If
999:
    End Sub

    ''' <summary>
    ''' Sets the elevation of the structural-line vertex nearest to a picked point to TextBox7, and
    ''' marks that vertex in red.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Prompt = vbCrLf + "Укажите точку  :"
        tw1 = ThisDrawing.Utility.GetPoint(Type.Missing, Prompt)
        Dim ii As Object
        Dim i1 As Object = 0
        Dim d2 As Object
        ' With no vertex within the start distance, i1 stays 0 and vertex 0 receives the
        ' elevation.
        Dim dd3 As Object = 9999999.0
        MsgBox(Str(N_poi))
        Dim PatternType As Long

        For ii = 0 To N_poi
            d2 = ((X_st(ii) - tw1(0)) ^ 2 + (Y_st(ii) - tw1(1)) ^ 2)
            If d2 < dd3 Then
                dd3 = d2
                i1 = ii
            End If
        Next
        Z_st(i1) = Val(TextBox7.Text)
        tw1(0) = X_st(i1)
        tw1(1) = Y_st(i1)
        Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
        Cir.TrueColor = Massivy.Color
        Dim Hat As Autodesk.AutoCAD.Interop.Common.AcadHatch 'Объявляем переменную Hat как заливку
        Hat = ThisDrawing.ModelSpace.AddHatch(1, "solid", True) 'Добавляем заливку в переменную Hat

        Dim Ptr(0) As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Ptr(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
        Hat.AppendOuterLoop(Ptr)
        Color_GEN.SetRGB(255, 0, 0)
        Hat.TrueColor = Color_GEN
    End Sub

    ''' <summary>
    ''' Offsets the structural line sideways by TextBox4 in the direction inap gives. It fills
    ''' unknown vertex elevations by interpolating along the line's plan length, then marks points
    ''' at TextBox6 spacing along each segment.
    ''' </summary>
    Private Sub Rez_1()
        Massivy.Color.SetRGB(0, 0, 255)
        ' Interpolation needs known elevations at both ends. Without them it stops with a message.
        If Z_st(0) = 0 Then
            MsgBox(" Внимание!!! Не задана 1-я отметка линии")
            Exit Sub
        End If
        If N_poi > 0 AndAlso Z_st(N_poi) = 0 Then
            MsgBox(" Внимание!!! Не задана последняя отметка линии")
            Exit Sub
        End If
        On Error GoTo 9998

        Dim ll(N_poi * 3 + 2) As Double ' Массив известных точек линии

        Dim i, ii As Integer

        For ii = 0 To N_poi
            ll(ii * 3) = X_st(ii)
            ll(ii * 3 + 1) = Y_st(ii)
            ' TextBox5 is added to every vertex Z of the polyline that gets offset.
            ll(ii * 3 + 2) = Z_st(ii) + Val(TextBox5.Text)
        Next

        Dim aaappp As Autodesk.AutoCAD.Interop.Common.AcadPolyline = ThisDrawing.ModelSpace.AddPolyline(ll)
        aaappp.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt040
        aaappp.TrueColor = Massivy.Color
        ' The sign of the offset distance picks the side. Only the offset copy is kept; the source
        ' polyline is deleted.
        Dim offs As Object = aaappp.Offset(Val(TextBox4.Text) * inap)
        aaappp.Delete()
        aaappp = offs(0)
        Color_GEN.SetRGB(255, 0, 0)
        aaappp.TrueColor = Color_GEN

        Dim fda() As Double
        fda = aaappp.Coordinates

        ' Copies the offset coordinates over all but the last vertex triple.
        For i = 0 To N_poi * 3 - 1
            ll(i) = fda(i)
        Next

        Dim X_p(0 To 999) As Double
        Dim L_p(0 To 999) As Double


        X_p(0) = 0
        L_p(0) = 0

        ' X_p is the running plan length along the original vertices, and it drives interpolation.
        ' L_p is the same along the offset line.
        For i = 1 To N_poi
            L_p(i) = L_p(i - 1) + (((ll(i * 3) - ll(i * 3 - 3)) ^ 2 + (ll(i * 3 + 1) - ll(i * 3 - 2)) ^ 2) ^ 0.5)
            X_p(i) = X_p(i - 1) + (((X_st(i) - X_st(i - 1)) ^ 2 + (Y_st(i) - Y_st(i - 1)) ^ 2) ^ 0.5)
        Next

        Dim j As Integer
        Dim N_on, n_ok, i1 As Integer
        Dim inapr As Integer


        i = 0
        For j = i + 1 To N_poi
            ' Elevations below 0.1 count as unknown. For each known vertex j, the unknown run
            ' since the previous known vertex i is filled linearly by length. For example, Z 100,
            ' 0, 0, 106 at lengths 0, 10, 20, 30 become 100, 102, 104, 106.
            If Z_st(j) < 0.1 Then GoTo 8
            N_on = i + 1
            n_ok = j - 1

            For i1 = N_on To n_ok
                Z_st(i1) = Z_st(i) + (Z_st(j) - Z_st(i)) / (X_p(j) - X_p(i)) * (X_p(i1) - X_p(i))
            Next
            i = j
8:
        Next j


        For ii = 0 To N_poi
            ll(ii * 3 + 2) = Z_st(ii) + Val(TextBox5.Text)
        Next

        For ii = 1 To N_poi
            ' CInt rounds to the nearest integer, with halves going to the even value. A segment
            ' of 10 with step 3 gives 3 points, at 0, 3 and 6 from the segment start; the end
            ' vertex belongs to the next segment.
            inapr = CInt((X_p(ii) - X_p(ii - 1)) / Val(TextBox6.Text))

            For i = 0 To inapr - 1
                tw1(0) = X_st(ii - 1) + (X_st(ii) - X_st(ii - 1)) / (X_p(ii) - X_p(ii - 1)) * i * Val(TextBox6.Text)
                tw1(1) = Y_st(ii - 1) + (Y_st(ii) - Y_st(ii - 1)) / (X_p(ii) - X_p(ii - 1)) * i * Val(TextBox6.Text)
                tw1(2) = Z_st(ii - 1) + (Z_st(ii) - Z_st(ii - 1)) / (X_p(ii) - X_p(ii - 1)) * i * Val(TextBox6.Text)

                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.TrueColor = Massivy.Color
            Next

        Next
        Exit Sub
9998:   MsgBox(Err.Description)
9999:
    End Sub

    ''' <summary>
    ''' Offset direction for Rez_1: Button8 sets -1 and Button9 sets +1 before calling it.
    ''' </summary>
    Dim inap As Integer = 1
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        inap = -1
        Rez_1()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        inap = 1
        Rez_1()
    End Sub

    ''' <summary>
    ''' Lays out points at TextBox6 spacing along a picked 2D or lightweight polyline. Its vertices
    ''' take the structural-line elevations by index, with TextBox5 added.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error GoTo 999
        Dim Obj As Object
        Obj = ThisDrawing
        ThisDrawing.Utility.GetEntity(Obj, T1, " Укажите линию ")
        Dim optt(N_poi * 3 + 2) As Double
        ' Only 2D and lightweight polylines go on; anything else, or any error, exits at 999.
        If Obj.ObjectName = "AcDb2dPolyline" Then GoTo 1
        If Obj.ObjectName <> "AcDbPolyline" Then GoTo 999
1:
        optt = Obj.Coordinates
        If Obj.ObjectName = "AcDbPolyline" Then
            ' Lightweight polylines give X, Y pairs; spread them into X, Y, Z triples.
            Dim m2() As Double = optt
            ReDim optt(0 To (UBound(m2) + 1) \ 2 * 3 - 1)
            For k As Integer = 0 To UBound(m2) \ 2
                optt(k * 3) = m2(k * 2)
                optt(k * 3 + 1) = m2(k * 2 + 1)
            Next
        End If

        Dim etta As Long
        Dim ei As Object
        Dim eii As Integer
        etta = UBound(optt)

        ' Vertex i gets Z_st(i), so the picked polyline needs at least N_poi+1 vertices. With
        ' fewer, the write raises an error and the handler exits.
        For ei = 0 To N_poi
            optt(ei * 3 + 2) = Z_st(ei) + Val(TextBox5.Text)
        Next

        Dim X_p1(0 To 999) As Double
        X_p1(0) = 0

        For ei = 1 To N_poi
            X_p1(ei) = X_p1(ei - 1) + ((optt(ei * 3) - optt(ei * 3 - 3)) ^ 2 + (optt(ei * 3 + 1) - optt(ei * 3 - 2)) ^ 2) ^ 0.5
        Next

        For ei = 1 To N_poi
            Dim inapr As Integer
            ' Same step rule as Rez_1, but here Z is interpolated between the picked polyline's
            ' own vertex Z values.
            inapr = CInt((X_p1(ei) - X_p1(ei - 1)) / Val(TextBox6.Text))

            For eii = 0 To inapr - 1
                tw1(0) = optt(ei * 3 - 3) + (optt(ei * 3) - optt(ei * 3 - 3)) / (X_p1(ei) - X_p1(ei - 1)) * eii * Val(TextBox6.Text)
                tw1(1) = optt(ei * 3 - 2) + (optt(ei * 3 + 1) - optt(ei * 3 - 2)) / (X_p1(ei) - X_p1(ei - 1)) * eii * Val(TextBox6.Text)
                tw1(2) = optt(ei * 3 - 1) + (optt(ei * 3 + 2) - optt(ei * 3 - 1)) / (X_p1(ei) - X_p1(ei - 1)) * eii * Val(TextBox6.Text)

                Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
                Cir.TrueColor = Color_GEN
            Next
        Next
999:

    End Sub

    ''' <summary>
    ''' Writes one point from a picked label. It uses the XY stored in T1 by Button11 and the number
    ''' read from the label as Z, then draws it. The point is not added to allpoints.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Sloi_Active("Извлечённые_отметки")
        Dim Stroka4 As String = " "

        Me.Hide()
        ReadChisla_Z(Stroka4)

        ' Here the bounds are inclusive, and Val of an empty or failed read is 0 or negative,
        ' which is rejected whenever the lower bound is positive.
        If Val(Stroka4) < Val(TextBox9.Text) Then GoTo book
        If Val(Stroka4) > Val(TextBox10.Text) Then GoTo book
        GoTo goya
book:
        MsgBox(" Указанная отметка лежит за границей диапазона отметок. Запись не производится. Повторите!!!")
        Me.Show()
        Exit Sub
goya:
        Me.Show()

        tw1(0) = T1(0)
        tw1(1) = T1(1)
        tw1(2) = Val(Stroka4)

        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue
        Circus.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
        Circus.Update()
        ' Button10 stays disabled until Button11 picks a new marker point.
        Button10.Enabled = False
        Dim Stroka21 As Object
        Stroka21 = String.Format("{0:n2}", tw1(2))
        TextBox11.Text = Stroka21
        Stron = ThisDrawing.ModelSpace.AddText(Stroka21, tw1, 0.5)
        Stron.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue
    End Sub

    ''' <summary>
    ''' Returns the digits and minus sign of a picked text as a dot-decimal string. A non-text pick
    ''' returns "" and any error "-999"; both give a Val of 0 or less and fail a positive lower bound.
    ''' </summary>
    Private Sub ReadChisla_Z(ByRef Rezul As String)
        ' Starting empty means a cancelled or non-text pick still returns a defined empty string.
        Rezul = ""

        Dim res1 As Object
        On Error GoTo 9913
        Dim Obj As Object
        Dim den1 As Object
        Dim iuy As Integer
        res1 = ""
        Obj = ThisDrawing
        ThisDrawing.Utility.GetEntity(Obj, res1, "Укажите надпись")
        ' Matching "ext" in the object name accepts both AcDbText and AcDbMText.
        If InStr(Obj.ObjectName, "ext") = 0 Then GoTo Tovarish
        res1 = Obj.TextString
        tmpdbl = 0

        Dim obiest As Object
        ' Only the part after the last semicolon is scanned, which leaves out formatting codes
        ' ahead of the value.
        obiest = InStrRev(res1, ";", , 1)
        res1 = Mid(res1, obiest + 1)

        Rezul = ""

        For iuy = 1 To Len(res1)
            den1 = Asc(Mid(res1, iuy, 1))

            ' Digits are kept, dots and commas both become a dot, and minus signs are kept. For
            ' example, "-12,5 m" becomes "-12.5".
            If den1 > 47 And den1 < 58 Then Rezul = Rezul + Mid(res1, iuy, 1)
            If den1 = 46 Or den1 = 44 Then Rezul = Rezul + "."
            If den1 = 45 Then Rezul = Rezul + "-"

        Next

Tovarish:
        ' Leaves the picked entity's insertion point in the shared xx for text and non-text picks
        ' alike.
        xx = Obj.insertionPoint
28:
        Obj = Nothing
        Exit Sub
9913:
        Rezul = -999
    End Sub


    ''' <summary>
    ''' Stores in T1 the marker point that Button10 will use, then enables Button10. A cancelled
    ''' pick returns without changing Button10.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Me.Hide()

        Prompt = vbCrLf & "Укажите точку маркера отметки   " & nac1 & ":"
        Try
            T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        Catch
            Me.Show()
            Exit Sub
        End Try

        Button10.Enabled = True
        Me.Show()
        TextBox11.Text = " "
    End Sub


    ''' <summary>
    ''' Stores the first three corners of every 3D face on the same layer as a picked face, then
    ''' draws every stored point from slot 0 to KolT.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim piZ As Long
        Sloi_Active("Извлечённые_отметки")
        If met_surf = "red" Then Sloi_Active("KrasnyeOtmetki")
        Me.Hide()

        Dim Obj As Object
        Obj = ThisDrawing.ModelSpace
        On Error GoTo 1
        ' Errors before the loop jump to label 1, which only shows the form again. A picked entity
        ' that is not a face skips collection but still runs the drawing loop.
        ThisDrawing.Utility.GetEntity(Obj, T1, "Укажите грань")
        If Obj Is Nothing Then
            GoTo 999
        Else
            Obj.Update()
            If Obj.ObjectName <> "AcDbFace" Then GoTo 999

            CommandButton7.Enabled = False
            Dim acadModelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace = ThisDrawing.ModelSpace
            Dim kuk As Double()
            Dim ip As Object
            For Each ip In acadModelSpace

                ' Errors raised inside the loop no longer jump; faces whose coordinates cannot be
                ' read are passed over.
                If Obj.Layer <> ip.Layer Then GoTo 99
                On Error Resume Next

                If ip.ObjectName <> "AcDbFace" Then GoTo 99 'если не грани,  то покуда

                ' A 3D face gives four corners as 12 values. Only the first nine are used, and
                ' corners shared by neighbouring faces are stored once per face.
                kuk = ip.Coordinates

                allpoints(KolT * 4) = kuk(0)
                allpoints(KolT * 4 + 1) = kuk(1)
                allpoints(KolT * 4 + 2) = kuk(2)
                allpoints(KolT * 4 + 3) = kuk(2)
                KolT = KolT + 1

                allpoints(KolT * 4) = kuk(3)
                allpoints(KolT * 4 + 1) = kuk(4)
                allpoints(KolT * 4 + 2) = kuk(5)
                allpoints(KolT * 4 + 3) = kuk(5)
                KolT = KolT + 1

                allpoints(KolT * 4) = kuk(6)
                allpoints(KolT * 4 + 1) = kuk(7)
                allpoints(KolT * 4 + 2) = kuk(8)
                allpoints(KolT * 4 + 3) = kuk(8)
                KolT = KolT + 1

99:
            Next
        End If
999:

        ' Draws every slot from 0 to KolT inclusive, including points stored by earlier handlers.
        For piZ = 0 To KolT
            tw1(0) = allpoints(piZ * 4)
            tw1(1) = allpoints(piZ * 4 + 1)

            tw1(2) = allpoints(piZ * 4 + 2)
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue
            If met_surf = "red" Then
                Circus.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
            End If
            Circus.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
            Circus.Update()
            Dim Stroka4
            Stroka4 = String.Format("{0:n2}", tw1(2))

            Stron = ThisDrawing.ModelSpace.AddText(Stroka4, tw1, 0.2)
            Stron.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue
            If met_surf = "red" Then
                Stron.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed
            End If

            Stron.Update()
        Next
1:      Me.Show()
    End Sub

    ''' <summary>
    ''' Hides the form while AutoCAD's open-drawing command is sent, then shows it again.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Me.Hide()
        ThisDrawing.SendCommand("_open ")
        Me.Show()

    End Sub

    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged

    End Sub
End Class
