''' <summary>
''' Declares a class whose body here defines no members or logic.
''' </summary>
Class frmYzel0

End Class
