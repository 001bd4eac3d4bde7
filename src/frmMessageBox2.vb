''' <summary>
''' The dialog for a failed launch; it shows messageText as frmMessageBox does.
''' </summary>
Public Class frmMessageBox2
    Inherits frmMessageBox
End Class
