Imports Autodesk.AutoCAD.Runtime

''' <summary>The part's start: nothing else in the program opens its form.</summary>
Public Class ClassProfi
    <CommandMethod("Profi2015")>
    Public Sub Profi2015()
        Dim frm As New frmEng()
        frm.Show()
    End Sub
End Class
