''' <summary>
''' The launcher's message dialog: shows the text that the caller put in messageForm.
''' </summary>
Public Class frmMessageBox

    Private Sub frmMessageBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = messageForm
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
