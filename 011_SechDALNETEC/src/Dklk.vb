' Checks for a hardware licence key through a native dongle library. It reads its settings from
' the registry and a config file, opens the key, checks its serial number and memory contents, and
' fills in the module's public fields. DKLK4_open must run first, because it sets the shared
' device handle hdev and changes directory to the work folder. DKLK4 then reads from that open
' handle. Any failure reported by the library goes to Error_almaz, which ends the process.
Imports System.Math
Module Dklk
    ''' <summary>
    ''' SN receives the key's serial number from AOpenDeviceCFG3. Seria holds the second line of
    ''' Almaz.cfg.
    ''' </summary>
    Public SN As Long, Seria As String
#Region "Declarations API"
    ''' <summary>
    ''' Stays 0 unless the first config line is INTERNET, in which case the key's licence day count
    ''' is read into it.
    ''' </summary>
    Public days As Integer
    Public app_id As Long
    ''' <summary>
    ''' NameK, NameB, NameG, NameT and NameD are single characters taken from key memory by DKLK4.
    ''' Nlic is the first line of Almaz.cfg and chooses the INTERNET and NETWORK behaviour.
    ''' </summary>
    Public NameK, NameB, NameG, NameT, NameD, IP, Nlic As String
    Public lic As Integer
    Public Declare Function ShellExecuteA Lib "Shell32.dll" (ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Integer  ' запуск редактора AGEITVSSL.exe
    Public Declare Function Sleep Lib "kernel32.dll" (tmo As Long) As Integer
    Public Declare Function AGetAppIdCount Lib "almaz3.dll" (hdev As Long, app_id As Integer, count As Integer) As Integer
    'Функция открывает устройство. Возвращает следующие значения: ARESULT_INVALID_PARAM, ARESULT_BAD_CFG_FILE, ARESULT_PROTOCOL_ERROR, ARESULT_INVALID_CODE_PROGRAM
    Public Declare Function AOpenDeviceCFG3 Lib "almaz3.dll" (szCfgFile As String, ByVal app_id As Long, share As Long, SN As Long, hdev As Long) As Integer ' Открыть устройство без загрузки кодового файла
    Public Declare Function ACloseDevice3 Lib "almaz3.dll" (ByVal hdev As Long) As Integer      ' 'Закрыть устройство
    '  Функция читает блок данных из устройства. Возвращает следующие значения: 
    '     ARESULT_OK, ARESULT_INVALID_PARAM, ARESULT_PROTOCOL_ERROR.
    Public Declare Function ARead3 Lib "almaz3.dll" (ByVal hdev As Long, block As Byte, Memory As String) As Integer
    'Шифрование блока данных 8 байт. Возвращает: ARESULT_OK, ARESULT_INVALID_PARAM, ARESULT_PASSWORD_NOT_INIT, ARESULT_PROTOCOL_ERROR
    Public Declare Function AEncrypt3 Lib "almaz3.dll" (ByVal hdev As Long, alg_id As Byte, block_in As String, block_out As String) As Integer
    'Дешифрование блока данных 8 байт. Возвращает: ARESULT_OK, ARESULT_INVALID_PARAM, ARESULT_PASSWORD_NOT_INIT, ARESULT_PROTOCOL_ERROR
    Public Declare Function ADecrypt3 Lib "almaz3.dll" (ByVal hdev As Long, alg_id As Byte, block_in As String, block_out As String) As Integer
    '  Генерация кода на основе пароля. Возвращает: ARESULT_OK, ARESULT_INVALID_PARAM, ARESULT_PROTOCOL_ERROR.
    Public Declare Function ACodeInit3 Lib "almaz3.dll" (ByVal hdev As Long, password As String, alg_id As Byte, code As String) As Integer
    ' Кодирование данных. Возвращает: ARESULT_OK, ARESULT_INVALID_PARAM
    Public Declare Function AEncode3 Lib "almaz3.dll" (code As String, data As String, length As Long) As Integer
    ' Декодирование данных. Возвращает: ARESULT_OK, ARESULT_INVALID_PARAM
    Public Declare Function ADecode3 Lib "almaz3.dll" (code As String, data As String, length As Long) As Integer
    'Вызов функции виртуальной машины. Возвращает код ошибки или 0, в случае успеха
    Public Declare Function ACallVM3 Lib "almaz3.dll" (ByVal hdev As Long, buffer_in As String, buffer_out As String) As Integer
    ' Запись однобайтного значения в буфер. Возвращает код ошибки или 0, в случае успеха.
    Public Declare Function AVMBufferSetByte3 Lib "almaz3.dll" (buffer_in As String, offset As Byte, data As Byte) As Integer
    ' Запись двухбайтного значения в буфер. Возвращает код ошибки или 0, в случае успеха.
    Public Declare Function AVMBufferSetShort3 Lib "almaz3.dll" (buffer_in As String, offset As Byte, data As Integer) As Integer
    ' Запись четырехбайтного значения в буфер. Возвращает код ошибки или 0, в случае успеха.
    Public Declare Function AVMBufferSetInt3 Lib "almaz3.dll" (buffer_in As String, offset As Byte, data As Long) As Integer
    ' Чтение однобайтного значения из буфера. Возвращает код ошибки или 0, в случае успеха.
    Public Declare Function AVMBufferGetByte3 Lib "almaz3.dll" (buffer_out As String, offset As Byte, data As Byte) As Integer
    ' Чтение двухбайтного значения из буфера. Возвращает код ошибки или 0, в случае успеха.
    Public Declare Function AVMBufferGetShort3 Lib "almaz3.dll" (buffer_out As String, offset As Byte, data As Integer) As Integer
    ' Чтение четырехбайтного значения из буфера. Возвращает код ошибки или 0, в случае успеха.
    Public Declare Function AVMBufferGetInt3 Lib "almaz3.dll" (buffer_out As String, offset As Byte, data As Long) As Integer
    ' Получение информации об аппаратной части ключа. Возвращает код ошибки или 0, в случае успеха.
    Public Declare Function AGetHWInfo3 Lib "almaz3.dll" (ByVal hdev As Long, max_hw_algs As Integer, max_net_lic As Integer, version As Integer) As Integer
    ' Количество дней, на которое установлена лицензия. Возвращает код ошибки или 0, в случае успеха.
    Public Declare Function AGetLicenseDays3 Lib "almaz3.dll" (ByVal hdev As Long, days As Integer) As Integer
    Public Declare Function Sleep3 Lib "kernel32.dll" (tmo As Long) As Integer
#End Region
    ''' <summary>
    ''' Handle of the open key. 0 means no device is open, and both DKLK4_open and DKLK4_close rely
    ''' on that.
    ''' </summary>
    Public hdev As Long
    ''' <summary>
    ''' NameSeti_key is built by DKLK4 from the four name characters in the order B, K, T, G.
    ''' </summary>
    Public NameSeti_key, licV, licK, licT, licG As String
#Region "DKLK"
    Public Sub DKLK4_close()
        'Закрыть устройство
        If hdev <> 0 Then
            Dim res As Long
            ' The close result is ignored; hdev is reset to 0 either way, so a later open does not
            ' try to close a stale handle.
            res = ACloseDevice3(hdev)
            hdev = 0
        End If
    End Sub
    Public Sub DKLK4_open()
        Dim Memory As String
        ' Disk is the directory restored before every exit. FolderWork is where Almaz.cfg is read
        ' from.
        Nastr1.Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        Nastr1.FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork")
        ChDir(Nastr1.FolderWork)
        Dim Parol As String
        Dim sl As Byte
        Dim res As Long
        Dim simv As String = CurDir()
        ' File number 1 is fixed here. Only the first two lines are read, so the file needs at
        ' least two. This read happens before the error handler below is set, so a missing file is
        ' not caught by that handler.
        FileOpen(1, Nastr1.FolderWork & "\" & "Almaz.cfg", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Nlic = LineInput(1)
        Seria = LineInput(1)
        Dim pr As Byte
        FileClose(1)
        ' From here on, a runtime error jumps to label 29, which reports that the key is missing
        ' and ends the program.
        On Error GoTo 29 '#002 Обработка ошибок
        pr = 0
        sl = 0
        If hdev > 0 Then Call DKLK4_close()
        Dim cfg As String = Nastr1.FolderWork & "\" & "almaz.cfg"
        ' Opens the key with sharing flag 0. The library returns the serial number and the handle
        ' through SN and hdev.
        res = AOpenDeviceCFG3(cfg, app_id, 0, SN, hdev)
        If res <> 0 Then Call Error_almaz(res)
        days = 0
        If Nlic = "INTERNET" Then
            res = AGetLicenseDays3(hdev, days)
        End If
        Parol = "123456"
        ' Block 0 is read and checked for errors, but it is overwritten at once. Only the contents
        ' of block 7 are used below.
        res = ARead3(hdev, 0, Memory)
        If res <> 0 Then Call Error_almaz(res)
        res = ARead3(hdev, 7, Memory)
        If res <> 0 Then Call Error_almaz(res)
        ' Four characters starting at position 17 of block 7 serve as the key's version string.
        simv = Mid(Memory, 17, 4)
        ' These checks compare strings, not numbers. For example, SN = 200 gives Hex "C8", which
        ' is above "C1", so the key is accepted. SN = 26 gives "1A", which is below "C1", so
        ' acceptance then depends on the four characters being above "1100". A hex serial of
        ' exactly "E" is accepted outright.
        If Hex(SN) = "E" Then  'Ключи от 90годов
        Else
            If Hex(SN) > "C1" Then GoTo L0
            If simv > "1100" Then GoTo L0
            MsgBox("Ваш ключ не поддерживает,к сожалению, настоящую версию ИНЖКАД. Обратитесь к дилеру")
            Call DKLK4_close()
            ChDir(Nastr1.Disk)
            End
        End If
L0:
100:    lic = 20
        ChDir(Nastr1.Disk)
        Exit Sub
29: ' Если ошибка
        ChDir(Nastr1.Disk)
        simv = MsgBox("Программа не видит ключ. Установите ключ в другое гнездо", vbOKOnly + vbCritical, "ИНЖКАД")
        ' Writes a registry value before exiting, after a failure to see the key.
        SaveSetting("ZaldaTra", "Startup", "acad1", "aсad")
        Call DKLK4_close()
        End
    End Sub
    ''' <summary>
    ''' Expects hdev to have been opened by DKLK4_open. A failed memory check ends the program. A
    ''' failed encryption round trip instead sets Nastr1.Names to "*", closes the key and returns.
    ''' </summary>
    Public Sub DKLK4()
        Dim Memory As String
        Dim sl As Object
        Dim alg As Byte
        Dim res As Long
        Dim Parltpt, slov As String
        ChDir(Nastr1.FolderWork)
        res = ARead3(hdev, 3, Memory)
        If res <> 0 Then Call Error_almaz(res)
        ' Block 3 must hold fixed literals at positions 9–14 and 16–18. Block 3 is read again
        ' before the second check.
        If Mid$(Memory, 9, 6) <> "129496" Then
            MsgBox("Ваш ключ не поддерживает настоящую версию. Обратитесь к дилеру")
            Call DKLK4_close()
            End
        End If
        res = ARead3(hdev, 3, Memory)
        If res <> 0 Then Call Error_almaz(res)
        If Mid$(Memory, 16, 3) <> "706" Then
            MsgBox("Ваш ключ не поддерживает настоящую версию. Обратитесь к дилеру")
            End
        End If


        '-----------------------Считывание имен пользователей ---------------------------
        Parltpt = "SLAVAKPSS9ABCDEF"
        res = 0
        alg = 1
        ' Encrypts a fixed 16-character string with algorithm 1 on the key, then decrypts the
        ' result. Only the first 9 characters must come back unchanged.
        res = AEncrypt3(hdev, alg, Parltpt, slov)
        If res <> 0 Then
            GoTo 3
        End If
        Parltpt = slov
        res = ADecrypt3(hdev, alg, slov, Parltpt)
        If Mid$(Parltpt, 1, 9) <> "SLAVAKPSS" Then
            GoTo 3
        End If
        res = ARead3(hdev, 0, Memory)
        If res <> 0 Then Call Error_almaz(res)
        sl = 1
        ' The character at position 33 shifts every name position by one. If it is "1", NameK
        ' comes from position 32, NameB from 37, NameG from 50 and NameT from 61. Otherwise each
        ' comes from one position further on.
        If Mid(Memory, 33, 1) = "1" Then sl = 0
        NameK = Mid(Memory, 32 + sl, 1)
        NameB = Mid(Memory, 37 + sl, 1)
        NameG = Mid(Memory, 50 + sl, 1)
        NameT = Mid(Memory, 61 + sl, 1)
        ' Each check tests the first character of the already updated Names. A substituted
        ' character that equals a letter tested later is therefore substituted again.
        If Mid(Nastr1.Names, 1, 1) = "K" Then Nastr1.Names = NameK & Mid(Nastr1.Names, 2)
        If Mid(Nastr1.Names, 1, 1) = "B" Then Nastr1.Names = NameB & Mid(Nastr1.Names, 2)
        If Mid(Nastr1.Names, 1, 1) = "G" Then Nastr1.Names = NameG & Mid(Nastr1.Names, 2)
        If Mid(Nastr1.Names, 1, 1) = "T" Then Nastr1.Names = NameT & Mid(Nastr1.Names, 2)
        res = ARead3(hdev, 1, Memory)
        NameD = Mid(Memory, 16, 1)
        ' This substitution runs before the check below, so a NameD other than "D" can still
        ' replace a leading D in Names.
        If Mid(Nastr1.Names, 1, 1) = "D" Then Nastr1.Names = NameD & Mid(Nastr1.Names, 2)
        If NameD = "D" Then lic = 20
        If NameD <> "D" Then NameD = ""

        NameSeti_key = NameB & NameK & NameT & NameG
        ChDir(Nastr1.Disk)
        Exit Sub
3: ChDir(Nastr1.Disk)
        Nastr1.Names = "*"
        Call DKLK4_close()
    End Sub
    Private Sub Error_almaz(ByVal res As Long)
        Dim re
        ' Hex returns text that is compared with the number. For example, res = 32 gives Hex "20",
        ' which matches the first branch. Codes not listed here show a message only when Nlic is
        ' NETWORK.
        If Hex(res) = 20 Then
            re = MsgBox("Аlmaz3.Ошибка передачи данных", , "ИНЖКАД")
        ElseIf Hex(res) = 21 Then
            re = MsgBox("Аlmaz3.Ошибка получения данных", , "ИНЖКАД")
        ElseIf Hex(res) = 22 Then
            re = MsgBox("Аlmaz3.Аппаратный ключ не найден", , "ИНЖКАД")
        ElseIf Hex(res) = 23 Then
            re = MsgBox("Аlmaz3.Недостаточно системной памяти", , "ИНЖКАД")
        ElseIf Hex(res) = 24 Then
            re = MsgBox("Аlmaz3.Неподдерживаемая версия ключа", , "ИНЖКАД")
        ElseIf Hex(res) = 25 Then
            re = MsgBox("Аlmaz3.Неправильный параметр функции", , "ИНЖКАД")
        ElseIf Hex(res) = 26 Then
            re = MsgBox("Аlmaz3.Неподдерживаемый тип процессора", , "ИНЖКАД")
        ElseIf Hex(res) = 27 Then
            re = MsgBox("Аlmaz3.Сбой чтения конфигурационного файла", , "ИНЖКАД")
        ElseIf Hex(res) = 28 Then
            re = MsgBox("Аlmaz3.Сбой функции", , "ИНЖКАД")
        ElseIf Hex(res) = 29 Then
            re = MsgBox("Аlmaz3.Ошибка сервера сетевого ключа", , "ИНЖКАД")
        ElseIf Hex(res) = 31 Then
            re = MsgBox("Аlmaz3.Ошибка соединения", , "ИНЖКАД")
        ElseIf Hex(res) = 32 Then
            re = MsgBox("Аlmaz3.Соединение с сервером не установлено", , "ИНЖКАД")
        ElseIf Hex(res) = 33 Then
            re = MsgBox("Аlmaz3.Отказано в доступе", , "ИНЖКАД")
        ElseIf Hex(res) = 34 Then
            re = MsgBox("Аlmaz3.Сервер не найден", , "ИНЖКАД")
        ElseIf Hex(res) = 36 Then
            re = MsgBox("Аlmaz3.Ошибка клиента сетевого ключа", , "ИНЖКАД")
        ElseIf Hex(res) = 37 Then
            re = MsgBox("Аlmaz3.Ошибка сервера сетевого ключа", , "ИНЖКАД")
        Else
            If Nlic = "NETWORK" Then re = MsgBox(" Проблемы с сетевым ключем защиты.", MsgBoxStyle.Information, "ИНЖКАД")
            ' The device is closed only on this branch. Every branch, however, reaches End and
            ' terminates the process.
            Call DKLK4_close()
        End If
        End
    End Sub
#End Region
End Module
