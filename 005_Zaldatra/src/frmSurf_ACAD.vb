' Collects elevation points from the model space of the active AutoCAD drawing, marks each with a
' small circle and a label, and then starts an external triangulation program. Elevations come
' from numeric text on the layers in ListBox2, or from marker objects (blocks, circles, ellipses
' or points) on the layers in ListBox1, chosen by the type in ComboBox3. All routines share the
' allpoints record array, its count KolT and the current point xx. SaveTexts must run before
' FindMarkers, because FindMarkers clears and then re-claims the text records that SaveTexts
' filled. AcozPointText moves each claimed record onto its marker's position. CommandButton7_Click
' runs this sequence and then draws the kept records.
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Interop
Public Class frmSurf_ACAD
Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Re-reads the active MDI document on every access and casts its COM document, so each call
    ''' works on whichever drawing is current at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return CType(Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.AcadDocument, AcadDocument)
        End Get
    End Property
    ''' <summary>
    ''' Flat record store with four doubles per point: x, y, elevation, and a fourth slot where a
    ''' value of 0 marks the record as skipped or unclaimed. The 400001 slots hold about 100000
    ''' records. SaveTexts fills records from index 1, while the SavePoints routines fill them from
    ''' index 0.
    ''' </summary>
    Private allpoints(400000) As Double
    ''' <summary>
    ''' Current point, as the coordinate array AutoCAD returns: insertion point, center or point
    ''' coordinates, with index 2 holding the elevation. AcozPointText reads it and gets no
    ''' parameters.
    ''' </summary>
    Private xx
    Private tmpdbl
    ''' <summary>
    ''' Number of records stored by the last SaveTexts or SavePoints call. It is the loop bound for
    ''' AcozPointText and for the drawing loop.
    ''' </summary>
    Private KolT As Integer
    ''' <summary>
    ''' Counts the markers that AcozPointText matched to a text record. FindMarkers resets it to
    ''' zero.
    ''' </summary>
    Private KolBl As Integer
    ''' <summary>
    ''' These hold the circle and text most recently created by the drawing loop in
    ''' CommandButton7_Click.
    ''' </summary>
    Private Circus As AcadCircle
    Private Stron As AcadText
    Private K
    Private K_list
    ''' <summary>
    ''' Lets the user pick a single marker object and copies its type, and its size or block name,
    ''' into the form. The picked object's layer is not added to ListBox1.
    ''' </summary>
    Private Sub CommandButton11_Click()
        frm.Hide()
        ' When the pick fails or is cancelled, control jumps to label 1, and the elevation test
        ' then reads whatever xx held before.
        On Error GoTo 1
        Dim n As Object = ThisDrawing
        ThisDrawing.Utility.GetEntity(n, " ", "Укажите объект, обозначающий метку")
        If n Is Nothing Then
        Else
            If Not IsNothing(n) Then
                n.Update()

                ' Each recognised object kind sets the marker type in ComboBox3 and the size or
                ' name filter in TextBox8, and stores the object's reference point in xx.
                If n.ObjectName = "AcDbBlockReference" Then
                    Me.ComboBox3.Text = "Блок"
                    Label8.Text = "Имя Блока"
                    TextBox8.Text = n.Name
                    n.Update()

                    xx = n.insertionPoint
                ElseIf n.ObjectName = "AcDbCircle" Then
                    Me.ComboBox3.Text = "Окружность"
                    Label8.Text = "Размер"
                    TextBox8.Text = n.Diameter
                    n.Update()

                    xx = n.center
                ElseIf n.ObjectName = "AcDbEllipse" Then
                    Me.ComboBox3.Text = "Элипс"
                    ' An ellipse is measured by its larger radius. FindMarkers and
                    ' SavePointsBlockMarker compare against the same value.
                    If n.MajorRadius < n.MinorRadius Then
                        Me.TextBox8.Text = n.MinorRadius
                    Else
                        Me.TextBox8.Text = n.MajorRadius
                    End If
                    n.Update()

                    xx = n.center
                ElseIf n.ObjectName = "AcDbPoint" Then
                    Me.ComboBox3.Text = "Точка"
                    xx = n.Coordinates
                End If
            End If
        End If
