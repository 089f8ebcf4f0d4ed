' Checks a hardware protection key through the Almaz wrapper object and derives licence flags and
' letters from its memory blocks. DKLK4_open opens the key with Almaz.cfg from the work folder
' saved in the registry, reads the serial number and blocks 7 and 3, and leaves Result at 100 when
' the key is rejected. DKLK4 reopens the key and maps bytes of blocks 0 and 1 into NameK, NameB,
' NameG, NameT and NameD. Both routines share the Memor buffer, the Almaz object and the Nastr
' settings, and both switch back to Nastr.Disk when they finish. FolderWorkOpen creates and
' records the work folder that the other routines read.
Option Explicit
Namespace Vyxod
Module DKLK5
    Public Declare Function ShellExecuteA Lib "Shell32.dll" (ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Integer
    Public Declare Function Sleep32 Lib "kernel32.dll" (ByVal tmo As Long) As Integer
    Public Declare Function Sleep Lib "kernel32.dll" (ByVal tmo As Long)

    ''' <summary>
    ''' Native entry points of the key library; the routines in this module reach the key only
    ''' through the object held in Almaz.
    ''' </summary>
    Public Declare Function AOpenDeviceCFG3 Lib "almaz3.dll" (ByVal szCfgFile As String, ByRef app_id As Long, ByRef share As Long, ByRef SN As Long, ByRef hdev As Long) As Integer
    Public Declare Function ACloseDevice3 Lib "almaz3.dll" (ByVal hdev As Integer) As Integer


    Public Declare Function CopyFile Lib "kernel32" Alias "CopyFileA" (ByVal fm As String, ByVal fm1 As String, ByVal ll As Boolean) As Long
    Public Declare Function DeleteFile Lib "kernel32" Alias "DeleteFileA" (ByVal fm As String) As Long
    Declare Function AGetAppIdCount Lib "almaz3.dll" (ByVal hdev As Long, ByVal app_id As Integer, ByVal COUNT As Integer) As Integer
    Declare Function ARead3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal block As Byte, ByVal Memory As String) As Integer
    Declare Function AEncrypt3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal alg_id As Byte, ByVal block_in As String, ByVal block_out As String) As Integer
    Declare Function ADecrypt3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal alg_id As Byte, ByVal block_in As String, ByVal block_out As String) As Integer
    Declare Function ACodeInit3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal password As String, ByVal alg_id As Byte, ByVal code As String) As Integer
    Declare Function AEncode3 Lib "almaz3.dll" (ByVal code As String, ByVal data As String, ByVal length As Long) As Integer
    Declare Function ADecode3 Lib "almaz3.dll" (ByVal code As String, ByVal data As String, ByVal length As Long) As Integer
    Declare Function ACallVM3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal buffer_in As String, ByVal buffer_out As String) As Integer
    Declare Function AVMBufferSetByte3 Lib "almaz3.dll" (ByVal buffer_in As String, ByVal offset As Byte, ByVal data As Byte) As Integer
    Declare Function AVMBufferSetShort3 Lib "almaz3.dll" (ByVal buffer_in As String, ByVal offset As Byte, ByVal data As Integer) As Integer
    Declare Function AVMBufferSetInt3 Lib "almaz3.dll" (ByVal buffer_in As String, ByVal offset As Byte, ByVal data As Int64) As Integer
    Declare Function AVMBufferGetByte3 Lib "almaz3.dll" (ByVal buffer_out As String, ByVal offset As Byte, ByVal data As Byte) As Integer
    Declare Function AVMBufferGetShort3 Lib "almaz3.dll" (ByVal buffer_out As String, ByVal offset As Byte, ByVal data As Integer) As Integer
    Declare Function AVMBufferGetInt3 Lib "almaz3.dll" (ByVal buffer_out As String, ByVal offset As Byte, ByVal data As Int64) As Int32
    Declare Function AGetHWInfo3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal max_hw_algs As Integer, ByVal max_net_lic As Integer, ByVal version As Integer) As Integer
    Public Almaz As Global.Almaz.Almaz3x000004
    ''' <summary>
    ''' Memor is the 64-byte block buffer that every Almaz.Read overwrites, so its bytes must be
    ''' used before the next Read. Result holds the last key status: the code sets 100 as a failure
    ''' marker, and 0 means success.
    ''' </summary>
    Public Memor(63) As Byte, sn1 As Integer = 1, hd As Integer = 128, Тип_ключа As String, Результат As String, sn As Long, hdev As Long, share As Long, app_id As Long
    Public NameK As String, NameB As String, NameG As String, NameT As String, NameD As String, IP As String, Nlic As String, Triang As Boolean, Result As Integer, sn2 As Long, Tip_kl As String, Hsn As String

    Sub DKLK4_open()
        Result = 100
        Dim otv As Object = 0
        ' These settings come from the same registry section that FolderWorkOpen writes.
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        ChDir(Nastr.FolderWork)
        ' From here any runtime error jumps to label 999, which restores the disk folder, shows a
        ' message and sets Result to 100.
        On Error GoTo 999
        Result = 100
        ChDir(Nastr.FolderWork)
        ' The wrapper is created once and reused by later calls to this routine and to DKLK4.
        If Almaz Is Nothing Then Almaz = New Global.Almaz.Almaz3x000004
        ' The config path is built from FolderWork, so the folder must be read before the key is
        ' opened; each failing key call reports through Error_almaz, which also closes the key.
        Result = Almaz.OpenCFG(Global.Almaz.ENUM_OPEN_MODE.OPEN_MODE_SHARED, (Nastr.FolderWork & "\Almaz.cfg"), 0)
        If Result <> 0 Then Error_almaz(Result) : Exit Sub
        Result = Almaz.GetSerialNumber(sn)
        If Result <> 0 Then Error_almaz(Result) : Exit Sub
        Result = Almaz.Read(7, Memor)
        If Result <> 0 Then
            Error_almaz(Result)
            Exit Sub
        End If
        Triang = 0
        ' Triang is set when bytes 24 and 29 of block 7 differ.
        If Memor(24) <> Memor(29) Then Triang = 1
        ' Bytes 16 to 19 are read as four characters and turned into a number. For example,
        ' characters forming 1600 give Val 1600, which passes, while 1500, or text that Val reads
        ' as 0, shows the message and closes the key.
        otv = Chr(Memor(16)) & Chr(Memor(17)) & Chr(Memor(18)) & Chr(Memor(19))
        If Val(otv) > 1500.0# Then
        Else
            MsgBox("Ваш ключ не поддерживает настоящую версию ИНЖКАД." & vbCrLf & "Для работы с программой свяжитесь с разработчиком," & _
                   vbCrLf & "сообщите номер ключа и дату приобретения программы." & vbCrLf & "Вам будет выслан файл дистанционной прописки ключа " & _
                   vbCrLf & "        и проведена техническая учеба" & vbCrLf & " E-mail  info@engineering.example,Skype- cad_support" & vbCrLf & "           тел.+38-000-000-00-00 " & vbCrLf & " Автор программы - Иванов Иван Иванович", vbApplicationModal)
            Result = 100
            Almaz.Close()
            Exit Sub
        End If
100:    Result = Almaz.Read(3, Memor)
        otv = Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17))
        If (Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17))) <> "706" Then MsgBox("Ваш ключ не поддерживает настоящую версию. Обратитесь к дилеру") : Almaz.Close() : Result = 100
        ' On success Result keeps the status of the block 3 read unless the check above set it to
        ' 100.
        ChDir(Nastr.Disk)
        Exit Sub

999:    ChDir(Nastr.Disk)
        otv = MsgBox("Ошибка при обращении к ключу защиты", vbApplicationModal + vbCritical, "ИНЖКАД")
        Result = 100
9876:
    End Sub
    ''' <summary>
    ''' Reopens the key and fills the Name letters; unlike DKLK4_open, a failed open only shows a
    ''' message and goes on to the block 3 read, whose failure ends the routine through Error_almaz.
    ''' </summary>
    Sub DKLK4()
        Dim Index As Object, otv As String, IndexN As Object
        Result = 100
        If Almaz Is Nothing Then Almaz = New Global.Almaz.Almaz3x000004
        ChDir(Nastr.FolderWork)
        Nastr.FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Result = Almaz.OpenCFG(Global.Almaz.ENUM_OPEN_MODE.OPEN_MODE_SHARED, (Nastr.FolderWork & "\Almaz.cfg"), 0)
        If Result <> 0 Then MsgBox(" Защита не работает Обратитесь к дилеру")
        Result = Almaz.Read(3, Memor)
        If Result <> 0 Then Error_almaz(Result) : Exit Sub
        otv = Chr(Memor(16)) & Chr(Memor(17)) & Chr(Memor(18))
        ' Same block 3 check as in DKLK4_open, but here a mismatch also exits the routine.
        If (Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17))) <> "706" Then MsgBox("Ваш ключ не поддерживает настоящую версию. Обратитесь к дилеру") : otv = Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17)) : Almaz.Close() : Result = 100 : Exit Sub
100:    Index = "SLAVAKPSS9ABCDEF"
        IndexN = " "
        Result = 0
        Index = IndexN
        Result = Almaz.Read(0, Memor) 'NameK, NameB, NameG, NameT
        Dim L5 As Object = 1
        If Chr(Memor(32)) = "1" Then L5 = 0
        If Result <> 0 Then Error_almaz(Result) : Exit Sub
        NameK = Chr(Memor(4))
        NameB = Chr(Memor(5))
        Dim L4 As Object = Val(NameK) * 15 + Val(NameB) * 2 + 137
        L5 = 1
        ' L5 shifts the four letter positions by one. When byte 32 holds the character 1, L5 is 0
        ' and NameK comes from byte 31; otherwise it comes from byte 32. NameB, NameG and NameT
        ' follow from bytes 36, 49 and 60 in the same way.
        If Chr(Memor(32)) = "1" Then L5 = 0
        NameK = Chr(Memor(31 + L5))
        NameB = Chr(Memor(36 + L5))
        NameG = Chr(Memor(49 + L5))
        NameT = Chr(Memor(60 + L5))
        ' When the first character of Names is K, B, G or T, it is replaced by the matching key
        ' letter and the rest of the string is kept; for example, Names Kxyz with NameK A becomes
        ' Axyz.
        If Mid$(Nastr.Names, 1, 1) = "K" Then Nastr.Names = NameK & Mid$(Nastr.Names, 2)
        If Mid$(Nastr.Names, 1, 1) = "B" Then Nastr.Names = NameB & Mid$(Nastr.Names, 2)
        If Mid$(Nastr.Names, 1, 1) = "G" Then Nastr.Names = NameG & Mid$(Nastr.Names, 2)
        If Mid$(Nastr.Names, 1, 1) = "T" Then Nastr.Names = NameT & Mid$(Nastr.Names, 2)
        Nastr.ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ' Block 1 supplies NameD from byte 15, which is substituted for a leading D in Names in
        ' the same way.
        Result = Almaz.Read(1, Memor) 'NameD
        NameD = Chr(Memor(15))
        If Mid$(Nastr.Names, 1, 1) = "D" Then Nastr.Names = NameD & Mid$(Nastr.Names, 2)
        Result = Almaz.Read(1, Memor) 'NameD
        ' NameD is kept only when the key holds the letter D itself; any other byte leaves it
        ' empty.
        If NameD <> "D" Then NameD = ""
        ChDir(Nastr.Disk)
    End Sub

    ''' <summary>
    ''' Shows a message for known key status codes and then always closes the key, so callers must
    ''' reopen it before any further key call.
    ''' </summary>
    Private Sub Error_almaz(ByVal res As Integer)
        Dim otv
        ' Codes are matched by their hexadecimal text, so status 32 gives 20 and status 48 gives
        ' 30.
        If Hex(res) = "20" Then
            otv = MsgBox("Аlmaz.Ошибка передачи данных", -1, "ИНЖКАД")
        ElseIf Hex(res) = "21" Then
            otv = MsgBox("Аlmaz.Ошибка получения данных", -1, "ИНЖКАД")
        ElseIf Hex(res) = "22" Then
            otv = MsgBox("Аlmaz.Аппаратный ключ не найден", -1, "ИНЖКАД")
        ElseIf Hex(res) = "23" Then
            otv = MsgBox("Аlmaz.Недостаточно системной памяти", -1, "ИНЖКАД")
        ElseIf Hex(res) = "24" Then
            otv = MsgBox("Аlmaz.Неподдерживаемая версия ключа", -1, "ИНЖКАД")
        ElseIf Hex(res) = "25" Then
            otv = MsgBox("Аlmaz.Неправильный параметр функции", -1, "ИНЖКАД")
        ElseIf Hex(res) = "26" Then
            otv = MsgBox("Аlmaz.Неподдерживаемый тип процессора", -1, "ИНЖКАД")
        ElseIf Hex(res) = "27" Then
            otv = MsgBox("Аlmaz.Сбой чтения конфигурационного файла", -1, "ИНЖКАД")
        ElseIf Hex(res) = "28" Then
            otv = MsgBox("Аlmaz.Сбой функции", -1, "ИНЖКАД")
        ElseIf Hex(res) = "29" Then
            otv = MsgBox("Аlmaz.Ошибка сервера сетевого ключа", -1, "ИНЖКАД")
        ElseIf Hex(res) = "30" Then
            otv = MsgBox("Предельное количество одновременно" + vbCrLf + "подключенных к серверу пользователей", -1, "ИНЖКАД")
        ElseIf Hex(res) = "31" Then
            otv = MsgBox("Аlmaz.Ошибка соединения", -1, "ИНЖКАД")
        ElseIf Hex(res) = "32" Then
            otv = MsgBox("Аlmaz.Соединение с сервером не установлено", -1, "ИНЖКАД")
        ElseIf Hex(res) = "33" Then
            otv = MsgBox("Аlmaz.Отказано в доступе", -1, "ИНЖКАД")
        ElseIf Hex(res) = "34" Then
            otv = MsgBox("Аlmaz.Сервер не найден", -1, "ИНЖКАД")
        ElseIf Hex(res) = "36" Then
            otv = MsgBox("Аlmaz.Ошибка клиента сетевого ключа", -1, "ИНЖКАД")
        ElseIf Hex(res) = "37" Then
            otv = MsgBox("Аlmaz.Ошибка сервера сетевого ключа", -1, "ИНЖКАД")
        ElseIf Nlic = "NETWORK" And res > 238 Then
            otv = MsgBox(" Вы отключены владельцами сетевого ключа защиты.", MsgBoxStyle.Information, "ИНЖКАД")
        End If
        Almaz.Close()
    End Sub
    ''' <summary>
    ''' Builds the work folder under the user profile, creates it when Dir$ finds nothing there, and
    ''' stores its path under the registry key that DKLK4_open and DKLK4 read.
    ''' </summary>
    Sub FolderWorkOpen()
        Dim Scripting As Object, CreateShell As Object
        ' Errors are ignored here, so a failed object or folder creation still leads to the path
        ' being saved.
        On Error Resume Next
        Scripting = CreateObject("Scripting.FileSystemObject")
        CreateShell = CreateObject("WScript.Shell")
        Nastr.FolderWork = CreateShell.ExpandEnvironmentStrings("%USERPROFILE%")
        Nastr.FolderWork = Nastr.FolderWork & "\FolderWork"
        If Dir$(Nastr.FolderWork, vbNormal) = "" Then
            Scripting.CreateFolder(Nastr.FolderWork)
        End If
        SaveSetting("ZaldaTra", "Startup", "FolderWork", Nastr.FolderWork)
        ' Clears any error left by the suppressed calls so it does not reach the caller's Err
        ' object.
        Err.Clear()
    End Sub


End Module
End Namespace
