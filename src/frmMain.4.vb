Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Xml
Imports LibVLCSharp.Shared
Imports LibVLCSharp.WinForms
Imports Microsoft.VisualBasic.PowerPacks
Imports System.IO
Imports WebSocketSharp
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window

''' <summary>
''' Основная форма плеера  
''' </summary>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "WS_REGION"
    ''' <summary>
    ''' Вызов любого пакета принятого WebSocket в основном потоке.
    ''' </summary>
    ''' <param name="msg">Полезные данные пакета.</param>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Private Sub FormInvoke(ByVal msg As String)

        ' Each packet is split on the "▬" character. m(0) selects the handler and the remaining
        ' fields are read by position, so a packet with fewer fields than its handler reads throws
        ' IndexOutOfRangeException.
        Dim m() As String = msg.Split("▬")
        Select Case m(0)
            Case "HELLO"
                Beep()
                USER_UUID = m(1)
                MEDIA_URL = m(2)
                ' End stops the whole process as soon as the message box closes. Nothing after it
                ' runs.
                If MEDIA_URL.IndexOf("OBSOLETE") > -1 Then
                    Beep()
                    MsgBox("Please update to new version.")
                    End
                End If
                ' LibVLC must be initialized before any LibVLC, MediaPlayer or Media object is
                ' created. The native libraries are loaded from the libs folder next to the
                ' executable.
                Core.Initialize(My.Application.Info.DirectoryPath & "\libs")
                ' These options render the audio as a spectrum visual, which VView displays in
                ' place of video.
                libVLC = New LibVLC(False, "--audio-visual=visual", "--effect-list=spectrum", "--autoscale")
                vlcMediaPlayer = New MediaPlayer(libVLC)
                vlcMedia = New Media(libVLC, "https://stream.media.example/" & USER_UUID, FromType.FromLocation, "--input-repeat=0")
                vlcMediaPlayer.Media = vlcMedia
                VView = New VideoView()
                VView.MediaPlayer = vlcMediaPlayer
                VView.MediaPlayer.AspectRatio = "6:1"
                AddHandler vlcMediaPlayer.EndReached, AddressOf VlcMediaPlayer1_EndReached
                PictureBoxSpectrum.Controls.Add(VView)
                ' VView is made square and shifted 221 pixels up inside PictureBoxSpectrum, so the
                ' parent clips it and only part of the spectrum stays visible.
                VView.Width = PictureBoxSpectrum.Width - 1
                VView.Height = VView.Width
                VView.Location = New Point(1, -221)
                VView.Visible = True
                Connected()
            Case "GET_TOP_LIST"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                Dim xnList As XmlNodeList = conResponse.SelectNodes("//dat/rec")

                Dim i As Integer = 0

                Dim listMusic As New List(Of ListMusicData)

                For Each xnData As XmlNode In xnList

                    i += 1

                    ' Numbering comes from the local counter starting at 1, whatever rows the list
                    ' already holds.
                    Dim lsviItem As ListViewItem = ListView1.Items.Add(i)
                    lsviItem.Tag = xnData("hsh").InnerText
                    lsviItem.SubItems.Add(xnData("sng").InnerText)
                    lsviItem.SubItems.Add(xnData("art").InnerText)
                    lsviItem.SubItems.Add("")
                    lsviItem.SubItems.Add(xnData("gen").InnerText)

                Next

                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True

            Case "GET_PLAY_LISTS"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                ' The image list is reset to a single picture, and every playlist item uses index
                ' 0. The img value is kept in Name rather than shown.
                ListView1.LargeImageList.Images.Clear()
                ListView1.LargeImageList.ColorDepth = ColorDepth.Depth32Bit
                ListView1.LargeImageList.Images.Add(ImageListBig.Images(4))

                Dim xnList As XmlNodeList = conResponse.SelectNodes("//dat/rec")

                For Each xnData As XmlNode In xnList

                    ' The "pl: " prefix is stripped from the displayed name. The hash in Tag
                    ' identifies the playlist.
                    Dim lsviItem As ListViewItem = ListView1.Items.Add(xnData("nam").InnerText.Replace("pl: ", ""))
                    lsviItem.Tag = xnData("hsh").InnerText
                    lsviItem.Name = xnData("img").InnerText
                    lsviItem.ImageIndex = 0

                Next

                ' This handler exits early and skips the path refresh and total-time recalculation
                ' at the end, so it pumps messages here to let the new icons paint first.
                Application.DoEvents()
                Exit Sub

            Case "GET_PLAY_LIST_BY_ID"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                Dim xnList As XmlNodeList = conResponse.SelectNodes("//dat/rec")

                For Each xnData As XmlNode In xnList

                    ' This handler never clears the list, so rows are appended after any existing
                    ' ones and numbering continues from the current count.
                    Dim lsviItem As ListViewItem = ListView1.Items.Add(ListView1.Items.Count + 1)
                    lsviItem.Tag = xnData("uid").InnerText
                    lsviItem.SubItems.Add(xnData("trk").InnerText)
                    lsviItem.SubItems.Add(xnData("art").InnerText)
                    lsviItem.SubItems.Add(xnData("genre").InnerText)
                    lsviItem.SubItems.Add(xnData("gnr").InnerText)

                Next
                ListView1.Tag = EnumMusicTypes.TRACK
                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True

            Case "GET_AUTHOR_INFO"

                Dim info = New Xml.XmlDocument
                info.LoadXml(m(1))

                Dim xnData As XmlNode = info.SelectSingleNode("//dat")
                RichTextBoxArtistTitle.Tag = xnData("uid").InnerText
                RichTextBoxArtistTitle.Text = xnData("dsc").InnerText
                PictureBoxArtist.Image = GetImageFromCacheOrURL(xnData("img").InnerText)

            Case "GET_ARTIST_DESC"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                Dim xnData As XmlNode = conResponse.SelectSingleNode("//dat")
                LabelInfo.Text = xnData("art").InnerText
                PictureBoxInfo.Image = GetImageFromCacheOrURL(xnData("img").InnerText)

                ' This chains a request for the artist's tracks using the uid from this reply. The
                ' answer arrives as GET_TRACK_LIST and fills the list.
                ws.Send("GET_TRACK_LIST▬" & xnData("uid").InnerText & "▬0▬100")

            Case "GET_TRACK_LIST"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                Dim xnDat As XmlNode = conResponse.SelectSingleNode("//dat")
                Dim xnList As XmlNodeList = conResponse.SelectNodes("//dat/rec")

                Dim listMusic As New List(Of ListMusicData)

                For Each xnData As XmlNode In xnList

                    Dim lsviItem As ListViewItem = ListView1.Items.Add(ListView1.Items.Count + 1)
                    lsviItem.Tag = xnData("trk").InnerText
                    lsviItem.SubItems.Add(xnData("sng").InnerText)
                    lsviItem.SubItems.Add(xnDat.Attributes("artist").Value)
                    ' The gen value must hold at least three "|" parts. For "a|b|c", the third
                    ' column gets "c" and the fourth gets "a|b". Fewer parts throw here.
                    Dim strData() As String = xnData("gen").InnerText.Split("|")
                    lsviItem.SubItems.Add(strData(2))
                    lsviItem.SubItems.Add(strData(0) & "|" & strData(1))

                Next
                ListView1.Tag = EnumMusicTypes.TRACK
                strCurrentTypeOfList = "nArtist"
                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True

            Case "OPEN_STREAM"
                ws.Send("PLAY")

            Case "PLAY"
                ' The stored media is reassigned before Play, so playback always uses the personal
                ' stream. isPlayingRadio is cleared to match.
                vlcMediaPlayer.Media = vlcMedia
                vlcMediaPlayer.Play()
                isPlayingRadio = False

            Case "STOP"
                vlcMediaPlayer.Stop()

            Case "CREATE_USER_PLAYLIST"
                Dim nodeItem As TreeNode = Nothing
                Dim nodes As TreeNodeCollection = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("OwnPlaylists").Nodes
                nodeItem = nodes.Add(m(2))
                nodeItem.Tag = m(1)
                nodeItem.Name = "nPlaylist"
                ' Icon 7 marks playlists and icon 8 marks artists. SelectedImageIndex is set equal
                ' so the icon does not change on selection.
                nodeItem.ImageIndex = 7
                nodeItem.SelectedImageIndex = nodeItem.ImageIndex

            Case "EDIT_USER_PLAYLIST"
                Dim nodes As TreeNodeCollection = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("OwnPlaylists").Nodes
                For Each item As TreeNode In nodes
                    ' Tag is compared with m(1) by value, and only the first matching node is
                    ' renamed.
                    If item.Tag = m(1) Then
                        item.Text = m(2)
                        Exit For
                    End If
                Next
            Case "ADD_TO_USER_PLAYLIST"
                MsgBox("Track was added successfully!")
            Case "REMOVE_FROM_USER_PLAYLIST"
                ' The loop exits right after Remove, because changing the collection while For
                ' Each is enumerating it would make the next step fail.
                For Each item As ListViewItem In ListView1.Items
                    If item.Tag = m(1) Then
                        ListView1.Items.Remove(item)
                        Exit For
                    End If
                Next
            Case "GET_USER_PLAYLISTS"
                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                Dim xnList As XmlNodeList = conResponse.SelectNodes("//dat/rec")
                Dim nodeItem As TreeNode = Nothing
                Dim nodes As TreeNodeCollection = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("OwnPlaylists").Nodes

                For Each xnData As XmlNode In xnList
                    nodeItem = nodes.Add(xnData("nam").InnerText)
                    nodeItem.Tag = xnData("hsh").InnerText
                    nodeItem.Name = "nPlaylist"
                    nodeItem.ImageIndex = 7
                    nodeItem.SelectedImageIndex = nodeItem.ImageIndex
                Next
                ' Featured content is requested only after the own playlists are loaded, so the
                ' two tree branches fill in that order.
                ws.Send("GET_FEATURED_CONTENT▬" & User_Session_Token & "▬")
            Case "ADD_FEATURED_CONTENT"
                Dim nodes As TreeNodeCollection = TreeView1.Nodes("UserArea").Nodes
                Dim nodeItem As TreeNode = Nothing
                If m(1) = "playlist" Then
                    nodeItem = nodes.Item("Playlists").Nodes.Item("PublicPlaylists").Nodes.Add(m(3))
                    nodeItem.Name = "nPlaylist"
                    nodeItem.ImageIndex = 7
                ElseIf m(1) = "artist" Then
                    nodeItem = nodes.Item("Artists").Nodes.Add(m(3))
                    nodeItem.Name = "nArtist"
                    nodeItem.ImageIndex = 8

                End If
                nodeItem.Tag = m(2)
                nodeItem.SelectedImageIndex = nodeItem.ImageIndex
                MsgBox(m(1).ToUpper & " " & m(3) & " has been added to User Area")

            Case "GET_FEATURED_CONTENT"
                Dim xn As New Xml.XmlDocument
                xn.LoadXml(m(1))

                Dim xnList As XmlNodeList = xn.SelectNodes("//dat/rec")
                Dim nodeItem As TreeNode = Nothing
                Dim nodes As TreeNodeCollection = TreeView1.Nodes("UserArea").Nodes

                For Each xnData As XmlNode In xnList
                    If xnData("type").InnerText = "playlist" Then
                        nodeItem = nodes.Item("Playlists").Nodes.Item("PublicPlaylists").Nodes.Add(xnData("name").InnerText)
                        nodeItem.Name = "nPlaylist"
                        nodeItem.ImageIndex = 7
                    ElseIf xnData("type").InnerText = "artist" Then
                        nodeItem = nodes.Item("Artists").Nodes.Add(xnData("name").InnerText)
                        nodeItem.Name = "nArtist"
                        nodeItem.ImageIndex = 8

                    End If
                    nodeItem.Tag = xnData("uuid").InnerText
                    nodeItem.SelectedImageIndex = nodeItem.ImageIndex
                Next
            Case "DEL_FEATURED_CONTENT"
                ' This removes whichever tree node is selected when the reply arrives, so it
                ' relies on the selection still being the node the request was sent for.
                TreeView1.SelectedNode.Remove()

            Case "SET_FAVORITE_TRACK"
                MsgBox("Track was added to favorite list")

            Case "GET_FAVORITE_TRACKS"

                Dim xn = New Xml.XmlDocument
                xn.LoadXml(m(1))

                Dim xnList As XmlNodeList = xn.SelectNodes("//dat/rec")
                Dim nodeItem As TreeNode = Nothing
                Dim nodes As TreeNodeCollection = TreeView1.Nodes("FastAccess").Nodes("nFavorite").Nodes

                For Each xnData As XmlNode In xnList
                    Dim lsviItem As ListViewItem = ListView1.Items.Add(ListView1.Items.Count + 1)
                    lsviItem.Tag = xnData("uid").InnerText
                    lsviItem.SubItems.Add(xnData("trk").InnerText)
                    lsviItem.SubItems.Add(xnData("art").InnerText)
                    lsviItem.SubItems.Add(xnData("gen").InnerText)
                    lsviItem.SubItems.Add(xnData("inf").InnerText)
                Next
                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True
                ' ContentIsLoaded is set only by this handler.
                ContentIsLoaded = True

            Case "REMOVE_FAVORITE_TRACK"

                ' This removes the first selected row, not a row matched by id, so the selection
                ' must not change between the request and this reply. The rows are then
                ' renumbered: removing row 2 of 1,2,3,4 leaves 1,3,4, which become 1,2,3.
                ListView1.SelectedItems(0).Remove()
                For i As Integer = 0 To ListView1.Items.Count - 1
                    ListView1.Items(i).Text = i + 1
                Next
                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True
            Case "REMOVE_USER_PLAYLIST"
                Dim nodes As TreeNodeCollection = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("OwnPlaylists").Nodes
                For Each item As TreeNode In nodes
                    If item.Tag = m(1) Then
                        nodes.Remove(item)
                        Exit For
                    End If
                Next
            Case "GET_SIMILARY_PLAYLIST"
                strCurrentTypeOfList = "nSimilar"
                ListView1.Tag = EnumMusicTypes.TRACK


                Dim conRes As New Xml.XmlDocument
                conRes.LoadXml(m(1))

                Dim xnList As XmlNodeList = conRes.SelectNodes("//dat/rec")

                Dim listMusic As New List(Of ListMusicData)

                For Each xnData As XmlNode In xnList
                    Dim lsviItem As ListViewItem = ListView1.Items.Add(ListView1.Items.Count + 1)
                    lsviItem.Tag = xnData("uid").InnerText
                    lsviItem.SubItems.Add(xnData("trk").InnerText)
                    lsviItem.SubItems.Add(xnData("art").InnerText)
                    lsviItem.SubItems.Add(xnData("genre").InnerText)
                    lsviItem.SubItems.Add(xnData("gnr").InnerText)
                Next

                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = ListView1.Items.Count > 0

            Case "SEARCH_BY_NAME"

                ' An empty payload leaves before LoadXml, which would throw on an empty string.
                ' This also skips the shared refresh at the end.
                If m(1).Count = 0 Then Exit Sub
                Dim conRes As Xml.XmlDocument = New Xml.XmlDocument
                conRes.LoadXml(m(1))

                Dim xnList As XmlNodeList = conRes.SelectNodes("//dat/rec")

                Dim objMI As MusicItemType = Nothing
                Dim listSearch As New List(Of MusicItemType)

                For Each xnData As XmlNode In xnList

                    objMI.ID = xnData("uid").InnerText
                    objMI.Track = xnData("trk").InnerText
                    objMI.Artist = xnData("art").InnerText
                    ' gnr codes map "A" to artist, "T" to track and "P" to playlist. Any other
                    ' code becomes UNKNOWN.
                    objMI.Type = IIf(xnData("gnr").InnerText = "A", EnumMusicTypes.ARTIST,
                                               IIf(xnData("gnr").InnerText = "T", EnumMusicTypes.TRACK,
                                                   IIf(xnData("gnr").InnerText = "P", EnumMusicTypes.PLAYLIST,
                                                       EnumMusicTypes.UNKNOWN)))
                    listSearch.Add(objMI)
                Next

                Dim lst As MusicItemType
                For Each lst In listSearch

                    Dim lsviSearchItem As ListViewItem = Nothing

                    Select Case lst.Type
                        Case EnumMusicTypes.ARTIST

                            lsviSearchItem = New ListViewItem(lst.Track, frmSearch.ListView1.Groups.Item("ListViewGroupArtist"))
                            lsviSearchItem.Name = "nArtist"

                        Case EnumMusicTypes.PLAYLIST
                            lsviSearchItem = New ListViewItem(lst.Track.Replace("pl: ", ""),
                                                                       frmSearch.ListView1.Groups.Item("ListViewGroupPlaylist"))
                            lsviSearchItem.Name = "nPlaylist"

                        Case EnumMusicTypes.TRACK

                            lsviSearchItem = New ListViewItem(lst.Track, frmSearch.ListView1.Groups.Item("ListViewGroupTrack"))
                            lsviSearchItem.Name = "nTrack"
                    End Select

                    lsviSearchItem.Tag = lst.ID
                    frmSearch.ListView1.Items.Add(lsviSearchItem)
                Next

                ' The search popup is placed under the search box, with its vertical position
                ' offset by Panel4's screen Y.
                Dim vvv As Rectangle = TextBoxSearch.Bounds
                Dim tl = Panel4.PointToScreen(Point.Empty)

                frmSearch.Location = New Point(vvv.Left, vvv.Bottom + tl.Y)
                frmSearch.Show()
        End Select
        ' The path label and total list time are recomputed after every handler, except those that
        ' leave with Exit Sub.
        Application.DoEvents()
        RefreshPathString()
        CalculateTotalTimeList()

    End Sub

#End Region
End Class
