''' <summary>
''' Checks a hardware protection key through the Almaz3x000004 wrapper and keeps what it reads in
''' module-level state that the rest of the program shares. DKLK4_open opens the key using Almaz.cfg
''' from the work folder, reads the serial number and memory blocks 7 and 3, and runs two version
''' checks. DKLK4 reopens the key and picks letters from blocks 0 and 1 to replace the first
''' character of Nastr.Names. Both take their folders from the registry section ZaldaTra\Startup,
''' which FolderWorkOpen fills, and both switch to the work folder and later back to Nastr.Disk.
''' Error_almaz reports a failed key call and closes the key.
''' </summary>
Module DKLK5
    Declare Function ShellExecuteA Lib "Shell32.dll" (ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Integer
    Declare Function Sleep32 Lib "kernel32.dll" (ByVal tmo As Long) As Integer
    Declare Function Sleep Lib "kernel32.dll" (ByVal tmo As Long)
    Declare Function AOpenDeviceCFG3 Lib "almaz3.dll" (ByVal szCfgFile As String, ByRef app_id As Long, ByRef share As Long, ByRef SN As Long, ByRef hdev As Long) As Integer
    Declare Function ACloseDevice3 Lib "almaz3.dll" (ByVal hdev As Integer) As Integer
    Public Declare Function CopyFile Lib "kernel32" Alias "CopyFileA" (ByVal fm As String, ByVal fm1 As String, ByVal ll As Boolean) As Long
    Public Declare Function DeleteFile Lib "kernel32" Alias "DeleteFileA" (ByVal fm As String) As Long
    Declare Function AGetAppIdCount Lib "almaz3.dll" (ByVal hdev As Long, ByVal app_id As Integer, ByVal COUNT As Integer) As Integer
    Declare Function ARead3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal block As Byte, ByRef Memory As String) As Integer
    Declare Function AEncrypt3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal alg_id As Byte, ByRef block_in As String, ByRef block_out As String) As Integer
    Declare Function ADecrypt3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal alg_id As Byte, ByRef block_in As String, ByRef block_out As String) As Integer

    Declare Function ACodeInit3 Lib "almaz3.dll" (ByVal hdev As Long, ByRef password As String, ByVal alg_id As Byte, ByRef code As String) As Integer
    Declare Function AEncode3 Lib "almaz3.dll" (ByRef code As String, ByRef data As String, ByVal length As Long) As Integer
    Declare Function ADecode3 Lib "almaz3.dll" (ByRef code As String, ByRef data As String, ByVal length As Long) As Integer
    Declare Function ACallVM3 Lib "almaz3.dll" (ByVal hdev As Long, ByRef buffer_in As String, ByRef buffer_out As String) As Integer

    Declare Function AVMBufferSetByte3 Lib "almaz3.dll" (ByRef buffer_in As String, ByVal offset As Byte, ByVal data As Byte) As Integer

    Declare Function AVMBufferSetShort3 Lib "almaz3.dll" (ByRef buffer_in As String, ByVal offset As Byte, ByVal data As Integer) As Integer
    Declare Function AVMBufferSetInt3 Lib "almaz3.dll" (ByRef buffer_in As String, ByVal offset As Byte, ByVal data As Long) As Integer
    Declare Function AVMBufferGetByte3 Lib "almaz3.dll" (ByRef buffer_out As String, ByVal offset As Byte, ByVal data As Byte) As Integer
    Declare Function AVMBufferGetShort3 Lib "almaz3.dll" (ByRef buffer_out As String, ByVal offset As Byte, ByVal data As Integer) As Integer
    Declare Function AVMBufferGetInt3 Lib "almaz3.dll" (ByRef buffer_out As String, ByVal offset As Byte, ByVal data As Long) As Integer
    Declare Function AGetHWInfo3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal max_hw_algs As Integer, ByVal max_net_lic As Integer, ByVal version As Integer) As Integer
    ''' <summary>
    ''' Shared key wrapper, created by whichever of DKLK4_open or DKLK4 runs first and then reused;
    ''' closing it leaves the object in place.
    ''' </summary>
    Public Almaz As Almaz.Almaz3x000004
    Public Тип_ключа, Результат As String
    ''' <summary>
    ''' 64-byte buffer (indices 0 to 63) that each Almaz.Read overwrites, so the byte offsets used
    ''' after a read refer to the block just read.
    ''' </summary>
    Public Memor(63) As Byte
    Public sn, hdev, share, app_id As Long
    Public NameK, NameB, NameG, NameT, NameD, IP, Nlic As String
    Public sn1 As Integer = 1
    Public hd As Integer = 128
    ''' <summary>
    ''' Set by DKLK4_open to True when bytes 24 and 29 of block 7 differ.
    ''' </summary>
    Public Triang As Boolean
    ''' <summary>
    ''' Status shared with callers: 0 after successful key calls, a nonzero key error code from a
    ''' failed call, or 100 when this module rejects the key or hits an exception.
    ''' </summary>
    Public Result As Integer
    Public sn2 As Long
    Public Tip_kl, Hsn As String


    ''' <summary>
    ''' Opens the key and validates blocks 7 and 3; callers decide whether to continue by reading
    ''' Result afterwards.
    ''' </summary>
    Public Sub DKLK4_open()
        Dim v46, vv90 As Object
        Result = 100
        v46 = 0
        ' A registry value that is absent comes back as an empty string; this first ChDir runs
        ' before On Error is set, so its failure reaches the caller instead of L0.
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        ChDir(Nastr.FolderWork)
        ' From here on, any exception jumps to L0, which returns to Nastr.Disk, shows a critical
        ' message and sets Result to 100.
        On Error GoTo L0
        Result = 100
        ChDir(Nastr.FolderWork)
        If Almaz Is Nothing Then Almaz = New Almaz.Almaz3x000004()

        Result = Almaz.OpenCFG(Global.Almaz.ENUM_OPEN_MODE.OPEN_MODE_SHARED, Nastr.FolderWork & "\Almaz.cfg", 0)
        ' Each failure path hands the code to Error_almaz, which also closes the key, and leaves
        ' Result holding the nonzero code.
        If Result <> 0 Then
            Error_almaz(Result)
            Exit Sub
        End If
        Result = Almaz.GetSerialNumber(sn)
        If Result <> 0 Then
            Error_almaz(Result)
            Exit Sub
        End If

        Result = Almaz.Read(7, Memor)
        If Result <> 0 Then
            Error_almaz(Result)
            Exit Sub
        End If
        Triang = False
        ' For example, bytes 24 and 29 holding 5 and 7 set Triang True, and equal bytes leave it
        ' False.
        If Memor(24) <> Memor(29) Then Triang = True
        vv90 = Chr(Memor(16)) & Chr(Memor(17)) & Chr(Memor(18)) & Chr(Memor(19))
        ' Bytes 16 to 19 of block 7 are read as four characters and parsed with Val: "1601" passes
        ' because 1601 > 1500, while "1500" or non-digit text (Val gives 0) shows the rejection
        ' message.
        If Val(vv90) > 1500 Then GoTo L100
        MsgBox("Ваш ключ не поддерживает настоящую версию ИНЖКАД.
Для работы с программой свяжитесь с разработчиком,
сообщите номер ключа и дату приобретения программы.
Вам будет выслан файл дистанционной прописки ключа 
        и проведена техническая учеба
 E-mail  support@zaldatra.example,Skype- zaldatra_support
           тел.+00-000-000-00-00 
 Автор программы - Иванов Иван Иванович")
        ' On rejection the key is closed and Result is marked 100.
        Result = 100
        Almaz.Close()
        Exit Sub
L100:
        ' Block 3 must hold the characters "706" at bytes 15 to 17. Result from this read stays as
        ' it is unless the comparison fails, in which case it becomes 100.
        Result = Almaz.Read(3, Memor)
        vv90 = Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17))
        If Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17)) <> "706" Then
            MsgBox("Ваш ключ не поддерживает настоящую версию. Обратитесь к дилеру")
            Almaz.Close()
            Result = 100
        End If
        ' Both the passing and the mismatching path return to Nastr.Disk before leaving.
        ChDir(Nastr.Disk)
        Exit Sub
