' Collects ground elevation marks from the drawing and redraws each one as a small circle with a
' text label. Marks are blue, or red when Massivy.met_surf is "red". CommandButton8 lets the user
' pick a sample marker; from its type and Z it sets ComboBox3, TextBox8, the Z bounds in
' TextBox9/TextBox10 and CheckBox7. CheckBox7 in turn decides how CommandButton7 gathers points
' into allpoints: through SavePointsBlockMarker or Text_Marker. CommandButton7 then draws each
' stored point inside the Massivy X/Y window. CommandButton28 erases results by layer, and Load
' fills the bounds and marker list before any button is used.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Collection
Imports ZWCAD
Imports EvnoTec.ZaldeLix
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.Geometry
Partial Public Class frmSurf_ACAD
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Highest point index that the fill routines wrote into allpoints; CommandButton7 overwrites
    ''' it with the number of marks actually drawn.
    ''' </summary>
    Dim KolT As Long
    ''' <summary>
    ''' Flat point store with four slots per point: X at i*4, Y at i*4+1 and Z at i*4+2. With 400001
    ''' slots, the drawing loop's highest index KolT*4+2 stays in range only while KolT is at most
    ''' 99999.
    ''' </summary>
    Dim allpoints(400000) As Double
    Dim Nctr_M As Integer 'Номер точки маркера
    Dim Nctr_T As Integer 'Номер точки в таблице
    ''' <summary>
    ''' Circus and Stron hold only the most recently created circle and text; each new mark replaces
    ''' the reference.
    ''' </summary>
    Dim Circus As ZcadCircle
    Dim Stron As ZcadText
    Dim nP_Str As Integer = 0
    Dim X_st(9999) As Double
    Dim Y_st(9999) As Double
    Dim Z_st(9999) As Double
    Dim inap As Integer = 1

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub CommandButton8_Click(sender As Object, e As EventArgs) Handles CommandButton8.Click
        Dim objj, xxx, rez, attributesBlock, objb, xb
        Dim i As Long
        Dim tipblock, nl, k3 As Integer
        Dim atribut As String
        Dim objText As ZcadText
        objj = ThisDrawing
        xxx = " "
        Try
            ' GetEntity fails when the user cancels or misses, so the Catch turns that into
            ' Nothing and the whole handler does nothing.
            ThisDrawing.Utility.GetEntity(objj, xxx, "Укажите объект, принадлежащий искомому слою")
            objj.Update()
        Catch
            objj = Nothing
        End Try
        If objj Is Nothing Then
        Else
            objj.Update()
            atribut = objj.Layer
            ' Scans for the picked layer; a match jumps past the Add, so each layer name appears
            ' in ListBox1 once.
            For i = 0 To ListBox1.Items.Count - 1 Step 1
                ListBox1.SelectedIndex = i
                If ListBox1.Items(i) = atribut Then GoTo I
            Next
            ListBox1.Items.Add(atribut)
I:
            If objj.ObjectName <> "AcDbBlockReference" Then GoTo M6
            ComboBox3.Text = "Блок"
            Label8.Text = "Имя Блока"
            TextBox8.Text = objj.Name
            objj.Update()
            ' xx is the Z source for the range check at label 5, so the insertion point's third
            ' coordinate is offered to the user as the candidate elevation.
            xx = objj.insertionPoint
            rez = MsgBox("1.Число             " & Str(xx(2)) & vbCrLf & " соответствует указанной Вами на чертеже отметке?", MsgBoxStyle.YesNo, "ИНЖКАД")
            ' Yes means the block's own Z is the elevation, so the attribute scan is skipped.
            If rez = MsgBoxResult.Yes Then GoTo 5
            attributesBlock = objj.GetAttributes
            If Err.Number <> 0 Then GoTo 5
            tipblock = UBound(attributesBlock)
            If tipblock < 0 Then GoTo 5
            Dim ThisControlSpace As ZcadModelSpace = ThisDrawing.ModelSpace
            ' Every block reference with the same name is turned into a mark, with Z taken from
            ' its first attribute text. The first comma becomes a dot and only two characters
            ' after it are kept: "123,456" becomes "123.45". Then Val parses it. Blocks whose
            ' first attribute holds no comma produce no mark.
            For Each objb In ThisControlSpace
                If objb.ObjectName <> "AcDbBlockReference" Then GoTo lll
                If TextBox8.Text <> objb.Name Then GoTo lll
                xb = objb.insertionPoint
                attributesBlock = objb.GetAttributes
                Massivy.Stroka = attributesBlock(0).TextString 'Преобразуем строку 
                nl = Len(Massivy.Stroka)
                For k3 = 1 To nl
                    If Mid$(Massivy.Stroka, k3, 1) = "," Then
                        Massivy.Stroka = Mid$(Massivy.Stroka, 1, k3 - 1) & "." & Mid$(Massivy.Stroka, k3 + 1, 2)
                        Massivy.tw1(0) = xb(0) : Massivy.tw1(1) = xb(1) : Massivy.tw1(2) = Val(Massivy.Stroka)
                        Circus = ThisDrawing.ModelSpace.AddCircle(Massivy.tw1, 0.3) : Circus.color = ZCAD_COLOR.zcBlue
                        If Massivy.met_surf = "red" Then Circus.color = ZCAD_COLOR.zcRed
                        Circus.Lineweight = ZCAD_LWEIGHT.zcLnWt020 : Circus.Update()
                        objText = ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw1, 0.2) : objText.color = ZCAD_COLOR.zcBlue
                        If Massivy.met_surf = "red" Then objText.color = ZCAD_COLOR.zcRed
                        ' Jumping to lll stops the character scan after the first comma, so one
                        ' block yields at most one circle.
                        objb.Update() : GoTo lll
                    End If
                Next
lll:
            Next
            GoTo 5
M6:
            Err.Number = 0
            If objj.ObjectName = "AcDbCircle" Then
                ComboBox3.Text = "Окружность"
                Label8.Text = "Размер"
                TextBox8.Text = objj.Diameter
                objj.Update()
                xx = objj.center
            ElseIf objj.ObjectName = "AcDb3dPolyline" Then
                ComboBox3.Text = "Полилиния"
                Label8.Text = "Размер"
                ' Polyline coordinates start with the first vertex; its third element is replaced
                ' by the entity's Elevation so label 5 sees a usable Z.
                xx = objj.Coordinates
                xx(2) = objj.Elevation
            ElseIf objj.ObjectName = "AcDb2dPolyline" Then
                ComboBox3.Text = "Полилиния"
                Label8.Text = "Размер"
                xx = objj.Coordinates
                xx(2) = objj.Elevation
            ElseIf objj.ObjectName = "AcDbPolyline" Then
                ComboBox3.Text = "Полилиния"
                Label8.Text = "Размер"
                xx = objj.Coordinates
                xx(2) = objj.Elevation
            ElseIf objj.ObjectName = "AcDbEllipse" Then
                ComboBox3.Text = "Элипс"
                Label8.Text = "Размер"
                ' The larger of the two radii is shown, whichever one the ellipse reports as
                ' major.
                If objj.MajorRadius < objj.MinorRadius Then
                    TextBox8.Text = objj.MinorRadius
                Else : TextBox8.Text = objj.MajorRadius
                End If
                objj.Update()
                xx = objj.center
            ElseIf objj.ObjectName = "AcDbPoint" Then
                ComboBox3.Text = "Точка"
                xx = objj.Coordinates
            Else : MsgBox("В базе данных ИНЖКАД указанный  вид маркера не зарегестрирован.", MsgBoxStyle.Information, "ИНЖКАД") : GoTo M30
            End If
            ' Проверяем и, если нужно, скорректируем пределы возможных колебаний  величины Z для данной группы точек, 
            ' введенные на форме Hranivix_marker 
5:
            ' Z above 0.001 means the marker carries its own elevation. A Z below the lower bound
            ' moves that bound 20 below it: Z 150 with bound 160 gives 130. A Z above the upper
            ' bound moves that bound 50 above it. The checked CheckBox7 then routes CommandButton7
            ' to SavePointsBlockMarker.
            If xx(2) > 0.001 Then
                If xx(2) < CDbl(TextBox9.Text) Then
                    MsgBox("Внимание! указанная только что величина отметки превышает нижний диапазон допустимых значений " & vbCrLf & "Нижняя граница автоматически изменена. ", MsgBoxStyle.Information, "ИНЖКАД")
                    TextBox9.Text = xx(2) - 20
                End If
                If xx(2) > CDbl(TextBox10.Text) Then
                    MsgBox("Внимание! указанная только что величина отметки превышает верхний диапазон допустимых значений " & vbCrLf & "Верхняя граница автоматически изменена. ", MsgBoxStyle.Information, "ИНЖКАД")
                    TextBox10.Text = xx(2) + 50
                End If
                CheckBox7.Visible = True : CheckBox7.Checked = True : CommandButton9.Enabled = False
                Label4.Visible = False : TextBox3.Visible = False
            Else : CheckBox7.Visible = False : CheckBox7.Checked = False : CommandButton9.Enabled = True
                Label4.Visible = True : TextBox3.Visible = True
            End If
            Err.Clear()
        End If
M30:
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

    Private Sub frmSurf_ACAD_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim layerName As String
        Dim objX As ZcadLayers
        Dim objY As ZcadLayer
        Dim jj, countlayer As Long

        Button10.Enabled = False
        Nctr_M = 0
        Nctr_T = 0

        'Перекраска выполняемой кнопки в Красны или Черный
        If Massivy.met_surf = "red" Then
            Button13.Text = Button13.Text + " красных отметок "
            Button13.BackColor = System.Drawing.Color.GreenYellow : Button13.ForeColor = System.Drawing.Color.Red
        Else : Button13.Text = Button13.Text + " черных отметок "
            Button13.BackColor = System.Drawing.Color.DarkGray
        End If
        ' A nonzero result leaves the bounds, panel visibility and ComboBox3 items unset.
        If DKLK5.Result <> 0 Then Exit Sub
        ' Str puts a leading space before positive numbers; CDbl in CommandButton8 still parses
        ' these.
        TextBox9.Text = Str(Massivy.Otm_min)
        TextBox10.Text = Str(Massivy.Otm_max)

        ' Only the values 1 and 0 change the panels; any other value keeps the designer's
        ' visibility.
        If Massivy.avtomat = 1 Then GroupBox2.Visible = False
        If Massivy.avtomat = 1 Then Frame15.Visible = True
        If Massivy.avtomat = 1 Then Frame5.Visible = True
        If Massivy.avtomat = 0 Then Frame15.Visible = False
        If Massivy.avtomat = 0 Then Frame5.Visible = False
        If Massivy.avtomat = 0 Then GroupBox2.Visible = True


        'Считываем диски
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        '#############################################################################################
        objX = ThisDrawing.Layers
        countlayer = objX.Count
        For jj = 0 To countlayer - 1 Step 1
            objY = objX.Item(jj)
            layerName = objY.Name
        Next jj
        ComboBox3.Text = "Точка привязки текста"
        ComboBox3.Items.Add("Точка привязки текста")
        ComboBox3.Items.Add("Блок")
        ComboBox3.Items.Add("Окружность")
        ComboBox3.Items.Add("Элипс")
        ComboBox3.Items.Add("Точка")
        Frame4.Enabled = True : Frame15.Enabled = True  ' "Панель ОПИСАНИЕ КАТАЛОГОВ" доступна

    End Sub

    Private Sub CheckBox7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox7.CheckedChanged
        ' Keeps CommandButton9 in the opposite state to CheckBox7, matching what CommandButton8
        ' sets.
        If CheckBox7.Checked = False Then CommandButton9.Enabled = True
        If CheckBox7.Checked = True Then CommandButton9.Enabled = False
    End Sub


    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Clears the size or name left from a previous marker so the new type starts empty.
        TextBox8.Visible = True : TextBox8.Text = ""
    End Sub

    Private Sub CommandButton7_Click(sender As Object, e As EventArgs) Handles CommandButton7.Click

        Dim rez
        Massivy.Sloi_Active(("Извлечённые_отметки"))
        ' The target layer is switched before the empty-marker check, so it changes even when the
        ' method then exits.
        If Massivy.met_surf = "red" Then Massivy.Sloi_Active(("KrasnyeOtmetki")) 'и СЛОЙ с красной точкой обнуляется
        If ComboBox3.Text = "" Then rez = MsgBox("Укажите маркер", MsgBoxStyle.Information, "ИНЖКАД") : Exit Sub
        ' The form is dimmed and the button disabled while points are processed; both are restored
        ' at the end.
        Opacity = 0.4
        CommandButton7.Text = "Идет обработка точек!"
        CommandButton7.Enabled = False
        ' The loop below reads slots 0 to KolT of allpoints: Text_Marker fills 1 to KolT,
        ' SavePointsBlockMarker 0 to KolT - 1. Nothing else in this method fills them.
        If CheckBox7.Checked = True Then
            Call SavePointsBlockMarker()
        Else ' Функция выборки координат из текущей оклт
            Call Text_Marker()
        End If
        ' The layer is made active again after the fill routine, so new circles and texts land on
        ' the extraction layer.
        Massivy.Sloi_Active(("Извлечённые_отметки"))
        If Massivy.met_surf = "red" Then Massivy.Sloi_Active(("KrasnyeOtmetki"))

        Massivy.layerObj.color = ZcColor.zcBlue        'Синий цвет объекта
        Massivy.layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt020 'Толщина объекта ZWCAD.ZCAD_LWEIGHT
        Dim ii_do As Long : ii_do = 0 ' Счетчик точечных отметок
        Dim x
        For i As Long = 0 To KolT Step 1
            ' A zero Z marks an empty or unfilled slot and is skipped. Points outside the Massivy
            ' X/Y window, whose edges are inclusive, are skipped too.
            If allpoints(i * 4 + 2) = 0 Then GoTo 5
            If Massivy.X_minG > allpoints(i * 4) Then GoTo 5
            If Massivy.Y_minG > allpoints(i * 4 + 1) Then GoTo 5
            If Massivy.X_maxG < allpoints(i * 4) Then GoTo 5
            If Massivy.Y_maxG < allpoints(i * 4 + 1) Then GoTo 5
            Massivy.tw1(0) = allpoints(i * 4) : Massivy.tw1(1) = allpoints(i * 4 + 1) : Massivy.tw1(2) = allpoints(i * 4 + 2)
            Circus = ThisDrawing.ModelSpace.AddCircle(Massivy.tw1, 0.3) : Circus.color = ZCAD_COLOR.zcBlue : If Massivy.met_surf = "red" Then Circus.color = ZCAD_COLOR.zcRed  'Синий цвет объекта
            Circus.Lineweight = ZCAD_LWEIGHT.zcLnWt020 'Толщина объекта ZWCAD.ZCAD_LWEIGHT
            Circus.Update()
            ' The "n2" format rounds to two decimals and adds the current culture's group
            ' separators: 1234.567 becomes "1,234.57" under an English culture.
            x = String.Format("{0:n2}", Massivy.tw1(2))
            Stron = ThisDrawing.ModelSpace.AddText(x, Massivy.tw1, 0.5) : Stron.color = ZCAD_COLOR.zcBlue : If Massivy.met_surf = "red" Then Stron.color = ZCAD_COLOR.zcRed     'Синий цвет объекта ' "Текст точек пикетов"
            Stron.Update()
            ii_do = ii_do + 1
5:
        Next i : KolT = ii_do
        MsgBox("Cчитаны oтметки поверхности в количестве " & Str(ii_do) & "  штук" & vbCrLf & "Внимательно проверьте, все ли отметки земли зарегестрированы в ИНЖКАД" & vbCrLf & "При необходимости - выполните действия по считыванию незарегестрированных отметок" & vbCrLf)
        Frame5.Enabled = True : CommandButton7.Enabled = True : CommandButton7.Text = "В Ы П О Л Н И Т Ь"
        ' Clears ListBox1, which CommandButton8 filled with picked layers, so the next session
        ' starts afresh.
        ListBox1.Items.Clear() : ListBox2.Items.Clear() : ListBox2.Enabled = True
        Opacity = 1
    End Sub

    Private Sub CommandButton28_Click(sender As Object, e As EventArgs) Handles CommandButton28.Click
        Dim ent As ZcadObject
        Opacity = 0.5
        CommandButton28.Text = "Идет обработка точек!"
        CommandButton28.Enabled = False
        CommandButton28.Enabled = False
        Dim ThisControlSpace As ZcadModelSpace = ThisDrawing.ModelSpace
        ' Results are removed in two passes, first the "trian" layer and then
        ' "Извлечённые_отметки"; other layers, including KrasnyeOtmetki, are left alone.
        For Each ent In ThisControlSpace
            If CObj(ent).Layer = "trian" Then ent.Delete()
        Next
        For Each ent In ThisControlSpace
            If CObj(ent).Layer = "Извлечённые_отметки" Then ent.Delete()
        Next
        CommandButton28.Text = "Удалить результаты съемки"
        CommandButton28.Enabled = True
        Opacity = 1
    End Sub

End Class
