' Checks a protection key through the Almaz library and pulls a few setting characters out of the
' key's memory. DKLK4_open and DKLK4 each open the key using Almaz.cfg in the working folder, read
' numbered blocks into the shared Memor buffer, and compare characters there against required
' values. They report through the module-level Result, which is non-zero after each path that
' exits through a rejection message or Error_almaz. Error_almaz turns library status codes into
' messages and closes the key. FolderWorkOpen creates the working folder and stores its path in
' the registry settings that both checks read back.
Imports Almaz
Namespace Z_Vyxod
Module DKLK5
    ''' <summary>
    ''' Shared key object. DKLK4_open discards and recreates it, DKLK4 reuses it if already set, and
    ''' Error_almaz closes it.
    ''' </summary>
    Public Almaz As Almaz3x000004
    Public Тип_ключа As String
    Public Результат As String
    Public Declare Function ShellExecuteA Lib "Shell32.dll" _
        (ByVal hwnd As Long,
         ByVal lpOperation As String,
         ByVal lpFile As String,
         ByVal lpParameters As String,
         ByVal lpDirectory As String,
         ByVal nShowCmd As Long) As Integer
    Public Declare Function Sleep32 Lib "kernel32.dll" (ByVal tmo As Long) As Integer
    Public Declare Function Sleep Lib "kernel32.dll" (ByVal tmo As Long)
    ''' <summary>
    ''' A 64-byte buffer (indices 0 to 63) that each Almaz.Read overwrites, so every character check
    ''' indexes into the block read most recently.
    ''' </summary>
    Public Memor(63) As Byte
    Public sn, hdev, share, app_id As Long
    Public sn1 As Integer = 1
    Public NameK, NameB, NameG, NameT, NameD As String
    Public IP, Nlic As String
    ''' <summary>
    ''' Outcome of the last check. The code sets it to 100 on its own rejections; otherwise it holds
    ''' the last library status.
    ''' </summary>
    Public Result As Integer
    Public sn2 As Long
    Public hd As Integer = 128
    Public Tip_kl, Hsn As String
    Public Triang As Boolean
    Public Declare Function CopyFile Lib "kernel32" Alias "CopyFileA" (ByVal fm As String, ByVal fm1 As String, ByVal ll As Boolean) As Long

    Public Declare Function DeleteFile Lib "kernel32" Alias "DeleteFileA" (ByVal fm As String) As Long

    'юджер добавления новейших функций современными шаблонами ключей
    Public Declare Function AOpenDeviceCFG3 Lib "almaz3.dll" (ByVal szCfgFile As String, ByRef app_id As Long, ByRef share As Long, ByRef SN As Long, ByRef hdev As Long) As Integer

    Public Declare Function ACloseDevice3 Lib "almaz3.dll" (ByVal hdev As Integer) As Integer

    Public Declare Function AGetAppIdCount Lib "almaz3.dll" (ByVal hdev As Long, ByVal app_id As Integer, ByVal COUNT As Integer) As Integer

    Public Declare Function ARead3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal block As Byte, ByVal Memory As String) As Integer

    Public Declare Function AEncrypt3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal alg_id As Byte, ByVal block_in As String, ByVal block_out As String) As Integer

    Public Declare Function ADecrypt3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal alg_id As Byte, ByVal block_in As String, ByVal block_out As String) As Integer

    Public Declare Function ACodeInit3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal password As String, ByVal alg_id As Byte, ByVal code As String) As Integer

    Public Declare Function AEncode3 Lib "almaz3.dll" (ByVal code As String, ByVal data As String, ByVal length As Long) As Integer

    Public Declare Function ADecode3 Lib "almaz3.dll" (ByVal code As String, ByVal data As String, ByVal length As Long) As Integer

    Public Declare Function ACallVM3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal buffer_in As String, ByVal buffer_out As String) As Integer

    Public Declare Function AVMBufferSetByte3 Lib "almaz3.dll" (ByVal buffer_in As String, ByVal offset As Byte, ByVal data As Byte) As Integer

    Public Declare Function AVMBufferSetShort3 Lib "almaz3.dll" (ByVal buffer_in As String, ByVal offset As Byte, ByVal data As Integer) As Integer

    Public Declare Function AVMBufferSetInt3 Lib "almaz3.dll" (ByVal buffer_in As String, ByVal offset As Byte, ByVal data As Long) As Integer

    Public Declare Function AVMBufferGetByte3 Lib "almaz3.dll" (ByVal buffer_out As String, ByVal offset As Byte, ByVal data As Byte) As Integer

    Public Declare Function AVMBufferGetShort3 Lib "almaz3.dll" (ByVal buffer_out As String, ByVal offset As Byte, ByVal data As Integer) As Integer

    Public Declare Function AVMBufferGetInt3 Lib "almaz3.dll" (ByVal buffer_out As String, ByVal offset As Byte, ByVal data As Long) As Integer

    Public Declare Function AGetHWInfo3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal max_hw_algs As Integer, ByVal max_net_lic As Integer, ByVal version As Integer) As Integer

    ''' <summary>
    ''' Performs the startup key check in three stages: open the config, confirm the serial number,
    ''' then apply two version tests on blocks 7 and 3. On failure it leaves Result non-zero.
    ''' </summary>
    Public Sub DKLK4_open()
        Dim com As String
        Result = 100
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        ' This ChDir runs before On Error GoTo, so a bad folder path raises to the caller instead
        ' of reaching L0.
        ChDir(Nastr.FolderWork)
        On Error GoTo L0
        Almaz = Nothing
        Result = 100
        '  открыть конфигурацию
        ChDir(Nastr.FolderWork)
        If Almaz Is Nothing Then
            Almaz = New Almaz3x000004
        End If
        ' Any non-zero status ends the check through Error_almaz, which also closes the key.
        ' Result then keeps the library code rather than 100.
        Result = Almaz.OpenCFG(Global.Almaz.ENUM_OPEN_MODE.OPEN_MODE_SHARED, Nastr.FolderWork & "\Almaz.cfg", 0)
        If Not Result = 0 Then
            Error_almaz(Result)
            Exit Sub
        End If
        ' определяем тип ключа: аппаратный или сетевой
        Result = Almaz.GetSerialNumber(sn)
        If Not Result = 0 Then
            Error_almaz(Result)
            Exit Sub
        End If
        ' читаем ключ
        Result = Almaz.Read(7, Memor)

        If Not Result = 0 Then
            Error_almaz(Result)
            Exit Sub
        End If
        Triang = False
        ' Triang is set when bytes 24 and 29 of block 7 differ.
        If Memor(24) <> Memor(29) Then
            Triang = True
        End If
        ' Bytes 16 to 19 are read as ASCII text and passed to Val. For example, digits "1600" give
        ' 1600 and pass, while "1500" fails. Text starting with a non-digit gives 0 and also
        ' fails.
        If Val(Chr(Memor(16)) & Chr(Memor(17)) & Chr(Memor(18)) & Chr(Memor(19))) > 1500 Then

        Else
            MsgBox("Ваш ключ не поддерживает настоящую версию ИНЖКАД." & vbCrLf &
                    "Для работы с программой свяжитесь с разработчиком," & vbCrLf &
                    "сообщите номер ключа и дату приобретения программы." & vbCrLf &
                    "Вам будет выслан файл дистанционной прописки ключа " & vbCrLf &
                    "        и проведена техническая учеба" & vbCrLf &
                    " E-mail  support@mail.example,Skype- support_user" & vbCrLf &
                    "           тел.+00-000-000-00-00 " & vbCrLf &
                    " Автор программы - Иванов Иван Иванович")
            Result = 100
            Almaz.Close()
            Exit Sub
        End If