L0:
999:
        ChDir(Nastr.Disk)
        vv90 = MsgBox("Ошибка при обращении к ключу защиты", vbCritical, "ИНЖКАД")
        Result = 100
9876:
    End Sub
    ''' <summary>
    ''' Reopens the key, repeats the block 3 check from DKLK4_open, then reads blocks 0 and 1 to
    ''' choose letters that replace the first character of Nastr.Names.
    ''' </summary>
    Public Sub DKLK4()
        Dim vv38, vv32, vv41, vv42, vv90, v46 As Object
        Dim t, l1 As Integer
        Dim keyCode As String
        Result = 100

        If Almaz Is Nothing Then Almaz = New Almaz.Almaz3x000004()
        ChDir(Nastr.FolderWork)
        ' The ChDir above uses whatever FolderWork value is already in memory; the registry value
        ' is only reloaded afterwards.
        Nastr.FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Result = Almaz.OpenCFG(Global.Almaz.ENUM_OPEN_MODE.OPEN_MODE_SHARED, Nastr.FolderWork & "\Almaz.cfg", 0)
        ' A failure to open only shows a message; execution continues, and the Read below reports
        ' its own error through Error_almaz.
        If Result <> 0 Then
            MsgBox(" Защита не работает Обратитесь к дилеру")
        End If
        Result = Almaz.Read(3, Memor)
        If Result <> 0 Then
            Error_almaz(Result)
            Exit Sub
        End If
        keyCode = Chr(Memor(16)) & Chr(Memor(17)) & Chr(Memor(18))
        ' This is the same "706" test as in DKLK4_open; a mismatch closes the key, sets Result to
        ' 100 and stops.
        If Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17)) <> "706" Then
            MsgBox("Ваш ключ не поддерживает настоящую версию. Обратитесь к дилеру")
            keyCode = Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17))
            Almaz.Close()
            Result = 100

            Exit Sub
        End If
        Dim hn As Object = "SLAVAKPSS9ABCDEF"
        Dim vvss As Object = " "

        Result = 0
        hn = vvss
        Result = Almaz.Read(0, Memor)

        Dim vvv_1 As Object = 1
        If Chr(Memor(32)) = "1" Then vvv_1 = 0
        If Result <> 0 Then Error_almaz(Result) : Exit Sub
        NameK = Chr(Memor(4))
        NameB = Chr(Memor(5))
        ' For example, NameK "3" and NameB "4" give 3*15 + 4*2 + 137 = 190, and non-digit
        ' characters give 137. NameK and NameB are then overwritten below.
        vv41 = Val(NameK) * 15 + Val(NameB) * 2 + 137
        vvv_1 = 1
        ' vvv_1 is 0 when byte 32 of block 0 is the character "1" and 1 otherwise. This moves the
        ' four letters to bytes 31, 36, 49 and 60, or to bytes 32, 37, 50 and 61.
        If Chr(Memor(32)) = "1" Then vvv_1 = 0

        NameK = Chr(Memor(31 + vvv_1))
        NameB = Chr(Memor(36 + vvv_1))
        NameG = Chr(Memor(49 + vvv_1))
        NameT = Chr(Memor(60 + vvv_1))

        ' The checks run in order on the current first character, so one replacement can trigger a
        ' later one: if NameK is "B", a name starting with "K" becomes "B…" and then takes NameB.
        If Mid(Nastr.Names, 1, 1) = "K" Then
            Nastr.Names = NameK & Mid(Nastr.Names, 2)
        End If
        If Mid(Nastr.Names, 1, 1) = "B" Then
            Nastr.Names = NameB & Mid(Nastr.Names, 2)
        End If
        If Mid(Nastr.Names, 1, 1) = "G" Then
            Nastr.Names = NameG & Mid(Nastr.Names, 2)
        End If
        If Mid(Nastr.Names, 1, 1) = "T" Then
            Nastr.Names = NameT & Mid(Nastr.Names, 2)
        End If

        Nastr.ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        ' Names is reloaded from the registry here, which discards the K/B/G/T substitution above,
        ' so only the D substitution affects the final value.
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Result = Almaz.Read(1, Memor)
        NameD = Chr(Memor(15))
        If Mid(Nastr.Names, 1, 1) = "D" Then
            Nastr.Names = NameD & Mid(Nastr.Names, 2)
        End If
        Result = Almaz.Read(1, Memor)
        ' NameD is kept only when it is exactly "D" and cleared otherwise; Nastr.Names has already
        ' received the raw byte by this point.
        If NameD <> "D" Then NameD = ""

        ChDir(Nastr.Disk)
    End Sub
    ''' <summary>
    ''' Hex$ turns res into hexadecimal text, which is then compared with numeric literals. For
    ''' example, res = 34 gives "22" and shows the key-not-found message, and res = 48 gives "30"
    ''' and shows the user-limit message.
    ''' </summary>
    Private Sub Error_almaz(res As Integer)
        Dim vvv, vvss As Object
        If Hex$(res) = 20 Then
            vvv = MsgBox("Аlmaz.Ошибка передачи данных", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД")
        ElseIf Hex$(res) = 21 Then
            vvv = MsgBox("Аlmaz.Ошибка получения данных", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 21
        ElseIf Hex$(res) = 22 Then
            vvv = MsgBox("Аlmaz.Аппаратный ключ не найден", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 22
        ElseIf Hex$(res) = 23 Then
            vvv = MsgBox("Аlmaz.Недостаточно системной памяти", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 23
        ElseIf Hex$(res) = 24 Then
            vvv = MsgBox("Аlmaz.Неподдерживаемая версия ключа", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 24
        ElseIf Hex$(res) = 25 Then
            vvv = MsgBox("Аlmaz.Неправильный параметр функции", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 25
        ElseIf Hex$(res) = 26 Then
            vvv = MsgBox("Аlmaz.Неподдерживаемый тип процессора", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 26
        ElseIf Hex$(res) = 27 Then
            vvv = MsgBox("Аlmaz.Сбой чтения конфигурационного файла", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 27
        ElseIf Hex$(res) = 28 Then
            vvv = MsgBox("Аlmaz.Сбой функции", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 28
        ElseIf Hex$(res) = 29 Then
            vvv = MsgBox("Аlmaz.Ошибка сервера сетевого ключа", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 29
        ElseIf Hex$(res) = 30 Then
            vvv = MsgBox("Предельное количество одновременно
подключенных к серверу пользователей", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 30
        ElseIf Hex$(res) = 31 Then
            vvv = MsgBox("Аlmaz.Ошибка соединения", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 31
        ElseIf Hex$(res) = 32 Then
            vvv = MsgBox("Аlmaz.Соединение с сервером не установлено", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 32
        ElseIf Hex$(res) = 33 Then
            vvv = MsgBox("Аlmaz.Отказано в доступе", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 33
        ElseIf Hex$(res) = 34 Then
            vvv = MsgBox("Аlmaz.Сервер не найден", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 34
        ElseIf Hex$(res) = 36 Then
            vvv = MsgBox("Аlmaz.Ошибка клиента сетевого ключа", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 36
        ElseIf Hex$(res) = 37 Then
            vvv = MsgBox("Аlmaz.Ошибка сервера сетевого ключа", vbCritical + vbOKOnly + vbDefaultButton1 + vbSystemModal, "ИНЖКАД") ' 37
        ElseIf Nlic = "NETWORK" And res > 238 Then
            vvv = MsgBox(" Вы отключены владельцами сетевого ключа защиты.",
                         vbInformation, "ИНЖКАД")
        End If
        ' The key is closed every time, even when no message was shown.
        Almaz.Close()
    End Sub
    ''' <summary>
    ''' Sets the work folder to %USERPROFILE%\FolderWork, creates it if needed and saves the path to
    ''' the registry setting that DKLK4_open and DKLK4 read.
    ''' </summary>
    Public Sub FolderWorkOpen()
        On Error Resume Next      'Ошибки игнорируются
        Dim fs As Object = CreateObject("Scripting.FileSystemObject")
        Dim WSH As Object = CreateObject("WScript.Shell")
        Nastr.FolderWork = WSH.ExpandEnvironmentStrings("%USERPROFILE%")
        Nastr.FolderWork = Nastr.FolderWork + "\FolderWork"
        ' Any error from CreateFolder, such as the folder already existing, is ignored under On
        ' Error Resume Next.
        If Dir(Nastr.FolderWork) = "" Then
            fs.CreateFolder(Nastr.FolderWork)
        End If
        ' The path is saved even if creating the folder failed.
        SaveSetting("ZaldaTra", "Startup", "FolderWork", Nastr.FolderWork)
        Err.Clear()
    End Sub
End Module
