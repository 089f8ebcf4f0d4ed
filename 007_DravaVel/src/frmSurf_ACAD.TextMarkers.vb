' Builds a set of terrain elevation points from a drawing's model space and marks them back in the
' drawing. CommandButton9 adds the layer of a user-picked entity to ListBox2. Text_Marker then
' reads numeric text on those layers into allpoints, four doubles per point, and sets KolT to the
' count. It also hands circles, ellipses, points and block references on ListBox1 layers to
' AcozPointText. CommandButton7 runs text or block extraction, then draws a circle and a label for
' each nonzero elevation. CommandButton28 deletes everything on the "trian" and result layers.
Option Explicit On

Partial Public Class frmSurf_ACAD
    Inherits System.Windows.Forms.Form

    Friend WithEvents CommandButton28 As System.Windows.Forms.Button
    Friend WithEvents CommandButton7 As System.Windows.Forms.Button
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Entity cursor shared by every For Each over model space in this class, so these loops must
    ''' not run at the same time.
    ''' </summary>
    Dim El As Object
    ''' <summary>
    ''' Point k occupies slots k*4 to k*4+3 as X, Y, Z, Z, so the 400001 slots hold 100000 points.
    ''' </summary>
    Dim allpoints(400000) As Double

    Dim Circus As Object
    Dim Stron As Object

    Dim nP_Str As Integer = 0
    Dim X_st(9999) As Double
    Dim Y_st(9999) As Double
    Dim Z_st(9999) As Double
    Dim inap As Integer = 1
    Dim line_mark(10) As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Extracts points (block or text mode), then draws a marker for each stored point with a
    ''' nonzero Z and resets the layer lists for the next run.
    ''' </summary>
    Private Sub CommandButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton7.Click
        Me.Opacity = 0.4

        Sloi_Active("ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ")

        If met_surf = "red" Then
            Sloi_Active("KrasnyeOtmetki")
        End If

        Dim cc As Object

        If ComboBox3.Text = "" Then
            cc = MsgBox("Укажите маркер", 64, "ИНЖКАД")
            Exit Sub
        End If

        Me.Opacity = 0.4
        CommandButton7.Text = "Идет обработка точек!"
        CommandButton7.Enabled = False

        If CheckBox7.Checked = True Then 'обрабатываем блоки
            Call SavePointsBlockMarker()
        Else 'обрабатываем текст
            Call Text_Marker()
        End If

        Sloi_Active("ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ")

        If met_surf = "red" Then
            Sloi_Active("KrasnyeOtmetki")
        End If

        Dim i As Long
        Dim k As Long
        Dim d As Object
        i = 0

        ' Points with Z exactly 0 are skipped and not counted, e.g. KolT = 3 with the second Z = 0
        ' draws two circles and labels.
        For k = 0 To KolT - 1
            If allpoints((k * 4 + 2)) = 0 Then
                GoTo e0
            End If

            tw1(0) = allpoints((k * 4))
            tw1(1) = allpoints((k * 4 + 1))
            tw1(2) = allpoints((k * 4 + 2))

            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)

            Circus.color = 5
            If met_surf = "red" Then
                Circus.color = 1
            End If


            Circus.Lineweight = 20

            Circus.Update()

            ' "n2" gives two decimals with culture group separators, so 1234.567 becomes
            ' "1,234.57" under an English culture.
            d = String.Format("{0:n2}", (tw1(2)))

            Stron = ThisDrawing.ModelSpace.AddText(d, tw1, 0.5)

            Stron.color = 5
            If met_surf = "red" Then
                Stron.color = 1
            End If
            Stron.Update()

            i = i + 1
e0:

        Next k

        ' KolT now holds the number of drawn points, while allpoints keeps its original layout
        ' including skipped slots.
        KolT = i
        MsgBox("Cчитаны oтметки поверхности в количестве " & Str(i) & "  штук" & vbCrLf & _
               "Внимательно проверьте, все ли отметки земли зарегестрированы в ИНЖКАД" & vbCrLf & _
                "При необходимости - выполните действия по считыванию незарегестрированных отметок" & vbCrLf)

        Frame5.Enabled = True
        CommandButton7.Enabled = True
        CommandButton7.Text = "В Ы П О Л Н И Т Ь"

        ' Both layer lists are emptied, so layers must be picked again before the next extraction.
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox2.Enabled = True

        Me.Opacity = 1

    End Sub

    ''' <summary>
    ''' Clears previous results by deleting every model-space entity on the "trian" layer or the
    ''' extracted-marks layer.
    ''' </summary>
    Private Sub CommandButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton28.Click
        Me.Opacity = 0.5

        CommandButton28.Text = "Идет обработка точек!"
        CommandButton28.Enabled = False

        CommandButton28.Enabled = False
        ModSP = ThisDrawing.ModelSpace

        For Each El In ModSP
            If El.Layer = "trian" Then
                El.Delete()

            ElseIf El.Layer = "ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ" Then
                El.Delete()

            End If
        Next

        CommandButton28.Text = "Удалить результаты съемки"
        CommandButton28.Enabled = True
        Me.Opacity = 1

    End Sub

    'ПЕРЕХОД К ПРОГРАММЕ ГеоПодоснова
    Private Sub CommandButton34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton34.Click

        Me.Hide()
        frmGeoPodocnova.Show()

        ' Val stops at the first non-numeric character and yields 0 for empty text, so "12.5m"
        ' gives 12.5.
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
    ''' Lets the user pick an entity in the drawing and records its layer in ListBox2 once. A
    ''' cancelled or failed pick raises an error that jumps to ex, which still re-shows the form.
    ''' </summary>
    Private Sub CommandButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton9.Click
        Frm.Hide()

        On Error GoTo ex
        Dim TE As Object
        Dim Pt As Object
        Dim i As Long

        TE = " "
        Pt = " "
        ThisDrawing.Utility.GetEntity(TE, Pt, "Укажите объект, принадлежащий искомому слою")

        TE.Update()

        If (TE Is Nothing) Then GoTo ex

        If Not IsNothing(TE) Then
            St_Text = TE.ObjectName
            TE.Update()

            Dim Slo As String
            Slo = TE.Layer

            ' A layer already listed leaves through ex without being added again, so ListBox2
            ' holds no duplicates from this button.
            For i = 0 To Me.ListBox2.Items.Count - 1
                If ListBox2.Items(i) = Slo Then
                    GoTo ex
                End If
            Next i

            ListBox2.Items.Add(Slo)
        End If
