' Defines the ZWCAD commands of this tool and passes each one into shared module variables, forms
' and drawing routines. Most commands call Nastroyka first, then read DirR & Names & ".fl1"
' through read11 or use read12, and finally show a form or draw. Korlin, Вычислить, Нарисовать,
' CProf and Yzel_Prof first create an Almaz3x000004 and need Result = 0 after both DKLK4_open and
' DKLK4, otherwise they show a message about a key problem. Values such as DirR, Disk, Rus and
' internet are shared with other code through GetSetting/SaveSetting under "ZaldaTra", "Startup".
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Runtime
Imports System
Imports ZWCAD

Namespace Z_Vyxod
Public Class ClassVyxod

    Public piket
    ''' <summary>
    ''' Declared without a type, so each is an Object.
    ''' </summary>
    Public frmVidISH0
    Public n_Ctol
    Public ReadOnly Property ThisDrawing As ZcadDocument
        Get
            Return DirectCast(
                Application.DocumentManager.MdiActiveDocument.ZcadDocument, ZcadDocument)
        End Get
    End Property
    <CommandMethod("Korlin")>
    Public Sub Korlin()
        Almaz = New Almaz.Almaz3x000004()
        Call DKLK4_open()
        ' On failure it jumps to L1, so the form is never created or shown, but Almaz is still
        ' closed when the internet setting is "1".
        If Result <> 0 Then MsgBox("Проблемы с ключом") : GoTo L1
        Call DKLK4()
        If Result <> 0 Then MsgBox("Проблемы с ключом") : GoTo L1
        '===========================================================================================
        frmKorlin = New frmKorlin0
        NaCris = 1
        Konris = Nz
        ' Str puts a leading space before a non-negative number, so an Nz of 12 is stored as "
        ' 12".
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))
        Call Nastroyka()
        frmKorlin.Show()

L1:
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        ' Almaz is closed only when the stored value is exactly "1"; a missing setting gives ""
        ' and leaves it open.
        If Internet = "1" Then Almaz.Close()
    End Sub
    <CommandMethod("NastrProf")>
    Public Sub NastrProf()
        Call Nastroyka()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Call OpenPodDwg()
    End Sub
    <CommandMethod("russ")>
    Public Sub russ()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "rus")
        ' Output mode creates or overwrites the file, so it holds only the one line written below;
        ' ukrain differs only in writing "ukr" here and in the registry.
        FileOpen(nom, DirR & "SSSR.", OpenMode.Output)
        PrintLine(nom, "rus")
        FileClose(nom)
    End Sub
    <CommandMethod("ukrain")>
    Public Sub ukrain()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "ukr")
        FileOpen(nom, DirR & "SSSR.", OpenMode.Output)
        PrintLine(nom, "ukr")
        FileClose(nom)
    End Sub
    <CommandMethod("VybPodPRF")>
    Public Sub VybPodPRF()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        frmPodpr = New frmPodpr0
        frmPodpr.Show()

    End Sub
    <CommandMethod("Вычислить")>
    Public Sub Вычислить_r()
        Almaz = New Almaz.Almaz3x000004()
        Call DKLK4_open()
        If Result <> 0 Then MsgBox("Проблемы с ключом") : GoTo L1
        Call DKLK4()
        If Result <> 0 Then MsgBox("Проблемы с ключом") : GoTo L1
        '===========================================================================================
        NaCris = 1
        Konris = Nz
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))

        Call Nastroyka()

        Call Load_Surface()
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "eng", "1")
        FileClose(1)
        ' Dir returns "" when the file is missing; the command then skips all calculation and goes
        ' to the closing step.
        If Dir(DirR & Names & ".fl1") = "" Then GoTo L1
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)

        Call read11()

        ' The decremented oci and OKT reach the first запись call, and the loop further down then
        ' recomputes both from h, hgmin and DLOK; OHT and HHT keep the decrement.
        For i = 1 To Nz
            If No(i) < 1000 Then No(i) = 1001
            oci(i) = oci(i) - 1
            OKT(i) = OKT(i) - 1
            OHT(i) = OHT(i) - 1
            HHT(i) = HHT(i) - 1
        Next i
        FileClose(nom)
        '=======================================================================================
        frmVidISH = New frmVidISH0
        frmVidISH.Show()

        Call запись()

        ' From point 2 onward, a number below 1000 becomes 2001, and an Nse of 0 becomes 1.
        PAB(1) = 0 : PAB(1) = 0
        For i = 2 To Nz
            If No(i) < 1000 Then No(i) = 2001
            If Nse(i) = 0 Then Nse(i) = 1
            Dim dobax
            dobax = 0
            '-----------------------------------------
            If dl(i - 1) < 0.01 Then
                dobax = 5
            End If
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next i


        Dim oci1(19000) As Double
        Dim OKT1(3000) As Double
        For i = 1 To Nz
            If No(i) < 1000 Then No(i) = 1001
            oci(i) = h(i) - hgmin(i) - DLOK(Nse(i), 1)
            OKT(i) = h(i) - hgmin(i) - DLOK(Nse(i), 1)
            If Mid(Names, 1, 1) = "K" Then
                ' For names starting with "K", from point 2 on, oci must fall by at least dl*0.005
                ' per step: oci(1)=10, dl(1)=20 gives a limit of 9.9, so a computed 9.95 becomes
                ' 9.9 while 9.5 is kept.
                If i <> 1 AndAlso Not (dl(i - 1) < 0.01) AndAlso Not (oci(i) < oci(i - 1) - dl(i - 1) * 0.005) Then
                    oci(i) = oci(i - 1) - dl(i - 1) * 0.005 : OKT(i) = oci(i)
                    GoTo L0
                End If
            End If

L0:
        Next i

        For i = 2 To Nz
            ' Steps with dl of 0.01 or less are skipped, so their Ykl entry keeps its earlier
            ' value; e.g. oci 10 then 9.9 over dl 20 gives Ykl = -0.005.
            If dl(i - 1) > 0.01 Then
                Ykl(i - 1) = (oci(i) - oci(i - 1)) / dl(i - 1)
            End If
        Next i

        ' Writes the recomputed values again before Вычислить runs on them.
        Call запись()
        '================================================================================================

        Call Вычислить()

        '================================================================================================
L1:
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then Almaz.Close()

    End Sub
    <CommandMethod("Нарисовать")>
    Public Sub Нарисовать_R()
        Almaz = New Almaz.Almaz3x000004()
        Call DKLK4_open()
        ' Uses Exit Sub rather than L1, and the command has no closing step, so on any path the
        ' internet setting is not read here and Almaz.Close is not called.
        If Result <> 0 Then MsgBox("Проблемы с ключом") : Exit Sub
        Call DKLK4()
        If Result <> 0 Then MsgBox("Проблемы с ключом") : Exit Sub
        '===========================================================================================
        frmKorlin = New frmKorlin0
        NaCris = 1
        Konris = Nz
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))
        Nastroyka()
        read12()

        NaCris = 1
        Konris = Nz
        ' DirR is not read from settings in this command, so the path uses the shared DirR as it
        ' stands after the calls above.
        ThisDrawing.Application.Documents.Open(DirR & "Zaldatra.dwg")
        Call Nastroyka()
        ' Both colours are reset to black before the surface is loaded and the profile is drawn on
        ' the Names & "_prof" layer.
        Color_GEN.SetRGB(0, 0, 0)
        Color.SetRGB(0, 0, 0)
        Call Load_Surface()
        Sloi_Active(Names & "_prof")
        ChertProf()
    End Sub
    <CommandMethod("Htamp11")>
    Public Sub Htamp11()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ThisDrawing.Application.Documents.Open(DirR & "ShtampPrav.dwg")

        ThisDrawing.SaveAs(DirR & "ShtampPrav.dwg")
    End Sub

    <CommandMethod("CProf")>
    Public Sub CProf()
        Almaz = New Almaz.Almaz3x000004()
        Call DKLK4_open()
        If Result <> 0 Then MsgBox("Проблемы с ключом") : GoTo L1
        Call DKLK4()
        If Result <> 0 Then MsgBox("Проблемы с ключом") : GoTo L1
        '===========================================================================================


        Call Nastroyka()
        read12()

        ' Same drawing sequence as Нарисовать, but wrapped in the key check with the L1 closing
        ' step, and without creating frmKorlin.
        NaCris = 1
        Konris = Nz
        ThisDrawing.Application.Documents.Open(DirR & "Zaldatra.dwg")
        Call Nastroyka()
        Color_GEN.SetRGB(0, 0, 0)
        Color.SetRGB(0, 0, 0)
        Call Load_Surface()
        Sloi_Active(Names & "_prof")
        ChertProf()

L1:
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then Almaz.Close()


    End Sub
    <CommandMethod("Yzel_Prof")>
    Public Sub Yzel_Pro()
        Almaz = New Almaz.Almaz3x000004()
        Call DKLK4_open()
        If Result <> 0 Then MsgBox("Проблемы с ключом") : GoTo L1
        Call DKLK4()
        If Result <> 0 Then MsgBox("Проблемы с ключом") : GoTo L1
        '===========================================================================================
        frmYzel = New frmYzel0
        Call Nastroyka()
        read12()
        nom = 1
        ' A missing .fl1 skips the form entirely; file number 1 is fixed here instead of taken
        ' from FreeFile.
        If Dir(DirR & Names & ".fl1") = "" Then GoTo L1
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        Call read11()
        FileClose(nom)
        Верт_уз = 0
        Posl_To = 0
        frmYzel.Show()

L1:
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then Almaz.Close()
    End Sub

    <CommandMethod("TabText")>
    Public Sub TabText()
        frmTab = New frmtab1
        Nastroyka()
        Чтение_OGraw()
        Sloi_Active("ТЕКСТ")
        frmTab.Show()
    End Sub
    <CommandMethod("Geo")>
    Public Sub geo()
        FrmGeo = New frmGeo0
        Nastroyka()
        nom = FreeFile()
        ' The form is created first, but it is shown only when the data file exists.
        If Dir(DirR & Names & ".fl1") = "" Then
            Exit Sub
        End If
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        Call read11()
        FileClose(nom)
        FrmGeo.Show()
    End Sub
    <CommandMethod("GeoCloi")>
    Public Sub GeoCloi()
        FrmGeoCloi = New FrmGeoCloi0
        FrmGeoCloi.Show()
    End Sub
    <CommandMethod("zem")>
    Public Sub zem()
        Nastroyka()
        frmzem = New frmzem0
        nom = FreeFile()
        If Dir(DirR & Names & ".fl1") = "" Then
            Exit Sub
        End If
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Input)
        Call read11()
        FileClose(nom)
        frmzem.Show()
    End Sub
    <CommandMethod("coexe")>
    Public Sub Co()
        Nastroyka()
        ' Style 2 starts the program minimized with focus; Shell returns without waiting, and Disk
        ' is not read from settings in this command.
        Shell(Disk + "\san\prof\CO_Yzel.exe", 2)
    End Sub

    <CommandMethod("Pol_SO")>
    Public Sub Pol_SO()
        Nastroyka()
        Call Polych_SO()

    End Sub

End Class
End Namespace
