''' <summary>
''' Reads the program's startup settings and a list file at launch, and splits delimited text lines
''' into the shared array Tt. Nastroyka must run first: it checks the system decimal separator and
''' fills the public fields (Disk, DirR, Names, ru, FolderWork, obekt_pro). Reestr_R reloads only
''' the registry values, and FolderWorkOpen builds the work folder path and saves it for later
''' GetSetting calls.
''' </summary>
Module Nastr
    Public Const Pi0 As Double = 3.14159265358979
    Public sql, sql1, ru, cmd1 As String, Formaty(3) As String, obekt_pro(99) As String

    Public Disk, FolderWork, DirR, Names As String
    Public obekt_pro_kol As Integer
    Public Rzdlt, Rzdlt2 As Integer

    Public Sub Nastroyka()
        Dim ccc As String, ff As String
        Dim KI, ang
        ccc = Str(0.8)
        Rzdlt = 44
        ' Str always gives a period, so CSng throws when the system separator is not a period;
        ' Rzdlt then stays 44 (ASCII comma) and the jump skips the assignment of 46 (ASCII
        ' period).
        On Error GoTo 28
        ff = CSng(ccc)
        Rzdlt = 46
        On Error GoTo 0
28:
        Dim oResponse As Object = 272
        ' With a comma separator the routine only shows the message and loads no settings, so the
        ' fields set below stay empty.
        If Rzdlt = 44 Then
            ccc = MsgBox("В системе разделитель дробной и целой частей числа должна быть точка" + vbNewLine + "См.документ Установка ИНЖКАД на компьютере" + vbNewLine + "Задача снимается с выполнения", vbInformation, "ИНЖКАД")
        Else
            Formaty(0) = "##0"
            Formaty(1) = "##0.0"
            Formaty(2) = "##0.00"
            Formaty(3) = "##0.000"
            KI = 1
            Iw = 1
            Dim Angl As Object = 50
            ang = ""
            FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
            Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
            If Disk = "" Then Disk = CurDir()
            ChDir(Disk + "\")
            Vidacad = GetSetting("ZaldaTra", "Startup", "Vidacad", "")
            Names = GetSetting("ZaldaTra", "Startup", "Names", "")
            ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
            DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

            ' If Dir finds nothing at DirR, it falls back to C:\, where obekt.pro must then exist.
            If Dir(DirR) = "" Then DirR = "C:\"


            Ms_mas = 1
            '---------------------------------------------
            '   Чтение файла obekt.pro
            Dim iii1 As Integer

            '--------------------------------------
            iii1 = 1
            ' FileOpen throws if obekt.pro is missing, and nothing here catches it.
            FileOpen(1, DirR + "obekt.pro", OpenMode.Input)

            ' Lines are stored from index 1, and obekt_pro_kol ends as the count of lines read.
            ' The array grows past 99 lines.
            While Not EOF(1)
                If iii1 > UBound(obekt_pro) Then ReDim Preserve obekt_pro(iii1)
                obekt_pro(iii1) = LineInput(1)
                obekt_pro_kol = iii1
                iii1 = iii1 + 1
            End While
            FileClose(1)
        End If
999:
    End Sub
    '----------------------------------------
    '   Преобразование строки файла *.dat в матрицу
    '   Получения данных и преобразование строки в массив
    Public Sub Form(Opis As String, kol As Integer, razd As String, ni As String)
        Dim SI As String
        Dim oi, ai As Integer
        oi = -1
        ' A leading separator starts oi at -1, so that separator opens field 0.
        If Mid(Opis, 1, 1) = razd Then
        Else
            oi = 0
            Tt(0) = ""
        End If
        ai = 1
        ' Scanning stops at a semicolon, at 300 characters, or at separator kol+1. For "1.5 2"
        ' with razd " " and kol 1, Tt(0) is "1,5" and Tt(1) is "2".
        For ai = 1 To 300
            SI = Mid(Opis, ai, 1)
            If SI = ";" Then Exit For
            If SI = razd Then
                oi = oi + 1
                Tt(oi) = ""
                If oi = (kol + 1) Then Exit For
                GoTo ms1
            End If
            If SI = vbTab Then SI = " "
            If SI = "." Then SI = ","
            Tt(oi) = Tt(oi) + SI
ms1:
        Next ai
    End Sub
    '======================================================
    Public Sub Reestr_R()
        '*********************
        On Error GoTo 99

        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
99:
    End Sub

    Public Sub FolderWorkOpen()
        Dim WS, FSo As Object
        ' Failures are ignored, so the setting is saved even when the folder was not created.
        On Error Resume Next
        FSo = CreateObject("Scripting.FileSystemObject")
        WS = CreateObject("WScript.Shell")
        FolderWork = WS.ExpandEnvironmentStrings("%USERPROFILE%")
        If FolderWork = "" Then FolderWork = ("C:")
        FolderWork = FolderWork & "\FolderWork"
        If Dir(FolderWork) = "" Then FSo.CreateFolder(FolderWork)
        SaveSetting("ZaldaTra", "Startup", "FolderWork", FolderWork)
        Err.Clear()

    End Sub
End Module