ex:
        ' Runs on every exit path, including errors, so the marker choice gets a default whenever
        ' ListBox1 is empty.
        If ListBox1.Items.Count = 0 Then
            ComboBox3.Text = "Точка привязки текста"
        End If

        Me.Show()

        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

    ''''''''''''''''''''''''''''''''''''''
    'ОБРАБОТКА ТЕКСТОВЫХ ОТМЕТОК
    Public Sub Text_Marker()
        ' Walks every model-space entity against each ListBox2 layer and keeps text whose number
        ' lies within the TextBox9–TextBox10 range. A second pass over ListBox1 layers passes
        ' marker geometry to AcozPointText.
        Dim Mt As String
        Dim i1 As Long
        Dim i2 As Long
        Dim Kol As Integer
        Dim i9 As Object
        Dim Mt1 As String
        Dim Z As Double
        Dim tochka As Object

        ' Resetting KolT means each run overwrites allpoints from slot 0.
        KolT = 0

        ModSP = ThisDrawing.ModelSpace
        ModSP = ThisDrawing.ModelSpace

        For Each El In ModSP
            For i2 = 0 To ListBox2.Items.Count - 1

                If ListBox2.Items(i2) <> El.Layer Then
                Else
                    Stroka = El.ObjectName
                    ' CompareMethod.Text makes both searches case-insensitive, so only entities
                    ' whose ObjectName contains "text" in any case reach label 100; all others go
                    ' to ex.
                    If InStrRev(Stroka, "Text", -1, CompareMethod.Text) = 0 Then
                    Else
                        GoTo 100
                    End If

                    If InStrRev(Stroka, "text", -1, CompareMethod.Text) = 0 Then
                        GoTo ex
                    End If

