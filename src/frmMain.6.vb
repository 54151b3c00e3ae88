Imports System.Runtime.InteropServices
Imports LibVLCSharp.Shared
Imports LibVLCSharp.WinForms
Imports WebSocketSharp


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Drag menù


    'Selezione del TAB attivo

    Private libVLC As LibVLCSharp.Shared.LibVLC

    Private Sub ListView1_MouseUp(sender As Object, e As MouseEventArgs) Handles ListView1.MouseUp

        Dim newContextMenu As MenuItem
        Dim current_item As ListViewItem
        Dim strSID As String
        Dim tnCollection As System.Windows.Forms.TreeNodeCollection
        Dim mnuAddToPlaylistMenu As MenuItem

        ' A left click only records where a drag starts; every other button builds the context
        ' menu.
        If e.Button = MouseButtons.Left Then

            m_MouseLocation = e.Location 'Drag menù
            m_MouseIsDown = True       '# Mouse Button is Now Pressed Down

        Else

            ' A new menu on each right click, so items from the previous click do not pile up.
            ListView1.ContextMenu = New ContextMenu

            current_item = ListView1.GetItemAt(e.X, e.Y)
            If current_item Is Nothing Then Return


            strSID = ""


            Select Case strCurrentTypeOfList

                Case "nPopularPlayLists"

                    If ListView1.Tag = EnumMusicTypes.TRACK Then


                        newContextMenu = ListView1.ContextMenu.MenuItems.Add("Save ARTIST to USER AREA", AddressOf on_SaveContextMenu)
                        ' Tag layout is "artist tag;type;third column text".
                        newContextMenu.Tag = RichTextBoxArtistTitle.Tag & ";" & EnumMusicTypes.ARTIST & ";" & current_item.SubItems(2).Text

                    ElseIf ListView1.Tag = EnumMusicTypes.PLAYLIST Then


                    End If

                Case "nTopSongs", "nFavorite", "nPlaylist", "nSimilar", "nArtist"

                    newContextMenu = ListView1.ContextMenu.MenuItems.Add("Save ARTIST to USER AREA", AddressOf on_SaveUserContentContextMenu)
                    newContextMenu.Name = "artist"
                    newContextMenu.Tag = RichTextBoxArtistTitle.Tag

                    ' A non-empty session token means the user is logged in; playlist actions are
                    ' offered only then.
                    If User_Session_Token.Length > 0 Then

                        newContextMenu = ListView1.ContextMenu.MenuItems.Add("-")
                        newContextMenu = ListView1.ContextMenu.MenuItems.Add("Add track to new playlist", AddressOf on_CreatePlaylistContextMenu)
                        ' Tag layout is "track tag;second column text", split on ";" in
                        ' on_CreatePlaylistContextMenu, so a title containing ";" reaches the
                        ' dialog cut at that point.
                        newContextMenu.Tag = current_item.Tag & ";" & current_item.SubItems(1).Text

                        tnCollection = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("OwnPlaylists").Nodes

                        If tnCollection.Count > 0 Then
                            mnuAddToPlaylistMenu = ListView1.ContextMenu.MenuItems.Add("Add track to my playlist...")

                            For Each tn As TreeNode In tnCollection

                                'Sottocartella corrente?
                                If tn.IsSelected = False Then
                                    newContextMenu = mnuAddToPlaylistMenu.MenuItems.Add(tn.Text, AddressOf on_AddTrackToMyPlaylistContextMenu)
                                    newContextMenu.Name = tn.Tag
                                    newContextMenu.Tag = current_item.Tag.ToString

                                End If

                            Next

                        End If

                        If Not TreeView1.SelectedNode Is Nothing Then

                            ' Removal is offered only while the selected node sits under
                            ' OwnPlaylists; Name carries that playlist's tag.
                            If TreeView1.SelectedNode.Parent.Name = "OwnPlaylists" Then
                                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Remove track from this playlist", AddressOf on_RemoveTrackFromPlaylistContextMenu)
                                newContextMenu.Name = TreeView1.SelectedNode.Tag
                                newContextMenu.Tag = current_item.Tag.ToString
                            End If

                        End If

                        newContextMenu = ListView1.ContextMenu.MenuItems.Add("-")

                    End If

            End Select

            ' The entries below are added after the Select, whatever branch ran above, each under
            ' its own test.
            If ListView1.Tag = EnumMusicTypes.TRACK And strCurrentTypeOfList = "nPlaylist" Then
                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Save PLAYLIST to USER AREA", AddressOf on_SaveUserContentContextMenu)
                newContextMenu.Name = "playlist"
                newContextMenu.Tag = LabelInfo.Tag

            End If


            If ListView1.Tag = EnumMusicTypes.TRACK And strCurrentTypeOfList <> "nArtist" Then

                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Goto Artist Songs", AddressOf on_GotoArtist)
                newContextMenu.Tag = RichTextBoxArtistTitle.Tag

            End If


            If ListView1.Tag = EnumMusicTypes.TRACK Or ListView1.Tag = EnumMusicTypes.ARTIST Then
                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Generate Similar Songs", AddressOf on_GenerateSimilarSongs)
                newContextMenu.Tag = current_item.Tag

            End If

            If ListView1.Tag = EnumMusicTypes.TRACK And strCurrentTypeOfList <> "nFavorite" Then

                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Save track to FAVORITE", AddressOf on_SaveFavoriteTrackContextMenu)
                newContextMenu.Tag = current_item.Tag

            End If

            If strCurrentTypeOfList = "nFavorite" Then

                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Remove this track", AddressOf on_RemoveFavoriteListItem)
                newContextMenu.Tag = current_item.Tag

            End If


        End If

    End Sub

    Private Sub on_SaveContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub on_SaveUserContentContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim strTrackName As String
        strTrackName = "NAN"

        ' Menu items with any other name send the placeholder "NAN".
        If sender.name = "playlist" Then
            strTrackName = LabelInfo.Text

        ElseIf sender.name = "artist" Then
            ' Reads the third column of the first selected row.
            strTrackName = ListView1.SelectedItems(0).SubItems(2).Text


        End If

        ' Fields are joined with "▬": command, token, content tag, "playlist" or "artist", display
        ' text.
        ws.Send("ADD_FEATURED_CONTENT▬" & User_Session_Token & "▬" & sender.tag & "▬" & sender.name & "▬" & strTrackName)

    End Sub

    Private Sub on_CreatePlaylistContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim newfAggPlaylist As frmPlaylist = New frmPlaylist
        Dim sender_Tag As String()

        ' Index 0 is the track tag sent to the server, index 1 the name shown in the dialog.
        sender_Tag = sender.tag.split(";")
        newfAggPlaylist.Text = "Creating new playlist..." 'lingua
        newfAggPlaylist.txtTrackName.Text = sender_Tag(1)
        newfAggPlaylist.txtPlaylistName.Text = "My playlist - " & sender_Tag(1)

        If newfAggPlaylist.ShowDialog() = DialogResult.OK Then

            ws.Send("CREATE_USER_PLAYLIST▬" & User_Session_Token & "▬" & newfAggPlaylist.txtPlaylistName.Text & "▬" & sender_Tag(0))

        End If


    End Sub

    Private Sub on_AddTrackToMyPlaylistContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Name holds the target playlist tag, Tag the track tag.
        ws.Send("ADD_TO_USER_PLAYLIST▬" & sender.name & "▬" & sender.tag)

    End Sub

    Private Sub on_RemoveTrackFromPlaylistContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim RemoveTracksFromPlaylist As MsgBoxResult
        RemoveTracksFromPlaylist = MsgBox("Remove this track?", vbYesNo, "Deleting...")
        Select Case RemoveTracksFromPlaylist
            Case MsgBoxResult.Yes
                ws.Send("REMOVE_FROM_USER_PLAYLIST▬" & sender.name & "▬" & sender.tag)

            Case MsgBoxResult.No
                ' Only Yes sends the removal request.
                Exit Sub

        End Select

    End Sub

    Private Sub on_SaveFavoriteTrackContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        ws.Send("SET_FAVORITE_TRACK▬" & User_Session_Token & "▬" & sender.tag)

    End Sub

    Private Sub on_RemoveFavoriteListItem(ByVal sender As Object, ByVal e As System.EventArgs)

        ws.Send("REMOVE_FAVORITE_TRACK▬" & User_Session_Token & "▬" & sender.tag)

    End Sub

    Private Sub on_RemoveListItem(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub on_GenerateSimilarSongs(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The list is emptied first so the similar songs arrive into an empty view.
        ListView1.Items.Clear()

        LabelInfo.Text = "AI: SIMILAR SONGS" 'lingua
        PictureBoxInfo.Image = ImageListBig.Images(5)

        ' Uses the same trailing "▬1▬100" as SEARCH_BY_NAME.
        ws.Send("GET_SIMILARY_PLAYLIST▬" & sender.Tag.ToString & "▬1▬100")

    End Sub

    Private Sub on_GotoArtist(ByVal sender As Object, ByVal e As System.EventArgs)


        ListView1.Items.Clear()


        ws.Send("GET_ARTIST_DESC▬" & sender.Tag)

    End Sub

    Private Sub ClearCacheToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearCacheToolStripMenuItem.Click
        Dim msgresult As MsgBoxResult
        msgresult = MsgBox("The cache stores graphic elements to speed up their reuse. " & vbNewLine & "Are you sure you want to clean it?", MsgBoxStyle.YesNo) 'lingua
        If msgresult = MsgBoxResult.Yes Then
            ' The wildcard removes files in the cache folder only; subfolders stay.
            Kill(CachFolder & "\*.*")
            MsgBox("The cache has been cleared!") 'lingua
        End If
    End Sub

    Private Sub ButtonSearch_Click(sender As Object, e As EventArgs) Handles ButtonSearch.Click

        ' Searches shorter than three characters are ignored without a message.
        If TextBoxSearch.Text.Length < 3 Then
            Exit Sub

        End If

        ws.Send("SEARCH_BY_NAME▬" & TextBoxSearch.Text & "▬1▬100")

    End Sub


    ''' <summary>
    ''' Theme work sits here rather than in Click, so any change of Checked saves and applies the
    ''' theme.
    ''' </summary>
    Private Sub DarkThemeToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DarkThemeToolStripMenuItem.CheckedChanged
        GetSetAppTheme(True, DarkThemeToolStripMenuItem.Checked)
        ChangeTheme()
    End Sub
    Private Sub DarkThemeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DarkThemeToolStripMenuItem.Click
        ' Flipping Checked raises CheckedChanged, which does the actual switch.
        DarkThemeToolStripMenuItem.Checked = (Not DarkThemeToolStripMenuItem.Checked)
    End Sub
    ''' <summary>
    ''' ControlsBackColor is used as the foreground colour of the controls.
    ''' </summary>
    Private Sub ChangeTheme()
        Dim BackColor As Color = Color.FromArgb(10, 10, 10)
        Dim ControlsBackColor As Color = Color.WhiteSmoke

        If DarkThemeToolStripMenuItem.Checked = True Then
            BackColor = Color.FromArgb(10, 10, 10)
            ControlsBackColor = Color.WhiteSmoke
        Else
            BackColor = Color.WhiteSmoke
            ControlsBackColor = Color.Black
        End If
        Me.BackColor = BackColor
        MenuStrip1.BackColor = BackColor
        MenuStrip1.ForeColor = ControlsBackColor
        TreeView1.BackColor = BackColor
        TreeView1.ForeColor = ControlsBackColor
        ' Needs a first root node with at least four children, or the index lookups throw.
        TreeView1.Nodes(0).ForeColor = ControlsBackColor
        TreeView1.Nodes(0).Nodes(0).ForeColor = ControlsBackColor
        TreeView1.Nodes(0).Nodes(1).ForeColor = ControlsBackColor
        TreeView1.Nodes(0).Nodes(2).ForeColor = ControlsBackColor
        TreeView1.Nodes(0).Nodes(3).ForeColor = ControlsBackColor
        Panel1.BackColor = BackColor
        Panel3.BackColor = BackColor
        Panel3.ForeColor = ControlsBackColor
        Panel4.BackColor = BackColor
        Label1.ForeColor = ControlsBackColor
        ButtonSearch.ForeColor = ControlsBackColor
        StatusStrip1.BackColor = BackColor
        StatusStrip1.ForeColor = ControlsBackColor
        Panel2.BackColor = BackColor
        RichTextBoxArtistTitle.BackColor = BackColor
        RichTextBoxArtistTitle.ForeColor = ControlsBackColor
        ListView1.BackColor = BackColor
        ListView1.ForeColor = ControlsBackColor
        SplitContainerMain.BackColor = BackColor

    End Sub

    Private Sub ProgressBarTrack_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ProgressBarTrack.Paint

        ' Fills a share of the width equal to Value over Maximum, e.g. Value 30, Maximum 120,
        ' Width 200 gives a 50 pixel bar.
        Dim rec As New RectangleF(0, 0, CSng(sender.Value / sender.Maximum) * CSng(sender.Width - 0), sender.Height - 0)
        e.Graphics.FillRectangle(ProgressBar_BackColor, rec)

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click

        Process.Start("http://about.musichost.example")
    End Sub

    Private Sub frmMain_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        ' Any resize that is not a minimize forces the window back to maximized, so it never stays
        ' at a smaller size.
        If Not Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Maximized
        End If

    End Sub
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        ' Disabled first so each end of track fires only one advance.
        Timer2.Enabled = False

        'PASSO AL SUCCESSIVO A CASCATA SE ESISTE

        If ListView1.SelectedItems(0).Index < (ListView1.Items.Count - 1) Then

            ' Selecting the next row is what picks the track; DoEvents lets the selection change
            ' be processed before PlayerPlay(True). On the last row playback stops instead.
            ListView1.Items(ListView1.SelectedItems(0).Index + 1).Selected = True
            Application.DoEvents()

            PlayerPlay(True)
        Else

            PlayerPlay(False)
        End If

    End Sub

    Private Sub UpdateRadioTitle()

        Dim strTitles() As String
        Dim strTrackInfo As String


        strTitles = strTrackInfo.Split(";")

        ' Expected fields: two title lines, then duration, then current position.
        LabelTrackInfo.Text = strTitles(0) & vbNewLine & strTitles(1)

        ' Both values are divided by 1,000,000 and rounded, e.g. 245,600,000 gives 246.
        Dim intDuration As Integer = CInt(CLng(strTitles(2)) / 1000000)
        Dim intCurrentTime As Integer = CInt(CLng(strTitles(3)) / 1000000)

        ProgressBarTrack.Maximum = intDuration
        ' E.g. now 1,000,300 with current time 45 gives a start of 1,000,255.
        intStartWindowsTime = CInt(DateTimeOffset.UtcNow.ToUnixTimeSeconds - intCurrentTime)

        Timer1.Enabled = True

    End Sub

    Private Sub ButtonPlay_Click(sender As Object, e As EventArgs) Handles ButtonPlay.Click
        If ListView1.SelectedItems.Count > 0 Then
            ActivatePlay(ListView1.Tag)
        End If
    End Sub

    Private Sub ButtonStop_Click(sender As Object, e As EventArgs) Handles ButtonStop.Click

        ' Radio plays in the local VLC player, songs are stopped through the server; both reset
        ' the player state afterwards.
        If isPlayingRadio = True Then
            vlcMediaPlayer.Stop()
        Else
            StopSong()

        End If
        PlayerPlay(False)
    End Sub

    Private Sub TextBoxSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxSearch.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' The handler does not read its arguments, so Nothing is passed.
            ButtonSearch_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' Shows "Caps | " only while Caps Lock is on, then "Num" or "Unlock" for Num Lock, then
        ' the clock.
        ToolStripStatusLabel3.Text = IIf(My.Computer.Keyboard.CapsLock, "Caps | ", "") & IIf(My.Computer.Keyboard.NumLock, "Num", "Unlock") & " | " & DateTime.Now.ToLongTimeString
    End Sub
    Private Sub ListView1_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles ListView1.DrawColumnHeader
        ' The header background follows Panel1, so it changes with the theme.
        e.Graphics.FillRectangle(New SolidBrush(Panel1.BackColor), e.Bounds)
        e.Graphics.DrawString(e.Header.Text, e.Font, New SolidBrush(Color.FromArgb(192, 64, 0)), New PointF(e.Bounds.X + 3, e.Bounds.Y + 3))
    End Sub

    Private Sub ListView1_DrawItem(sender As Object, e As DrawListViewItemEventArgs) Handles ListView1.DrawItem
        ' Items keep the default drawing; only the headers are painted by hand.
        e.DrawDefault = True
    End Sub
    Private Sub TrackBarValue_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarValue.ValueChanged
        ' The slider value is multiplied by ten, e.g. 7 gives a volume of 70.
        vlcMediaPlayer.Volume = CInt(sender.value * 10)
    End Sub

    Private Sub ComboBoxEQ_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxEQ.SelectedIndexChanged

    End Sub

    Public Sub PlayRadio(uid As String)


        ' The uid is appended to the stream URL; "--input-repeat=1" is passed as a media option.
        Dim radioMedia As New Media(libVLC, "https://stream.musichost.example/" & uid, FromType.FromLocation,
                     "--input-repeat=1")
        vlcMediaPlayer.Play(radioMedia)

        ' ButtonStop reads this flag to choose between the local player and the server.
        isPlayingRadio = True


    End Sub

    Public Sub StopRadio()

        vlcMediaPlayer.Stop()


    End Sub


    Public Sub PlaySong(uuid As String)

        ws.Send("OPEN_STREAM▬" & uuid)


    End Sub

    Public Sub StopSong()

        ws.Send("STOP▬")


    End Sub

    Private Sub TimerPing_Tick(sender As Object, e As EventArgs) Handles TimerPing.Tick

        ' Ping only when a socket exists and is open; otherwise the tick does nothing.
        Dim check_if_websocket_is_alive As Integer = If(ws Is Nothing OrElse Not ws.IsAlive, 0, 1)

        If check_if_websocket_is_alive Then
            ws.Ping()
        End If
    End Sub

    Private Sub LoginToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoginToolStripMenuItem.Click

        Dim LoginCore As clsLogin = New clsLogin
        Dim newfLogin As frmLogin = New frmLogin
        Dim ReadLogin As String

        If newfLogin.ShowDialog() = DialogResult.OK Then
            ReadLogin = LoginCore.CheckLogin(newfLogin.txtLogin.Text, newfLogin.txtPass.Text)

            ' CheckLogin answers "fail", "register", or "token;name" on success.
            If ReadLogin = "fail" Then
                MsgBox("Login error")

            ElseIf ReadLogin = "register" Then
                MsgBox("User not found")

            Else
                Dim LoginParams() As String
                LoginParams = ReadLogin.Split(";")

                User_Session_Token = LoginParams(0)
                User_Session_Name = LoginParams(1)

                ' Only the login name is kept in settings.
                My.Settings.UserLogin = newfLogin.txtLogin.Text

                ' Disabled after success so a second login cannot replace the session.
                LoginToolStripMenuItem.Enabled = False

                MsgBox("Welcome, " & User_Session_Name)
                ' The user's playlists are requested right after login to fill the user area.
                ws.Send("GET_USER_PLAYLISTS▬" & User_Session_Token)

            End If

        End If

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub
End Class
