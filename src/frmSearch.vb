''' <summary>
''' Shows a list and, on a double-click, hands the selected item's Name, Text and Tag to
''' frmMain.BuildMainList before the form disposes itself.
''' </summary>
Public Class frmSearch
    Private Sub frmSearch_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Losing activation disposes the form, so clicking elsewhere ends it for good.
        Me.Dispose()
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' With nothing selected, the double-click still disposes the form.
        If ListView1.SelectedItems.Count > 0 Then
            Dim itm As ListViewItem = ListView1.SelectedItems(0)
            frmMain.BuildMainList(itm.Name, itm.Text, itm.Tag)
        End If
        Me.Dispose()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
End Class
