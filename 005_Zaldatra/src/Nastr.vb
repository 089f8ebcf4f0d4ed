' Reads the application's saved startup settings from the registry into shared module-level
' variables and opens ADODB connections to Jet database files in the folder held in DirR.
' Nastroyka is the entry point: it checks that the system decimal separator is a period, and only
' then sets the number formats and calls ReName. ReName must run before OpenHCI_El and
' OpenHCI_El_BAS, because those two use DirR without reading it. The cn1/Rs1 pair is shared by
' three openers, while OpenHCI_Z fills cn2/Rs2.
Imports ADODB

Module Nastr
    Public Sub ReName()
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        If Disk = "" Then Disk = CurDir()
        ChDir(Disk & "\")
        ru = ""
        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")
        Names = GetSetting("ZaldaTra", "Startup", "Names")
        cmd = ""
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        ' Dir returns an empty string when the path does not exist. DirR is joined straight to
        ' file names, so it needs a trailing backslash.
        If Dir(DirR) = "" Then DirR = "C:\"
        DKLK4(1)
        Ms_mas = 1
    End Sub

    Public Sub OpenHCI_El()
        cmd1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "Oper_El.mdb"
        cn1 = New ConnectionClass
        With cn1
            .ConnectionString = cmd1
            .Open()
        End With
        Rs1 = New Recordset
    End Sub
    Public Sub OpenHCI_ID()
        ' DirR is read again here, with the same C:\ fallback as in ReName.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        If Dir(DirR) = "" Then DirR = "C:\"
        cmd1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "IDFL.mdb"
        cn1 = New ConnectionClass
        With cn1
            .ConnectionString = cmd1
            .Open()
        End With
        Rs1 = New Recordset
    End Sub
    Public Sub OpenHCI_Z()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        If Dir(DirR) = "" Then DirR = "C:\"
        cmd2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "IDFL.mdb"
        ' A separate cn2 lets this IDFL.mdb connection stay open alongside whatever cn1 holds.
        cn2 = New ConnectionClass
        With cn2
            .ConnectionString = cmd2
            .Open()
        End With
        Rs2 = New Recordset
    End Sub
    Public Sub OpenHCI_El_BAS()
        cmd1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "IDEl.mdb"
        cn1 = New ConnectionClass
        With cn1
            .ConnectionString = cmd1
            .Open()
        End With
        Rs1 = New Recordset
    End Sub
    Public Sub OpenHCI()
        DKLK4_open()
        DKLK4(1)
        cn = New ConnectionClass
        With cn
            .ConnectionString = cmd
            .Open()
        End With
        Rs = New Recordset
        DKLK4_close_p()
    End Sub
    Public Sub Nastroyka()
        Dim X As String
        Dim S As Object
        Dim I As Object
        Dim Prv As String
        Dim D As String
        Dim Stl As Object

        ' Str always formats with a period, giving " .8", and CSng then parses that text by the
        ' system locale.
        Prv = Str(0.8)
        'Почему-то 0,8 не переводится в текстовую форму
        Rzdlt = 44
        On Error GoTo L0
        X = CStr(CSng(Prv))
        ' This line is reached only if parsing succeeded; 46 and 44 are the character codes of
        ' period and comma.
        Rzdlt = 46

L0:
28:     BkPs = vbCrLf
        Stl = 272

        ' With a comma separator only the message is shown, and ReName and the formats are
        ' skipped.
        If Rzdlt = 44 Then
            D = MsgBox("В системе разделитель дробной и целой частей числа должна быть точка" + BkPs + _
            "См.документ Установка ИНЖКАД на компьютере" + BkPs + _
                "Задача снимается с выполнения", _
                MsgBoxStyle.Information, "ИНЖКАД")
        Else
            Formaty(0) = "##0"
            Formaty(1) = "##0.0"
            Formaty(2) = "##0.00"
            Formaty(3) = "##0.000"

            I = 1
            Iw = 1
            S = 50
            X = ""
            ReName()
            DKLK4_close_p()
            D = CurDir()
        End If
999:
    End Sub
End Module
