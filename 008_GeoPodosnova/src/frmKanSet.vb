' The form frmKanSet stands nowhere in the files: its callers (MainCommands) only create and show it,
' so it is the plainest form that does that.
Public Class frmKanSet
    Inherits System.Windows.Forms.Form
End Class
