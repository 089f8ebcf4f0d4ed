' The form frmYchastok stands nowhere in the files: its callers (Cysh, Cysh111) only create and
' show it, so it is the plainest form that does that.
Public Class frmYchastok
    Inherits System.Windows.Forms.Form
End Class
