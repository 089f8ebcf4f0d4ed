' Option Compare Text makes the string comparisons here case-insensitive. Nastroyka first checks
' that the system decimal separator is a period and stops before reading settings if it is not. It
' then loads paths and names from the registry under ZaldaTra/Startup and reads the lines of
' obekt.pro in DirR into obekt_pro. Reestr_R reloads the same registry values, and FolderWorkOpen
' creates the per-user work folder and saves its path so that later GetSetting calls find it. Form
' splits a delimited line into fields.
Option Compare Text
Module Nastr
    Public Const Pi0 = 3.14159265358979
    Public Formaty(3) As String
    Public cmd1 As String
    Public sql As String
    Public sql1 As String
    Public ru As String
    Public Disk As String
    Public FolderWork As String
    Public DirR As String
    Public Names As String
    Public obekt_pro(99) As String
    Public obekt_pro_kol As Integer
    Public Rzdlt As Integer
    Public Rzdlt2 As Integer 'Контрол точка
    Sub Nastroyka()
        '..................................................................................................
        Dim Kod_Error, i, ads, p As Integer
        Dim aa As String
        Dim s As String = Str(0.8) '.7 desktop
        Rzdlt = 44
        On Error GoTo m01
        ' Str always writes a period, so CSng fails under a comma locale, jumps to m01, and leaves
        ' Rzdlt at 44.
        Kod_Error = CSng(s) '.7 Ошибка на Desktop
        Rzdlt = 46
        On Error GoTo 0
skp:
        GoTo m99
m01:
        ads = 272
m99:
        If Rzdlt = 44 Then

            s = MsgBox("В системе разделитель дробной и целой частей числа должна быть точка" & vbCrLf & "См.документ Установка ИНЖКАД на компьютере" & vbCrLf & "Задача снимается с выполнения", MsgBoxStyle.Information, "ИНЖКАД")
            Exit Sub
        End If
        Formaty(0) = "##0"
        Formaty(1) = "##0.0"
        Formaty(2) = "##0.00"
        Formaty(3) = "##0.000"
        ads = 1
        Iw = ads
        ads = 50

        aa = ""
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Vidacad = GetSetting("ZaldaTra", "Startup", "Vidacad", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        If Disk = "" Then
            Disk = CurDir()
        End If
        ChDir(Disk & "\")
        ' If Dir finds nothing at DirR, C:\ is used instead.
        If Dir(DirR, vbNormal) = "" Then DirR = "C:\"
        Ms_mas = 1
        i = 1
        FileClose(1)
        ' Error handling is off at this point, so a missing obekt.pro raises an error to the
        ' caller.
        FileOpen(1, DirR & "obekt.pro", OpenMode.Input)
        While Not EOF(1)
            ' Lines start at index 1, and the list grows past 99 entries; an empty file
            ' leaves obekt_pro_kol unchanged.
            If i > UBound(obekt_pro) Then ReDim Preserve obekt_pro(i)
            obekt_pro(i) = LineInput(1)
            obekt_pro_kol = i
            i = i + 1
        End While
        FileClose(1)
    End Sub
    Sub Form(ByVal Opis As String, ByVal kol As Integer, ByVal razd As String, ByVal ni As String) 'Разбор строки на составляющие раздеител задается
        Dim j As Integer
        Dim b As Integer
        b = -1
        Dim p As String
        ' A leading separator starts b at -1, so the first separator moves field counting to
        ' Tt(0).
        If Mid(Opis, 1, 1) = razd Then
        Else
            b = 0
            Tt(0) = ""
        End If
        ' Scanning stops at a semicolon, at 300 characters, or once field kol+1 is started and
        ' cleared. For example, "1.5 2" with separator " " and kol 1 gives Tt(0)="1,5" and
        ' Tt(1)="2".
        For j = 1 To 300
            p = Mid(Opis, j, 1)
            If p = ";" Then Exit For
            If p = razd Then
                b = b + 1
                Tt(b) = ""
                If b = kol + 1 Then Exit For
            Else
                If p = vbTab Then p = " "
                If p = "." Then p = ","
                Tt(b) = Tt(b) + p
            End If
        Next j
    End Sub

    Sub Reestr_R()
        ' Any registry error skips the remaining reads.
        On Error GoTo pst
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
pst:
    End Sub
    Sub FolderWorkOpen()
        ' ЭТА ПРОЦЕДУРА ОТРАБАТЫВАЕТ В АВТОДЕСК И ЗВКАД
        On Error Resume Next
        Dim fs, ws
        fs = CreateObject("Scripting.FileSystemObject")
        ws = CreateObject("WScript.Shell")
        FolderWork = ws.ExpandEnvironmentStrings("%USERPROFILE%")
        If FolderWork = "" Then FolderWork = "C:"
        FolderWork = FolderWork & "\FolderWork"
        ' The folder is created only when Dir finds nothing there, and errors are ignored because
        ' of Resume Next.
        If Dir(FolderWork, vbNormal) = "" Then
            fs.CreateFolder(FolderWork)
        End If
        SaveSetting("ZaldaTra", "Startup", "FolderWork", FolderWork)
        Err.Clear()
    End Sub
End Module
