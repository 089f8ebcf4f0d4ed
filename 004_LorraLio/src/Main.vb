''' <summary>
''' The module that frmPoit_x0's label pick (Button18) names as Main.hh and that no file holds: it
''' resets hh to 0 before it reads a label; nothing else reads or sets it.
''' </summary>
Module Main
    Public hh As Object
End Module
