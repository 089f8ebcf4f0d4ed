' Registers CAD commands that read launch settings from the per-user VB settings store under
' "ZaldaTra", "Startup" and then either open a form or start an external program under
' Disk\san\prof. Settings are copied into Nastr fields before any form is created. The podAcad,
' podCivil and podexel commands write the "Exel" and "ZcadCivil" values, and run_Podgot later
' reads "ZcadCivil" to choose between a surface-choice form and a key-checked form.
Imports System
Imports System.DirectoryServices
Imports Microsoft.VisualBasic
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Geometry

Imports ZcadNew = ZWCAD
Imports System.Runtime.InteropServices
Imports ZWCAD


Public Class Class1
    ''' <summary>
    ''' Each field holds the last form instance its command created; running the command again
    ''' replaces the reference, and this code does not close the earlier form.
    ''' </summary>
    Public frmKanSet As Object
    Public frmKanSet0 As Object
    Public FrmCO As Object
    Public FrmCO1 As Object
    Public frmRaster As Object
    Public frmRaster0 As Object
    Public Rain_net0 As Object
    Public Rain_net As Object
    Public frmDralatoOBOR As Object
    Public frmDralatoOBOR0 As Object

    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    <CommandMethod("DralatoOBOR")> _
    Public Sub DralatoOBOR()
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        frmDralatoOBOR0 = New frmDralatoOBOR
        frmDralatoOBOR0.Show()

    End Sub
    <CommandMethod("COz")> _
    Public Sub CO()


        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")

        FrmCO1 = New FrmCO
        FrmCO1.Show()

    End Sub
    <CommandMethod("R_Prof")> _
    Public Sub R_pro()


        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ' The started program inherits this current directory, so the change must come before
        ' Shell. An unset Disk leaves the directory as it is.
        If Nastr.Disk <> "" Then ChDir(Nastr.Disk)
        ' Only the first character of Names picks the program: "Kanal" gives "K" and starts
        ' Kanaliz.exe. An empty Names gives "" from Mid, and a first letter other than B, K, G or
        ' T starts nothing.
        If Mid(Nastr.Names, 1, 1) = "B" Then
            Shell(Nastr.Disk + "\san\prof\Boda.exe", vbMaximizedFocus)
        End If

        If Mid(Nastr.Names, 1, 1) = "K" Then
            Shell(Nastr.Disk + "\san\prof\Kanaliz.exe", vbMaximizedFocus)
        End If
        If Mid(Nastr.Names, 1, 1) = "G" Then
            Shell(Nastr.Disk + "\san\prof\Gaz.exe", vbMaximizedFocus)
        End If
        If Mid(Nastr.Names, 1, 1) = "T" Then
            Shell(Nastr.Disk + "\san\prof\Teplo.exe", vbMaximizedFocus)
        End If
    End Sub
    <CommandMethod("R_Vubor")> _
    Public Sub R_Vubor()
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        ' There is no ChDir here, so Vubor.exe starts in whatever current directory is in effect.
        Shell(Nastr.Disk + "\san\prof\Vubor.exe", vbNormalFocus)

    End Sub
    <CommandMethod("Run_TexnPod")> _
    Public Sub Run_TexnPod0()
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        ' Unlike R_pro, the directory change runs even when Disk is empty.
        ChDir(Nastr.Disk)

        Shell(Nastr.Disk + "\san\prof\TexnPod.exe", vbNormalFocus)
    End Sub

    <CommandMethod("Podocn")> _
    Public Sub Podocn()
        Nastr.Nastroyka()

        OpenPodDwg()


    End Sub

    <CommandMethod("Zap_zon")> _
    Public Sub Zap_z()



        frmZapzon = New frmZapzon0
        ' layerObj is read right after Sloi_Active is called with the zone layer name, so the
        ' yellow colour goes to whatever layer object that call leaves there.
        Sloi_Active("Запретные_зоны")
        layerObj.color = ZcColor.zcYellow

        frmZapzon.Show()
    End Sub

    ' _____________________________________________________________________________________________________________________________

    <CommandMethod("Rain_net")> _
    Public Sub Rain_net1()
        ' The surface is loaded before the form is constructed and shown.
        Load_Surface()

        Rain_net0 = New Rain_net

        Rain_net0.Show()
    End Sub
    <CommandMethod("RasKanli")> _
    Public Sub RasKanli()

        Load_Surface()



        frmKanSet0 = New frmKanSet

        frmKanSet0.Show()

    End Sub

    <CommandMethod("Rastrpod")> _
Public Sub podRaster()
        ' The key is "disk" in lower case, but registry value names are case-insensitive, so it
        ' matches the "Disk" read by the other commands.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        frmRaster0 = New frmRaster

        frmRaster0.show()

    End Sub
    <CommandMethod("podAcad")> _
Public Sub podAcad()

        SaveSetting("ZaldaTra", "Startup", "Exel", "No")
        SaveSetting("ZaldaTra", "Startup", "ZcadCivil", "Zcad")
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        frmacad1 = New frmAcad
        frmacad1.show()

    End Sub

    <CommandMethod("podCivil")> _
Public Sub podCivil()

        SaveSetting("ZaldaTra", "Startup", "Exel", "No")
        ' The only difference from podAcad is this value, which run_Podgot tests for "Civil".
        SaveSetting("ZaldaTra", "Startup", "ZcadCivil", "Civil")
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        frmacad1 = New frmAcad
        frmacad1.show()

    End Sub

    <CommandMethod("podexel")> _
Public Sub podexel()

        ' ZcadCivil is left unchanged here, so run_Podgot keeps the mode set by the last podAcad
        ' or podCivil run.
        SaveSetting("ZaldaTra", "Startup", "Exel", "Exel")
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        frmacad1 = New frmAcad
        frmacad1.show()

    End Sub

    <CommandMethod("run_Podgot")> _
    Public Sub run_Podgot()


        Nastr.Nastroyka()
        ' проверка ключа Д
        Dim Zcad_Civil As String = ""
        Zcad_Civil = GetSetting("ZaldaTra", "Startup", "ZcadCivil", "")
        ' Any value other than "Civil", including an unset one, takes the key-check branch.
        If Zcad_Civil = "Civil" Then
            frmVyborPov1 = New frmVyborPov

            frmVyborPov1.Show()

        Else

            Frm = New frmSurf_ACAD
            ' Both forms are created before the key check, so they exist even if the check fails;
            ' only frGeoPod is shown, and only when it passes.
            frGeoPod = New frmGeoPodocnov

            '' проверка ключа Д
            Dim oGuid As Guid = New Guid("B983D5A6-5D77-41C1-B9C1-02B8ACCEABE4")
            ' The COM object is created from its class ID through the type that
            ' Marshal.GetTypeFromCLSID returns.
            DKLK5.Almaz = DirectCast(Activator.CreateInstance(System.Runtime.InteropServices.Marshal.GetTypeFromCLSID(oGuid)), Almaz.Almaz3x000004)

            DKLK5.DKLK4_open()
            If DKLK5.Result <> 0 Then
                MsgBox("Проблемы с ключом", MsgBoxStyle.OkOnly)
            Else

                DKLK5.DKLK4()
                ' Both the open call and the check must leave Result at 0 before the form is
                ' shown.
                If DKLK5.Result <> 0 Then
                    MsgBox("Проблемы с ключом", MsgBoxStyle.OkOnly)
                Else


                    frGeoPod.Show()
                End If

            End If
            ' Close runs whichever way the check ended, as long as the COM object was created.
            DKLK5.Almaz.Close()
        End If

        '--------------------------------------------- end проверка ключа
    End Sub
End Class