1:

        If xx(2) > CDbl(Me.TextBox9.Text) Or xx(2) < CDbl(Me.TextBox10.Text) Then
            Me.CheckBox7.Visible = True
            Me.CheckBox7.Checked = True
        Else
            Me.CheckBox7.Visible = False
            Me.CheckBox7.Checked = False
        End If
        Err.Clear()
        frm.Show()
    End Sub
    ''' <summary>
    ''' Picks a marker object, adds its layer to ListBox1 if that layer is not already listed, and
    ''' fills in the marker type and filter. It then decides whether the marker's own elevation can
    ''' be used instead of nearby text.
    ''' </summary>
    Private Sub CommandButton8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandButton8.Click

        frm.Hide()
        On Error Resume Next

        Dim n As Object = ThisDrawing
        Dim tlbl As Long
        ThisDrawing.Utility.GetEntity(n, " ", "Укажите объект, принадлежащий искомому слою")
        n.Update()

        If n Is Nothing Then
        Else
            If Not IsNothing(n) Then
                n.Update()

                Dim tslay As String = n.Layer
                tlbl = 0
                ' Scans ListBox1 for the layer and selects each item as it goes. A match jumps
                ' past the Add, so the list never holds the same layer twice.
                Do While tlbl < Me.ListBox1.Items.Count
                    Me.ListBox1.SelectedIndex = tlbl
                    If Me.ListBox1.Items.Item(tlbl) = tslay Then GoTo 1
                    tlbl = tlbl + 1
                Loop
                Me.ListBox1.Items.Add(tslay)
            End If
1:
            If n Is Nothing Then
            Else
                If Not IsNothing(n) Then
                    n.Update()

                    If n.ObjectName = "AcDbBlockReference" Then
                        Me.ComboBox3.Text = "Блок"
                        Me.Label8.Text = "Имя Блока"
                        Me.TextBox8.Text = n.Name
                        n.Update()

                        xx = n.insertionPoint
                        ' A block inserted at elevation 0 takes its elevation from the text of its
                        ' first attribute. Val parses a leading number, so "12.5m" gives 12.5, and
                        ' text with no leading digits gives 0.
                        If xx(2) = 0 Then
                            Dim nn = n.GetAttributes
                            If Err.Number = 0 Then xx(2) = Val(nn(0).TextString)
                        End If
                        GoTo 2
                    ElseIf n.ObjectName = "AcDbCircle" Then
                        Me.ComboBox3.Text = "Окружность"
                        Me.Label8.Text = "Размер"
                        Me.TextBox8.Text = n.Diameter
                        n.Update()

                        xx = n.center
                        GoTo 2
                    ElseIf n.ObjectName = "AcDbEllipse" Then
                        Me.ComboBox3.Text = "Элипс"
                        Me.Label8.Text = "Размер"
                        If n.MajorRadius < n.MinorRadius Then
                            Me.TextBox8.Text = n.MinorRadius
                        Else
                            Me.TextBox8.Text = n.MajorRadius
                        End If
                        n.Update()

                        xx = n.center
                        GoTo 2
                    ElseIf n.ObjectName = "AcDbPoint" Then
                        Me.ComboBox3.Text = "Точка"
                        xx = n.Coordinates
                        GoTo 2
                    End If
                End If
                ' Any other object kind is reported to the user. Jumping to label 3 skips the
                ' elevation test, and the form is shown again.
                MsgBox("Ошибка при указании маркера или в базе данных ИНЖКАД указанный  вид маркера не зарегестрирован.", MsgBoxStyle.Information, "ИНЖКАД")
                GoTo 3
            End If
2:
            ' The test is strict on both ends. With TextBox9 = 100 and TextBox10 = 200, a marker
            ' at z = 150 turns on marker-elevation mode and disables the text-layer pick, while a
            ' marker at z = 0 turns the mode off.
            If xx(2) > CDbl(Me.TextBox9.Text) And xx(2) < CDbl(Me.TextBox10.Text) Then
                Me.CheckBox7.Visible = True
                Me.CheckBox7.Checked = True
                Me.CommandButton9.Enabled = False
            Else
                Me.CheckBox7.Visible = False
                Me.CheckBox7.Checked = False
                Me.CommandButton9.Enabled = True
            End If
            Err.Clear()
        End If
3:
        Me.Show()
    End Sub
    ''' <summary>
    ''' Runs the same steps as the CommandButton9 handler below, but hides and shows Me rather than
    ''' frm.
    ''' </summary>
    Private Sub CommandButton9_Click()
        Me.Hide()
        Dim n As Object = ThisDrawing
        Dim tlbl As Long
        On Error GoTo 1
        ThisDrawing.Utility.GetEntity(n, " ", "Укажите объект, принадлежащий искомому слою")
        n.Update()

        If n Is Nothing Then
        Else
            If Not IsNothing(n) Then
                n.Update()

                Dim tslay As String = n.Layer
                tlbl = 0
                Do While tlbl < Me.ListBox2.Items.Count
                    If Me.ListBox2.Items.Item(tlbl) = tslay Then GoTo 1
                    tlbl = tlbl + 1
                Loop

                Me.ListBox2.Items.Add(tslay)
            End If
        End If
1:
        If Me.ListBox1.Items.Count = 0 Then
            Me.ComboBox3.Text = "Точка привязки текста"
        End If

        Me.Show()
    End Sub
    ''' <summary>
    ''' Picks an object and adds its layer to ListBox2, the list of layers holding elevation text,
    ''' without duplicates. If no marker layers exist yet, the mode switches to using each text's
    ''' own insertion point.
    ''' </summary>
    Private Sub CommandButton9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandButton9.Click
        frm.Hide()
        On Error GoTo 1
        Dim n As Object = ThisDrawing
        Dim tlbl As Long
        ThisDrawing.Utility.GetEntity(n, " ", "Укажите объект, принадлежащий искомому слою")
        n.Update()

        If n Is Nothing Then
        Else
            If Not IsNothing(n) Then
                n.Update()

                Dim tslay As String = n.Layer
                tlbl = 0
                Do While tlbl < Me.ListBox2.Items.Count
                    If Me.ListBox2.Items.Item(tlbl) = tslay Then GoTo 1
                    tlbl = tlbl + 1
                Loop

                Me.ListBox2.Items.Add(tslay)
            End If
        End If
