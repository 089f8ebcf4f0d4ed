' Turns numeric text labels into elevation points and snaps each point onto nearby marker
' geometry. CommandButton9 adds a picked object's layer to ListBox2, the label source. Text_Marker
' first fills the shared allpoints array with one four-slot record per label, counted in KolT, and
' only then scans the ListBox1 layers for markers. Each marker's position is left in the shared xx
' and handed to AcozPointText, so the label pass must finish before any AcozPointText call.
Imports EvnoTec.ZaldeLix.Geometry
Imports ZWDBX = EvnoTec.ZaldeLix.DatabaseServices
Imports ZWEDIT = EvnoTec.ZaldeLix.EditorInput
Partial Public Class frmSurf_ACAD
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Val reads a leading number and gives 0 for text that does not start with one, so Otm_min and
    ''' Otm_max become 0 for such text.
    ''' </summary>
    Private Sub CommandButton34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton34.Click
        Me.Hide()
        frGeoPod = New frmGeoPodocnov
        frGeoPod.Show()
        frGeoPod.StartPosition = FormStartPosition.WindowsDefaultBounds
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
    ''' A layer already in ListBox2 is not added twice; a cancelled pick jumps straight to L1 and
    ''' only reshows the form.
    ''' </summary>
    Private Sub CommandButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton9.Click
        Frm.Hide()
        On Error GoTo L1 'Обходим ошибку если ничего не выбрали
        'запрашиваем объект
        Dim ent As Object = ThisDrawing
        Dim pt As Object = " "
        ThisDrawing.Utility.GetEntity(ent, pt, "Укажите объект, принадлежащий искомому слою")
        ent.Update()
        If ent Is Nothing Then GoTo L1
        If IsNothing(ent) = False Then 'при отмене выбора единичного объекта кнопкой Esc объект не распознается
            St_Text = ent.ObjectName
            ent.Update()
            Dim lay As String
            lay = ent.Layer
            Dim i As Long
            For i = 0 To ListBox2.Items.Count - 1
                If ListBox2.Items(i) = lay Then GoTo L1
            Next
            ListBox2.Items.Add(lay)
        End If
L1:
        If ListBox1.Items.Count = 0 Then ComboBox3.Text = "Точка привязки текста"
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

    ''' <summary>
    ''' Setting KolT to 0 rebuilds the label table from scratch on each run.
    ''' </summary>
    Public Sub Text_Marker()
        KolT = 0

        Dim _ge, Nomber
        Dim ss As Double
        Dim SSText As String
        Dim i As Long

        '1-е пройти по всем объектам и заполнить массив точек

        For Each ent In ThisDrawing.ModelSpace
            For i = 0 To ListBox2.Items.Count - 1
                If ListBox2.Items(i) <> ent.Layer Then GoTo 1
                Stroka = ent.ObjectName
                ' Only objects whose type name contains "text" in any case are read as labels.
                If InStrRev(Stroka, "Text", -1, CompareMethod.Text) = 0 Then
                    If InStrRev(Stroka, "text", -1, CompareMethod.Text) = 0 Then GoTo 1
                End If
100:            On Error Resume Next
                ent.Update()
                Stroka = ent.TextString

                '==Поиск всех чисел в строке с учетом разделителей точка запятая и позиционирование между ';'==

                ss = 0

                ' For text with a ';', only the part after the last ';' is kept, and every
                ' character other than digits, '.' and ',' is dropped; "\A1;12,35" gives "12,35".
                ' Text without ';' is kept whole.
                _ge = InStrRev(Stroka, ";", -1, CompareMethod.Text)
                If _ge <> 0 Then
                    SSText = ent.TextString
                    'Обрезка строки до ';'
                    SSText = Mid(SSText, _ge + 1)

                    Stroka = ""
                    For j As Long = 1 To Len(SSText)
                        Nomber = Asc(Mid(SSText, j, 1))
                        If Nomber > 47 And Nomber < 58 Then Stroka = Stroka + Mid(SSText, j, 1)
                        If Nomber = 46 Or Nomber = 44 Then Stroka = Stroka + Mid(SSText, j, 1)
                    Next
                End If
                '==========================================




                Dim tx As String
                ' Commas become dots, so "12,35" turns into "12.35" and then 12.35 in ss.
                tx = ""
                For f2 = 1 To Len(Stroka)
                    If Mid(Stroka, f2, 1) = "," Then
                        tx = tx + "."
                    Else
                        tx = tx + Mid(Stroka, f2, 1)
                    End If
                Next

                ' Assigning the string to the Double converts it; under On Error Resume Next a
                ' text that cannot convert leaves Err set, and the next line skips the entity.
                ss = tx
                If Err.Number <> 0 Then GoTo 1
                ' Keeps TextBox9 < ss <= TextBox10; with 100 and 200, a label of 100 is skipped
                ' and 200 is kept.
                If ss <= CDbl(TextBox9.Text) Or ss > CDbl(TextBox10.Text) Then GoTo 1
                xx = ent.insertionPoint
                ' KolT is raised before writing, so record n fills allpoints(4n) to
                ' allpoints(4n+3) with x, y, the value and a second copy of the value that
                ' AcozPointText may change; slots 0 to 3 stay unused.
                KolT = KolT + 1
                allpoints(KolT * 4) = xx(0)
                allpoints(KolT * 4 + 1) = xx(1)

                'Начальная отметка в массиве
                allpoints(KolT * 4 + 2) = ss

                'Переменная для найденных маркеров при сглаживании
                allpoints(KolT * 4 + 3) = ss

