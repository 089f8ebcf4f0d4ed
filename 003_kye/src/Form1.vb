''' <summary>
''' Checks for a hardware key at startup, driven by the "eng" value under ZaldaTra/Startup. When
''' that value is "1", it opens the device through almaz3.dll using almaz.cfg in the saved work
''' folder, then overwrites "eng" and hides or closes the form; any other value calls ACloseDevice3
''' on handle 128 instead. Because Str gives a leading space, the value written back never equals
''' "1", so the open path runs only after something else resets it.
''' </summary>
Public Class Form1
    Public FolderWork As String, Names As String, Result As Integer, Result1 As Integer
    Public sn, hdev, app_id, share As Long
    Public Hsn As String
    Declare Function AOpenDeviceCFG3 Lib "almaz3.dll" (ByVal szCfgFile As String, ByRef app_id As Long, ByRef share As Long, ByRef SN As Long, ByRef hdev As Long) As Integer
    Declare Function ACloseDevice3 Lib "almaz3.dll" (ByVal hdev As Integer) As Integer
    Private hd As Integer
    Const BkPs As String = vbNewLine
    Public Triang As Boolean

    Public Memor(63) As Byte
    Private tickCounter As Object

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim hd As Integer
        Dim FW, WV, VDat As String, DateNow As Long
        WV = GetSetting("ZaldaTra", "Startup", "eng")
        ' Example: at 10:05:30 this gives 600 + 300 + 30 = 930, and the waits below spin until the
        ' same sum passes 945.
        DateNow = TimeOfDay.Hour * 60 + TimeOfDay.Minute * 60 + TimeOfDay.Second
        VDat = Str(DateNow)
        hd = 128
        If WV = "1" Then
            FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork")
            ChDir(FolderWork)
            FolderWork = FolderWork & "\almaz.cfg"
            ' The DLL fills app_id, share, sn and hdev by reference through the public fields.
            Result = AOpenDeviceCFG3(FolderWork, app_id, share, sn, hdev)
            Do While DateNow + 15 >= TimeOfDay.Hour * 60 + TimeOfDay.Minute * 60 + TimeOfDay.Second
            Loop
            If Result = 0 Then   'Если ключ найден и лицензионная коректная, 
                hd = CInt(hdev)
                VDat = Str(DateNow + 1000)
                SaveSetting("ZaldaTra", "Startup", "eng", VDat)
                Do While DateNow + 15 >= TimeOfDay.Hour * 60 + TimeOfDay.Minute * 60 + TimeOfDay.Second
                Loop
                Me.Hide()
                Do While DateNow + 60 >= TimeOfDay.Hour * 60 + TimeOfDay.Minute * 60 + TimeOfDay.Second
                Loop
                Me.Close()
            Else
                MsgBox("Программа не видит ключ ")
                SaveSetting("ZaldaTra", "Startup", "eng", VDat)
                Do While DateNow + 15 >= TimeOfDay.Hour * 60 + TimeOfDay.Minute * 60 + TimeOfDay.Second
                Loop
                Me.Hide()
            End If
        Else
            ' hd is still 128 here, since only the success branch reassigns it.
            Result = ACloseDevice3(hd)
            SaveSetting("ZaldaTra", "Startup", "eng", VDat)
            Do While DateNow + 15 >= TimeOfDay.Hour * 60 + TimeOfDay.Minute * 60 + TimeOfDay.Second
            Loop
            Me.Close()
        End If
    End Sub


End Class
