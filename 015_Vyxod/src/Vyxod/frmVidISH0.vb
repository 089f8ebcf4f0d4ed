''' <summary>
''' A form that the commands create and show (New frmVidISH0, then Show) and that no part of the repository
''' holds; nothing else of it is used, so it is the plainest form: an empty window.
''' </summary>
Public Class frmVidISH0

End Class
