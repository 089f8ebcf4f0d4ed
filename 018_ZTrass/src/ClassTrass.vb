' Registers the drawing commands that start the trass, collector, profile and network-plan tools.
' Each command first reloads the Disk, DirR and Names settings from the ZaldaTra/Startup registry
' section into Nastr, so values saved elsewhere are picked up. Shared state lives in the Massivy,
' Nastr and Common5 modules, which the forms read. ВВод_Сеч fills the section and pipe tables from
' the Kanal files before the Trass, Trass11, PlanCeti and CBOD_PLANCETI commands open their forms.
' CBOD_PLANCETI repeats the PlanCeti steps for every name in obekt.pro and restores the saved
' Names afterwards.
Option Compare Text
Imports System.Drawing
Imports System.Drawing.Color
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Runtime
Imports ZWCAD

'------------------------------------------------------------------------------
Public Class ClassTrass
    '----------------------------------------------------------------------------------
    ' frmPoit_x, frmLinex and frmTraspol are the global modules' fields, which the forms read.
    Public Bassen, Bassen0
    Public frmLinex0
    Public frmPoit_x0
    Public F_kanal
    Public frmSechbb0 As Object
    Public frmSechbb As Object
    Public frmAKCON0
    Public frmAKCON As Object
    Public frmTraspoly0
    '--------------------------------------------------------
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            ' Read again on every call, so each command works on whichever drawing is active at
            ' that moment.
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '-------------------------------------------------
    <CommandMethod("run_AVTPOIT")>
    Public Sub run_AVTPOIT()
        ' A missing registry value gives an empty string, so paths built from these settings then
        ' start without a disk or directory part.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Massivy.Frm = New FrmAVTPOIT
        Massivy.Frm.show
    End Sub
    '-------------------------------------------------
    <CommandMethod("AKCON")> _
    Public Sub AKCON()
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        frmAKCON0 = New frmAKCON()
        frmAKCON0.show
    End Sub

    '-------------------------------------------------
    <CommandMethod("RaZ_Bas")> _
    Public Sub RaZ_Bas()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Massivy.frmS_ct0 = New frmS_ct
        Massivy.frmS_ct0.show
        ' The drawing is saved under its current name, then written again as DirR followed by the
        ' fixed name; DirR is joined without a separator, so it must already end with one.
        ThisDrawing.Save()
        ThisDrawing.SaveAs(Nastr.DirR & "Створы")
    End Sub

    <CommandMethod("sech_t")> _
    Public Sub sech_t()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        F_kanal = New frmKanal()
        F_kanal.show
    End Sub
    '-------------------------------------------------
    <CommandMethod("Rain_Ris_Kol")> _
    Public Sub Rain_Ris_Kol()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ' Makes the Kollektor layer current and sets it to red with a 0.20 mm lineweight before
        ' the user draws.
        Massivy.Sloi_Active("Kollektor")
        Massivy.Color.SetRGB(255, 0, 0)
        Massivy.layerObj.TrueColor = Massivy.Color
        Massivy.layerObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        ' A one-unit diagonal line is drawn from the first stored point, for example from (100,
        ' 50) to (101, 51), shown by the regen and then deleted, before the 3D polyline command is
        ' started for the user.
        Massivy.tw1(0) = Massivy.KoordX(1)
        Massivy.tw1(1) = Massivy.KoordY(1)
        Massivy.tw2(0) = Massivy.tw1(0) + 1
        Massivy.tw2(1) = Massivy.tw1(1) + 1
        '--------------------------------------
        Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(Massivy.tw1, Massivy.tw2)
        Massivy.lineLi.TrueColor = Massivy.Color
        '--------------------------------------
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
        '--------------------------------------
        Massivy.lineLi.Delete()
        '--------------------------------------
        ThisDrawing.SendCommand("_3dpoly ")
        ThisDrawing.Save()
    End Sub

    <CommandMethod("Rain_Otm_Kol")> _
    Public Sub Rain_Otm_Kol()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Massivy.Stroka = " Внимание!" + Chr(10) + "Вам необходимо указать участок коллектора," + Chr(10) + " обозначенную 3-D полилинией и программа " + Chr(10) + "автоматически считает и запишет в базу координаты узлов и длины участков, "
        ' Style 16 shows the message with the critical-error icon.
        MsgBox(Massivy.Stroka, 16, "Инжкад")
        Server.Load_Surface()
        Panel.Скелет(0)
        Dim Si As Integer
        Dim Sjo As Integer
        Dim Sjo1 As Integer
        ' Node numbers below 1000 are raised to 1010, and section indices below 1 are set to 1.
        For Si = 1 To Massivy.Nz
            If Massivy.No(Si) < 1000 Then Massivy.No(Si) = 1010
            If Massivy.Nse(Si) < 1 Then Massivy.Nse(Si) = 1
        Next
        '
        Sjo = 0
        ' Gives each node a collector number: a node whose X and Y differ from an earlier node by
        ' less than 0.1 in total reuses that node's number, and any other node takes the next
        ' counter value. For points (0,0), (5,0) and (0.05,0.02), the third is 0.07 from the
        ' first, so the numbers are 1, 2, 1.
        For Si = 1 To Massivy.Nz
            ' The first node has no earlier node to compare with, so it goes straight to the
            ' counter.
            If Si = 1 Then GoTo 15
            For Sjo1 = 1 To Si - 1
                If Math.Abs(Massivy.KoordX(Si) - Massivy.KoordX(Sjo1)) + _
        Math.Abs(Massivy.KoordY(Si) - Massivy.KoordY(Sjo1)) < 0.1 Then _
        Massivy.NOMKOL(Si) = Massivy.NOMKOL(Sjo1) : GoTo 16
            Next
