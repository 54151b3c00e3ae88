''' <summary>
''' Asks the login service at My.Settings.LoginUrl. Its answer is "fail" for a wrong password,
''' "register" for an unknown login, else "token;name".
''' </summary>
Public Class clsLogin
    Public Function CheckLogin(login As String, password As String) As String
        Using client As New Net.WebClient
            Dim fields As New Specialized.NameValueCollection From {{"login", login}, {"password", password}}
            Return Text.Encoding.UTF8.GetString(client.UploadValues(My.Settings.LoginUrl, fields))
        End Using
    End Function
End Class
