Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Net.Sockets
Imports System.Media
Imports LibVLCSharp.Shared
Imports WebSocketSharp

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Left click opens a leaf node's list; right click builds a context menu for the node under
    ''' the pointer.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' Nodes tagged "*" never open a list.
            If e.Node.Tag = "*" Then Exit Sub
            ' Nodes with children are groups and only expand, so only leaves load content.
            If (e.Node.Nodes.Count > 0) Then
                Exit Sub
            End If
            Me.PictureBoxArtist.Image = Nothing
            Me.BuildMainList(e.Node.Name, e.Node.Text, e.Node.Tag)
            Me.RefreshPathString()
        ElseIf (e.Button = MouseButtons.Right) Then
            Dim mi As MenuItem
            Dim aNode As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)
            If (aNode Is Nothing) Then
                Exit Sub
            End If
            ' Menus act only on the selected node; clearing here keeps a menu left from an earlier
            ' node from showing.
            If (Not aNode.IsSelected) Then
                TreeView1.ContextMenu = Nothing
                Exit Sub
            End If
            If aNode.Parent Is Nothing Then
                Exit Sub
            End If
            ' Rebuilt on every right click. Items keep the node text in Name for prompts and the
            ' node Tag as the id sent to the server.
            TreeView1.ContextMenu = New ContextMenu
            If (aNode.Parent.Name = "OwnPlaylists") Then
                mi = TreeView1.ContextMenu.MenuItems.Add("Edit this playlist", New System.EventHandler(AddressOf onEditOwnPlaylist))
                mi.Name = aNode.Text
                mi.Tag = aNode.Tag

                mi = TreeView1.ContextMenu.MenuItems.Add("Remove this playlist", New System.EventHandler(AddressOf onRemoveOwnPlaylist))
                mi.Name = aNode.Text
                mi.Tag = aNode.Tag
            ElseIf (aNode.Parent.Name = "Artists") Or (aNode.Parent.Name = "PublicPlaylists") Then
                mi = TreeView1.ContextMenu.MenuItems.Add("Remove this node", New System.EventHandler(AddressOf onRemoveFromUserArea))
                mi.Name = aNode.Text
                mi.Tag = aNode.Tag
            End If
        End If
    End Sub


    Private Sub onEditOwnPlaylist(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dlg As New frmPlaylist
        dlg.Text = "Editing playlist: " & sender.name
        dlg.txtTrackName.Text = ""
        dlg.txtPlaylistName.Text = sender.name
        ' Sent only on OK, which frmPlaylist grants for names of six or more chars. Fields go as
        ' command, token, name, id, split by "▬".
        If dlg.ShowDialog() = DialogResult.OK Then
            'update playlist
            ws.Send("EDIT_USER_PLAYLIST▬" & User_Session_Token & "▬" & dlg.txtPlaylistName.Text & "▬" & sender.tag)
        End If
        TreeView1.ContextMenu = Nothing
    End Sub

    Private Sub onRemoveOwnPlaylist(ByVal sender As Object, ByVal e As System.EventArgs)
        If MsgBox("Are you really wanna remove playlist: " & sender.name & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            'Remove that playlist
            ws.Send("REMOVE_USER_PLAYLIST▬" & User_Session_Token & "▬" & sender.tag.ToString)
        End If
        TreeView1.ContextMenu = Nothing
    End Sub


    Private Sub onRemoveFromUserArea(ByVal sender As Object, ByVal e As System.EventArgs)
        If MsgBox(sender.name & " will be removed from User Area", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ws.Send("DEL_FEATURED_CONTENT▬" & User_Session_Token & "▬" & sender.tag.ToString)
        End If
        TreeView1.ContextMenu = Nothing
    End Sub
    
End Class