1:
        ' With no marker layers, FindMarkers would match nothing, so the text insertion points
        ' themselves are used as positions.
        If Me.ListBox1.Items.Count = 0 Then
            Me.ComboBox3.Text = "Точка привязки текста"
        End If

        Me.Show()
    End Sub
    ''' <summary>
    ''' Walks every model-space object on each marker layer, takes the position of objects that fit
    ''' the marker type and filter, and passes each position to AcozPointText to claim the nearest
    ''' text record.
    ''' </summary>
    Public Sub FindMarkers()
        Dim tss As Long
        nom = 1
        Dim objEnti As Object
        Dim oModelSpace As AcadModelSpace ' Handle AutoCAD objects better with intellisense
        oModelSpace = ThisDrawing.ModelSpace
        Dim KolOkr As Double
        ' Clears the claim flag of text records 1 to KolT, which is the same 1-based range that
        ' SaveTexts filled. After this, only records claimed by a marker keep a nonzero fourth
        ' slot.
        For tss = 1 To KolT
            allpoints(tss * 4 + 3) = 0
        Next
        KolBl = 0
        For tss = 0 To Me.ListBox1.Items.Count - 1
            For Each objEnti In oModelSpace ' Each object in oModelSpace block
                On Error Resume Next
                If Me.ListBox1.Items.Item(tss) = objEnti.Layer Then
                Else
                    GoTo 1
                End If
                ' The reset stops an object that does not fit the filter from reusing the previous
                ' object's position.
                xx = Nothing
                If Me.ComboBox3.Text = "Окружность" Then
                    If objEnti.ObjectName = "AcDbCircle" Then
                        If (objEnti.Diameter <= CDbl(Me.TextBox8.Text)) Then
                            objEnti.Update()
                            xx = objEnti.center
                        End If
                    End If
                ElseIf Me.ComboBox3.Text = "Элипс" Then
                    If objEnti.ObjectName = "AcDbEllipse" Then
                        If objEnti.MajorRadius < objEnti.MinorRadius Then
                            KolOkr = objEnti.MinorRadius
                        Else
                            KolOkr = objEnti.MajorRadius
                        End If
                        If KolOkr <= CDbl(Me.TextBox8.Text) Then
                            objEnti.Update()
                            xx = objEnti.center
                        End If
                    End If
                ElseIf Me.ComboBox3.Text = "Точка" Then
                    If objEnti.ObjectName = "AcDbPoint" Then
                        objEnti.Update()
                        xx = objEnti.Coordinates
                    End If
                ElseIf Me.ComboBox3.Text = "Блок" Then
                    If objEnti.ObjectName = "AcDbBlockReference" Then
                        ' The block filter is a substring test: a filter of "MARK" accepts blocks
                        ' named "MARK" and "MARK_1".
                        If InStr(objEnti.Name, Me.TextBox8.Text) Then
                            objEnti.Update()
                            xx = objEnti.insertionPoint
                        End If
                    End If
                Else
                    ' A marker type other than the four listed ends the whole search.
                    Exit Sub
                End If
                ' AcozPointText runs only when reading the position raised no error and some
                ' branch actually set xx.
                If Err.Number = 0 AndAlso Not IsNothing(xx) Then AcozPointText()
1:
                Err.Clear()
            Next
        Next tss
    End Sub
    ''' <summary>
    ''' Reads numeric text from the layers in ListBox2 and stores each value inside the elevation
    ''' range as a record at the text's insertion point.
    ''' </summary>
    Public Sub SaveTexts()
        Dim tsstr As String
        Dim tssnn As Double
        Dim tlbl As Long
        Dim tssl As Long
        Dim tzz As Object
        ' Stored records start again from an empty count on each call.
        KolT = 0
        Dim oModelSpace As AcadModelSpace : oModelSpace = ThisDrawing.ModelSpace
        For Each obj As Object In oModelSpace ' Each object in oModelSpace block
            For tlbl = 0 To Me.ListBox2.Items.Count - 1
                If Me.ListBox2.Items.Item(tlbl) = obj.Layer Then
                Else
                    GoTo 1
                End If
                ' Single-line text must be entirely a number. Otherwise the conversion below
                ' raises an error and the object is skipped.
                If obj.ObjectName = "AcDbText" Then
                    On Error Resume Next
                    obj.Update()

                    Stroka = obj.TextString
                ElseIf obj.ObjectName = "AcDbMText" OrElse obj.ObjectName = "AcDbMtext" Then
101:
                    On Error Resume Next
                    obj.Update()

                    tsstr = obj.TextString
                    tssnn = 0
                    ' For multiline text, only the part after the last ";" is used, and only the
                    ' digits, "." and "," in it are kept. For example, "abc;h=12.3m" gives "12.3".
                    ' Text with no ";" is skipped.
                    tzz = InStrRev(tsstr, ";", , vbTextCompare)
                    If tzz = 0 Then GoTo 1
                    tsstr = Mid(tsstr, tzz + 1)
                    Stroka = ""
                    For tssl = 1 To Len(tsstr)
                        tzz = Asc(Mid(tsstr, CInt(tssl), 1))
                        If tzz > 47 And tzz < 58 Then
                            Stroka = Stroka + Mid(tsstr, tssl, 1)
                        End If
                        If tzz = 46 Or tzz = 44 Then
                            Stroka = Stroka + Mid(tsstr, tssl, 1)
                        End If
                    Next
                Else

                    GoTo 1
                End If

                ' The conversion follows the current culture. A string it cannot read sets Err,
                ' and the record is not stored.
                tssnn = Stroka
                If Err.Number = 0 Then

                    ' A value is kept only if TextBox9 < value <= TextBox10. With the range 100 to
                    ' 200, the value 100 is dropped and 200 is kept.
                    If (tssnn <= CDbl(Me.TextBox9.Text) Or tssnn > CDbl(Me.TextBox10.Text)) Then
                        GoTo 1
                    End If
                    xx = obj.insertionPoint
                    ' The count is increased before storing, so text records occupy indices 1 to
                    ' KolT. CommandButton7_Click relies on this when it picks its start index.
                    KolT = KolT + 1
                    allpoints(KolT * 4) = xx(0)
                    allpoints(KolT * 4 + 1) = xx(1)
                    allpoints(KolT * 4 + 2) = tssnn
                    allpoints(KolT * 4 + 3) = tssnn
                End If
1:
                Err.Clear()
            Next
        Next obj
    End Sub
    ''' <summary>
    ''' Finds the unclaimed text record nearest to the marker in xx, using squared plan distance. If
    ''' that record lies within the radius given in TextBox3, it is claimed and moved onto the
    ''' marker.
    ''' </summary>
    Public Sub AcozPointText()
        Dim tssl
        Dim tsh = 0
        Dim pix
        Dim pminim As Object = 999999.0
        For tssl = 1 To KolT
            ' Records that are already claimed are skipped, so two markers can never take the same
            ' text.
            If allpoints(tssl * 4 + 3) = 0 Then

                pix = (xx(0) - allpoints(tssl * 4)) ^ 2 + (xx(1) - allpoints(tssl * 4 + 1)) ^ 2
                If pminim > pix Then

                    pminim = pix
                    tsh = tssl
                End If
            End If
        Next
        ' If no record is unclaimed, the distance stays at the square root of 999999, about 1000.
        ' Nothing is moved unless TextBox3 exceeds that.
        pminim = Math.Sqrt(pminim)
        If pminim < CDbl(Me.TextBox3.Text) Then
            allpoints(tsh * 4) = xx(0)
            allpoints(tsh * 4 + 1) = xx(1)
            ' For example, a marker at (10, 10) with text at (11, 10) and TextBox3 = 2 gives
            ' distance 1. The record moves to (10, 10), and its flag becomes its elevation.
            allpoints(tsh * 4 + 3) = allpoints(tsh * 4 + 2)
            KolBl = KolBl + 1
        End If
    End Sub
    ''' <summary>
    ''' Stores every block reference on the marker layers as a record, using its own elevation or,
    ''' at z = 0, its first attribute's value.
    ''' </summary>
    Public Sub SavePointsBlock()
        Dim tlbl
        Dim nn
        Dim oModelSpace As AcadModelSpace : oModelSpace = ThisDrawing.ModelSpace
        KolT = 0
        For tlbl = 0 To Me.ListBox1.Items.Count - 1
            For Each obj As Object In oModelSpace ' Each object in oModelSpace block
                If Me.ListBox1.Items.Item(CInt(tlbl)) = obj.Layer Then
                Else
                    GoTo 1
                End If
                On Error Resume Next
                If obj.ObjectName = "AcDbBlockReference" Then
                    obj.Update()

                    xx = obj.insertionPoint
                    If xx(2) = 0 Then
                        nn = obj.GetAttributes
                        xx(2) = Val(nn(0).TextString)
                    End If
                    If Err.Number = 0 Then
                        ' The same TextBox9 < z <= TextBox10 range applies. Records here are
                        ' 0-based because the count is increased after storing.
                        If (xx(2) <= CDbl(Me.TextBox9.Text) Or xx(2) > CDbl(Me.TextBox10.Text)) Then GoTo 1
                        allpoints(KolT * 4) = xx(0)
                        allpoints(KolT * 4 + 1) = xx(1)
                        allpoints(KolT * 4 + 2) = xx(2)
                        allpoints(KolT * 4 + 3) = xx(2)
                        KolT = KolT + 1
                    End If
                End If
