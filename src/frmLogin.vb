''' <summary>
''' Shows the login name kept in the user settings when the dialog loads.
''' </summary>
Public Class frmLogin
    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtLogin.Text = My.Settings.UserLogin
    End Sub
End Class
