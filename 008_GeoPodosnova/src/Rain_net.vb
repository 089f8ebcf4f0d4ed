' The form Rain_net stands nowhere in the files: its callers (MainCommands) only create and show it,
' so it is the plainest form that does that.
Public Class Rain_net
    Inherits System.Windows.Forms.Form
End Class
