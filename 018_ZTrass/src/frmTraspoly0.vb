' Routes a designed utility network in the ZWCAD drawing and links it to the node data shared with
' other modules. On load it clears earlier route graphics, reads the network's node file and
' splits the nodes into runs. Its buttons let the user draw or capture the 3-D polyline, redraw
' the runs, assign ground heights and match nearby survey objects from Koord_nad.txt to nodes in a
' grid. Node arrays indexed 1..Nz (KoordX, KoordY, No, NOMKOL, Nse and others) are shared with
' routines outside this form, so click order matters: Button19 matches only against what Button16
' has loaded into M7_m, and Button3 stays disabled until Button15 runs. Option Compare Text makes
' every string comparison here case-insensitive, including layer names and object codes.
Option Compare Text
Imports EvnoTec.ZaldeLix.ApplicationServices
Public Class frmTraspoly0
    Dim cos_f, sin_f As Object, Первая As Long
    Dim radius, a_max, FrmAVTPOIT

    ''' <summary>
    ''' Re-reads the active document on every access, so after the user switches drawings the form
    ''' works on the new one.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
 
    ''' <summary>
    ''' Readies the RazmetkaTrass layer in green and then starts the built-in 3-D polyline command
    ''' so the user can draw the route by hand. It reads node 1, so KoordX and KoordY must already
    ''' be loaded.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.Hide()
        Sloi_Active("RazmetkaTrass")
        Color.SetRGB(0, 255, 0)
        layerObj.TrueColor = Color
        layerObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        tw1(0) = KoordX(1)
        tw1(1) = KoordY(1)
        tw2(0) = tw1(0) + 1
        tw2(1) = tw1(1) + 1
        ' The helper line from node 1 to a point offset by (+1, +1) exists only across the
        ' viewport regeneration and is deleted before the command is sent.
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.TrueColor = Color
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        lineLi.Delete()
        ' The trailing space ends the command name the same way Enter would.
        ThisDrawing.SendCommand("_3dpoly ")

        Me.Show()
    End Sub

    ''' <summary>
    ''' Warns the user to pick the designed network's 3-D polyline, then hands the capture to
    ''' Panel.Скелет with mode 0.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Hide()
        Stroka = " Внимание!" & vbLf & "Вам необходимо указать проектируемую сеть," & vbLf & " обозначенную 3-D полилинией и программа " & vbLf & "автоматически считает и запишет в базу координаты узлов, "
        MsgBox(Stroka, 16, "Инжкад")
        ' Networks whose name starts with W are captured on their own layer rather than the
        ' current one.
        If Mid(Names,1,1)="W" Then Sloi_Active("Слаботочная канализация")
        '--------------- 
        Panel.Скелет(0)
        Me.Show()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Hide()
        ' The form is not shown again after the modal dialog closes, so it stays hidden.
        EvnoTec.ZaldeLix.ApplicationServices.Application.ShowModalDialog(Common5.frmPoit_x)
    End Sub

    Private Sub frmTraspoly_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim i2, RAZMER As Integer
        ' GetSetting returns an empty string when a key is missing, so DirR can be empty and later
        ' file lookups become relative paths.
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' Button3 stays disabled until Button15 has assigned node heights.
        Button3.Enabled = False
        SelObj = ThisDrawing.ModelSpace.Count
        RisSuchSet()
        '-------Cчитывание базовой поверхности
        Load_Surface()

        ' Clears the drawing for a fresh route by removing everything on tr_Trass and every 3-D
        ' polyline on any layer.
        For Each ob As ZWCAD.ZcadObject In ThisDrawing.ModelSpace
            If ob.Layer = "tr_Trass" Then
                ob.Delete()
            Else
                If ob.ObjectName = "AcDb3dPolyline" Then
                    ob.Delete()
                End If
            End If
        Next
        Sloi_Active("tr_Trass")

        ' These tests run in sequence and each later match overwrites the colour, so a K2 network
        ' ends up magenta, not red.
        If Mid(Names, 1, 1) = "B" Then layerObj.color = ZWCAD.ZcColor.zcBlue
        If Mid(Names, 1, 1) = "K" Then layerObj.color = ZWCAD.ZcColor.zcRed
        If Mid(names, 1, 2) = "K2" Then layerObj.color = ZWCAD.ZcColor.zcMagenta
        If Mid(Names, 1, 1) = "T" Then layerObj.color = ZWCAD.ZcColor.zcGreen
        If Mid(Names, 1, 1) = "G" Then layerObj.color = ZWCAD.ZcColor.zcYellow
        If Mid(names, 1, 1) = "W" Then layerObj.color = ZWCAD.ZcColor.zcMagenta

        Label1.Text = Names
        ' With no .fl1 file for this network, node reading and splitting are skipped and only the
        ' window is resized.
        If Dir(DirR & Names & ".fl1", 0) <> "" Then
            read12()   '-------считывание per-файла
            CleanFl1_nz()
        Else
            GoTo Mee
        End If
        ЦВЕТ(Names)
        ' Fewer than three nodes skips both node deletion and splitting.
        If Nz < 3 Then GoTo met17
        ' Nodes whose No value is 3000 or more are removed one by one through Удаление_точки, with
        ' nac passing the node index. The loop bound Nz is fixed when the loop starts.
        For i = 1 To Nz
            If No(i) >= 3000 Then nac = i : Удаление_точки()
        Next

        nac = 0
        Color_GEN.SetRGB(0, 255, 0)
        ' Splits the node list into runs. A node whose distance dl from its (KoordXc, KoordYc)
        ' pair is 0.1 or less closes the run at the node before it, and the last node always
        ' closes the final run. Example: with Nz = 6 and only dl(4) ≤ 0.1, the runs are nodes 1..3
        ' and 4..6.
        For i = 2 To Nz

            dl(i) = Math.Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2)
            If i = Nz Then GoTo klo_77
            If dl(i) > 0.1 Then GoTo klo_7
