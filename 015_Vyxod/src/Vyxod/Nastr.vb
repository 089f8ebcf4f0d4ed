' Checks that the system decimal separator is a point, then loads stored settings from the
' "ZaldaTra"/"Startup" section, fixes the working drive and data folder, and reads obekt.pro into
' obekt_pro. Reestr_R re-reads the same keys. FolderWorkOpen creates and stores a per-user work
' folder. Form splits a delimited line into Tt fields. Code that uses Formaty, DirR or obekt_pro
' relies on Nastroyka having run first.
Namespace Vyxod
Module Nastr
    Public cmd1 As String
    Public sql As String
    Public sql1 As String
    Public ru As String
    Public Disk As String
    Public FolderWork As String
    Public DirR As String
    Public Names As String
    Public obekt_pro_kol As Integer
    Public Const Pi0 As Double = 3.14159265358979
    Public Rzdlt As Integer
    Public Rzdlt2 As Integer
    Public Formaty(3) As String
    Public obekt_pro(99) As String

    Public Sub Nastroyka()
        ' Str always writes a point, so CSng only succeeds when the culture also uses a point. A
        ' failure jumps to label 28 with Rzdlt still 44, the character code of a comma; success
        ' sets 46, the code of a point.
        Dim s As String = Str(0.8)
        Rzdlt = 44
        'Проверка настроек системы на запятую
        On Error GoTo 28
        Dim s2 As String = CStr(CSng(s)) 'Если в системе зпт, то присвоение cng(s)
        Rzdlt = 46
        On Error GoTo 0
28:     If Rzdlt = 44 Then
            s = MsgBox("В системе разделитель дробной и целой частей числа должна быть точка" + vbCrLf + _
                       "См.документ Установка ИНЖКАД на компьютере" + vbCrLf + _
                       "Задача снимается с выполнения", MsgBoxStyle.Information, "ИНЖКАД")
        Else
            Formaty(0) = "##0"
            Formaty(1) = "##0.0"
            Formaty(2) = "##0.00"
            Formaty(3) = "##0.000"
            Iw = 1
            '
            FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
            Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
            If Disk = "" Then Disk = CurDir()
            ChDir(Disk & "\")
            Vidacad = GetSetting("ZaldaTra", "Startup", "Vidacad", "")
            Names = GetSetting("ZaldaTra", "Startup", "Names", "")
            ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
            DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
            '
            If Dir(DirR) = "" Then DirR = "C:\"
            '
            Ms_mas = 1
            Dim i As Integer
            i = 1
            FileClose(1)
            FileOpen(1, DirR & "obekt.pro", OpenMode.Input)

            ' Lines are stored from index 1, and the array grows one slot at a time once its 99
            ' slots are full. obekt_pro_kol ends as the last filled index and is left unchanged
            ' for an empty file.
            Do While Not EOF(1)
                If i > UBound(obekt_pro) Then ReDim Preserve obekt_pro(i)
                obekt_pro(i) = LineInput(1)
                obekt_pro_kol = i
                i += 1
            Loop
            '
            FileClose(1)
        End If
999:
    End Sub
    ''' <summary>
    ''' Splits Opis into Tt at each razd. It stops at a semicolon, after kol+1 separators, or after
    ''' 300 characters, turning tabs into spaces and points into commas. A leading razd starts k1 at
    ''' -1, so the first field still lands in Tt(0). Example: "a|b|c" with kol 1 gives Tt(0)="a",
    ''' Tt(1)="b", Tt(2)="".
    ''' </summary>
    Public Sub Form(ByVal Opis As String, ByVal kol As Integer, ByVal razd As String, ByVal ni As String)
        'Форматирование строки
        Dim i3 As Integer
        Dim S4 As String
        Dim k1 As Integer
        k1 = -1
        '
        If Mid(Opis, 1, 1) = razd Then GoTo 43
        '
        k1 = 0
        Tt(0) = ""
43:
        For i3 = 1 To 300
            S4 = Mid(Opis, i3, 1)
            If S4 = ";" Then Exit For
            If S4 = razd Then
                k1 = k1 + 1
                Tt(k1) = ""
                If k1 = kol + 1 Then Exit For
            Else
                If S4 = Chr(9) Then S4 = " "
                If S4 = "." Then S4 = ","
                Tt(k1) = Tt(k1) + S4
            End If
        Next i3
    End Sub
    Public Sub Reestr_R()
        ' Any failing read jumps to the end and leaves the later values as they were.
        On Error GoTo 99
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
99:
    End Sub
    Public Sub FolderWorkOpen()
        ' Errors are ignored. The folder is %USERPROFILE%\FolderWork, or C:\FolderWork when the
        ' expansion is empty, and the path is saved for later GetSetting reads.
        On Error Resume Next
        Dim fsys As Object
        fsys = CreateObject("Scripting.FileSystemObject")
        Dim WshShell As Object
        WshShell = CreateObject("WScript.Shell")
        FolderWork = WshShell.ExpandEnvironmentStrings("%USERPROFILE%")
        If FolderWork = "" Then FolderWork = "C:"
        FolderWork = FolderWork + "\FolderWork"

        '
        If Dir(FolderWork) = "" Then fsys.CreateFolder(FolderWork)
        SaveSetting("ZaldaTra", "Startup", "FolderWork", FolderWork)
        Err.Clear()
    End Sub
End Module
End Namespace
