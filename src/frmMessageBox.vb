''' <summary>
''' The launcher's message dialog: shows the text that the caller put in messageText.
''' </summary>
Public Class frmMessageBox

    Private Sub frmMessageBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = messageText
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