15:             Sjo = Sjo + 1
            ' Str puts a leading space before a positive number, so the stored numbers read " 1",
            ' " 2" and so on.
            Massivy.NOMKOL(Si) = Str(Sjo)
16:         Next
        '
        запись()
        ' The collected values are written by запись before the drawing is saved as a copy.
        ThisDrawing.SaveAs(Nastr.DirR & "Коллектор")
    End Sub

    '-------------------------------------------------
    <CommandMethod("Profil")> _
    Public Sub Profil()
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ' Opens the profile drawing named after the current object; DirR must end with a separator
        ' for this path to fall inside the directory.
        ThisDrawing.Application.Documents.Open(Nastr.DirR & Nastr.Names & "_prof.dwg")
    End Sub

    '-------------------------------------------------
    <CommandMethod("Trass")> _
    Public Sub Trass()
        '
        DKLK5.Almaz = New Almaz.Almaz3x000004
        DKLK5.DKLK4_open()
        ' If either check leaves Result nonzero, a message is shown and control jumps past the
        ' form setup to the closing step.
        If DKLK5.Result <> 0 Then MsgBox("Проблемы с ключом", , ) : GoTo 20
        DKLK5.DKLK4()
        If DKLK5.Result <> 0 Then MsgBox("Проблемы с ключом", , ) : GoTo 20
        ' The forms are created here and stored in the shared fields the forms read.
        frmPoit_x = New frmPoit_x0()
        frmLinex = New frmLinex0()
        frmTraspol = New frmTraspoly0()
        Massivy.AX = 0.2
        Nastr.Nastroyka()
        ' условные обозначения сечений трассы
        ВВод_Сеч()
        '-----------------------------------------------------------------------------------------------------------
        frmTraspol.Show()
        '
