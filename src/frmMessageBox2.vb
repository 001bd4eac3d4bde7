''' <summary>
''' The dialog for a failed launch; it shows messageForm as frmMessageBox does.
''' </summary>
Public Class frmMessageBox2
    Inherits frmMessageBox
End Class