100:
        ' Block 3 is read without checking its status. Bytes 15 to 17 must spell "706". On a
        ' mismatch the key is closed and Result becomes 100, but execution still continues to
        ' restore the Disk folder and exit.
        Result = Almaz.Read(3, Memor)

        com = Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17))
        If Not Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17)) = "706" Then
            MsgBox("Ваш ключ не поддерживает настоящую версию. Обратитесь к дилеру")
            Almaz.Close()
            Result = 100
        End If
        ' Restores the current directory to the Disk setting on the normal path, as the error
        ' handler does.
        ChDir(Nastr.Disk)
        Exit Sub
' Reached for any runtime error after On Error GoTo, including errors raised inside Almaz calls.
' It restores the Disk folder and marks the failure with 100.
L0:
999:
        ChDir(Nastr.Disk)
        MsgBox("Ошибка при обращении к ключу защиты", MsgBoxStyle.Critical, "ИНЖКАД")
        Result = 100
9876:
    End Sub
    ''' <summary>
    ''' Repeats the "706" check on block 3, then copies single characters from blocks 0 and 1 into
    ''' NameK, NameB, NameG, NameT and NameD. These can replace the leading letter of Nastr.Names.
    ''' </summary>
    Public Sub DKLK4()
        Dim com As String
        Result = 100
        If Almaz Is Nothing Then
            Almaz = New Almaz3x000004
        End If

        ' Changes to the FolderWork value already held in Nastr before reloading it. The directory
        ' therefore comes from the earlier value, while the config path uses the reloaded one.
        ChDir(Nastr.FolderWork)
        Nastr.FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Result = Almaz.OpenCFG(Global.Almaz.ENUM_OPEN_MODE.OPEN_MODE_SHARED, Nastr.FolderWork & "\Almaz.cfg", 0)
        ' An open failure only shows a message; the following Read decides whether the check
        ' stops.
        If Not Result = 0 Then
            MsgBox(" Защита не работает Обратитесь к дилеру")
        End If
        Result = Almaz.Read(3, Memor)
        If Not Result = 0 Then
            Error_almaz(Result)
            Exit Sub
        End If
        com = Chr(Memor(16)) & Chr(Memor(17)) & Chr(Memor(18))
        ' Same test as in DKLK4_open, but here a mismatch exits immediately after closing the key.
        If Not Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17)) = "706" Then
            MsgBox("Ваш ключ не поддерживает настоящую версию. Обратитесь к дилеру")
            com = Chr(Memor(15)) & Chr(Memor(16)) & Chr(Memor(17))
            Almaz.Close()
            Result = 100
            Exit Sub
        End If
