' Loads the program's start-up state into shared module fields and provides a text splitter.
' Nastroyka must run first: it stops early unless the decimal separator test passes, then sets the
' number formats, reads the saved settings and fills obekt_pro from the obekt.pro file in DirR.
' Reestr_R only re-reads five of those settings, and FolderWorkOpen creates the per-user work
' folder and saves its path back to the settings.
Imports System.Math
Namespace Z_Vyxod
Module Nastr
    Public FolderWork As String, DirR As String, Disk As String, Names As String
    Public cmd1 As String, sql As String, sql1 As String, ru As String
    Public Formaty(3) As String
    Public obekt_pro(99) As String, obekt_pro_kol As Integer
    Public Const Pi0 As Double = 3.14159265358979
    Public Rzdlt As Integer, Rzdlt2 As Integer
    
    Sub Nastroyka()
        ' Str always writes a period, so CSng only succeeds when the system accepts a period as
        ' the decimal separator; if the conversion raises an error, control jumps to m999 with
        ' Rzdlt still 44 and the routine exits after the message.
        cmd1 = Str(0.8)
        Rzdlt = 44
        On Error GoTo m999
        Dim t0 = CSng(cmd1)
        Rzdlt = 46
        On Error GoTo 0
m999:
        Dim Vs As Integer
        Vs = 272
        If Rzdlt = 44 Then
           Dim AnsGod As String = MsgBox("В системе разделитель дробной и целой частей числа должна быть точка" & vbNewLine & "См.документ Установка ИНЖКАД на компьютере" & vbNewLine & "Задача снимается с выполнения",   MsgBoxStyle.Information, "ИНЖКАД")
           Exit Sub
        End If

        Formaty(0) = "##0"
        Formaty(1) = "##0.0"
        Formaty(2) = "##0.00"
        Formaty(3) = "##0.000"

        Dim i
        Iw = 1
        i = 50
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        ' An empty Disk setting falls back to the current directory.
        If Disk = "" Then Disk = CurDir()
        ChDir(Disk & "\")
        Vidacad = GetSetting("ZaldaTra", "Startup", "Vidacad", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        If Dir(DirR) = "" Then DirR = "C:\"
        Ms_mas = 1
        Dim obs As Integer
        obs = 1
        ' Lines are stored from index 1; the array grows past 99 lines. An empty file leaves
        ' obekt_pro_kol unchanged.
        FileClose(1)
        ' The path is joined without a separator, so DirR must end with a backslash, as the C:\
        ' fallback does.
        FileOpen(1, DirR & "obekt.pro", OpenMode.Input)
        Do Until EOF(1)
            If obs > UBound(obekt_pro) Then ReDim Preserve obekt_pro(obs)
            obekt_pro(obs) = LineInput(1)
            obekt_pro_kol = obs
            obs = obs + 1
        Loop
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Splits Opis into the shared Tt array at each razd, turning tabs into spaces and periods into
    ''' commas. It stops at ";", after 300 characters, or when the separator count reaches kol+1,
    ''' which leaves that field empty. Example: "a.5|b" with razd "|" gives Tt(0)="a,5" and
    ''' Tt(1)="b".
    ''' </summary>
    Sub Form(ByVal Opis As String, ByVal kol As Integer, ByVal razd As String, ByVal ni As String)
        Dim s1 As String, N0 As Integer 'строка-массив'
        ' If Opis starts with razd, N0 starts at -1 so that the first separator brings it to 0.
        N0 = -1
        If Mid(Opis, 1, 1) <> razd Then
            N0 = 0
            Tt(0) = ""
        End If
        For i As Integer = 1 To 300 'проверка формулы'
            s1 = (Mid(Opis, i, 1))
            If s1 = ";" Then
                Exit For
            ElseIf s1 = razd Then
                N0 = N0 + 1
                Tt(N0) = ""
                If N0 = kol + 1 Then
                    Exit Sub
                End If
            Else
                If s1 = Chr(9) Then s1 = " "
                If s1 = "." Then s1 = ","
                Tt(N0) = Tt(N0) + s1
            End If
        Next i
    End Sub
    
    Sub Reestr_R()
        ' Any error in reading skips the remaining settings without a message.
        On Error GoTo M1
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
M1:
    End Sub
    
    Sub FolderWorkOpen()
        ' Errors from the script objects and the folder creation are ignored, and the path is
        ' still saved.
        On Error Resume Next
        Dim FSO = CreateObject("Scripting.FileSystemObject")
        Dim WshShell = CreateObject("WScript.Shell")
        FolderWork = WshShell.ExpandEnvironmentStrings("%USERPROFILE%")
        If FolderWork = "" Then FolderWork = "C:"
        FolderWork = FolderWork & "\FolderWork"
        If Dir(FolderWork) = "" Then FSO.CreateFolder(FolderWork)
        SaveSetting("ZaldaTra", "Startup", "FolderWork", FolderWork)
        Err.Clear()
    End Sub
    
End Module
End Namespace