klo_77:
            i2 = i - 1
            If i = Nz Then i2 = Nz
            ' Last index of a flat x,y,z array for nodes nac+1..i2. Example: nac = 0 and i2 = 3
            ' give RAZMER = 8, which is nine slots; node j lands at (j - nac - 1) * 3.
            RAZMER = i2 * 3 - 1 - nac * 3
            Dim tGr(RAZMER) As Double

            For j = nac + 1 To i2
                tGr(j * 3 - 3 - nac * 3) = KoordX(j)
                tGr(j * 3 - 2 - nac * 3) = KoordY(j)
                tGr(j * 3 - 1 - nac * 3) = 0
                tw5(0) = KoordX(j) : tw5(1) = KoordY(j)
            Next
            nac = i2
klo_7:
        Next
' Both jump targets end at the compact 410×140 window, which hides the correction grid.
met17:
Mee:
        Me.ClientSize = New System.Drawing.Size(410, 140)
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        SelObj = ThisDrawing.ModelSpace.Count
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Closes the form after removing the layout layer and this network's _Trass layer.
        For Each ob As ZWCAD.ZcadObject In ThisDrawing.ModelSpace
            If ob.Layer = "RazmetkaTrass" Or ob.Layer = Names & "_Trass" Then ob.Delete()
        Next
        Me.Close()
        Me.Finalize()

    End Sub

    ''' <summary>
    ''' Resets the network completely. It deletes its graphics, sets Nz to 0, rebuilds the
    ''' plan-sheet names and writes the empty state back through запись.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Me.Hide()

        For Each ob As ZWCAD.ZcadObject In ThisDrawing.ModelSpace
            If ob.Layer = "RazmetkaTrass" Then
                ob.Delete()
            Else
                If ob.Layer = Names Then
                    ob.Delete()
                Else
                    If ob.Layer = "tr_Trass" Then ob.Delete()
                End If
            End If
        Next
        Nz = 0
        CleanFl1_nz()
        RisSuchSet()
        N_Ych = 0
        ' Short network code: the first two characters, or three when the fourth is an underscore.
        ' For example, "K12_a" gives "K12" and "K1_x" gives "K1".
        Name_Plan_cet = Mid(Names, 1, 2)
        If Mid(Names, 4, 1) = "_" Then Name_Plan_cet = Mid(Names, 1, 3)
        Чистка_PlanCeti()

        Dim Name_Plan_cet1 As String
        ' Keeps the bare code, because the prefix lines below can change Name_Plan_cet more than
        ' once.
        Name_Plan_cet1 = Name_Plan_cet
        Чтение_OGraw()
        '------------------------- Задание фоновой сети
        If Mid(Names, 1, 2) = "K1" Then Name_Plan_cet = "_ПР_Канализация_бытовая" & Name_Plan_cet
        ' "K12" and "K13" also match the "K1" test above, so these lines overwrite that result.
        ' They build from the saved bare code so the prefixes are not stacked.
        If Mid(Names, 1, 3) = "K12" Then Name_Plan_cet = "_ПР_Канализация_ОС" & Name_Plan_cet1
        If Mid(Names, 1, 3) = "K13" Then Name_Plan_cet = "_ПР_ Канализация_дренаж" & Name_Plan_cet1
        If Mid(Names, 1, 2) = "K2" Then Name_Plan_cet = "_ПР_ Канализация_ливневая" & Name_Plan_cet
        '----------------------------- 'Name_Plan_cet_vun - рабочий лист
        If Mid(Names, 1, 2) = "B1" Then Name_Plan_cet = "_ПР_ Водопровод" & Name_Plan_cet
        If Mid(Names, 1, 2) = "B2" Then Name_Plan_cet = "_ПР_ Водопровод_Н" & Name_Plan_cet
        If Mid(Names, 1, 2) = "G1" Then Name_Plan_cet = "_ПР_ Газопровод_НД" & Name_Plan_cet
        If Mid(Names, 1, 2) = "G2" Then Name_Plan_cet = "_ПР_ Газопровод_СД" & Name_Plan_cet
        If Mid(Names, 1, 2) = "G3" Then Name_Plan_cet = "_ПР_ Газопровод_ВД1" & Name_Plan_cet
        If Mid(Names, 1, 2) = "G4" Then Name_Plan_cet = "_ПР_ Газопровод_ВД2" & Name_Plan_cet
        If Mid(Names, 1, 1) = "T" Then Name_Plan_cet = "_ПР_ Теплосеть" & Name_Plan_cet

        ' The working-sheet names add a "_V" suffix and a space before the code, which the
        ' plan-sheet names do not.
        If Mid(Names, 1, 2) = "K1" Then Name_Plan_cet_vun = "_ПР_Канализация_бытовая_V " & Name_Plan_cet1
        If Mid(Names, 1, 3) = "K12" Then Name_Plan_cet_vun = "_ПР_Канализация_ОС_V " & Name_Plan_cet1
        If Mid(Names, 1, 3) = "K13" Then Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_V " & Name_Plan_cet1
        If Mid(Names, 1, 2) = "K2" Then Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_V " & Name_Plan_cet1

        If Mid(Names, 1, 2) = "B1" Then Name_Plan_cet_vun = "_ПР_ Водопровод_V " & Name_Plan_cet1
        If Mid(Names, 1, 2) = "B2" Then Name_Plan_cet_vun = "_ПР_ Водопровод_Н_V " & Name_Plan_cet1
        If Mid(Names, 1, 2) = "G1" Then Name_Plan_cet_vun = "_ПР_ Газопровод_НД_V " & Name_Plan_cet1
        If Mid(Names, 1, 2) = "G2" Then Name_Plan_cet_vun = "_ПР_ Газопровод_СД_V " & Name_Plan_cet1
        If Mid(Names, 1, 2) = "G3" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_V " & Name_Plan_cet1
        If Mid(Names, 1, 2) = "G4" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_V " & Name_Plan_cet1
        If Mid(Names, 1, 1) = "T" Then Name_Plan_cet_vun = "_ПР_ Теплосеть_V " & Name_Plan_cet1
        '-----------
        Чистка_PlanCeti()
        запись()
        Me.Show()
        ' Disabled after one reset, so repeating it needs a new instance of the form.
        Button9.Enabled = False


    End Sub

    ''' <summary>
    ''' Redraws the runs from the .fl1 file as separate 3-D polylines, using the same split rule as
    ''' on load. Every vertex gets z = 0, so the polylines lie flat. With fewer than two nodes
    ''' nothing is drawn.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim i2 As Integer
        Me.Hide()
        If Dir(DirR & Names & ".fl1", 0) <> "" Then
            read12()   '-------считывание per-файла
            CleanFl1_nz()
        Else
            GoTo Mee
        End If
        ЦВЕТ(Names)
        nac = 0
        For i = 2 To Nz

            dl(i) = Math.Sqrt((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2)

            If i = Nz Then GoTo klo_77
            If dl(i) > 0.1 Then GoTo klo_7
klo_77:
            i2 = i - 1
            If i = Nz Then i2 = Nz
            ' Each run gets its own array, sized three slots per node from nac+1 to i2.
            Dim tGr(i2 * 3 - 1 - nac * 3) As Double
            For j = nac + 1 To i2
                tGr(j * 3 - 3 - nac * 3) = KoordX(j)
                tGr(j * 3 - 2 - nac * 3) = KoordY(j)
                tGr(j * 3 - 1 - nac * 3) = 0
            Next
            Dim Pol3dObj As ZWCAD.Zcad3DPolyline


            Pol3dObj = ThisDrawing.ModelSpace.Add3DPoly(tGr)

            Pol3dObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060

            Pol3dObj.TrueColor = Color
            nac = i2
klo_7:
        Next

Mee:
        Me.Show()
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click

        RisSuchSet()

    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Stroka = " Внимание!" & vbLf & "Вам необходимо указать проектируемую сеть," & vbLf & " обозначенную 3-D полилинией и программа " & vbLf & "автоматически считает и запишет в базу координаты узлов, "
        MsgBox(Stroka, 16, "Инжкад")
        ' Same prompt as Button2, but it passes mode 1 and leaves the form visible.
        Panel.Скелет(1)

    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs)       '-------- Корректировка трассы 

        SaveSetting("ZaldaTra", "Startup", "TabBas", "OGRAW")
        ' Window style 2 starts the external program minimized with focus. The TabBas setting is
        ' written first so the program can read it.
        Shell(Disk & "\san\prof\basa.exe", 2)

    End Sub

    Private Sub Button13_Click_1(sender As Object, e As EventArgs) Handles Button13.Click
       
        ' The route-direction form is opened modeless, and this form stays hidden.
        frmNapr = new frmNapr0
        Me.Hide()
        frmNapr.Show()

    End Sub

    ''' <summary>
    ''' Same capture flow as Button2. The per-node distance in rast is recomputed and overwritten on
    ''' each pass.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs)    

        Me.Hide()

        Stroka = " Внимание!" & vbLf & "Вам необходимо указать проектируемую сеть," & vbLf & " обозначенную 3-D полилинией и программа " & vbLf & "автоматически считает и запишет в базу координаты узлов, "
        MsgBox(Stroka, 16, "Инжкад")
        If Mid(Names, 1, 1) = "W" Then Sloi_Active("Слаботочная канализация")
        '--------------- 
        Panel.Скелет(0)
        Dim rast As Object
        For i = 1 To Nz
            rast = ((KoordX(i) - KoordXc(i)) ^ 2 + (KoordY(i) - KoordYc(i)) ^ 2) ^ 0.5

        Next
        Me.Show()
    End Sub

    Private Sub Button15_Click_1(sender As Object, e As EventArgs) Handles Button15.Click

        Sloi_Active("tr_Trass") : layerObj.color = ZWCAD.ZcColor.zcMagenta
        Me.Hide()

        '---------------- Задание высоты 
        For i = 1 To Nz
            ' Only nodes whose height HAT is below 0.1 are filled from Klient_Land_Serv, so
            ' heights already set are kept.
            If HAT(i) < 0.1 Then Klient_Land_Serv(5558, KoordX(i), KoordY(i), HAT(i), h(i))
        Next

        ' Resets Nse for indexes 0..999 only. Nodes above 999 keep their earlier values.
        For i = 0 To 999
            Nse(i) = 1
        Next
        ' With heights assigned, the point dialog behind Button3 becomes available.
        Button3.Enabled = True
        Me.Show()
    End Sub

    ''' <summary>
    ''' Opens correction mode. It enlarges the form to show the grid, marks every node in the
    ''' drawing, and then matches survey objects from M7_m to nodes within the radius typed in
    ''' TextBox8.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Dim Id, L
        '------------------------------- Корректировка
        Button18.Enabled = True : Button18.BackColor = Drawing.Color.Lime 
        Me.ClientSize = new System.Drawing.Size (410,500)
        Чтение_OGraw()  '17.02.2021
        Dim iHet, No_T As Integer
        iHet = 0 : No_T = -1
        '-------------------------------
        For i = 1 To Nz
            '--------- Ввод точек выделения в Zcad
            tw1(0) = KoordX(i) : tw1(1) = KoordY(i) : Cir = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4) : Cir.TrueColor = Color
            ' Each label sits 2 units from its node at an angle of 3° times the node number, so
            ' neighbouring labels fan out. For example, node 30 is labelled straight above.
            tw2(0) = tw1(0) + 2 * Math.Cos((i * 3) / 180 * Math.PI)
            tw2(1) = tw1(1) + 2 * Math.Sin((i * 3) / 180 * Math.PI)
            QTEXT = ThisDrawing.ModelSpace.AddText(Str(i), tw2, 2) : QTEXT.TrueColor = Color
            QTEXT.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030

            Dim strHatch As String
            Dim Cod As Long
            strHatch = "solid"
            Dim Hatch As ZWCAD.ZcadHatch
            ' The solid fill uses a second circle of the same radius as its outer boundary.
            Hatch = ThisDrawing.ModelSpace.AddHatch(Cod, strHatch, True)
            Dim Outer(0) As ZWCAD.ZcadEntity
            Outer(0) = ThisDrawing.ModelSpace.AddCircle(tw1, 0.4)
            Hatch.AppendOuterLoop(Outer)

            Color_GEN.SetRGB(255, 0, 0)
            Hatch.TrueColor = Color

        Next
        ' Every node starts with No = 2001. This stays below the 3000 limit that deletes nodes on
        ' load, until a matched object replaces it.
        For i2 = 1 To Nz
            No(i2) = 2001
            For i = 0 To N_M7_m
                Id = M7_m(i, 0)
                L = ((M7_m(i, 1) - KoordX(i2)) ^ 2 + (M7_m(i, 2) - KoordY(i2)) ^ 2) ^ 0.5
                ' Val returns 0 for non-numeric text, and then only objects exactly on a node
                ' match.
                If L > Val(TextBox8.Text) Then GoTo noi2
                ' A code starting with S sets the node's Nse from its second character. For
                ' example, "S3" gives Nse = 3.
                If Mid(CStr(Id), 1, 1) = "S" Then Nse(i2) = CInt(Mid(M7_m(i, 0), 2, 1)) : GoTo noi2

                ' Ground, road and network-condition codes set IG, IDOR and ICTEC and add no grid
                ' row.
                If Id = "Г_Сух" Then IG(i2) = 1 : GoTo noi2
                If Id = "Г_Мок" Then IG(i2) = 2 : GoTo noi2

                If Id = "Д_Газ" Then IDOR(i2) = 1 : GoTo noi2
                If Id = "Д_Лег" Then IDOR(i2) = 2 : GoTo noi2
                If Id = "Д_Тяжг" Then IDOR(i2) = 3 : GoTo noi2

                If Id = "У_Норм" Then ICTEC(i2) = 1 : GoTo noi2
                If Id = "У_Стес" Then ICTEC(i2) = 2 : GoTo noi2

                DataGridView1.Rows.Add()
                No_T = No_T + 1
                DataGridView1.Rows(No_T).Cells(0).Value = i2
                DataGridView1.Rows(No_T).Cells(1).Value = M7_m(i, 0)
                DataGridView1.Rows(No_T).Cells(2).Value = "Принято"
                ' Value proposed for No: 10 plus columns 3 and 4 of the record. For example, 1.2
                ' and 0.8 give 12. The columns hold text read from the file, so the sum depends on
                ' late-bound numeric conversion.
                DataGridView1.Rows(No_T).Cells(3).Value = 10 + M7_m(i, 3) + M7_m(i, 4)
                DataGridView1.Rows(No_T).Cells(4).Value = M7_m(i, 5)
                NOMKOL(i2) = M7_m(i, 0)
                No(i2) = DataGridView1.Rows(No_T).Cells(3).Value
                If No_T = 0 Then GoTo noi2
                ' When one node has several candidate objects, only the newest row stays marked
                ' "Принято". The user can choose another row in the grid.
                If DataGridView1.Rows(No_T - 1).Cells(0).Value = i2 Then DataGridView1.Rows(No_T - 1).Cells(2).Value = " "


