' The form frmVyborPov stands nowhere in the files: its callers (MainCommands) only create and show it,
' so it is the plainest form that does that.
Public Class frmVyborPov
    Inherits System.Windows.Forms.Form
End Class
