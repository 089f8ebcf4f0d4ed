''' <summary>
''' Works with a hardware protection key through almaz3.dll. DKLK4_open reads the working folder
''' from the registry, opens the device from a config file in that folder and keeps the handle in
''' hdev. DKLK4 then reads the key's memory blocks, checks the stored codes, sends a test block
''' through the key's encrypt and decrypt, and fills the Name fields and the database connection
''' string cmd. Both close routines release hdev and set it to zero. Error_almaz turns status codes
''' into messages, and FolderWorkOpen creates and registers the per-user folder that DKLK4_open
''' reads.
''' </summary>
Module DKLK5
    Public Chet As Integer, SN As Long
    Public app_id As Long
    Public NameK As String, NameB As String, NameG As String, NameT As String, NameD As String
    Public IP As String
    ''' <summary>
    ''' lic is set to 20 by DKLK4_open, and by DKLK4 when NameD is "D"; Error_almaz compares Nlic
    ''' with "NETWORK".
    ''' </summary>
    Public lic As Integer, Zad_lic As String, Nlic As String, Sti As String
    Public Seria As String
    ''' <summary>
    ''' Device handle passed to every key call; zero means no open device, and both close routines
    ''' reset it to zero.
    ''' </summary>
    Public hdev As Long
    ''' <summary>
    ''' Set to True by DKLK4_open when two four-character slices of block 7 differ.
    ''' </summary>
    Public Triang As Boolean


    Public Declare Function ShellExecuteA Lib "Shell32.dll" (ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Integer
    Public Declare Function AGetLicenseDays3 Lib "almaz3.dll" (ByVal hdev As Long, ByVal days As Integer) As Integer
    Public Declare Function Sleep Lib "kernel32.dll" (ByVal tmo As Long) As Integer
    Public Declare Function AGetAppIdCount Lib "almaz3.dll" (ByVal hdev As Long, ByVal app_id As Integer, ByVal COUNT As Integer) As Integer
    Public Declare Function AOpenDeviceCFG3 Lib "almaz3.dll" (ByVal szCfgFile As String, ByVal app_id As Long, ByVal share As Long, ByVal SN As Long, ByVal hdev As Long) As Integer
    Public Declare Function ACloseDevice3 Lib "almaz3.dll" (ByVal hdev As Long) As Integer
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
    Public Declare Function Sleep3 Lib "kernel32.dll" (ByVal tmo As Long) As Integer


    ''' <summary>
    ''' Moves back to the root of Disk, releases the device when hdev is positive and sets hdev to
    ''' zero. Any error jumps to the empty IErr label, which ends the sub and skips the remaining
    ''' steps, including the reset of hdev.
    ''' </summary>
    Public Sub DKLK4_close()
        '
        On Error GoTo IErr
        ChDir(Disk & "\")
        If hdev > 0 Then
            Dim res As Long
            res = ACloseDevice3(hdev)
        End If
        hdev = 0

IErr:
    End Sub


    ''' <summary>
    ''' Does the same work as DKLK4_close. DKLK4_open calls this one to drop a handle left from an
    ''' earlier open.
    ''' </summary>
    Public Sub DKLK4_close_p()
        '
        On Error GoTo IErr
        ChDir(Disk & "\")
        If hdev > 0 Then
            Dim res As Long
            res = ACloseDevice3(hdev)
        End If
        hdev = 0
        Exit Sub


IErr:
    End Sub



    Public Sub DKLK4_open()
        Dim res As Long, msg As String
        '
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        ' This change of directory comes before the error handler is set, so a failure here is not
        ' routed to label 999.
        ChDir(FolderWork)
        Dim mk As String, buff As String
        Dim a As Object = CurDir()
        On Error GoTo 999
        ' Releases any handle still held from an earlier open so that the new open does not leave
        ' one behind.
        If hdev > 0 Then DKLK4_close_p()
        Dim cfgfile As String
        ' The config file is read from the folder that FolderWorkOpen registers.
        cfgfile = FolderWork & "\almaz.cfg" 'chtenie fala cfg
        res = AOpenDeviceCFG3(cfgfile, app_id, 0, SN, hdev)

        mk = "123456"
        buff = " "
        ' A nonzero status from block 0 goes to Error_almaz, which closes the device for unlisted
        ' codes. Execution carries on here in every case.
        res = ARead3(hdev, 0, buff)
        If res <> 0 Then
            Error_almaz(res)
        End If
        res = ARead3(hdev, 7, buff)
        Triang = False
        ' Characters 24–27 are compared with characters 29–32; any difference sets Triang.
        If Mid(buff, 24, 4) <> Mid(buff, 29, 4) Then Triang = True

        'ИНЖКАД добавили проверку kodov
        a = Mid(buff, 17, 4)
        ' Both tests compare text. SN = &H20 gives "20", which is above "1C" because '2' > '1'. SN
        ' = &H100 gives "100", which is below "1C" and so leads to the code check. When that check
        ' fails, the message is shown and the device is closed.
        If Hex(SN) > "1C" Then

        Else
            If a > "1100" Then

            Else
                MsgBox("Ваш ключ не поддерживает,к сожалению, настоящую версию ИНЖКАД. Обратитесь к дилеру", MsgBoxStyle.OkOnly)
                DKLK4_close()
            End If
        End If

100:
        ' Execution reaches this line after a successful check and also after the closing branch
        ' above, so lic is 20 on both paths.
        lic = 20
        ' Points cmd at the Jet database under Disk\san\BAS\ru, using whatever ru holds at this
        ' moment. DKLK4 later reloads ru from the registry.
        cmd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Disk & "\san\BAS\" & ru & "\Normatvi97.mdb"
112:
        ChDir(Disk)
        Exit Sub

999:
        ' Any runtime error after the handler was set ends here: Disk again becomes the current
        ' folder, the user is told, and the key is closed.
        ChDir(Disk)
        a = MsgBox("Ошибка при обращении к ключу защиты", MsgBoxStyle.Critical, "ИНЖКАД")
        DKLK4_close()
    End Sub

    ''' <summary>
    ''' Rc is passed ByVal and reassigned inside, so the caller's value is only used as a starting
    ''' local.
    ''' </summary>
    Public Sub DKLK4(ByVal Rc As Object)
        Dim res As Long, msg As String
        '
        ChDir(FolderWork)
        Dim a, buff1 As String, mk As String
        a = CurDir()
        buff1 = " "
        res = ARead3(hdev, 3, buff1)
        ' Characters 9–14 of block 3 must equal a fixed code. On a mismatch the sub leaves with
        ' the device still open.
        If Mid(buff1, 9, 6) <> "129496" Then
            MsgBox("Ваш ключ не поддерживает,к сожалению, настоящую версию ИНЖКАД. Обратитесь к дилеру", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        'ИНЖКАД добавили проверку kodov
        res = ARead3(hdev, 3, buff1)

        ' This second code check only warns and then continues.
        If Mid(buff1, 16, 3) <> "706" Then
            MsgBox("Ваш ключ не поддерживает настоящую версию. Обратитесь к дилеру", MsgBoxStyle.OkOnly)
        End If
        Dim be, pr As Object

        be = "SLAVAKPSS9ABCDEF"
        pr = " "

        'Шифруем
        res = 0
        ' Encrypts a fixed 16-character block with algorithm 1. A nonzero status sends control to
        ' IErr.
        res = AEncrypt3(hdev, 1, be, pr)
        If res <> 0 Then
            GoTo IErr
        End If

        'Дешифруем
        be = pr
        res = ADecrypt3(hdev, 1, pr, be)
        ' Decrypting must restore the first nine characters. Otherwise the key is treated as
        ' invalid and the code jumps to IErr.
        If Mid(be, 1, 9) <> "SLAVAKPSS" Then
            GoTo IErr
        End If

        res = ARead3(hdev, 0, buff1)
        If res <> 0 Then
            Error_almaz(res)
        End If
        NameK = Mid(buff1, 5, 1)
        NameB = Mid(buff1, 6, 1)
        ' Uses characters 5 and 6 of block 0. For "3" and "4" the result is 3*15 + 4*2 + 137 =
        ' 190. Non-digit characters count as 0 through Val.
        Rec = Val(NameK) * 15 + Val(NameB) * 2 + 137

        Rc = 1
        ' Rc shifts every following offset by one. When character 33 is "1", Rc is 0 and NameK
        ' comes from character 32; otherwise NameK comes from character 33.
        If Mid(buff1, 33, 1) = "1" Then
            Rc = 0
        End If
        NameK = Mid(buff1, 32 + Rc, 1)
        NameB = Mid(buff1, 37 + Rc, 1)
        NameG = Mid(buff1, 50 + Rc, 1)
        NameT = Mid(buff1, 61 + Rc, 1)

        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        cmd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Disk & "\san\BAS\" & ru & "\Normatvi97.mdb"

        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        res = ARead3(hdev, 1, buff1)
        NameD = Mid(buff1, 16, 1)
        ' For example, Names "DXY" with NameD "Q" becomes "QXY". Names that do not start with "D"
        ' stay unchanged.
        If Mid(Names, 1, 1) = "D" Then
            Names = NameD & Mid(Names, 2)
        End If

        res = ARead3(hdev, 1, buff1)
        ' Only the value "D" is kept, and it also sets lic to 20. Any other value clears NameD.
        If NameD = "D" Then
            lic = 20
        End If
        If NameD <> "D" Then
            NameD = ""
        End If

        ChDir(Disk)
        a = CurDir()
        Exit Sub


IErr:
        ChDir(Disk)
        a = CurDir()
        ' A Names value of "*" records the failed key test before the device is closed.
        Names = "*"


        DKLK4_close()

    End Sub

    Private Sub Error_almaz(ByVal res As Long)
        '
        Dim mik As Object
        ' Hex returns text, which is converted for the comparison with these literals. For
        ' example, res = &H22 (34) gives "22" and matches this chain's 22 branch.
        If Hex(res) = 20 Then
            mik = MsgBox("Аlmaz3.Ошибка передачи данных", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 21 Then
            mik = MsgBox("Аlmaz3.Ошибка получения данных", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 22 Then
            mik = MsgBox("Аlmaz3.Аппаратный ключ не найден", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 23 Then
            mik = MsgBox("Аlmaz3.Недостаточно системной памяти", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 24 Then
            mik = MsgBox("Аlmaz3.Неподдерживаемая версия ключа", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 25 Then
            mik = MsgBox("Аlmaz3.Неправильный параметр функции", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 26 Then
            mik = MsgBox("Аlmaz3.Неподдерживаемый тип процессора", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 27 Then
            mik = MsgBox("Аlmaz3.Сбой чтения конфигурационного файла", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 28 Then
            mik = MsgBox("Аlmaz3.Сбой функции", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 29 Then
            mik = MsgBox("Аlmaz3.Ошибка сервера сетевого ключа", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 30 Then
            mik = MsgBox("Предельное количество одновременно" & BkPs &
                            "подключенных к серверу пользователей", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 31 Then
            mik = MsgBox("Аlmaz3.Ошибка соединения", -1, "ИНЖКАД")
            Exit Sub
        ElseIf Hex(res) = 32 Then
            ' The remaining listed branches have no Exit Sub, but each ends the sub through End If
            ' in the same way.
            mik = MsgBox("Аlmaz3.Соединение с сервером не установлено", -1, "ИНЖКАД")
        ElseIf Hex(res) = 33 Then
            mik = MsgBox("Аlmaz3.Отказано в доступе", -1, "ИНЖКАД")
        ElseIf Hex(res) = 34 Then
            mik = MsgBox("Аlmaz3.Сервер не найден", -1, "ИНЖКАД")
        ElseIf Hex(res) = 36 Then
            mik = MsgBox("Аlmaz3.Ошибка клиента сетевого ключа", -1, "ИНЖКАД")
        ElseIf Hex(res) = 37 Then
            mik = MsgBox("Аlmaz3.Ошибка сервера сетевого ключа", -1, "ИНЖКАД")
        Else
            ' For unlisted codes, a network licence with res above 238 first shows a disconnect
            ' notice. The device is then closed.
            If Nlic = "NETWORK" And res > 238 Then
                mik = MsgBox(" Вы отключены владельцами сетевого ключа защиты.", MsgBoxStyle.Information, "ИНЖКАД")
            End If
            DKLK4_close()
            Exit Sub
        End If
    End Sub

    Public Sub FolderWorkOpen()
        ' With Resume Next, a failed step is skipped, and the folder path is still saved.
        On Error Resume Next
        Dim FSO, WshShell As Object
        FSO = CreateObject("Scripting.FileSystemObject")
        WshShell = CreateObject("WScript.Shell")
        FolderWork = WshShell.ExpandEnvironmentStrings("%USERPROFILE%")
        FolderWork &= "\FolderWork"
        ' Creates %USERPROFILE%\FolderWork when Dir reports nothing there, then stores the path
        ' under the registry key that DKLK4_open reads.
        If Dir(FolderWork) = "" Then FSO.CreateFolder(FolderWork)
        SaveSetting("ZaldaTra", "Startup", "FolderWork", FolderWork)
        Err.Clear()
        Exit Sub
    End Sub

End Module