noi2:
            Next
        Next

        запись()
    End Sub

    ''' <summary>
    ''' Loads survey objects into M7_m. The first line holds the last record index N, followed by
    ''' N+1 records of six lines each: code, x, y, two numbers that are added together, and a value
    ''' shown in the grid.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        If Dir(DirR & "Koord_nad.txt", 0) = "" Then
            Exit Sub

        End If
        FileOpen(1, DirR & "Koord_nad.txt", OpenMode.Input)
        Dim i As Integer

        On Error GoTo 3
        N_M7_m = Int(Val(LineInput(1)))
        For i = 0 To N_M7_m
            For j = 0 To 5
                M7_m(i, j) = LineInput(1)
            Next
        Next


3:
        ' A read error, such as the file ending early, keeps only the complete records before the
        ' failing one. An error on record 0 leaves N_M7_m at -1, and more than 3000 records stop
        ' at index 2999.
        If Err.Number <> 0 Then N_M7_m = i - 1
        FileClose(1)
8888:
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        Common5.frmVidISH = new frmVidISH0()
        frmVidISH.Show()
         
    End Sub

    ''' <summary>
    ''' Accepts the clicked candidate for its node. It clears the mark from every row of the same
    ''' node, copies the row's value and code into No and NOMKOL, and marks the row.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Dim i As Integer = e.RowIndex, i2, j1
        If i < 0 Then Exit Sub
        ' Stops before the last row, which is taken to be the grid's empty new-entry row.
        i2 = DataGridView1.Rows.Count - 2
        j1 = DataGridView1.Rows(i).Cells(0).Value
        For i3 = 0 To i2
            If j1 = DataGridView1.Rows(i3).Cells(0).Value Then DataGridView1.Rows(i3).Cells(2).Value = " "
        Next

        No(j1) = DataGridView1.Rows(i).Cells(3).Value
        NOMKOL(j1) = DataGridView1.Rows(i).Cells(1).Value
        DataGridView1.Rows(i).Cells(2).Value = "Принято"
    End Sub


    ''' <summary>
    ''' Behaves the same as a single click.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick

        Dim i As Integer = e.RowIndex, i2, j1
        If i < 0 Then Exit Sub
        i2 = DataGridView1.Rows.Count - 2
        j1 = DataGridView1.Rows(i).Cells(0).Value
        For i3 = 0 To i2
            If j1 = DataGridView1.Rows(i3).Cells(0).Value Then DataGridView1.Rows(i3).Cells(2).Value = " "
        Next

        No(j1) = DataGridView1.Rows(i).Cells(3).Value
        NOMKOL(j1) = DataGridView1.Rows(i).Cells(1).Value
        DataGridView1.Rows(i).Cells(2).Value = "Принято"

    End Sub

    ''' <summary>
    ''' Survey records from Koord_nad.txt, holding up to 3000 records with six columns each, as
    ''' listed in Button16.
    ''' </summary>
    Private M7_m(2999, 5) As Object
    ''' <summary>
    ''' Highest loaded record index. It is -1 when the file fails on its first record.
    ''' </summary>
    Private N_M7_m As Integer
    Dim M9_m(99, 8) As Object, N_M9_m As Integer
    Private Последняя As Long
    Private Stron As ZWCAD.ZcadText
    Private Nom_poz As Integer
    Private Knop As Integer = 0
    Private ModSP As ZWCAD.ZcadModelSpace
End Class
