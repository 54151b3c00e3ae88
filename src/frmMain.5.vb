Imports WebSocketSharp

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called when playback ends. Invoke runs the stop handler on the form's thread, because it
    ''' touches controls.
    ''' </summary>
    Private Sub PlayerEndReached()
        Beep()
        Invoke(Sub() ButtonStop_Click(Nothing, Nothing))
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TableLayoutPanelRight.Visible = False
        ConnectToServer()
    End Sub

    Private Sub onTreeNodeRemove(sender As Object, e As EventArgs)
        Dim strUUID As String
        ' The sender is the menu item from AddItemToTreeView; its Tag is the tree node, and the
        ' node's Tag is the saved id.
        If MsgBox("Remove this node: " & sender.tag.text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            strUUID = sender.tag.tag
            ' The entry is removed from the XML store before the node leaves the tree.
            XML_Remove(strUUID)
            TreeView1.Nodes.Remove(sender.tag)
        End If
    End Sub

    ''' <summary>
    ''' Sets up the header and list for the node type, then sends the server request for that list.
    ''' Unknown types only update strCurrentTypeOfList.
    ''' </summary>
    Public Sub BuildMainList(strType As String, strCaption As String, UUID As String)
        strCurrentTypeOfList = strType
        RichTextBoxArtistTitle.Text = ""
        Select Case strType

            Case ("nRadio")
                ' A width of 0 hides the side column. ListView1_ItemSelectionChanged widens it to
                ' 400 for track lists.
                TableLayoutPanelRightBottom.ColumnStyles(1).Width = 0
                PictureBoxInfo.Image = ImageListBig.Images.Item(7)
                LabelInfo.Text = strCaption.ToUpper
                TableLayoutPanelRight.Visible = True
                ' Repaints the header before the list is cleared and the request is sent.
                Application.DoEvents()
                ListView1.Tag = EnumMusicTypes.RADIO
                PrepareListView(View.LargeIcon)
                lstLargeImage.Images.Clear()
                lstLargeImage.ColorDepth = ColorDepth.Depth32Bit
                lstLargeImage.ImageSize = New Size(128, 128)

            Case ("nPopularPlayLists")
                TableLayoutPanelRightBottom.ColumnStyles(1).Width = 0
                PictureBoxInfo.Image = ImageListBig.Images.Item(6)
                LabelInfo.Text = strCaption.ToUpper
                TableLayoutPanelRight.Visible = True
                Application.DoEvents()
                ListView1.Tag = EnumMusicTypes.PLAYLIST
                PrepareListView(View.LargeIcon)
                lstLargeImage.Images.Clear()
                lstLargeImage.ColorDepth = ColorDepth.Depth32Bit
                lstLargeImage.ImageSize = New Size(128, 128)
                ' Message fields are separated by "▬".
                ws.Send("GET_PLAY_LISTS▬2▬100")

            Case ("nTopSongs")
                PictureBoxInfo.Image = ImageListBig.Images.Item(0)
                LabelInfo.Text = strCaption.ToUpper
                TableLayoutPanelRight.Visible = True
                Application.DoEvents()
                lstSmallImage.Images.Clear()
                lstSmallImage.ImageSize = New Size(1, 32)
                RefreshPathString()
                ListView1.Tag = EnumMusicTypes.TRACK
                PrepareListView(View.Details)
                ws.Send("GET_TOP_LIST▬0▬100")

            Case "nFavorite"
                PictureBoxInfo.Image = ImageListBig.Images.Item(3)
                LabelInfo.Text = strCaption.ToUpper
                TableLayoutPanelRight.Visible = True
                Application.DoEvents()
                lstSmallImage.ImageSize = New Size(1, 32)
                ListView1.Tag = EnumMusicTypes.TRACK
                PrepareListView(View.Details)
                ws.Send("GET_FAVORITE_TRACKS▬" & User_Session_Token)

            Case "nPlaylist"
                PictureBoxInfo.Image = ImageListBig.Images.Item(6)
                ' Playlist captions carry a "pl: " prefix, which is stripped for the header.
                LabelInfo.Text = strCaption.Replace("pl: ", "").ToUpper
                TableLayoutPanelRight.Visible = True
                lstSmallImage.Images.Clear()
                lstSmallImage.ImageSize = New Size(1, 32)
                LabelInfo.Tag = UUID
                PrepareListView(View.Details)
                ws.Send("GET_PLAY_LIST_BY_ID▬" & UUID & "▬0▬100")

            Case "nTrack"
                PictureBoxInfo.Image = ImageListBig.Images.Item(0)
                LabelInfo.Text = strCaption.ToUpper
                TableLayoutPanelRight.Visible = True
                Application.DoEvents()
                ListView1.Tag = EnumMusicTypes.TRACK
                PrepareListView(View.Details)

            Case "nArtist"
                lstSmallImage.Images.Clear()
                lstSmallImage.ImageSize = New Size(1, 32)
                TableLayoutPanelRight.Visible = True
                Application.DoEvents()
                ListView1.Tag = EnumMusicTypes.TRACK
                PrepareListView(View.Details)
                ws.Send("GET_ARTIST_DESC▬" & UUID)

        End Select
    End Sub

    Private Sub ListView1_ColumnWidthChanging(sender As Object, e As ColumnWidthChangingEventArgs) Handles ListView1.ColumnWidthChanging
        ' Column widths are fixed: resizing is cancelled and the current width is kept.
        e.Cancel = True
        e.NewWidth = sender.columns(e.ColumnIndex).width
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' ListView1.Tag holds the list type set by BuildMainList or ActivatePlay.
        ActivatePlay(sender.tag)
    End Sub


    ''' <summary>
    ''' Needs a selected item for playlist, radio and track lists.
    ''' </summary>
    Private Sub ActivatePlay(pTag As String)
        Dim UUID As String
        PictureBoxLive.Visible = False

        Select Case pTag
            Case EnumMusicTypes.PLAYLIST
                PictureBoxInfo.Image = ImageListBig.Images.Item(1)
                LabelInfo.Text = "Playlist: " & ListView1.SelectedItems(0).Text.ToUpper
                Application.DoEvents()
                RefreshPathString()
                UUID = ListView1.SelectedItems(0).Tag
                PrepareListView(View.Details)
                lstSmallImage.Images.Clear()
                lstSmallImage.ImageSize = New Size(1, 32)
                ws.Send("GET_PLAY_LIST_BY_ID▬" & UUID & "▬0▬100")

            Case EnumMusicTypes.ALBUM, EnumMusicTypes.TRACK
                ButtonPlay.Enabled = False
                ButtonStop.Enabled = True
                PlayerPlay(True)

            Case EnumMusicTypes.RADIO
                LabelInfo.Text = "RADIO: " & ListView1.SelectedItems(0).Text.ToUpper
                Application.DoEvents()
                strSelectedRadioUID = ListView1.SelectedItems(0).Tag
                ButtonPlay.Enabled = False
                ButtonStop.Enabled = True
                UpdateRadioTitle()
                ' A radio stream has no known length, so the total, elapsed and remaining lines
                ' all show zero.
                LabelTimeData.Text = "00:00:00" & vbLf & "00:00:00" & vbLf & "00:00:00"
                PictureBoxLive.Visible = True

        End Select
    End Sub

    ''' <summary>
    ''' Sums the durations in column 4, whose text has the form "x|m:ss" or "x|h:mm:ss". For
    ''' example, "x|3:25" and "x|1:02:00" give 205 + 3720 seconds, shown as 01:05:25.
    ''' </summary>
    Private Sub CalculateTotalTimeList()
        Dim secs As Integer
        Dim listTime() As String
        ' Any bad duration text jumps to ES and leaves the label cleared.
        On Error GoTo ES
        ToolStripStatusLabelTimePlay.Text = ""
        ' More than 3 columns means Details view; LargeIcon lists have only 2.
        If ListView1.Items.Count > 0 And ListView1.Columns.Count > 3 Then
            Application.DoEvents()
            secs = 0
            For Each lItem As ListViewItem In ListView1.Items
                Dim Time As Integer
                listTime = lItem.SubItems(4).Text.Split("|")(1).Split(":")
                Time = 0
                ' Any other part count adds 0 seconds.
                If listTime.Count = 2 Then
                    Time = New TimeSpan(0, CInt(listTime(0)), CInt(listTime(1))).TotalSeconds
                ElseIf listTime.Count = 3 Then
                    Time = New TimeSpan(CInt(listTime(0)), CInt(listTime(1)), CInt(listTime(2))).TotalSeconds
                End If
                secs += Time
            Next
            ToolStripStatusLabelTimePlay.Text = "TOTAL: TIME - " & TimeSpan.FromSeconds(secs).ToString & " TRACKS - " & ListView1.Items.Count
        End If
        Exit Sub

ES:
    End Sub

    Private Sub ListView1_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        ' Only track lists ask for author info. Deselection events also arrive here and are
        ' skipped.
        If e.IsSelected = False Or ListView1.Tag = EnumMusicTypes.PLAYLIST Or ListView1.Tag = EnumMusicTypes.RADIO Then
            Exit Sub
        End If
        TableLayoutPanelRightBottom.ColumnStyles(1).Width = 400
        Application.DoEvents()
        ws.Send("GET_AUTHOR_INFO▬" & ListView1.SelectedItems(0).Tag)
    End Sub

    Private Sub PrepareListView(view_ As System.Windows.Forms.View)
        Dim col As String()
        Dim colWidth As String()

        ListView1.Items.Clear()
        ListView1.Columns.Clear()
        ListView1.View = view_

        If view_ = View.Details Then
            col = New String() {"#", "SONG", "ARTIST", "GENRE", "OPTIONS"}
        Else
            col = New String() {"NAME", ""}
        End If
        ' Widths are matched to captions by position, so captions must be unique. A repeated
        ' caption gets its first occurrence's width.
        colWidth = New String() {50, 350, 350, 300, 185}

        For Each c As String In col
            ListView1.Columns.Add(c, colWidth(Array.IndexOf(col, c)))
        Next
    End Sub

    Private Sub RefreshPathString()
        Dim str As String = ""
        If TreeView1.SelectedNode IsNot Nothing Then str &= TreeView1.SelectedNode.FullPath.ToString
        ToolStripStatusLabelPath.Text = "CURRENT PATH: " & str.ToUpper
    End Sub

    Private Sub PlayerPlay(status As Boolean)
        Me.ButtonPlay.Enabled = Not status
        Me.ButtonStop.Enabled = status
        ' Value is zeroed before Maximum changes, so a shorter track never leaves Value above
        ' Maximum.
        ProgressBarTrack.Value = 0
        Timer1.Enabled = status

        If status = True Then
            Dim listTime() As String
            ' Same format as in CalculateTotalTimeList. With any other part count,
            ' intTrackDuration keeps the previous track's length.
            listTime = ListView1.SelectedItems.Item(0).SubItems(4).Text.Split("|")(1).Trim.Split(":")
            LabelTrackInfo.Text = ListView1.SelectedItems.Item(0).SubItems(2).Text & vbCrLf & ListView1.SelectedItems.Item(0).SubItems(1).Text
            If listTime.Count = 2 Then
                intTrackDuration = New TimeSpan(0, CInt(listTime(0)), CInt(listTime(1))).TotalSeconds
            ElseIf listTime.Count = 3 Then
                intTrackDuration = New TimeSpan(CInt(listTime(0)), CInt(listTime(1)), CInt(listTime(2))).TotalSeconds
            End If
            ProgressBarTrack.Maximum = intTrackDuration
            ' Progress follows the clock, not the player's position.
            intStartWindowsTime = DateTimeOffset.UtcNow.ToUnixTimeSeconds
            PlaySong(ListView1.SelectedItems.Item(0).Tag)
        End If

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim currTime As Integer

        currTime = DateTimeOffset.UtcNow.ToUnixTimeSeconds - intStartWindowsTime
        ' Past the track length nothing is updated, because a Value above Maximum would throw.
        If currTime > Me.ProgressBarTrack.Maximum Then Exit Sub
        ProgressBarTrack.Value = currTime
        Dim stimeTot As String = TimeSpan.FromSeconds(ProgressBarTrack.Maximum).ToString
        Dim stime As String = TimeSpan.FromSeconds(currTime).ToString
        ' Three lines: total, elapsed and remaining. With Maximum 205 and currTime 60, they read
        ' 00:03:25, 00:01:00 and 00:02:25.
        LabelTimeData.Text = stimeTot & vbLf & stime & vbCrLf & TimeSpan.FromSeconds(ProgressBarTrack.Maximum - currTime).ToString
    End Sub

    Private Sub TreeView1_DragDrop(sender As Object, e As DragEventArgs) Handles TreeView1.DragDrop
        If e.Effect = DragDropEffects.None Then
            Exit Sub
        End If
        Dim draggedItem As ListViewItem = e.Data.GetData(GetType(ListViewItem))
    End Sub

    ''' <summary>
    ''' type_ selects the branch: 0 is a track, 1 an artist, 2 a public playlist. Each new node is
    ''' saved with XML_Write.
    ''' </summary>
    Private Sub AddItemToTreeView(ByVal id_ As String, ByVal type_ As String, ByVal name_ As String)
        Dim tr As TreeNode
        Dim mnuItem As MenuItem

        ' An id that is already anywhere in the tree is refused with a beep, and nothing is
        ' written.
        If FindNodeByTag(TreeView1.Nodes, id_) = True Then Beep() : Exit Sub
        tr = Nothing
        If type_ = 2 Then
            tr = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("PublicPlaylists").Nodes.Add(name_)
            tr.Name = "nPlaylist"
            ' Name and Tag must be set before XML_Write, which stores them.
            tr.Tag = id_
            XML_Write(tr.Name, tr.Tag, name_)
            tr.EnsureVisible()
            tr.ImageIndex = 7
            tr.SelectedImageIndex = tr.ImageIndex
        ElseIf type_ = 0 Then
            tr = TreeView1.Nodes("UserArea").Nodes("Tracks").Nodes.Add(name_)
            tr.Name = "nTrack"
            tr.Tag = id_
            XML_Write(tr.Name, tr.Tag, name_)
            tr.EnsureVisible()
            tr.ImageIndex = 6
            tr.SelectedImageIndex = tr.ImageIndex
        ElseIf type_ = 1 Then
            tr = TreeView1.Nodes("UserArea").Nodes("Artists").Nodes.Add(name_)
            tr.Name = "nArtist"
            tr.Tag = id_
            XML_Write(tr.Name, tr.Tag, name_)
            tr.EnsureVisible()
            tr.ImageIndex = 8
            tr.SelectedImageIndex = tr.ImageIndex
        End If

        If type_ < 3 Then
            ' Each node gets its own menu, because the menu item carries its node in Tag for
            ' onTreeNodeRemove.
            mnuContext = New ContextMenu
            mnuItem = mnuContext.MenuItems.Add("Remove this node", AddressOf onTreeNodeRemove)
            mnuItem.Tag = tr
            tr.ContextMenu = mnuContext
        End If
    End Sub

    Private Sub TreeView1_DragEnter(sender As Object, e As DragEventArgs) Handles TreeView1.DragEnter
        ' Only drags that carry text data are accepted as copies.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TreeView1_DragOver(sender As Object, e As DragEventArgs) Handles TreeView1.DragOver
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub ListView1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseMove
        ' A drag starts only after a press and a pointer move, and it needs a selected item.
        If (AllowDrop And m_MouseIsDown And m_MouseLocation <> e.Location) Then
            Me.ListView1.DoDragDrop(Me.ListView1.SelectedItems(0), DragDropEffects.Copy Or DragDropEffects.Move)
        End If
        ' The flag is cleared on every move, so a further drag needs it set again.
        m_MouseIsDown = False
    End Sub

    Private Sub ListView1_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView1.DragOver
        e.Effect = DragDropEffects.Move
    End Sub

End Class
