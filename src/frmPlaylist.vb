Public Class frmPlaylist
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only a name of six or more characters closes the dialog with OK; "Rock" (4 chars) is
        ' rejected and the dialog stays open, "Rock 70s" passes.
        If txtPlaylistName.Text.Length < 6 Then
            MsgBox("Playlist name can not be less 6 chars")
            Me.DialogResult = DialogResult.None
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub
End Class