1:
                Err.Clear()
            Next
        Next
    End Sub
    ''' <summary>
    ''' Stores marker objects of the selected type on the ListBox1 layers as records, using each
    ''' marker's own elevation. This is the path for the marker-elevation mode chosen by CheckBox7.
    ''' </summary>
    Public Sub SavePointsBlockMarker()
        Dim tlbl
        Dim nn
        Dim oModelSpace As AcadModelSpace : oModelSpace = ThisDrawing.ModelSpace
        KolT = 0
        For tlbl = 0 To Me.ListBox1.Items.Count - 1
            For Each obj As Object In oModelSpace ' Each object in oModelSpace block
                Dim rdb As Double
                If Me.ListBox1.Items.Item(tlbl) = obj.Layer Then
                Else
                    GoTo 1
                End If
                On Error Resume Next
                If (Not Me.ListBox1.Items.Item(tlbl) = obj.Layer) Then
                    GoTo 1
                End If
                ' Each type branch jumps to label 2 only when the object fits the filter. Falling
                ' through skips the object.
                If Me.ComboBox3.Text = "Окружность" Then
                    If obj.ObjectName = "AcDbCircle" Then
                        If obj.Diameter <= Me.TextBox8.Text Then
                            obj.Update()
                            xx = obj.center
                            GoTo 2
                        End If
                    End If
                ElseIf Me.ComboBox3.Text = "Элипс" Then
                    If obj.ObjectName = "AcDbEllipse" Then
                        If obj.MajorRadius < obj.MinorRadius Then
                            rdb = obj.MinorRadius
                        Else
                            rdb = obj.MajorRadius
                        End If
                        If rdb <= Me.TextBox8.Text Then
                            obj.Update()
                            xx = obj.center
                            GoTo 2
                        End If
                    End If
                ElseIf Me.ComboBox3.Text = "Точка" Then
                    If obj.ObjectName = "AcDbPoint" Then
                        obj.Update()
                        xx = obj.Coordinates
                        GoTo 2

                    End If
                ElseIf Me.ComboBox3.Text = "Блок" Then
                    If obj.ObjectName = "AcDbBlockReference" Then
                        If InStr(obj.Name, Me.TextBox8.Text) Then
                            obj.Update()
                            xx = obj.insertionPoint
                            ' A block at z = 0 takes its elevation from its first attribute, as in
                            ' SavePointsBlock.
                            If xx(2) = 0 Then
                                nn = obj.GetAttributes
                                xx(2) = Val(nn(0).TextString)
                                GoTo 2
                            Else
                                GoTo 2
                            End If
                        End If
                    End If
                Else
                    Exit Sub
                End If
                ' Reached only when no marker matched or reading it failed.
                GoTo 1