100:                On Error Resume Next

                    El.Update()
                    ' With Resume Next active, a missing TextString or failed conversion leaves
                    ' Err set and is caught by the check after the conversion.
                    Stroka = El.TextString

                    Z = 0
                    ' Only what follows the last semicolon is parsed, e.g. "\A1;12,5" leaves
                    ' "12,5".
                    tochka = InStrRev(Stroka, ";", -1, CompareMethod.Text)
                    If tochka = 0 Then
                        GoTo NNN
                    End If

                    Mt1 = El.TextString
                    Mt1 = Mid(Mt1, tochka + 1)
                    Stroka = ""

                    ' Keeps only ASCII digits (48–57), period (46) and comma (44), so "12,5m"
                    ' becomes "12,5".
                    For i1 = 1 To Len(Mt1)
                        i9 = Asc(Mid(Mt1, i1, 1))
                        If i9 > 47 And i9 < 58 Then Stroka = Stroka + Mid(Mt1, i1, 1)
                        If i9 = 46 Or i9 = 44 Then Stroka = Stroka + Mid(Mt1, i1, 1)

                    Next i1


' Without a semicolon, Stroka is still the whole unfiltered TextString, so any extra characters
' make the later conversion fail.
NNN:                Mt = ""
                    i1 = Len(Stroka)
                    For Kol = 1 To i1
                        If Mid(Stroka, Kol, 1) = "," Then
                            Mt = Mt + "."

                        Else
                            Mt = Mt + Mid(Stroka, Kol, 1)

                        End If

                    Next Kol


                    ' Implicit string-to-Double conversion; a failure sets Err and the entity is
                    ' dropped.
                    Z = Mt

                    If Err.Number <> 0 Then GoTo ex

                    ' Lower bound exclusive, upper inclusive: with 100 and 200, Z = 100 is
                    ' rejected and Z = 200 kept.
                    If Z <= CDbl(TextBox9.Text) Or Z > CDbl(TextBox10.Text) Then GoTo ex
                    xx = El.insertionPoint

                    ' KolT is raised after writing, so the first label lands in slots 0 to 3.

                    allpoints(KolT * 4) = xx(0)
                    allpoints(KolT * 4 + 1) = xx(1)
                    allpoints(KolT * 4 + 2) = Z
                    allpoints(KolT * 4 + 3) = Z
                    KolT = KolT + 1
                End If
ex:
                Err.Clear()
            Next i2


        Next

        ModSP = ThisDrawing.ModelSpace

        ' Second pass, run per ListBox1 layer, collecting marker positions into xx rather than
        ' allpoints.
        For i1 = 0 To ListBox1.Items.Count - 1

            For Each El In ModSP
                On Error Resume Next
                If ListBox1.Items(i1) <> El.Layer Then
                Else
                    ' Circles qualify only when their diameter is at most the TextBox8 value.
                    If El.ObjectName = "AcDbCircle" Then
                        El.Update()
                        If El.Diameter <= CDbl(TextBox8.Text) Then
                            El.Update()
                            xx = El.center
                            GoTo AcozPoint

                        End If

                    ElseIf El.ObjectName = "AcDbEllipse" Then
                        Dim Ras As Double
                        ' Ellipses are compared by their larger radius against the same TextBox8
                        ' value.
                        If El.MajorRadius < El.MinorRadius Then
                            Ras = El.MinorRadius
                        Else
                            Ras = El.MajorRadius
                        End If

                        If Ras <= CDbl(TextBox8.Text) Then
                            El.Update()
                            xx = El.center

                            GoTo AcozPoint
                        End If


                    ElseIf El.ObjectName = "AcDbPoint" Then
                        El.Update()
                        xx = El.Coordinates
                        GoTo AcozPoint

                    ElseIf El.ObjectName = "AcDbBlockReference" Then
                        El.Update()
                        xx = El.insertionPoint
                        GoTo AcozPoint
                    End If

                End If
                GoTo NeTo
AcozPoint:
                ' AcozPointText is called only when reading the position raised no error, and xx
                ' holds that position when it is called.
                If Err.Number = 0 Then
                    AcozPointText()
                End If
NeTo:
                ' Clearing here keeps one failed entity from blocking the Err check for the next.
                Err.Clear()
            Next
        Next i1


    End Sub

End Class
