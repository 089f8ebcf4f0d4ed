''' <summary>
''' The form that the command AKCON creates and shows (New frmAKCON, then Show) and that no part of the
''' repository holds; nothing else of it is used, so it is the plainest form: an empty window.
''' </summary>
Public Class frmAKCON
    Inherits System.Windows.Forms.Form
End Class
