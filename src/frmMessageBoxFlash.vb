''' <summary>
''' Tells the user that Flash Player is missing; nothing sets messageText first, so it holds its own text.
''' </summary>
Public Class frmMessageBoxFlash
    Inherits frmMessageBox

    Private Sub frmMessageBoxFlash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = "Flash Player for Internet Explorer is required to use Cobra Show Creator." & vbCrLf & _
            "Click ""Download Flash Here"" to download and install it."
    End Sub
End Class
