' Each command reads or writes the "ZaldaTra"/"Startup" settings and then shows a form or starts
' an external executable. The drive folder goes into Nastr.Disk, with Names and DirR also read
' where needed, before the form or program that uses them is created. Form instances go into this
' class's public fields, which hold a reference after the command returns. podAcad and podCivil
' store "AcadCivil", which run_Podgot reads later, so the last of those commands run decides
' run_Podgot's branch.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop.Common
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application

Public Class MainCommands
    ''' <summary>
    ''' Declared without a type, so each field is Object and members on the stored forms are
    ''' resolved at run time.
    ''' </summary>
    Public CoordinatesWindow
    Public ActiveCoordinatesWindow
    Public frmKanSet
    Public frmKanSet0
    Public frmDralatoOBOR
    Public frmDralatoOBOR0
    Public frmRaster
    Public frmRaster0
    Public Rain_net0
    Public Rain_net

    Public ReadOnly Property ThisDrawing As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            ' Converts the active managed document into its COM AcadDocument, so code can use the
            ' Interop object model on the current drawing.
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(acadApp.DocumentManager.MdiActiveDocument)
        End Get
    End Property


    <CommandMethod("coexe")>
    Public Sub coexe()
        ' GetSetting returns the last argument, an empty string, when the key was never saved.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")

        ActiveCoordinatesWindow = New FrmCO
        ActiveCoordinatesWindow.Show()

    End Sub
    <CommandMethod("DralatoO")>
    Public Sub ShowDralatoWindow()
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")

        frmDralatoOBOR0 = New frmDralatoOBOR
        frmDralatoOBOR0.Show()

    End Sub

    <CommandMethod("R_Prof")>
    Public Sub RunProfileTool()
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ' When set, Shell starts each tool with this folder as its working directory.
        If Nastr.Disk <> "" Then ChDir(Nastr.Disk)
        ' Only the first character of Names picks the tool. For example, "K..." starts
        ' Kanaliz.exe. An empty Names gives "" from Mid, so no tool starts. Window style 3 opens
        ' the program maximized with focus.
        If Mid(Nastr.Names, 1, 1) = "B" Then
            Shell(Nastr.Disk + "\san\prof\Boda.exe", 3)
        End If
        If Mid(Nastr.Names, 1, 1) = "K" Then
            Shell(Nastr.Disk + "\san\prof\Kanaliz.exe", 3)
        End If
        If Mid(Nastr.Names, 1, 1) = "G" Then
            Shell(Nastr.Disk + "\san\prof\Gaz.exe", 3)
        End If
        If Mid(Nastr.Names, 1, 1) = "T" Then
            Shell(Nastr.Disk + "\san\prof\Teplo.exe", 3)
        End If

    End Sub
    <CommandMethod("R_Vubor")>
    Public Sub R_Vubor()
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        ' Window style 1 opens normally with focus. Unlike R_Prof, the working directory is left
        ' as it is.
        Shell(Nastr.Disk + "\san\prof\Vubor.exe", 1)

    End Sub
    <CommandMethod("Run_TexnPod")>
    Public Sub Run_TexnPod0()
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        ChDir(Nastr.Disk)
        Shell(Nastr.Disk + "\san\prof\TexnPod.exe", 1)

    End Sub
    <CommandMethod("Podocn")>
    Public Sub Podocn()
        Nastroyka()
        OpenPodDwg()
    End Sub
    <CommandMethod("Zap_zon")>
    Public Sub ShowRestrictedZones()
        frmZapzon = New NetworkDesignForm
        ' layerObj is coloured right after Sloi_Active runs for this layer name, so the two calls
        ' must stay in this order.
        Sloi_Active("Запретные_зоны")
        layerObj.color = AcColor.acYellow
        frmZapzon.Show()
    End Sub
    <CommandMethod("Rain_net")>
    Public Sub Rain_net1()
        ' The surface is loaded before the form is created, so the form exists only after that
        ' load has returned.
        Load_Surface()
        Rain_net0 = New Rain_net
        Rain_net0.Show()

    End Sub

    <CommandMethod("RasKanli")>
    Public Sub RasKanli()
        Load_Surface()

        frmKanSet0 = New frmKanSet
        frmKanSet0.Show()

    End Sub



    <CommandMethod("Rastrpod")>
    Public Sub podRaster()

        ' The key is written "disk" here and "Disk" elsewhere. Registry-backed settings ignore
        ' case, so both read the same value.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        frmRaster0 = New frmRaster
        frmRaster0.show()
    End Sub

    <CommandMethod("podAcad")>
    Public Sub podAcad()


        ' "AcadCivil" = "Acad" sends a later run_Podgot to the frmGeoPodocnova path instead of
        ' frmVyborPov.
        SaveSetting("ZaldaTra", "Startup", "Exel", "No")
        SaveSetting("ZaldaTra", "Startup", "AcadCivil", "Acad")


        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        frmacad1 = New frmACAD
        frmacad1.show()

    End Sub

    <CommandMethod("podCivil")>
    Public Sub podCivil()

        SaveSetting("ZaldaTra", "Startup", "Exel", "No")
        SaveSetting("ZaldaTra", "Startup", "AcadCivil", "Civil")

        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        frmacad1 = New frmACAD
        frmacad1.show()

    End Sub


    <CommandMethod("podexel")>
    Public Sub podexel()
        ' AcadCivil is not written here, so run_Podgot keeps the value from the last podAcad or
        ' podCivil.
        SaveSetting("ZaldaTra", "Startup", "Exel", "Exel")

        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        frmacad1 = New frmACAD
        frmacad1.show()
    End Sub


    <CommandMethod("run_Podgot")>
    Public Sub run_Podgot()
        Nastroyka()

        Dim acad As String = ""
        acad = GetSetting("ZaldaTra", "Startup", "AcadCivil", "")

        ' The comparison is exact. Any other value, including an empty one, takes the hardware-key
        ' branch.
        If acad = "Civil" Then
            frmVyborPov1 = New frmVyborPov
            frmVyborPov1.Show()

        Else

            Frm = New frmSurf_ACAD
            frGeoPod = New frmGeoPodocnova


            ' The key check has two steps: open, then DKLK4. frGeoPod is shown only when each step
            ' leaves Result at 0, and a failure at either step shows the same message.
            HardwareKey.Almaz = New Almaz.Almaz3x000004
            HardwareKey.DKLK4_open()


            If HardwareKey.Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else

                HardwareKey.DKLK4()
                If HardwareKey.Result <> 0 Then
                    MsgBox("Проблемы с ключом")
                Else

                    frGeoPod.Show()

                End If
            End If
        End If

        ' This runs after either branch. The key object is closed only when the stored "internet"
        ' value is exactly "1".
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")

        If Internet = "1" Then HardwareKey.Almaz.Close()

    End Sub

End Class

Public Class UnusedPlaceholder

End Class
