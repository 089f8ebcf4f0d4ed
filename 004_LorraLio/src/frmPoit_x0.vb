' Prepares a form that, on load, reads startup settings from the registry, fills two grids from
' label text files in DirR, adjusts a few controls by the first letter of Names, lists indexes
' from the DLOK table in ListBox1 after ReadShechBKTG, and loads ComboBox2 from a diameter file.
' Module-level state such as DirR, Names, Disk, DLOK and haim connects this form to the rest of
' the program. On close, it deletes the model space objects on two layers and hides the form.
Imports Zwcad.Internal
Imports Zwcad.Runtime
Imports Zwcad.ApplicationServices
Imports Zwcad.ApplicationServices.Application
Imports Zwcad.DatabaseServices
Imports Zwcad.Geometry


Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports EvnoTec




Imports Microsoft.VisualBasic
Imports System.Math
Partial Public Class frmPoit_x0
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents DataGridView7 As System.Windows.Forms.DataGridView
    Friend WithEvents Column104 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column105 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column106 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column107 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column96 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column97 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column99 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column103 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column98 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column100 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column101 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column102 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button

    Private Sub frmPoit_x0_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
  
    Dim K, I, N


    Call Чтение_OGraw()


    ' GetSetting reads the application ZaldaTra, section Startup, and returns an empty string when
    ' a value is missing, so any later paths become relative to the current directory.
    FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
    Names = GetSetting("ZaldaTra", "Startup", "Names", "")
    DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
    Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")

    ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
    


    ' DirR is joined directly to the file name, so it must end with a path separator.
    ' Both label files are written by FrmAVTPOIT; without one its grid stays empty.
    If Dir(DirR & "Koord_nad.txt") = "" Then GoTo 3
    ' Koord_nad.txt has a count line and then three lines per row. K runs from 0 to N inclusive,
    ' so a count of 2 reads three rows, which is nine lines.
    FileOpen(1, DirR & "Koord_nad.txt", OpenMode.Input)
    ' Any read error, such as the file ending early, jumps to label 3. The file is still closed,
    ' and loading goes on with whatever rows were already added.
    On Error GoTo 3
    N = Int(Val(LineInput(1)))
    For K = 0 To N Step 1
        DataGridView7.Rows.Add()
        For I = 0 To 2 Step 1
            DataGridView7.Rows(K).Cells(I).Value() = LineInput(1)
        Next I
    Next K
3:
    FileClose(1)

    If Dir(DirR & "Name_nad.txt") = "" Then GoTo 2
    FileOpen(1, DirR & "Name_nad.txt", OpenMode.Input)
    On Error GoTo 2
    ' The count line is read only to skip past it. Rows of seven lines are then read until end of
    ' file, so 14 lines after the count give two rows.
    N = Int(Val(LineInput(1)))
    K = 0
    Do While Not EOF(1)
        DataGridView6.Rows.Add()
        For I = 0 To 6 Step 1
            DataGridView6.Rows(K).Cells(I).Value() = LineInput(1)
        Next I
        K = K + 1
    Loop
2:
    FileClose(1)
    ' Turns off the handler so that later errors no longer jump to label 2.
    On Error GoTo 0

    ComboBox3.Text() = " "

    ' Only the first character of Names drives these changes. A "K" shows Label11 and ListBox7 and
    ' moves ComboBox5 to left 162, top 47.
    If Mid$(Names, 1, 1) = "B" Then Label6.Text() = "Ном ПГ"
    If Mid$(Names, 1, 1) = "T" Then Label6.Text() = "Доп"
    If Mid$(Names, 1, 1) = "G" Then Label6.Text() = "Доп"
    If Mid$(Names, 1, 1) = "K" Then Label11.Visible = True

    If Mid$(Names, 1, 1) = "K" Then ListBox7.Visible = True

    If Mid$(Names, 1, 1) = "K" Then ComboBox5.Left = 162
    If Mid$(Names, 1, 1) = "K" Then ComboBox5.Top = 47


    ' Sets all 1000 haim entries, 0 to 999, to a single space.
    For I = 0 To 999 Step 1
        haim(I) = " "
    Next I

    ' Zeroes DLOK for first index 1 to 10 and second index 1 to 16, before ReadShechBKTG runs.
    For N = 1 To 16 Step 1
        For K = 1 To 10 Step 1
            DLOK(K, N) = 0
        Next K
    Next N

    Call ReadShechBKTG()

    ' Each index from 0 to 100 whose DLOK(I, 1) is above 0.001 is listed. Str(I) adds a leading
    ' space, so index 5 shows as " 5" followed by Pod_pic_tryb(I, 2).
    For I = 0 To 100 Step 1
        If DLOK(I, 1) > 0.001 Then
            ListBox1.Items.Add(Str(I) & Pod_pic_tryb(I, 2))
        End If
    Next I

1009:
    FileClose(1)
     
 
    nom = 1
    ' Disk is joined to a path that starts with a backslash, with the Rus setting used as a folder
    ' name.
    FileOpen(nom, Disk & "\san\BAS\" & ru & "\NormativTXT\Diametry.txt", OpenMode.Input)
    ' Six header lines are skipped. Each record after that is five lines long, and only its second
    ' line is added to ComboBox2.
    Stroka = LineInput(nom)
    Stroka = LineInput(nom)
    Stroka = LineInput(nom)
    Stroka = LineInput(nom)
    Stroka = LineInput(nom)
    Stroka = LineInput(nom)
    Do While Not EOF(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        ComboBox2.Items.Add(Stroka)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
        Stroka = LineInput(nom)
    Loop
    FileClose(nom)

    Dim TEMPERATURA As String = " "
    nom = 1
34463:

    End Sub


    ''' <summary>
    ''' Deletes every model space object on layer RazmetkaTrass, or on the layer named Names
    ''' followed by _Trass, then hides the form.
    ''' </summary>
    Private Sub frmPoit_x0_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    Dim AcadObj As ZWCAD.ZcadObject
    Dim AcadBlk As ZWCAD.ZcadModelSpace = ThisDrawing.ModelSpace
    For Each AcadObj In AcadBlk
        If AcadObj.Layer = "RazmetkaTrass" Then AcadObj.Delete()
        If AcadObj.Layer = Names & "_Trass" Then AcadObj.Delete()
   Next

        Me.Hide()
    End Sub
    ''' <summary>
    ''' FormClosing is raised before FormClosed, so this pass does the same deletion first, and the
    ''' later handler finds only what is left.
    ''' </summary>
    Private Sub frmPoit_x0_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim AcadObj As ZWCAD.ZcadObject
        Dim AcadBlk As ZWCAD.ZcadModelSpace = ThisDrawing.ModelSpace
        For Each AcadObj In AcadBlk
            If AcadObj.Layer = "RazmetkaTrass" Then AcadObj.Delete()
            If AcadObj.Layer = Names & "_Trass" Then AcadObj.Delete()
        Next

        Me.Hide()
    End Sub

End Class
