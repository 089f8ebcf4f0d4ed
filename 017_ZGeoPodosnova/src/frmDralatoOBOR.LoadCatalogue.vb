' Fills the form's catalogue grid from a text file when the form loads. Folder and language
' settings read from the stored startup values build the file path. Each record is a fixed block
' of lines: a separator, a name and four numbers, then nine more lines. The values go into
' module-level arrays and matching grid cells, indexed by record number.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System
Imports Zcad
Imports EvnoTec.ZaldeLix
Imports EvnoTec.ZaldeLix.Runtime 'Пространство имён функций автокада
Imports EvnoTec.ZaldeLix.Colors 'Пространство имён функций автокада
Imports EvnoTec.ZaldeLix.DatabaseServices 'Пространство имён функций автокада
Imports EvnoTec.ZaldeLix.EditorInput 'Пространство имён функций автокада
Imports EvnoTec.ZaldeLix.Geometry 'Пространство имён функций автокада
Imports EvnoTec.ZaldeLix.ApplicationServices.Application
Imports System.Math
Imports EvnoTec.ZaldeLix.GraphicsInterface
Imports System.ComponentModel


Partial Public Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the active document on each access rather than caching it, so it follows document
    ''' switches.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            ThisDrawing = DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property


    Private Sub frmtab1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim i As Object, n As Integer
        n_CtR_Tryb = -1
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Kolod = GetSetting("ZaldaTra", "Startup", "Kolod", "")
        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")


        n = FreeFile()
        ' The path is built only from the stored settings, with no check that they are non-empty.
        FileOpen(n, Disk & "\san\BAS\" & ru & "\NormativTXT\" & "DETBAZ.Txt", OpenMode.Input)
        i = 0
        ' Scans at most 21 header lines for one starting with "___". If none matches, record
        ' reading still begins after those lines.
        For i = 0 To 20
            Stroka = LineInput(n)
            If Mid(Stroka, 1, 3) = "___" Then GoTo 11
        Next i
        ' The header loop leaves its own count in i; the records fill the grid from row 0.
11:     i = 0
        Do Until EOF(n)


            ' From here, any read error jumps to m, which closes the file and keeps the count
            ' reached so far.
            On Error GoTo m


            Stroka = LineInput(n)
            DataGridView12.Rows.Add()
            Im_n(i) = LineInput(n)
            DataGridView12.Rows(i).Cells(0).Value = Im_n(i)


            Dma_x(i) = Val(LineInput(n))
            DataGridView12.Rows(i).Cells(1).Value = Dma_x(i)


            Dmi_n(i) = Val(LineInput(n))
            DataGridView12.Rows(i).Cells(2).Value = Dmi_n(i)


            DLi_n(i) = Val(LineInput(n))
            DataGridView12.Rows(i).Cells(3).Value = DLi_n(i)

            Sir_x(i) = Val(LineInput(n))
            DataGridView12.Rows(i).Cells(4).Value = Sir_x(i)

            Dim j As Integer
            ' Skips nine lines. Only the last one read is kept in Stroka and tested below.
            For j = 6 To 14
                Stroka = LineInput(n)
            Next


            ' A "ZZZ" marker ends the loop before i is incremented. With three records, the third
            ' one marked, i ends at 2.
            If Mid(Stroka, 1, 3) = "ZZZ" Then
                Exit Do
            End If

            i = i + 1
            ' Consumes the line that follows each record, before the next record's separator.
            Stroka = LineInput(n)

        Loop
m:
        FileClose(n)
        ' N_detbas receives the final value of i.
        N_detbas = i

    End Sub
End Class
