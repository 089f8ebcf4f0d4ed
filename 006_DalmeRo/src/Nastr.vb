''' <summary>
''' Prepares session state before any drawing. It fixes the horizontal scale at 1 and the vertical
''' at 5, and stops unless the system decimal separator is a point. It then loads saved folder and
''' name settings from the ZaldaTra registry key, changes to the saved disk and runs the DKLK5
''' setup. Picket numbering and mode values come from the &lt;name&gt;.pic file when that file
''' exists.
''' </summary>
Module Nastr
    Public Rzdlt As Integer, SERV As String
    Public Const BkPs As String = vbCrLf
    Public Const Pi0 As Double = 3.14159265358979

    Public Sub Nastroyka()

        Mass_x = 1
        Mass_y = 5
        Dim Proba As String, Tekst As String, Stil As Object
        Tekst = Str$(0.8)
        Rzdlt = 44
        ' Str$ always writes a point, so CSng fails under a comma locale and the jump skips the
        ' assignment of 46, leaving Rzdlt at 44, which stops the task.
        On Error GoTo 28
        Proba = CSng(Tekst)
        Rzdlt = 46
        On Error GoTo 0
28:
        Color.SetRGB(250, 0, 0)
        Stil = 272
        If Rzdlt = 44 Then
            Tekst = MsgBox("В системе разделитель дробной и целой частей числа должна быть точка" &
            BkPs & "См.документ Установка ИНЖКАД на компьютере" &
            BkPs & "Задача снимается с выполнения", Stil, "ИНЖКАД")
            Exit Sub
        End If
        FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        ChDir(Disk)
        DKLK5.DKLK4_open() : DKLK5.DKLK4()
        N_tec = 1 : Rast = 0 : ChagPic = 0 : Mas_type = 1
        Stroka = DirR & Names & ".pic"
        If Dir(Stroka) <> "" Then
            FileOpen(1, Stroka, OpenMode.Input)
            Input(1, Npic) : Input(1, Rast) : Input(1, ChagPic) : Input(1, Mas_type)
            ' A negative offset borrows one picket: Rast -20 with Npic 5 becomes Rast 80 and Npic
            ' 4.
            If Rast < 0 Then Rast = Rast + 100 : Npic = Npic - 1
            FileClose(1)
        End If
        Hag_Z = 0.5
99:
    End Sub
End Module