20:
        ' Runs on both the success path and the failure path; Almaz is closed only when the
        ' internet setting is exactly "1".
        Massivy.Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Massivy.Internet = "1" Then
            DKLK5.Almaz.Close()
        End If
    End Sub

    <CommandMethod("SechOb")> _
    Public Sub SechOb()
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        ' The current directory is changed to Disk, and the started program inherits it.
        ChDir(Nastr.Disk)
        ' Shell waits for SechT.exe to finish, so ReadShechBKTG reads only after that
        ' program has exited.
        Shell(Nastr.Disk & "\san\prof\SechT.exe", 2, True)
        ' Reads the results that SechT.exe left behind.
        ReadShechBKTG()
    End Sub

    '-------------------------------------------------
    <CommandMethod("PlanCeti")> _
    Public Sub PlanCeti0()
        '-----------------------------чтение створов на кта---034
        Massivy.met_cb_pl = 0
        ' met_cb_pl = 0 marks a single-object run; CBOD_PLANCETI sets it to 1.
        Nastr.Nastroyka()
        ВВод_Сеч()
        Massivy.Name_plan = "0"
        '-------------------------------
        If Dir(Nastr.DirR & Nastr.Names & ".fl1") = "" Then Exit Sub
        read12()
        ' The object name is the plan layer name by default; the prefix tests below replace it for
        ' known network codes.
        Common5.Name_Plan_cet = Nastr.Names
        Чтение_OGraw()
        ' Later tests override earlier ones, so order matters. With Names "K13a", the K1 test
        ' first picks the household-sewer layer, then the K13 test replaces it with the drainage
        ' layer. Option Compare Text makes these tests case-insensitive. Name_Plan_cet_vun has no
        ' default here, so a name with no known prefix keeps its value from the previous run.
        If Mid(Nastr.Names, 1, 2) = "K1" Then Common5.Name_Plan_cet = "_ПР_Канализация_бытовая"
        If Mid(Nastr.Names, 1, 3) = "K12" Then Common5.Name_Plan_cet = "_ПР_Канализация_ОС"
        If Mid(Nastr.Names, 1, 3) = "K13" Then Common5.Name_Plan_cet = "_ПР_ Канализация_дренаж"
        If Mid(Nastr.Names, 1, 2) = "K2" Then Common5.Name_Plan_cet = "_ПР_ Канализация_ливневая"
        If Mid(Nastr.Names, 1, 2) = "B1" Then Common5.Name_Plan_cet = "_ПР_ Водопровод"
        If Mid(Nastr.Names, 1, 2) = "B2" Then Common5.Name_Plan_cet = "_ПР_ Водопровод_Н"
        If Mid(Nastr.Names, 1, 2) = "G1" Then Common5.Name_Plan_cet = "_ПР_ Газопровод_НД"
        If Mid(Nastr.Names, 1, 2) = "G2" Then Common5.Name_Plan_cet = "_ПР_ Газопровод_СД"
        If Mid(Nastr.Names, 1, 2) = "G3" Then Common5.Name_Plan_cet = "_ПР_ Газопровод_ВД1"
        If Mid(Nastr.Names, 1, 2) = "G4" Then Common5.Name_Plan_cet = "_ПР_ Газопровод_ВД2"
        If Mid(Nastr.Names, 1, 1) = "T" Then Common5.Name_Plan_cet = "_ПР_ Теплосеть"
        If Mid(Nastr.Names, 1, 2) = "K1" Then Common5.Name_Plan_cet_vun = "_ПР_Канализация_бытовая_1"
        If Mid(Nastr.Names, 1, 3) = "K12" Then Common5.Name_Plan_cet_vun = "_ПР_Канализация_ОС_1"
        If Mid(Nastr.Names, 1, 3) = "K13" Then Common5.Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_1"
        If Mid(Nastr.Names, 1, 2) = "K2" Then Common5.Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_1"
        If Mid(Nastr.Names, 1, 2) = "B1" Then Common5.Name_Plan_cet_vun = "_ПР_ Водопровод_1"
        If Mid(Nastr.Names, 1, 2) = "B2" Then Common5.Name_Plan_cet_vun = "_ПР_ Водопровод_Н_1"
        If Mid(Nastr.Names, 1, 2) = "G1" Then Common5.Name_Plan_cet_vun = "_ПР_ Газопровод_НД_1"
        If Mid(Nastr.Names, 1, 2) = "G2" Then Common5.Name_Plan_cet_vun = "_ПР_ Газопровод_СД_1"
        If Mid(Nastr.Names, 1, 2) = "G3" Then Common5.Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_1"
        If Mid(Nastr.Names, 1, 2) = "G4" Then Common5.Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_1"
        If Mid(Nastr.Names, 1, 1) = "T" Then Common5.Name_Plan_cet_vun = "_ПР_ Теплосеть_1"
        '
        Sloi_Active(Common5.Name_Plan_cet)
        ' Show returns without waiting for the form to close.
        frmSechbb = New frmSechbb0()
        frmSechbb.Show()
    End Sub

    '-------------------------------------------------
    <CommandMethod("CBOD_PLANCETI")> _
    Public Sub CBOD_PLANCETI()
        Dim Nam As String
        '-----------------------------чтение створов на кта---034
        Massivy.met_cb_pl = 1
        Nastr.Nastroyka()
        '
        Nam = Nastr.Names
        ' Each line of obekt.pro names one object; the current Names value is kept in Nam and
        ' restored after the loop.
        FileOpen(9, Nastr.DirR & "obekt.pro", OpenMode.Input)
        Do While Not EOF(9)
            Nastr.Names = LineInput(9)
            ' The registry Names value is updated as well as Nastr.Names, so code that reloads the
            ' setting sees the object now being processed.
            SaveSetting("ZaldaTra", "Startup", "Names", Nastr.Names)
            '----
            If Dir(Nastr.DirR & Nastr.Names & ".fl1") = "" Then GoTo metki1
            ВВод_Сеч()
            Massivy.Name_plan = "0"
            '-------------------------------
            If Dir(Nastr.DirR & Nastr.Names & ".fl1") = "" Then GoTo metki1
            read12()
            Common5.Name_Plan_cet = Nastr.Names
            Чтение_OGraw()
            If Mid(Nastr.Names, 1, 2) = "K1" Then Common5.Name_Plan_cet = "_ПР_Канализация_бытовая"
            If Mid(Nastr.Names, 1, 3) = "K12" Then Common5.Name_Plan_cet = "_ПР_Канализация_ОС"
            If Mid(Nastr.Names, 1, 3) = "K13" Then Common5.Name_Plan_cet = "_ПР_ Канализация_дренаж"
            If Mid(Nastr.Names, 1, 2) = "K2" Then Common5.Name_Plan_cet = "_ПР_ Канализация_ливневая"
            If Mid(Nastr.Names, 1, 2) = "B1" Then Common5.Name_Plan_cet = "_ПР_ Водопровод"
            If Mid(Nastr.Names, 1, 2) = "B2" Then Common5.Name_Plan_cet = "_ПР_ Водопровод_Н"
            If Mid(Nastr.Names, 1, 2) = "G1" Then Common5.Name_Plan_cet = "_ПР_ Газопровод_НД"
            If Mid(Nastr.Names, 1, 2) = "G2" Then Common5.Name_Plan_cet = "_ПР_ Газопровод_СД"
            If Mid(Nastr.Names, 1, 2) = "G3" Then Common5.Name_Plan_cet = "_ПР_ Газопровод_ВД1"
            If Mid(Nastr.Names, 1, 2) = "G4" Then Common5.Name_Plan_cet = "_ПР_ Газопровод_ВД2"
            If Mid(Nastr.Names, 1, 1) = "T" Then Common5.Name_Plan_cet = "_ПР_ Теплосеть"
            '-------------------------
            If Mid(Nastr.Names, 1, 2) = "K1" Then Common5.Name_Plan_cet_vun = "_ПР_Канализация_бытовая_1"
            If Mid(Nastr.Names, 1, 3) = "K12" Then Common5.Name_Plan_cet_vun = "_ПР_Канализация_ОС_1"
            If Mid(Nastr.Names, 1, 3) = "K13" Then Common5.Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_1"
            If Mid(Nastr.Names, 1, 2) = "K2" Then Common5.Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_1"
            If Mid(Nastr.Names, 1, 2) = "B1" Then Common5.Name_Plan_cet_vun = "_ПР_ Водопровод_1"
            If Mid(Nastr.Names, 1, 2) = "B2" Then Common5.Name_Plan_cet_vun = "_ПР_ Водопровод_Н_1"
            If Mid(Nastr.Names, 1, 2) = "G1" Then Common5.Name_Plan_cet_vun = "_ПР_ Газопровод_НД_1"
            If Mid(Nastr.Names, 1, 2) = "G2" Then Common5.Name_Plan_cet_vun = "_ПР_ Газопровод_СД_1"
            If Mid(Nastr.Names, 1, 2) = "G3" Then Common5.Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_1"
            If Mid(Nastr.Names, 1, 2) = "G4" Then Common5.Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_1"
            If Mid(Nastr.Names, 1, 1) = "T" Then Common5.Name_Plan_cet_vun = "_ПР_ Теплосеть_1"
            '
            Sloi_Active(Common5.Name_Plan_cet)
            frmSechbb = New frmSechbb0()
            ' ShowDialog blocks until the form closes, so each object is finished before the next
            ' name is read and Names changes.
            frmSechbb.ShowDialog()
