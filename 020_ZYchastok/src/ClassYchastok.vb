' Registers drawing-editor commands that open forms, start an external program, or make a layer
' current and begin the line command for markup. Cysh and Cysh111 create a COM object from a fixed
' class ID and run two checks whose outcome is read from the shared Result value. They show the
' form only when both checks leave Result at zero. Most commands call Nastroyka before their form
' or layer step, and state passes through module-level fields such as Result, Color and layerObj.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports EvnoTec.ZaldeLix.Runtime
Imports Almaz
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Colors
Public Class ClassYchastok

    Public Declare Function CopyFile Lib "kernel32" Alias "CopyFileA" (ByVal fm As String, ByVal fm1 As String, ByVal ll As Boolean) As Long
    Public Declare Function DeleteFile Lib "kernel32" Alias "DeleteFileA" (ByVal fm As String) As Long

    ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    <CommandMethod("Cysh")>
    Sub Cysh()
        ' The COM instance is stored on DKLK5 before DKLK4_open runs, so both checks can use it.
        Dim nn As New Guid("B983D5A6-5D77-41C1-B9C1-02B8ACCEABE4")
        DKLK5.Almaz = Activator.CreateInstance(Type.GetTypeFromCLSID(nn))
        DKLK4_open()
        ' DKLK4 runs only when DKLK4_open leaves Result at zero; any nonzero value shows the
        ' message and skips the form.
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
        Else
            DKLK4()
            If Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else
                frCysh = New frmYchastok
                Call Nastroyka()
                frCysh.Show()
            End If
        End If
        ' This runs whatever the checks returned, and the COM object is closed only when the
        ' registry value is exactly "1".
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then
            DKLK5.Almaz.Close()
        End If

    End Sub


    <CommandMethod("RasKan")>
    Sub RasKan()
        Call Nastroyka()
        frmKan_kol0 = New Kan_kol()
        frmKan_kol0.Show()
    End Sub

    <CommandMethod("Run_NCI")>
    Public Sub Run_NCI()
        Call Nastroyka()
        ' The setting is written before Basa.exe starts, so the launched program can read it.
        SaveSetting("ZaldaTra", "Startup", "TabBas", "ogg")
        Shell(Disk & "\san\prof\Basa.exe")
    End Sub


    <CommandMethod("Trass_set")>
    Public Sub Trass_set()
        Call Nastroyka()
        Call Sloi_Active("Tr_Trass")
        ' Once the layer is made active, layerObj gets the orange colour RGB 255,127,0.
        Color.SetRGB(255, 127, 0)
        layerObj.TrueColor = Color
        MsgBox("Нарисуйте разметку оси трубы")
        ' The trailing space acts as Enter and starts the line command for the user to draw.
        ThisDrawing.SendCommand("_line ")
    End Sub

    <CommandMethod("Ras_Pro")>
    Public Sub Ras_Pro()
        Call Nastroyka()
        Call Sloi_Active("Ras_Pro")
        Color.SetRGB(255, 127, 0)
        layerObj.TrueColor = Color
        MsgBox("Нарисуйте разметку зоны проектирования")
        ThisDrawing.SendCommand("_line ")
    End Sub


    <CommandMethod("Cysh111")>
    Sub Cysh111()
        ' Cysh111 repeats Cysh step for step under another command name.
        Dim nn As New Guid("B983D5A6-5D77-41C1-B9C1-02B8ACCEABE4")
        DKLK5.Almaz = Activator.CreateInstance(Type.GetTypeFromCLSID(nn))
        DKLK4_open()
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
        Else
            DKLK4()
            If Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else
                frCysh = New frmYchastok
                Call Nastroyka()
                frCysh.Show()
            End If
        End If
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then
            DKLK5.Almaz.Close()
        End If

    End Sub


    <CommandMethod("RasKanli")>
    Sub RasKanli()

        ' Unlike the other form commands, this one does not call Nastroyka before showing its
        ' form.
        frmKanSet0 = New frmKanSet()
        frmKanSet0.Show()
    End Sub

End Class