101:
        Dim Adr As Object
        Dim Res As String = " "
        Result = 0
        Res = Res$
        Result = Almaz.Read(0, Memor)
        Adr = 1
        ' The Read status is checked only after this byte test, so on a failed read the test runs
        ' on the previous contents of Memor.
        If Chr(Memor(32)) = "1" Then Adr = 0 ' 'версия SU_А012
        If Not Result = 0 Then
            Error_almaz(Result)
            Exit Sub
        End If
        NameK = Chr(Memor(4))
        NameB = Chr(Memor(5))
        Dim HsnCalc As Object = Val(NameK) * 15 + Val(NameB) * 2 + 137

        ' Adr shifts every index by one. If byte 32 is "1", NameK..NameT come from bytes 31, 36,
        ' 49 and 60; otherwise they come from 32, 37, 50 and 61.
        Adr = 1
        If Chr(Memor(32)) = "1" Then Adr = 0 ' 'версия SU_А012
        NameK = Chr(Memor(31 + Adr))
        NameB = Chr(Memor(36 + Adr))
        NameG = Chr(Memor(49 + Adr))
        NameT = Chr(Memor(60 + Adr))
        ' Only a leading K, B, G or T is replaced. For example, "Kxyz" becomes NameK followed by
        ' "xyz".
        If Mid(Nastr.Names, 1, 1) = "K" Then Nastr.Names = NameK & Mid(Nastr.Names, 2)
        If Mid(Nastr.Names, 1, 1) = "B" Then Nastr.Names = NameB & Mid(Nastr.Names, 2)
        If Mid(Nastr.Names, 1, 1) = "G" Then Nastr.Names = NameG & Mid(Nastr.Names, 2)
        If Mid(Nastr.Names, 1, 1) = "T" Then Nastr.Names = NameT & Mid(Nastr.Names, 2)
        Nastr.ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        ' Names and the Rus setting are reloaded from the registry here, so the D test below works
        ' on the stored value.
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Result = Almaz.Read(1, Memor)
        ' Byte 15 of block 1 supplies NameD; this Read's status is not checked.
        NameD = Chr(Memor(15))
        If Mid(Nastr.Names, 1, 1) = "D" Then Nastr.Names = NameD & Mid(Nastr.Names, 2)
        Result = Almaz.Read(1, Memor)
        ' NameD survives only when it is exactly "D"; any other character clears it to an empty
        ' string.
        If Not NameD = "D" Then NameD = ""
        ChDir(Nastr.Disk)

    End Sub

    ''' <summary>
    ''' Hex(res) gives hexadecimal text that is compared numerically with each literal. For example,
    ''' res = 34 gives "22" and matches the key-not-found branch, and res = 48 gives "30". The
    ''' NETWORK branch is tried only when no literal matches. Close runs for every code, including
    ''' codes with no message.
    ''' </summary>
    Private Sub Error_almaz(ByVal res As Integer)
        If Hex(res) = 20 Then
            MsgBox("Аlmaz.Ошибка передачи данных", , "ИНЖКАД")
        ElseIf Hex(res) = 21 Then
            MsgBox("Аlmaz.Ошибка получения данных", , "ИНЖКАД")
        ElseIf Hex(res) = 22 Then
            MsgBox("Аlmaz.Аппаратный ключ не найден", , "ИНЖКАД")
        ElseIf Hex(res) = 23 Then
            MsgBox("Аlmaz.Недостаточно системной памяти", , "ИНЖКАД")
        ElseIf Hex(res) = 24 Then
            MsgBox("Аlmaz.Неподдерживаемая версия ключа", , "ИНЖКАД")
        ElseIf Hex(res) = 25 Then
            MsgBox("Аlmaz.Неправильный параметр функции", , "ИНЖКАД")
        ElseIf Hex(res) = 26 Then
            MsgBox("Аlmaz.Неподдерживаемый тип процессора", , "ИНЖКАД")
        ElseIf Hex(res) = 27 Then
            MsgBox("Аlmaz.Сбой чтения конфигурационного файла", , "ИНЖКАД")
        ElseIf Hex(res) = 28 Then
            MsgBox("Аlmaz.Сбой функции", , "ИНЖКАД")
        ElseIf Hex(res) = 29 Then
            MsgBox("Аlmaz.Ошибка сервера сетевого ключа", , "ИНЖКАД")
        ElseIf Hex(res) = 30 Then
            MsgBox("Предельное количество одновременно" & vbCrLf &
                        "подключенных к серверу пользователей", , "ИНЖКАД")
        ElseIf Hex(res) = 31 Then
            MsgBox("Аlmaz.Ошибка соединения", , "ИНЖКАД")
        ElseIf Hex(res) = 32 Then
            MsgBox("Аlmaz.Соединение с сервером не установлено", , "ИНЖКАД")
        ElseIf Hex(res) = 33 Then
            MsgBox("Аlmaz.Отказано в доступе", , "ИНЖКАД")
        ElseIf Hex(res) = 34 Then
            MsgBox("Аlmaz.Сервер не найден", , "ИНЖКАД")
        ElseIf Hex(res) = 36 Then
            MsgBox("Аlmaz.Ошибка клиента сетевого ключа", , "ИНЖКАД")
        ElseIf Hex(res) = 37 Then
            MsgBox("Аlmaz.Ошибка сервера сетевого ключа", , "ИНЖКАД")
        ElseIf Nlic = "NETWORK" And res > 238 Then
            MsgBox(" Вы отключены владельцами сетевого ключа защиты.", vbInformation, "ИНЖКАД")
        End If

        Almaz.Close()
    End Sub
    ''' <summary>
    ''' Points the working folder at FolderWork inside the user profile, creating it if needed, and
    ''' saves the path for DKLK4_open and DKLK4.
    ''' </summary>
    Public Sub FolderWorkOpen()
        On Error Resume Next
        Dim fso, objFolder, wsh
        fso = CreateObject("Scripting.FileSystemObject")
        wsh = CreateObject("WScript.Shell")
        ' The environment string expands to the current user's profile folder, giving a path like
        ' <profile>\FolderWork.
        Nastr.FolderWork = wsh.ExpandEnvironmentStrings("%USERPROFILE%")
        Nastr.FolderWork = Nastr.FolderWork & "\FolderWork"
        ' With On Error Resume Next, a failure in CreateFolder is skipped and the path is still
        ' saved.
        If Dir(Nastr.FolderWork) = "" Then fso.CreateFolder(Nastr.FolderWork)
        SaveSetting("ZaldaTra", "Startup", "FolderWork", Nastr.FolderWork)
        ' Clears any error suppressed above so it does not linger in Err after returning.
        Err.Clear()
    End Sub
End Module
End Namespace