metki1:
        Loop
        FileClose(9)
        ' Restores the object name that was current before the batch, both in memory and in the
        ' registry.
        Nastr.Names = Nam
        SaveSetting("ZaldaTra", "Startup", "Names", Nastr.Names)
    End Sub
    '-------------------------------------------------
    <CommandMethod("Trass11")> _
    Public Sub Trass11()
        '
        Nastr.Nastroyka()
        '-----------------------------------------------------------------------------------------------------------
        ВВод_Сеч()
        '-----------------------------------------------------------------------------------------------------------
        frmPoit_x = New frmPoit_x0()
        frmLinex = New frmLinex0()
        frmTraspol = New frmTraspoly0()
        Massivy.AX = 0.2
        DKLK5.Almaz = New Almaz.Almaz3x000004
        DKLK5.DKLK4_open()
        If DKLK5.Result <> 0 Then MsgBox("Проблемы с ключом", , ) : GoTo 20
        DKLK5.DKLK4()
        If DKLK5.Result <> 0 Then MsgBox("Проблемы с ключом", , ) : GoTo 20
        '
        Massivy.Otm_min = 10
        Massivy.Otm_max = 200
        OpenPodDwg()
        '
        frmTraspol.Show()
20:
        Massivy.Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Massivy.Internet = "1" Then
            DKLK5.Almaz.Close()
        End If

    End Sub
    '-------------------------------------------------

    '-------------------------------------------------
    Public Sub ВВод_Сеч()
        Dim i0 As Integer, n As Integer, jo As Integer, nfile As Integer
        For n = 1 To 10
            ' Defaults for indices 1 to 10, used when the .sec file is missing or has fewer
            ' records.
            Stroi_nse(n) = n : Stroi_Priv(n) = 300 : Stroi_Shir(n) = 600
        Next n
        ' The file name uses only the first character of Names, so all objects sharing a first
        ' letter share one table.
        If Dir(Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".sec") = "" Then GoTo 16
        FileOpen(1, Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".sec", OpenMode.Input)
        n_Ctol = LineInput(1)
        For n = 0 To n_Ctol
            LineInput(1)
        Next n
        LineInput(1)
        i0 = 0
        nfile = 0
        Do While Not EOF(1)
            Stroi_nse(nfile) = LineInput(1)
            Stroi_Priv(nfile) = LineInput(1)
            LineInput(1)
            LineInput(1)
            Stroi_Shir(nfile) = LineInput(1)
            LineInput(1)
            LineInput(1)
            LineInput(1)
            LineInput(1)
            LineInput(1)
            LineInput(1)
            nfile = nfile + 1
        Loop
