Module Nastr
    Public Const Pi0 As Double = 3.14159265358979
    Public DirR, Names As String
    Public cmd, cmd1, cmd2, sql, sql1, sql2 As String
    Public MainConnection, cn1, cn2, cn3, cn4, cn5 As ADODB.Connection
    Public MainRecordset, Rs1 As ADODB.Recordset
    Public obekt_pro_kol As Integer
    Public Rs2 As ADODB.Recordset
    Public Disk, FolderWork As String
    Public Rzdlt As Integer

    Public obekt_pro(99) As String
    Public Formaty(3) As String

    '-----------------Загрузка Настроек Плагина сапр------------------------------------------------
    Sub Nastroyka()

        Dim i As Integer
        Dim punkt, Tochka, k1, a, NO, g As String
        Dim Zap
        ' Str always writes a period as the decimal separator, while CSng parses with the current
        ' system settings, so this conversion fails when the system separator is not a dot.
        a = Str(0.8)
        Rzdlt = 44
        On Error GoTo 1
        Zap = CSng(a)
        Rzdlt = 46
1:      GoTo 3
3:      On Error GoTo 0
        GoTo 5
5:
        ' The routine stops before any settings are read when the separator check failed.
        If Rzdlt = 44 Then
            NO = (MsgBox("В системе разделитель дробной и целой частей числа должна быть точка" & vbCrLf &
                         "См.документ Установка ИНЖКАД на компьютере" & vbCrLf & "Задача снимается с выполнения", vbInformation, "ИНЖКАД"))
            GoTo 999
        End If
        ' The index equals the number of decimal places, so Formaty(2) formats 3.14159 as "3.14".
        Formaty(0) = "##0"
        Formaty(1) = "##0.0"
        Formaty(2) = "##0.00"
        Formaty(3) = "##0.000"
        g = 50
        Iw = 1
        a = 1
        Tochka = ""
        ' GetSetting returns the given default "" when the key is missing.
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        If Disk = "" Then
            Disk = CurDir()
        End If
        ChDir(Disk & "\")

        VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad", "")

        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Massivy.ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' Dir returns "" for a missing path. DirR must end with a backslash, because file names
        ' are appended to it directly.
        If Dir(DirR) = "" Then
            DirR = "C:\"
        End If

        Ms_mas = 1
        i = 1

        ' Lines are stored from index 1, so index 0 stays unused; the list grows past 99 lines.
        ' obekt_pro_kol is the last filled index and keeps its earlier value when the file is empty.
        FileOpen(1, DirR & "obekt.pro", OpenMode.Input)
        On Error GoTo 998
        Do While Not EOF(1)
            If i > UBound(obekt_pro) Then ReDim Preserve obekt_pro(i)
            obekt_pro(i) = LineInput(1)
            obekt_pro_kol = i
            i = i + 1
        Loop
        FileClose(1)
        GoTo 999
998:    Dim readError As Exception = Err.GetException()
        FileClose(1)
        Throw readError

999:
    End Sub
    '---------------------База  Мониторинг  сапр---------------------------------------------
    Sub OpenHCI_Кадастр()
        cmd1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "Кадастр.mdb "
        'Creates a connection with the database
        cn1 = New ADODB.Connection()

        'Open the connection

        With cn1
            .ConnectionString = cmd1
            ' The empty argument makes ADO use the ConnectionString property set above.
            .Open(ConnectionString:="")
        End With

        'Создание объекта recordset
        Rs1 = New ADODB.Recordset()
    End Sub
    Sub OpenHCI_El()
        'Управляющий файл базы Oper_El из папки obe рукописи  устанавливаем путь к файлу базы данных
        cmd1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "Oper_El.mdb"
        'Creates a connection with the database
        cn1 = New ADODB.Connection()

        'Open the connection

        With cn1
            .ConnectionString = cmd1
            .Open(ConnectionString:="")
        End With

        'Создание объекта recordset
        Rs1 = New ADODB.Recordset()
    End Sub
    Sub OpenHCI_ID_CO()
        ' DirR is read again from settings here, with the same C:\ fallback as in Nastroyka.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        If Dir(DirR) = "" Then DirR = "C:\"
        cmd2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "IDFL_CO.mdb"
        'Creates a connection with the database
        cn2 = New ADODB.Connection()

        'Open the connection

        With cn2
            .ConnectionString = cmd2
            .Open(ConnectionString:="")
        End With

        'Создание объекта recordset
        Rs2 = New ADODB.Recordset()
    End Sub

    Sub OpenHCI_ID()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        If Dir(DirR) = "" Then DirR = "C:\"
        cmd1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "IDFL.mdb"
        'Creates a connection with the database
        cn1 = New ADODB.Connection()

        'Open the connection

        With cn1
            .ConnectionString = cmd1
            .Open(ConnectionString:="")
        End With

        'Создание объекта recordset
        Rs1 = New ADODB.Recordset()
    End Sub
    Sub OpenHCI_Z()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        If Dir(DirR) = "" Then DirR = "C:\"
        cmd2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "IDFL.mdb"
        'Creates a connection with the database
        cn2 = New ADODB.Connection()

        'Open the connection

        With cn2
            .ConnectionString = cmd2
            .Open(ConnectionString:="")
        End With

        'Создание объекта recordset
        Rs2 = New ADODB.Recordset()
    End Sub
    Sub OpenHCI_El_BAS()
        cmd1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DirR & "IDEl.mdb"
        'Creates a connection with the database
        cn1 = New ADODB.Connection()

        'Open the connection

        With cn1
            .ConnectionString = cmd1
            .Open(ConnectionString:="")
        End With

        'Создание объекта recordset
        Rs1 = New ADODB.Recordset()
    End Sub
    Sub OpenHCI_stan()
        cmd1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Disk & "\san\bas\ИнжкадСтандарт.mdb"
        'Creates a connection with the database
        cn1 = New ADODB.Connection()

        'Open the connection

        With cn1
            .ConnectionString = cmd1
            .Open(ConnectionString:="")
        End With

        'Создание объекта recordset
        MainRecordset = New ADODB.Recordset()
    End Sub

    Sub OpenHCI()
        ' cmd is read as the connection string after DKLK4_open returns.
        DKLK4_open()

        'Creates a connection with the database
        MainConnection = New ADODB.Connection()

        'Open the connection

        With MainConnection
            .ConnectionString = cmd
            .Open(ConnectionString:="")
        End With

        'Создание объекта recordset
        MainRecordset = New ADODB.Recordset()
    End Sub

End Module