1:              Err.Clear()
            Next


        Next

        '2-е Пройти по всем объектам и найти местоположение точек начала кривой
        'Ответ на вопрос "Если нет "начала кривой", то найдем ближайшую к подсказке
        '"Точка привязки текста" точку в заданном диапазоне и примем ее за "начальную"

        For i = 0 To ListBox1.Items.Count - 1
            For Each ent In ThisDrawing.ModelSpace
                On Error Resume Next
                If ListBox1.Items(i) <> ent.Layer Then GoTo 3
                If ent.ObjectName = "AcDbCircle" Then
                    ent.Update()
                    ' TextBox8 limits the circle diameter, but for ellipses it limits the larger
                    ' of the two radii.
                    If ent.Diameter <= CDbl(TextBox8.Text) Then
                        ent.Update()
                        xx = ent.center
                        GoTo 2
                    End If
                ElseIf ent.ObjectName = "AcDbEllipse" Then
                    Dim rrr As Double
                    If ent.MajorRadius < ent.MinorRadius Then
                        rrr = ent.MinorRadius
                    Else
                        rrr = ent.MajorRadius
                    End If
                    If rrr <= CDbl(TextBox8.Text) Then
                        ent.Update()
                        xx = ent.center
                        GoTo 2
                    End If
                ElseIf ent.ObjectName = "AcDbPoint" Then
                    ent.Update()
                    xx = ent.Coordinates
                    GoTo 2
                ElseIf ent.ObjectName = "AcDbBlockReference" Then
                    ent.Update()
                    xx = ent.insertionPoint
                    GoTo 2
                End If

                GoTo 3 'При неудовлетворение условия делаем пропуск условного блока
2:
                ' Only a marker read without error is passed on, through xx.
                If Err.Number = 0 Then
                    AcozPointText()
                End If

3:
                Err.Clear()
            Next ent
        Next
    End Sub




    ''' <summary>
    ''' Snaps the label record nearest to xx onto it when their distance is below TextBox3.
    ''' </summary>
    Public Sub AcozPointText()
        Dim i2, o, nn, pp, pp2
        o = 0
        pp2 = 999999.0
        For i2 = 1 To KolT

            ' Squared distances are compared. The start value 999999 means a record farther than
            ' about 1000 units is never taken as nearest.
            pp = (xx(0) - allpoints(i2 * 4)) ^ 2 + (xx(1) - allpoints(i2 * 4 + 1)) ^ 2

            If pp2 > pp Then
                pp2 = pp
                o = i2

            End If
        Next

        ' For dx 3 and dy 4, pp is 25 and the root is 5, so the record snaps only if TextBox3
        ' exceeds 5.
        pp2 = Math.Sqrt(pp2)
        If pp2 < CDbl(TextBox3.Text) Then
            allpoints(o * 4) = xx(0) : allpoints(o * 4 + 1) = xx(1)
            ' A snapped record's slot 3 is reset to its own value.
            allpoints(o * 4 + 3) = allpoints(o * 4 + 2)
        End If
        ' With CheckBox1 set, the next nearest record, skipping nn, is snapped too, and the two
        ' records are levelled.
        If Me.CheckBox1.Checked = False Then Exit Sub


        nn = o

        '- 1-е найдем удаленность от заданной точки
        '- 2-е интерполяция от начальной точки к заданной по высоте

        pp2 = 999999.0

        For i2 = 1 To KolT

            If nn = i2 Then GoTo 1

            pp = (xx(0) - allpoints(i2 * 4)) ^ 2 + (xx(1) - allpoints(i2 * 4 + 1)) ^ 2

            If pp2 > pp Then
                pp2 = pp
                o = i2

            End If

1:      Next
        pp2 = Math.Sqrt(pp2)
        If pp2 < CDbl(TextBox3.Text) Then
            allpoints(o * 4) = xx(0) : allpoints(o * 4 + 1) = xx(1)
            allpoints(o * 4 + 3) = allpoints(o * 4 + 2)
            ' Both records take the value pair of the one with the larger slot 3, so labels at 120
            ' and 125 both end at 125.
            If allpoints(nn * 4 + 3) > allpoints(o * 4 + 3) Then
                allpoints(o * 4 + 2) = allpoints(nn * 4 + 2)
                allpoints(o * 4 + 3) = allpoints(nn * 4 + 3)
            Else
                allpoints(nn * 4 + 2) = allpoints(o * 4 + 2)
                allpoints(nn * 4 + 3) = allpoints(o * 4 + 3)
            End If

        End If


    End Sub



End Class
