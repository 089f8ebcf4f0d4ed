' Loads the detail-base table when the form opens. Paths saved under the ZaldaTra registry key
' locate DETBAZ.Txt, whose header is skipped and whose fixed-size records fill the shared arrays
' and DataGridView12 row by row. N_detbas ends as the count of records taken.
Imports System.Threading.Thread
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Partial Public Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form

    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            ' Throws when no drawing is open, because MdiActiveDocument is then Nothing.
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property

    Private Sub frmtab1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim kn As Integer = 1
        n_CtR_Tryb = -1
        ViewMode = "_top "
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        Kolod = GetSetting("ZaldaTra", "Startup", "Kolod", "")
        ru = GetSetting("ZaldaTra", "Startup", "Rus", "")
        Dim i As Object
        kn = FreeFile()
        FileOpen(kn, Disk + "\san\BAS\" + ru + "\NormativTXT\DETBAZ.Txt", OpenMode.Input)
        i = 0
        ' Skips at most 21 header lines; if no line starts with ___, reading simply continues from
        ' where this loop stopped.
        For k As Object = 0 To 20
            Stroka = LineInput(kn)
            If (Mid(Stroka, 1, 3) = "___") Then
                GoTo 11
            End If
        Next
11:     While Not EOF(kn)    ' Цикл до конца файла.
            ' From here any read error, such as end of file mid-record, jumps to closing the file
            ' with i records counted.
            On Error GoTo 301
            Stroka = LineInput(kn)
            DataGridView12.Rows.Add()
            Im_n(i) = LineInput(kn)
            DataGridView12.Rows(i).Cells(0).Value = Im_n(i)
            ' Val turns non-numeric text into 0 instead of failing.
            Dma_x(i) = Val(LineInput(kn))
            DataGridView12.Rows(i).Cells(1).Value = Dma_x(i)
            Dmi_n(i) = Val(LineInput(kn))
            DataGridView12.Rows(i).Cells(2).Value = Dmi_n(i)
            DLi_n(i) = Val(LineInput(kn))
            DataGridView12.Rows(i).Cells(3).Value = DLi_n(i)
            Sir_x(i) = Val(LineInput(kn))
            DataGridView12.Rows(i).Cells(4).Value = Sir_x(i)
            ' Nine lines per record are skipped; only the last is checked for the ZZZ end marker.
            For j As Integer = 6 To 14
                Stroka = LineInput(kn)
            Next
            ' Exiting here skips the increment, so this record's grid row is filled but not
            ' counted in N_detbas.
            If (Mid(Stroka, 1, 3) = "ZZZ") Then
                GoTo 301
            End If
            i += 1
            Stroka = LineInput(kn)
        End While

301:    FileClose(kn)
        N_detbas = i
    End Sub

End Class