16:
        FileClose(1)
        For n = 1 To 10
            tryb_nse(n) = n : tryb_Priv(n) = 300 : tryb_Dia(n) = 250
        Next n
        ' Index of the last record read; when the .sec file is missing, nfile is still 0 and this
        ' gives -1.
        Stroi_Nctr = nfile - 1
        ' If the .tryb file is missing, nfile still holds the .sec record count, so tryb_Nctr ends
        ' up equal to Stroi_Nctr.
        If Dir(Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".tryb") = "" Then GoTo 17
        '
        FileOpen(1, Nastr.DirR & "Kanal" & Mid(Nastr.Names, 1, 1) & ".tryb", OpenMode.Input)
        n_Ctol = LineInput(1)
        For n = 0 To n_Ctol
            LineInput(1)
        Next n
        LineInput(1)
        nfile = 0
        Do While Not EOF(1)
            tryb_nse(nfile) = LineInput(1)
            LineInput(1)
            LineInput(1)
            tryb_Priv(nfile) = LineInput(1)
            LineInput(1)
            tryb_Dia(nfile) = LineInput(1)
            LineInput(1)
            LineInput(1)
            LineInput(1)
            LineInput(1)
            LineInput(1)
            nfile = nfile + 1
        Loop
17:
        FileClose(1)
        tryb_Nctr = nfile - 1
        '
    End Sub

End Class
