' Registers AutoCAD commands that read project paths from stored settings, open the program's
' forms, and drive drawing and file steps for utility network plans. Most commands first load
' Disk, DirR and Names, either from the "ZaldaTra"/"Startup" settings or through Nastr.Nastroyka.
' The file paths they build are those values joined together. ВВод_Сеч fills shared section and
' pipe arrays from per-network files, and Trass, Trass11, PlanCeti and CBOD_PLANCETI call it
' before opening their forms. Form instances and drawing state live in fields and module-level
' variables that other code shares, so each command leaves them set for whatever runs next.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Data.OleDb
Imports System.Windows.Forms

'---------------------------------------------------
Public Class ClassTrass
    ' frmPoit_x, frmLinex and frmTraspol are the global modules' fields, which the forms read.
    Public FrmAVTPOIT, Bassen0, Bassen, F_kanal, frmSechbb0, frmSechbb, frmLinex0, frmPoit_x0, _
    frmAKCON0, frmAKCON, frmTraspoly0
    ''' <summary>
    ''' Gives the COM AcadDocument of whichever document is active at the moment of the call, so
    ''' code can use ModelSpace, Save, SaveAs and SendCommand on it.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.GetAcadDocument
        End Get
    End Property

    <CommandMethod("AKCON")> _
    Public Sub AKCON()
        '*****************************************************
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")
        ' The form field has no declared type, so it is Object and the lowercase show call is
        ' resolved late, at run time.
        frmAKCON0 = New frmAKCON
        frmAKCON0.show()
    End Sub

    <CommandMethod("Rain_Ris_Bas")> _
    Public Sub Rain_Ris_Bas()
        Bassen0 = New Bassen
        Bassen0.Show()
    End Sub

    <CommandMethod("RaZ_Bas")> _
    Public Sub RaZ_Bas()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")


        ' Show is modeless, so the two saves below run immediately rather than after the form is
        ' closed.
        frmS_ct0 = New frmS_ct
        frmS_ct0.show()
        ThisDrawing.Save()

        ' DirR is used as a prefix with nothing added between, so it must already end with a path
        ' separator for the drawing to land inside that folder.
        ThisDrawing.SaveAs(Nastr.DirR & "Створы")
    End Sub

    <CommandMethod("sech_t")> _
    Public Sub sech_t()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")

        F_kanal = New frmKanal
        F_kanal.show()
    End Sub

    <CommandMethod("Rain_Ris_Kol")> _
    Public Sub Rain_Ris_Kol()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")
        ' Makes "Kollektor" the active layer, then gives that layer a red true color and a 0.20 mm
        ' lineweight.
        Sloi_Active("Kollektor")
        Color.SetRGB(255, 0, 0)
        layerObj.TrueColor = Color
        layerObj.Lineweight = ACAD_LWEIGHT.acLnWt020
        ' Draws a short line from the first node (KoordX(1), KoordY(1)) to a point offset by 1 in
        ' X and Y. The line is colored and the viewport regenerated, and then the line is deleted,
        ' so nothing of it stays in the drawing.
        tw1(0) = KoordX(1)
        tw1(1) = KoordY(1)

        tw2(0) = tw1(0) + 1
        tw2(1) = tw1(1) + 1
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.TrueColor = Color

        ThisDrawing.Regen(AcRegenType.acActiveViewport)

        lineLi.Delete()

        ' Starts the interactive 3D polyline command, with the trailing space acting as Enter.
        ThisDrawing.SendCommand("_3dpoly ")

        ThisDrawing.Save()
    End Sub

    <CommandMethod("Rain_Otm_Kol")> _
    Public Sub Rain_Otm_Kol()
        Dim k, i As Integer
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")
        Stroka = " Внимание!" & vbLf & "Вам необходимо указать участок коллектора," & vbLf & _
        " обозначенную 3-D полилинией и программа " & vbLf & "автоматически считает и запишет в базу координаты узлов и длины участков, "
        MsgBox(Stroka, 16, "Инжкад")

        server.Load_Surface()
        Call Скелет(0)
        ' Normalises each of the Nz nodes: No values below 1000 become 1010 and Nse values below 1
        ' become 1.
        For k = 1 To Nz
            If No(k) < 1000 Then
                No(k) = 1010
            End If
            If Nse(k) < 1 Then
                Nse(k) = 1
            End If
        Next k

        Dim m As Integer
        m = 0
        ' Numbers the nodes so that coincident points share one number. A node within 0.1 (sum of
        ' X and Y differences) of any earlier node copies that node's NOMKOL; otherwise the
        ' counter m grows by one. For example, nodes (0,0), (10,0) and (0,0.05) get " 1", " 2" and
        ' " 1", since 0 + 0.05 < 0.1. Str puts a leading space before positive numbers.
        For k = 1 To Nz
            If k = 1 Then

            Else
                For i = 1 To k - 1
                    If Math.Abs(((KoordX(k)) - KoordX(i))) + Math.Abs(((KoordY(k)) - KoordY(i))) < 0.1 Then
                        NOMKOL(k) = NOMKOL(i)
                        ' Jumping to P1 skips the counter increment, so reused points do not use
                        ' up a number.
                        GoTo P1
                    End If
                Next i
            End If
            m = m + 1
            NOMKOL(k) = Str(m)
P1:
        Next k

        запись()
        ' Saves the drawing under the name "Коллектор" in the DirR folder after запись has run.
        ThisDrawing.SaveAs(Nastr.DirR & "Коллектор")


    End Sub

    <CommandMethod("Profil")> _
    Public Sub Profil()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")
        ' The profile drawing path is DirR + Names + "_prof.dwg", so a project named "K1" opens
        ' K1_prof.dwg.
        ThisDrawing.Application.Documents.Open(Nastr.DirR & Nastr.Names & "_prof.dwg")
    End Sub

    <CommandMethod("Trass")> _
    Public Sub Trass()
        DKLK5.Almaz = New Almaz.Almaz3x000004
        ' Setup continues only when DKLK5.Result is 0 after DKLK4_open and again after DKLK4;
        ' otherwise the message is shown and no form is created or displayed.
        DKLK5.DKLK4_open()
        If DKLK5.Result <> 0 Then
            MsgBox("Проблемы с ключом")
        Else
            DKLK5.DKLK4()
            If DKLK5.Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else
                frmPoit_x = New frmPoit_x0
                frmLinex = New frmLinex0
                frmTraspol = New frmTraspoly0
                ' AX is set to 0.2 before the forms run.
                AX = 0.2
                Nastr.Nastroyka() 'передача имен и директорий
                ВВод_Сеч()
                frmTraspol.Show()
            End If
        End If

        ' Almaz is closed only when the stored "internet" setting is exactly "1", whichever way
        ' the check above went.
        Internet = GetSetting("ZaldaTra", "Startup", "internet")

        If Internet = "1" Then
            DKLK5.Almaz.Close()
        End If

        '*********************************************
    End Sub

    <CommandMethod("SechOb")> _
    Public Sub SechOb()
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names")
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk")

        ' Changing the current directory first means SechT.exe starts with Disk as its working
        ' directory.
        ChDir(Nastr.Disk)
        ' Shell waits for SechT.exe to finish, so ReadShechBKTG reads only after that program has
        ' exited.
        Shell(Nastr.Disk & "\san\prof\SechT.exe", , True)
        ReadShechBKTG()

    End Sub

    <CommandMethod("PlanCeti")> _
    Public Sub PlanCeti0()
        ' met_cb_pl is 0 for this single-network run and 1 in CBOD_PLANCETI.
        met_cb_pl = 0
        Nastr.Nastroyka()
        ВВод_Сеч()

        Name_plan = "0"
        ' Dir returns an empty string when no match exists, so without the Names.fl1 file the
        ' command stops before reading data or opening the form.
        If Dir(Nastr.DirR & Nastr.Names & ".fl1") = vbNullString Then
            Exit Sub
        End If
        read12()
        Name_Plan_cet = Nastr.Names
        Чтение_OGraw()
        ' The layer name comes from the prefix of Names, and the checks run in order, so a later
        ' match overrides an earlier one. "K12…" first matches "K1" and then "K12", ending as
        ' "_ПР_Канализация_ОС". If no prefix matches, Name_Plan_cet stays equal to Names.
        If Mid(Nastr.Names, 1, 2) = "K1" Then
            Name_Plan_cet = "_ПР_Канализация_бытовая"
        End If
        If Mid(Nastr.Names, 1, 3) = "K12" Then
            Name_Plan_cet = "_ПР_Канализация_ОС"
        End If
        If Mid(Nastr.Names, 1, 3) = "K13" Then
            Name_Plan_cet = "_ПР_ Канализация_дренаж"
        End If
        If Mid(Nastr.Names, 1, 2) = "K2" Then
            Name_Plan_cet = "_ПР_ Канализация_ливневая"
        End If
        If Mid(Nastr.Names, 1, 2) = "B1" Then
            Name_Plan_cet = "_ПР_ Водопровод"
        End If
        If Mid(Nastr.Names, 1, 2) = "B2" Then
            Name_Plan_cet = "_ПР_ Водопровод_Н"
        End If
        If Mid(Nastr.Names, 1, 2) = "G1" Then
            Name_Plan_cet = "_ПР_ Газопровод_НД"
        End If
        If Mid(Nastr.Names, 1, 2) = "G2" Then
            Name_Plan_cet = "_ПР_ Газопровод_СД"
        End If
        If Mid(Nastr.Names, 1, 2) = "G3" Then
            Name_Plan_cet = "_ПР_ Газопровод_ВД1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G4" Then
            Name_Plan_cet = "_ПР_ Газопровод_ВД2"
        End If
        If Mid(Nastr.Names, 1, 1) = "T" Then
            Name_Plan_cet = "_ПР_ Теплосеть"
        End If
        '------------------ пересылаем виновский слой
        If Mid(Nastr.Names, 1, 2) = "K1" Then
            Name_Plan_cet_vun = "_ПР_Канализация_бытовая_1"
        End If
        If Mid(Nastr.Names, 1, 3) = "K12" Then
            Name_Plan_cet_vun = "_ПР_Канализация_ОС_1"
        End If
        If Mid(Nastr.Names, 1, 3) = "K13" Then
            Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "K2" Then
            Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "B1" Then
            Name_Plan_cet_vun = "_ПР_ Водопровод_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "B2" Then
            Name_Plan_cet_vun = "_ПР_ Водопровод_Н_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G1" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_НД_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G2" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_СД_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G3" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G4" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_1"
        End If
        If Mid(Nastr.Names, 1, 1) = "T" Then
            Name_Plan_cet_vun = "_ПР_ Теплосеть_1"
        End If
        ' The chosen plan layer becomes active before the form opens, so drawing done from the
        ' form goes to that layer.
        Massivy.Sloi_Active(Name_Plan_cet)

        frmSechbb = New frmSechbb0
        frmSechbb.Show()

    End Sub
    '******************************************************************************************************
    <CommandMethod("CBOD_PLANCETI")> _
    Public Sub CBOD_PLANCETI()
        met_cb_pl = 1
        Nastr.Nastroyka()
        Dim name_nastr As String
        name_nastr = Nastr.Names
        ' obekt.pro holds one network name per line, and each line is processed in turn. File
        ' number 9 is fixed, so it must not already be open elsewhere.
        FileOpen(9, Nastr.DirR & "obekt.pro", OpenMode.Input)
1:
        ' At end of file, the name saved at the start is restored, both in Nastr.Names and in the
        ' stored setting.
        If EOF(9) Then
            Nastr.Names = name_nastr
            SaveSetting("ZaldaTra", "Startup", "Names", Nastr.Names)
            FileClose(9)
            GoTo 2
        End If
        Nastr.Names = LineInput(9)
        ' Each name is written to the stored settings before processing, so code that reads
        ' "Names" from the settings sees the current network.
        SaveSetting("ZaldaTra", "Startup", "Names", Nastr.Names)
        ' Names without a matching .fl1 file are skipped and the next line is read.
        If Dir(Nastr.DirR & Nastr.Names & ".fl1") = vbNullString Then
            GoTo 1
        End If

        ВВод_Сеч()
        Name_plan = "0"
        If Dir(Nastr.DirR & Nastr.Names & ".fl1") = vbNullString Then
            GoTo 1
        End If
        read12()
        Name_Plan_cet = Nastr.Names
        Чтение_OGraw()
        If Mid(Nastr.Names, 1, 2) = "K1" Then
            Name_Plan_cet = "_ПР_Канализация_бытовая"
        End If
        If Mid(Nastr.Names, 1, 3) = "K12" Then
            Name_Plan_cet = "_ПР_Канализация_ОС"
        End If
        If Mid(Nastr.Names, 1, 3) = "K13" Then
            Name_Plan_cet = "_ПР_ Канализация_дренаж"
        End If
        If Mid(Nastr.Names, 1, 2) = "K2" Then
            Name_Plan_cet = "_ПР_ Канализация_ливневая"
        End If
        If Mid(Nastr.Names, 1, 2) = "B1" Then
            Name_Plan_cet = "_ПР_ Водопровод"
        End If
        If Mid(Nastr.Names, 1, 2) = "B2" Then
            Name_Plan_cet = "_ПР_ Водопровод_Н"
        End If
        If Mid(Nastr.Names, 1, 2) = "G1" Then
            Name_Plan_cet = "_ПР_ Газопровод_НД"
        End If
        If Mid(Nastr.Names, 1, 2) = "G2" Then
            Name_Plan_cet = "_ПР_ Газопровод_СД"
        End If
        If Mid(Nastr.Names, 1, 2) = "G3" Then
            Name_Plan_cet = "_ПР_ Газопровод_ВД1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G4" Then
            Name_Plan_cet = "_ПР_ Газопровод_ВД2"
        End If
        If Mid(Nastr.Names, 1, 1) = "T" Then
            Name_Plan_cet = "_ПР_ Теплосеть"
        End If
        '------------------ пересылаем виновский слой
        If Mid(Nastr.Names, 1, 2) = "K1" Then
            Name_Plan_cet_vun = "_ПР_Канализация_бытовая_1"
        End If
        If Mid(Nastr.Names, 1, 3) = "K12" Then
            Name_Plan_cet_vun = "_ПР_Канализация_ОС_1"
        End If
        If Mid(Nastr.Names, 1, 3) = "K13" Then
            Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "K2" Then
            Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "B1" Then
            Name_Plan_cet_vun = "_ПР_ Водопровод_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "B2" Then
            Name_Plan_cet_vun = "_ПР_ Водопровод_Н_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G1" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_НД_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G2" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_СД_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G3" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_1"
        End If
        If Mid(Nastr.Names, 1, 2) = "G4" Then
            Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_1"
        End If
        If Mid(Nastr.Names, 1, 1) = "T" Then
            Name_Plan_cet_vun = "_ПР_ Теплосеть_1"
        End If
        Massivy.Sloi_Active(Name_Plan_cet)

        frmSechbb = New frmSechbb0
        ' ShowDialog is modal, so each network's form must be closed before the loop moves on to
        ' the next name.
        frmSechbb.ShowDialog()
        GoTo 1
2:
    End Sub
    <CommandMethod("Trass11")> _
    Public Sub Trass11()

        ' Unlike Trass, this prepares names, sections and forms before the DKLK5 check, and sets
        ' an elevation range of 10 to 200 and calls OpenPodDwg before showing the form.
        Nastr.Nastroyka() 'передача имен и директорий
        ВВод_Сеч()

        frmPoit_x = New frmPoit_x0
        frmLinex = New frmLinex0
        frmTraspol = New frmTraspoly0
        AX = 0.2
        DKLK5.Almaz = New Almaz.Almaz3x000004
        DKLK5.DKLK4_open()
        If DKLK5.Result <> 0 Then
            MsgBox("Проблемы с ключом")
        Else
            DKLK5.DKLK4()
            If DKLK5.Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else
                Otm_min = 10 : Otm_max = 200

                OpenPodDwg()

                frmTraspol.Show()
            End If
        End If
        Internet = GetSetting("ZaldaTra", "Startup", "internet")
        If Internet = "1" Then
            DKLK5.Almaz.Close()
        End If

    End Sub

    '------------------------------------------------------------------------------------
    '**************************************************
    '**************************************************
    Public Sub ВВод_Сеч()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        For i = 1 To 10
            Stroi_nse(i) = i
            Stroi_Priv(i) = 300
            Stroi_Shir(i) = 600
        Next i
        If Dir(Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".sec") = ("") Then
        Else
            nom = FreeFile()
            FileOpen(nom, Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".sec", OpenMode.Input)

            ' Header layout: the first line gives n_Ctol, then n_Ctol + 1 lines are skipped, plus
            ' one more line, before the records begin.
            n_Ctol = LineInput(nom)
            For i = 0 To n_Ctol
                LineInput(nom)
            Next
            LineInput(nom)
            j = 0
            k = 0

            While Not EOF(nom)
                Stroi_nse(k) = LineInput(nom)
                Stroi_Priv(k) = LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                Stroi_Shir(k) = LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                k = k + 1
            End While
            FileClose(nom)
        End If
        For i = 1 To 10
            tryb_nse(i) = i
            tryb_Priv(i) = 300
            tryb_Dia(i) = 250
        Next i
        ' Stroi_Nctr is the index of the last record read. With no .sec file k stays 0, so it is
        ' -1.
        Stroi_Nctr = k - 1
        If Dir(Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".tryb") = ("") Then
        Else
            nom = FreeFile()
            FileOpen(nom, Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".tryb", OpenMode.Input)
            n_Ctol = LineInput(nom)
            For i = 0 To n_Ctol
                LineInput(nom)
            Next
            LineInput(nom)

            k = 0

            While Not EOF(nom)
                tryb_nse(k) = LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                tryb_Priv(k) = LineInput(nom)
                LineInput(nom)
                tryb_Dia(k) = LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                LineInput(nom)
                k = k + 1
            End While
            FileClose(nom)
        End If

        ' tryb_Nctr is k - 1, the index of the last pipe record when the .tryb file was read.
        tryb_Nctr = k - 1

    End Sub
    '************************************************



End Class
