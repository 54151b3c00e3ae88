''' <summary>
''' One test a job, each through the window as a user works it, on the stand-in music service, in
''' the order of their names: a later job may build on an earlier one (the login, for one).
''' </summary>
<Collection("Program")>
Public Class Jobs

    Private Shared ReadOnly Property Tree As TreeNodeCollection
        Get
            Return Window.TreeView1.Nodes
        End Get
    End Property

    ''' <summary>
    ''' Waits for both the six rows and the status total. Checking only the rows would let the next
    ''' step start while the total is still being written.
    ''' </summary>
    Private Shared Sub OpenLatestSongs()
        OpenNode(Ui(Function() Tree("FastAccess").Nodes("nTopSongs")))
        ' The total is the last thing the list's reply does.
        WaitFor(Function() Rows().Count = 6 AndAlso Ui(Function() Window.ToolStripStatusLabelTimePlay.Text.EndsWith("TRACKS - 6")))
    End Sub

    ' Selects a row as a user's click does, and waits for its artist's description.
    Private Shared Sub SelectRow(index As Integer, artistId As String)
        ' Setting Selected raises the list's selection events as a click does. Waiting on the
        ' description box's Tag lets callers rely on that row's artist being loaded before they go
        ' on.
        Ui(Sub() Window.ListView1.Items(index).Selected = True)
        WaitFor(Function() Ui(Function() Window.RichTextBoxArtistTitle.Tag = artistId))
    End Sub

    Private Shared Sub Click(item As MenuItem)
        Ui(Sub() item.PerformClick())
    End Sub

    <Fact>
    Public Sub Job01_StartConnectsAndShowsTheSpectrum()
        Dim frm As TITAN.frmMain = Window
        Assert.True(Field("isConnected"))
        Assert.True(Ui(Function() frm.TreeView1.Nodes("UserArea").Nodes("Playlists").IsExpanded))
        ' The spectrum strip's first child is the VideoView, and the window's own player must be
        ' bound to it. A nonzero XWindow shows that the view handed its native window to the
        ' player, which the VideoView in stubs does on platforms other than Windows.
        Dim view As LibVLCSharp.WinForms.VideoView = Ui(Function() frm.PictureBoxSpectrum.Controls(0))
        Assert.Same(Field("vlcMediaPlayer"), view.MediaPlayer)
        Assert.NotEqual(0UI, view.MediaPlayer.XWindow)
        ' The 6:1 picture in the middle of the square view ends at the strip's foot.
        Dim strip As Integer = Ui(Function() frm.PictureBoxSpectrum.Height)
        ' For a square view of height H, a 6:1 picture centred in it ends H/2 + H/12 below the
        ' view's top. For example, H = 120 puts that foot 70 below Top. That point must lie within
        ' a tenth of the strip's height of the strip's bottom edge.
        Assert.InRange(view.Top + view.Height \ 2 + view.Height \ 12, strip - strip \ 10, strip + strip \ 10)
        ' The slider starts at 8. Job06 shows that each step is worth ten volume points.
        Assert.Equal(8, Ui(Function() frm.TrackBarValue.Value))
        Assert.True(IO.Directory.Exists(TITAN.mdlMain.CachFolder))
        ' The menu's check mark must match the theme saved in the user settings.
        Assert.Equal(TITAN.My.MySettings.Default.DarkTheme, Ui(Function() frm.DarkThemeToolStripMenuItem.Checked))
    End Sub

    <Fact>
    Public Sub Job01_NoServerTellsTheUserAndStaysOpen()
        Dim main As TITAN.frmMain = Window
        ' Starts a second program pointed at port 18943, where no service is started. It must
        ' report the disconnection in its status bar and keep its window open.
        Dim frm As TITAN.frmMain = StartProgram(18943)
        ' An empty label is mapped to Nothing, so the wait goes on until some status text appears.
        Dim status As String = WaitFor(Function() frm.Invoke(Function() If(frm.ToolStripStatusLabel2.Text = "", Nothing, frm.ToolStripStatusLabel2.Text)))
        Assert.StartsWith("Disconnected from the server", status)
        Assert.True(frm.Invoke(Function() frm.Visible))
        frm.Invoke(Sub() frm.Close())
        ' Points the program back at the shared service, for the jobs that follow.
        PointAt(Port)
    End Sub

    <Fact>
    Public Sub Job02_LatestSongsListsTracksWithTotalTime()
        OpenLatestSongs()
        Assert.Equal("#:50/SONG:350/ARTIST:350/GENRE:300/OPTIONS:185", Ui(Function() String.Join("/", Window.ListView1.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text & ":" & c.Width))))
        ' Rows come from GET_TOP_LIST, newest added first. Its records carry no genre, so the
        ' GENRE cell is empty. The OPTIONS cell holds what MusicService.Options builds: the added
        ' label and the m:ss length, joined by a bar.
        Assert.Equal("1/Highway Ghost/Copper Road//2026-12-10|2:58", Rows()(0))
        ' The six lengths in row order are 2:58, 3:25, 0:06, 0:04, 4:10 and 3:40. They sum to 863
        ' seconds, which is the 00:14:23 in the total checked below.
        Assert.Equal("6/Paper Lanterns/Mira Vale//2026-09-20|3:40", Rows()(5))
        ' Every later reply, such as the first row's artist, blanks the total while it sums it again.
        Assert.Equal("TOTAL: TIME - 00:14:23 TRACKS - 6", WaitFor(Function() Ui(Function() If(Window.ToolStripStatusLabelTimePlay.Text = "", Nothing, Window.ToolStripStatusLabelTimePlay.Text))))
    End Sub

    <Fact>
    Public Sub Job03_PopularPlaylistsShowIconsAndOpenOnDoubleClick()
        ' MusicService answers GET_PLAY_LISTS from page 0, which its Page treats as the first
        ' page, whatever the request asks for.
        OpenNode(Ui(Function() Tree("FastAccess").Nodes("nPopularPlayLists")))
        WaitFor(Function() Rows().Count = 2)
        Assert.Equal({"Night Drive", "Quiet Hours"}, Rows())
        Assert.Equal(1, Ui(Function() Window.ListView1.LargeImageList.Images.Count))
        Assert.Equal(0, Ui(Function() Window.ListView1.Items(1).ImageIndex))

        Ui(Sub() Window.ListView1.Items(0).Selected = True)
        ' The protected OnDoubleClick is fired on the list, as a real double-click would reach it.
        ' The opened playlist's three tracks then replace the two playlist rows.
        Fire(Window.ListView1, "OnDoubleClick", EventArgs.Empty)
        WaitFor(Function() Rows().Count = 3)
        Assert.Equal("1/Aurora Drive/Northern Lights/Electronic/2026-12-01|3:25", Rows()(0))
        Assert.Equal("Playlist: NIGHT DRIVE", Ui(Function() Window.LabelInfo.Text))
    End Sub

    <Fact>
    Public Sub Job04_SelectingATrackShowsItsArtist()
        OpenLatestSongs()
        ' Row 5 is Paper Lanterns, whose artist is ar3.
        SelectRow(5, "ar3")
        Assert.Equal("Singer and pianist; quiet songs about small towns.", Ui(Function() Window.RichTextBoxArtistTitle.Text))
        Dim picture As Image = Ui(Function() Window.PictureBoxArtist.Image)
        ' MusicService draws every picture as a 128 by 128 bitmap. This size therefore shows that
        ' the artist's picture was fetched and decoded.
        Assert.Equal(New Size(128, 128), picture.Size)
    End Sub

    <Fact>
    Public Sub Job05_PlayShowsProgressStopAndTheEndStopThePlayer()
        Dim player As LibVLCSharp.Shared.MediaPlayer = Field("vlcMediaPlayer")
        OpenLatestSongs()
        ' Aurora Drive (3:25), by a double-click, then the Stop button.
        Ui(Sub() Window.ListView1.Items(1).Selected = True)
        Fire(Window.ListView1, "OnDoubleClick", EventArgs.Empty)
        WaitFor(Function() player.IsPlaying)
        Assert.Equal("Northern Lights" & vbCrLf & "Aurora Drive", Ui(Function() Window.LabelTrackInfo.Text))
        ' The maximum is the track's length in seconds: 3:25 gives 3 × 60 + 25 = 205.
        Assert.Equal(205, Ui(Function() Window.ProgressBarTrack.Maximum))
        WaitFor(Function() Ui(Function() Window.ProgressBarTrack.Value >= 1))
        ' The label's first line is the full length and its second line the elapsed time, still
        ' under ten seconds at this point.
        Assert.StartsWith("00:03:25" & vbLf & "00:00:0", Ui(Function() Window.LabelTimeData.Text))
        Ui(Sub() Window.ButtonStop.PerformClick())
        WaitFor(Function() player.State = LibVLCSharp.Shared.VLCState.Stopped)
        Assert.True(Ui(Function() Window.ButtonPlay.Enabled))

        ' Polar Night (0:04), by the Play button, played to its end.
        Ui(Sub() Window.ListView1.Items(3).Selected = True)
        Ui(Sub() Window.ButtonPlay.PerformClick())
        WaitFor(Function() player.IsPlaying)
        Assert.False(Ui(Function() Window.ButtonPlay.Enabled))
        ' Polar Night lasts 0:04, so the stream serves 4 × 8000 samples of tone. When playback
        ' reaches that end, Play is enabled again and the timer stops, with no Stop click.
        WaitFor(Function() Ui(Function() Window.ButtonPlay.Enabled AndAlso Not Window.Timer1.Enabled))
        WaitFor(Function() player.State = LibVLCSharp.Shared.VLCState.Stopped)
    End Sub

    <Fact>
    Public Sub Job06_VolumeSliderSetsThePlayersVolume()
        Dim player As LibVLCSharp.Shared.MediaPlayer = Field("vlcMediaPlayer")
        OpenLatestSongs()
        Ui(Sub() Window.ListView1.Items(1).Selected = True)
        Ui(Sub() Window.ButtonPlay.PerformClick())
        WaitFor(Function() player.IsPlaying)
        Ui(Sub() Window.TrackBarValue.Value = 5)
        ' A slider value of 5 gives volume 50, ten points per step.
        WaitFor(Function() player.Volume = 50)
        Ui(Sub() Window.ButtonStop.PerformClick())
        WaitFor(Function() player.State = LibVLCSharp.Shared.VLCState.Stopped)
    End Sub

    Private Shared Function Search(text As String) As TITAN.frmSearch
        Ui(Sub() Window.TextBoxSearch.Text = text)
        Fire(Window.TextBoxSearch, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' The wait is limited to 5 for a visible search popup. A text that brings no popup makes
        ' the wait end in a TimeoutException, which Job07 expects.
        Return WaitFor(Function() Ui(Function() Application.OpenForms.OfType(Of TITAN.frmSearch).FirstOrDefault(Function(f) f.Visible)), 5)
    End Function

    Private Shared Sub OpenResult(popup As TITAN.frmSearch, text As String)
        Ui(Sub() popup.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = text).Selected = True)
        Fire(popup.ListView1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
    End Sub

    <Fact>
    Public Sub Job07_SearchGroupsResultsAndOpensAPlaylist()
        ' No popup is expected for the two-letter "ni", nor for "zzzz". For "zzzz", SEARCH_BY_NAME
        ' replies with only its command name and no data.
        Assert.Throws(Of TimeoutException)(Function() Search("ni"))
        Assert.Throws(Of TimeoutException)(Function() Search("zzzz"))

        ' A search while the popup is open shows its own results alone.
        Dim popup As TITAN.frmSearch = Search("aurora")
        Assert.Equal("Aurora Drive", Ui(Function() popup.ListView1.Items(0).Text))
        ' This search goes to the popup that is already open. Its return value is not needed,
        ' because the same popup must now show only the new results.
        Search("night")
        ' The playlist key shows that the "night" results have replaced the "aurora" ones.
        WaitFor(Function() Ui(Function() popup.ListView1.Items.ContainsKey("nPlaylist")))
        Dim groups = Ui(Function() popup.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Group.Name & ":" & i.Text).ToList)
        ' SEARCH_BY_NAME adds tracks, then playlists, then artists, so the track group comes
        ' first. No artist name contains "night".
        Assert.Equal({"ListViewGroupTrack:Polar Night", "ListViewGroupTrack:Night Train Home", "ListViewGroupPlaylist:Night Drive"}, groups)
        OpenResult(popup, "Night Drive")
        WaitFor(Function() Rows().Count = 3)
        Assert.Equal("NIGHT DRIVE", Ui(Function() Window.LabelInfo.Text))
        ' Opening a result must also close and dispose the popup.
        Assert.True(Ui(Function() popup.IsDisposed))
    End Sub

    <Fact>
    Public Sub Job08_ArtistShowsNamePictureAndTracks()
        ' The artist result is answered through GET_TRACK_LIST for Mira Vale, which has two
        ' tracks.
        OpenResult(Search("mira"), "Mira Vale")
        WaitFor(Function() Rows().Count = 2)
        Assert.Equal({"1/Paper Lanterns/Mira Vale/Piano/2026-09-20|3:40", "2/Night Train Home/Mira Vale/Piano/2026-11-28|0:06"}, Rows())
        Assert.Equal("Mira Vale", Ui(Function() Window.LabelInfo.Text))
        Assert.Equal(New Size(128, 128), Ui(Function() Window.PictureBoxInfo.Image.Size))

        ' The artist of a track, from the menu of a row that the right button selects.
        OpenLatestSongs()
        SelectRow(0, "ar2")
        ' The menu is built while ar2, row 0's artist, is the one loaded. It is clicked only after
        ' row 1's artist, ar1, has loaded. The expected list is ar1's, so the item must act on the
        ' artist loaded at click time.
        Dim menu As ContextMenu = RowMenu(1)
        SelectRow(1, "ar1")
        Click(MenuItemOf(menu, "Goto Artist Songs"))
        WaitFor(Function() Rows().Count = 2 AndAlso Ui(Function() Window.LabelInfo.Text = "Northern Lights"))
        Assert.Equal("1/Polar Night/Northern Lights/Electronic/2026-11-02|0:04", Rows()(0))
    End Sub

    <Fact>
    Public Sub Job09_GenerateSimilarSongs()
        OpenLatestSongs()
        ' GET_SIMILARY_PLAYLIST returns tracks of the same genre, leaving out the track itself.
        ' Highway Ghost is Rock, and the single row expected is the other Rock track.
        Click(MenuItemOf(RowMenu(0), "Generate Similar Songs"))
        WaitFor(Function() Rows().Count = 1)
        Assert.Equal("1/Rust and Rain/Copper Road/Rock/2026-10-15|4:10", Rows()(0))
        Assert.Equal("AI: SIMILAR SONGS", Ui(Function() Window.LabelInfo.Text))
    End Sub

    Private Shared Function LogIn(user As String, password As String) As String
        ' Opens returns the login dialog that the menu item shows.
        Dim dialog As TITAN.frmLogin = Opens(Sub() Window.LoginToolStripMenuItem.PerformClick())
        ' The dialog offers the login name kept from the last time.
        Assert.Equal(TITAN.My.MySettings.Default.UserLogin, Ui(Function() dialog.txtLogin.Text))
        Ui(Sub()
               dialog.txtLogin.Text = user
               dialog.txtPass.Text = password
           End Sub)
        ' The returned text is the message the Login button brings up. Job10 expects "Login error"
        ' for MusicService's "fail", "User not found" for "register", and a welcome for a token
        ' answer.
        Return Told(Sub() dialog.Button2.PerformClick())
    End Function

    <Fact>
    Public Sub Job10_LoginWelcomesTheUserAndFillsTheUserArea()
        ' What the user kept at an earlier login comes back.
        PointAt(Port)
        ' MusicService keeps one token per login name and hands it back on every later login. The
        ' token fetched here is therefore the one the window receives below.
        Dim token As String = New TITAN.clsLogin().CheckLogin("demo", "demo123").Split(";"c)(0)
        ' Answer is called directly, outside any connection. The field after the command is the
        ' token, so these items are in that token's store before the window logs in.
        Service.Answer("", "CREATE_USER_PLAYLIST▬" & token & "▬Kept playlist▬tr5")
        ' ADD_FEATURED_CONTENT takes the uuid, the type and the name, in that order.
        Service.Answer("", "ADD_FEATURED_CONTENT▬" & token & "▬pl2▬playlist▬pl: Quiet Hours")
        Service.Answer("", "ADD_FEATURED_CONTENT▬" & token & "▬ar2▬artist▬Copper Road")

        Assert.Equal("Login error", LogIn("demo", "wrong"))
        Assert.Equal("User not found", LogIn("nobody", "demo123"))
        Assert.Equal("Welcome, Demo Listener", LogIn("demo", "demo123"))
        Assert.Equal(token, TITAN.mdlMain.User_Session_Token)
        Assert.False(Ui(Function() Window.LoginToolStripMenuItem.Enabled))
        Dim playlists As TreeNodeCollection = Tree("UserArea").Nodes("Playlists").Nodes
        WaitFor(Function() Ui(Function() Tree("UserArea").Nodes("Artists").Nodes.Count = 1))
        Assert.Equal("Kept playlist", Ui(Function() playlists("OwnPlaylists").Nodes(0).Text))
        Assert.Equal("pl: Quiet Hours", Ui(Function() playlists("PublicPlaylists").Nodes(0).Text))
        Assert.Equal("ar2", Ui(Function() Tree("UserArea").Nodes("Artists").Nodes(0).Tag))
        ' A successful login keeps its name in the user settings, and the next dialog offers it.
        Assert.Equal("demo", TITAN.My.MySettings.Default.UserLogin)
    End Sub

    <Fact>
    Public Sub Job11_FavoritesAddListAndRemoveRenumbered()
        OpenLatestSongs()
        ' SET_FAVORITE_TRACK appends a track only when it is not already there, and
        ' GET_FAVORITE_TRACKS lists tracks in the order they were added. Rows 0 and 2 therefore
        ' come back as rows 1 and 2.
        Assert.Equal("Track was added to favorite list", Told(Sub() MenuItemOf(RowMenu(0), "Save track to FAVORITE").PerformClick()))
        Told(Sub() MenuItemOf(RowMenu(2), "Save track to FAVORITE").PerformClick())
        OpenNode(Ui(Function() Tree("FastAccess").Nodes("nFavorite")))
        WaitFor(Function() Rows().Count = 2)
        Assert.Equal({"1/Highway Ghost/Copper Road/Rock/2026-12-10|2:58", "2/Night Train Home/Mira Vale/Piano/2026-11-28|0:06"}, Rows())

        Click(MenuItemOf(RowMenu(0), "Remove this track"))
        WaitFor(Function() Rows().Count = 1)
        ' After a removal, the remaining track is numbered from 1 again.
        Assert.Equal("1/Night Train Home/Mira Vale/Piano/2026-11-28|0:06", Rows()(0))
    End Sub

    ' Right-clicks a node of the tree, selected first unless told otherwise, and returns the tree's
    ' menu as Mono pops it up: after the button's press, before NodeMouseClick.
    Private Shared Function NodeMenu(node As TreeNode, Optional selected As Boolean = True) As ContextMenu
        If selected Then Ui(Sub() Window.TreeView1.SelectedNode = node)
        Dim spot As Rectangle = Ui(Function() node.Bounds)
        ' The press lands two pixels inside the node's bounds, so the tree sees it on that node.
        Fire(Window.TreeView1, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, spot.X + 2, spot.Y + 2, 0))
        Return Ui(Function() Window.TreeView1.ContextMenu)
    End Function

    ' Saves the playlist dialog under name; returns what the dialog says of a name it refuses.
    Private Shared Function SavePlaylist(dialog As TITAN.frmPlaylist, name As String) As String
        Ui(Sub() dialog.txtPlaylistName.Text = name)
        ' Six characters is the shortest name the dialog accepts. For a shorter name, the refusal
        ' message is read instead of pressing Save.
        If name.Length >= 6 Then
            Press(dialog, "Save")
            Return Nothing
        End If
        Return Told(Sub() dialog.Button2.PerformClick())
    End Function

    <Fact>
    Public Sub Job12_OwnPlaylistsCreateAddOpenRemoveEditAndDelete()
        Dim library As TreeNodeCollection = Ui(Function() Tree("UserArea").Nodes("Playlists").Nodes("OwnPlaylists").Nodes)
        OpenLatestSongs()
        Dim dialog As TITAN.frmPlaylist = Opens(Sub() MenuItemOf(RowMenu(0), "Add track to new playlist").PerformClick())
        ' The dialog proposes "My playlist - " followed by the clicked row's title.
        Assert.Equal("My playlist - Highway Ghost", Ui(Function() dialog.txtPlaylistName.Text))
        ' "Road" has four characters, so the dialog refuses it.
        Assert.Equal("Playlist name can not be less 6 chars", SavePlaylist(dialog, "Road"))
        SavePlaylist(dialog, "Road trip")
        Dim node As TreeNode = WaitFor(Function() Ui(Function() library.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = "Road trip")))

        ' The new playlist appears as its own item in the row menu. Row 4, Rust and Rain, goes
        ' through ADD_TO_USER_PLAYLIST, which appends its id to the playlist's space-separated
        ' ids.
        Assert.Equal("Track was added successfully!", Told(Sub() MenuItemOf(RowMenu(4), "Road trip").PerformClick()))
        OpenNode(node)
        WaitFor(Function() Rows().Count = 2)
        Assert.Equal("2/Rust and Rain/Copper Road/Rock/2026-10-15|4:10", Rows()(1))
        ' The removal asks for confirmation, which "Yes" answers. REMOVE_FROM_USER_PLAYLIST then
        ' drops every occurrence of that id.
        Assert.Equal("Remove this track?", Told(Sub() MenuItemOf(RowMenu(0), "Remove track from this playlist").PerformClick(), "Yes"))
        WaitFor(Function() Rows().Count = 1)
        ' With a root node selected, the row's menu offers no removal.
        Ui(Sub() Window.TreeView1.SelectedNode = Tree("UserArea"))
        Assert.Null(MenuItemOf(RowMenu(0), "Remove track from this playlist"))

        ' A node that is not selected gets no menu, not even the one built before; nor does a root.
        NodeMenu(node)
        Ui(Sub() Window.TreeView1.SelectedNode = node.Parent)
        Assert.Null(NodeMenu(node, False))
        NodeMenu(node)
        Assert.Null(NodeMenu(Ui(Function() Tree("UserArea"))))
        dialog = Opens(Sub() MenuItemOf(NodeMenu(node), "Edit this playlist").PerformClick())
        SavePlaylist(dialog, "Long road trip")
        WaitFor(Function() Ui(Function() node.Text = "Long road trip"))
        ' A removed node leaves the tree, which is why the wait below is on its TreeView becoming
        ' Nothing.
        Told(Sub() MenuItemOf(NodeMenu(node), "Remove this playlist").PerformClick(), "Yes")
        WaitFor(Function() Ui(Function() node.TreeView Is Nothing))
    End Sub

    ''' <summary>
    ''' Reads mdlMain's private XML_File by reflection, so the jobs check the same file the module
    ''' writes.
    ''' </summary>
    Private Shared ReadOnly StoreFile As String = GetType(TITAN.mdlMain).GetField("XML_File", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)

    <Fact>
    Public Sub Job13_UserAreaSavesAndRemovesArtistsAndPlaylists()
        Dim area As TreeNodeCollection = Ui(Function() Tree("UserArea").Nodes)
        ' Kept by the service: the artist of a track, and a playlist.
        OpenLatestSongs()
        SelectRow(0, "ar2")
        Dim menu As ContextMenu = RowMenu(2)
        ' As in Job08, the menu was built before this row's artist loaded. The save must use ar3,
        ' Mira Vale, the artist of row 2.
        SelectRow(2, "ar3")
        Assert.Equal("ARTIST Mira Vale has been added to User Area", Told(Sub() MenuItemOf(menu, "Save ARTIST to USER AREA").PerformClick()))
        Assert.Equal("ar3", Ui(Function() area("Artists").LastNode.Tag))
        OpenResult(Search("night dr"), "Night Drive")
        WaitFor(Function() Rows().Count = 3)
        Assert.Equal("PLAYLIST NIGHT DRIVE has been added to User Area", Told(Sub() MenuItemOf(RowMenu(0), "Save PLAYLIST to USER AREA").PerformClick()))
        Dim saved As TreeNode = Ui(Function() area("Playlists").Nodes("PublicPlaylists").Nodes.Cast(Of TreeNode).First(Function(n) n.Tag = "pl1"))
        Told(Sub() MenuItemOf(NodeMenu(saved), "Remove this node").PerformClick(), "Yes")
        WaitFor(Function() Ui(Function() saved.TreeView Is Nothing))

        ' Kept here: the artist of a popular playlist's track.
        OpenNode(Ui(Function() Tree("FastAccess").Nodes("nPopularPlayLists")))
        WaitFor(Function() Rows().Count = 2)
        Ui(Sub() Window.ListView1.Items(0).Selected = True)
        Fire(Window.ListView1, "OnDoubleClick", EventArgs.Empty)
        WaitFor(Function() Rows().Count = 3)
        SelectRow(0, "ar1")
        ' Clearing the Artists nodes makes the next save the first child, which is read below as
        ' Nodes(0).
        Ui(Sub() area("Artists").Nodes.Clear())
        menu = RowMenu(2)
        SelectRow(2, "ar2")
        Click(MenuItemOf(menu, "Save ARTIST to USER AREA"))
        Dim local As TreeNode = Ui(Function() area("Artists").Nodes(0))
        Assert.Equal("Copper Road/ar2/8", Ui(Function() local.Text & "/" & local.Tag & "/" & local.ImageIndex))
        ' XML_Write stores the tag as an attribute of the node element.
        Assert.Contains("tag=""ar2""", IO.File.ReadAllText(StoreFile))
        Told(Sub() local.ContextMenu.MenuItems(0).PerformClick(), "Yes")
        WaitFor(Function() Ui(Function() area("Artists").Nodes.Count = 0))
        ' Confirming the node's first menu item must also drop its element from the file.
        Assert.DoesNotContain("ar2", IO.File.ReadAllText(StoreFile))
    End Sub

    <Fact>
    Public Sub Job13_LocalStoreBringsSavedNodesBackAtTheStart()
        Dim tracks As TreeNodeCollection = Ui(Function() Tree("UserArea").Nodes("Tracks").Nodes)
        Ui(Sub() TITAN.mdlMain.XML_Write("nTrack", "tr5", "Paper Lanterns"))
        ' The second write is ignored because XML_Write first looks for an element with the same
        ' tag. The file therefore holds one node.
        Ui(Sub() TITAN.mdlMain.XML_Write("nTrack", "tr5", "Paper Lanterns"))
        Assert.Single(XDocument.Load(StoreFile).Root.Elements)
        ' What Connected does at the start.
        Ui(Sub() TITAN.mdlMain.XML_InitFile())
        ' XML_InitFile maps the name "nTrack" to type 0 through Array.IndexOf on NodeTypes. A name
        ' missing from NodeTypes would give -1.
        Dim node As TreeNode = Ui(Function() tracks(0))
        Assert.Equal("Paper Lanterns/tr5/nTrack/6", Ui(Function() node.Text & "/" & node.Tag & "/" & node.Name & "/" & node.ImageIndex))
        ' The node's first menu item, answered "Yes", must remove the node from both the tree and
        ' the file.
        Told(Sub() node.ContextMenu.MenuItems(0).PerformClick(), "Yes")
        WaitFor(Function() Ui(Function() tracks.Count = 0))
        Assert.Empty(XDocument.Load(StoreFile).Root.Elements)
    End Sub

    <Fact>
    Public Sub Job14_MainMenuClearsTheCacheSwitchesTheThemeAndExits()
        Dim cached As String = IO.Path.Combine(TITAN.mdlMain.CachFolder, "picture")
        ' An empty file in CachFolder that the clearing must delete.
        IO.File.WriteAllText(cached, "")
        Dim question As Form = Opens(Sub() Window.ClearCacheToolStripMenuItem.PerformClick())
        Assert.StartsWith("The cache stores", Ui(Function() Message(question)))
        Assert.Equal("The cache has been cleared!", Told(Sub() question.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick()))
        Assert.False(IO.File.Exists(cached))
        ' A second clearing, on the now empty cache, must still report success.
        question = Opens(Sub() Window.ClearCacheToolStripMenuItem.PerformClick())
        Assert.Equal("The cache has been cleared!", Told(Sub() question.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick()))

        Dim dark As Boolean = Ui(Function() Window.DarkThemeToolStripMenuItem.Checked)
        Ui(Sub() Window.DarkThemeToolStripMenuItem.PerformClick())
        ' Switching from dark must give WhiteSmoke, and switching from light must give near-black.
        Assert.Equal(If(dark, Color.WhiteSmoke, Color.FromArgb(10, 10, 10)), Ui(Function() Window.TreeView1.BackColor))
        ' Reload reads the saved values back, so the check shows the switch was saved, as
        ' GetSetAppTheme does at once.
        TITAN.My.MySettings.Default.Reload()
        Assert.Equal(Not dark, TITAN.My.MySettings.Default.DarkTheme)

        Dim frm As TITAN.frmMain = Window
        frm.Invoke(Sub() frm.ExitToolStripMenuItem.PerformClick())
        WaitFor(Function() frm.IsDisposed)
    End Sub

    ''' <summary>
    ''' Runs last, on a program of its own: its notice stays open, since closing it ends the process.
    ''' </summary>
    <Fact>
    Public Sub Job99_AnObsoleteVersionIsToldToUpdate()
        Dim data As XElement = XElement.Load(IO.Path.Combine(Root, "stubs", "StandIn.xml"))
        ' With minVersion 99.0, MusicService's HELLO finds the client's version lower and answers
        ' OBSOLETE instead of the stream address.
        data.@minVersion = "99.0"
        Dim file As String = IO.Path.GetTempFileName
        data.Save(file)
        StartService(file, 18843)
        PointAt(18843)
        ' The forms already open are remembered, so the notice can be picked out as a new modal
        ' form.
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList
        ' The whole program runs on its own thread. IsBackground lets the test process end while
        ' that thread is still running.
        Dim thread As New Threading.Thread(Sub() TITAN.My.MyApplication.Main(New String() {})) With {.IsBackground = True}
        ' WinForms needs its UI thread in a single-threaded apartment, and this must be set before
        ' Start.
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        Dim notice As Form = WaitFor(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not before.Contains(f) AndAlso f.Modal))
        Assert.Equal("Please update to new version.", Message(notice))
    End Sub

End Class