2:

                ' Only elevations with TextBox9 < z <= TextBox10 are stored, starting at index 0.
                If (xx(2) <= CDbl(Me.TextBox9.Text) Or xx(2) > CDbl(Me.TextBox10.Text)) Then
                    GoTo 1
                End If
                allpoints(KolT * 4) = xx(0)
                allpoints(KolT * 4 + 1) = xx(1)
                allpoints(KolT * 4 + 2) = xx(2)
                allpoints(KolT * 4 + 3) = xx(2)
                KolT = KolT + 1
1:
                Err.Clear()
            Next
        Next
    End Sub
    Private Sub frmSurf_ACAD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reads the stored setting from the registry and returns an empty string when it is
        ' absent.
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Dim layerObj As AcadLayer
        Dim cnt As Long, idx As Long, sName As String
        cnt = ThisDrawing.Layers.Count  ' Get the count of layers
        For idx = 0 To cnt - 1  ' Loop through each object
            layerObj = ThisDrawing.Layers.Item(idx) ' Get the layer object
            sName = layerObj.Name
        Next
        ' The first entry is the text-only mode. The other four names are the exact strings that
        ' the marker routines compare ComboBox3.Text against.
        Me.ComboBox3.Text = "Точка привязки текста"
        Me.ComboBox3.Items.Add("Точка привязки текста")
        Me.ComboBox3.Items.Add("Блок")
        Me.ComboBox3.Items.Add("Окружность")
        Me.ComboBox3.Items.Add("Элипс")
        Me.ComboBox3.Items.Add("Точка")
        Me.Frame4.Enabled = True
        Me.Frame15.Enabled = True
        Me.CheckBox7.Visible = False
        Me.CheckBox7.Checked = False
    End Sub
    ''' <summary>
    ''' Marker-elevation mode takes no elevation text, so the text-layer pick is enabled only while
    ''' the box is unchecked.
    ''' </summary>
    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        If Me.CheckBox7.Checked = False Then
            Me.CommandButton9.Enabled = True
        End If
        If Me.CheckBox7.Checked = True Then
            Me.CommandButton9.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The size or name filter belongs to the previous marker type, so it is cleared on each
    ''' change.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Me.TextBox8.Visible = True
        Me.TextBox8.Text = ""
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    '''''''''''''запуск программы построения горизонталей___________
    Private Sub CommandButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton7.Click
        Dim pminim
        ' Collects records in one of three modes, draws each kept record as a circle and a label,
        ' reports the count, and launches the triangulation program.
        If Me.ComboBox3.Text = "" Then
            Dim tg = MsgBox("Укажите маркер", 64, "ИНЖКАД")
            Exit Sub
        End If
        Me.CommandButton7.Text = "Идет обработка точек!"
        Me.CommandButton7.Enabled = False
        Dim Scita
        ' Checked means elevations come from the markers themselves. Otherwise they come from
        ' text, either at the text position or moved onto a matched marker.
        If Me.CheckBox7.Checked Then
            SavePointsBlockMarker()
            Scita = KolT
        Else
            SaveTexts()
            If Me.ComboBox3.Text = "Точка привязки текста" Then
                Scita = KolT
            Else
                pminim = Me.TextBox3.Text ^ 2
                FindMarkers()
                Scita = 0
                For tz As Integer = 1 To KolT
                    If Not allpoints(tz * 4 + 3) = 0 Then Scita = Scita + 1
                Next
            End If
        End If

        Sloi_Active("Извлечённые_отметки")
        Dim dw
        layerObj.color = 5
        layerObj.Lineweight = 20

        ' The count is rebuilt from the records actually drawn, so the message shows the number of
        ' points placed.
        Scita = 0
        ' Marker-elevation records start at index 0 and text records at index 1. With KolT = 3,
        ' the loop visits 0 to 2 in the first case and 1 to 3 in the second.
        Dim tz0 As Integer = If(Me.CheckBox7.Checked, 0, 1)
        For tz As Integer = tz0 To KolT - 1 + tz0
            ' Records whose fourth slot is 0, such as text that no marker claimed, are not drawn
            ' or counted.
            If allpoints(tz * 4 + 3) = 0 Then GoTo 1
            tw1(0) = allpoints(tz * 4)
            tw1(1) = allpoints(tz * 4 + 1)
            tw1(2) = allpoints(tz * 4 + 2)
            ' Each point gets a circle of radius 0.3 at its full 3D position and a label of height
            ' 0.5, both in color 5.
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = 5
            Circus.Lineweight = 20
            Circus.Update()
            ' The label shows two decimals, so 123.4 becomes "123.40".
            dw = Format(allpoints(tz * 4 + 2), "###0.00")
            Stron = ThisDrawing.ModelSpace.AddText(dw, tw1, 0.5)
            Stron.color = 5
            Stron.Update()


            Scita = Scita + 1

1:
        Next
        MsgBox("Cчитаны oтметки поверхности в количестве " & Scita & "  штук")
        ' Shell starts the program and returns without waiting for it to finish, so the buttons
        ' are re-enabled right away.
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        ChDir(FolderWork)
        Stroka = """" & FolderWork & "\triangulation2.exe"" -PQ final"
        Shell(Stroka, AppWinStyle.NormalFocus)

        Me.Frame5.Enabled = True
        Me.CommandButton7.Enabled = True
        Me.CommandButton7.Text = "В Ы П О Л Н И Т Ь"
    End Sub
    ''' <summary>
    ''' Clears the marker type and the list selections and leaves the listed layers in place.
    ''' </summary>
    Private Sub CommandButton35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton35.Click
        Me.ComboBox3.Text = ""
        Me.ListBox1.SelectedItems.Clear()
        Me.ListBox2.SelectedItems.Clear()
        Me.CheckBox7.Visible = False
        Me.CheckBox7.Checked = False
    End Sub
    ''' <summary>
    ''' Deletes every model-space object on the "trian" and "Извлечённые_отметки" layers, in two
    ''' passes over model space.
    ''' </summary>
    Private Sub CommandButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton28.Click
        Dim objEnti As AcadEntity
        Dim oModelSpace As AcadModelSpace : oModelSpace = ThisDrawing.ModelSpace
        For Each objEnti In oModelSpace ' Each object in oModelSpace block
            If objEnti.Layer = "trian" Then
                objEnti.Delete()
            End If
        Next
        For Each objEnti In oModelSpace ' Each object in oModelSpace block
            If objEnti.Layer = "Извлечённые_отметки" Then
                objEnti.Delete()
            End If
        Next
    End Sub
    Private Sub CommandButton34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton34.Click
        Me.Hide()
        ' A new instance is created on every click.
        frGeoPod = New frmGeoPodocnova()
        frGeoPod.Show()
    End Sub
    ''' <summary>
    ''' Функция кнопки Удалить из списка 1
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CommandButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton1.Click
        ' Removes the first item equal to the selected value. The Add routines never insert
        ' duplicates, so this removes that one layer.
        Me.ListBox1.Items.Remove(Me.ListBox1.SelectedItem)
    End Sub
    ''' <summary>
    ''' Функция кнопки Удалить из списка 2
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CommandButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton2.Click
        Me.ListBox2.Items.Remove(Me.ListBox2.SelectedItem)
    End Sub
End Class
