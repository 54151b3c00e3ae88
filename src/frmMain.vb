Imports System.Runtime.InteropServices
Imports System.Threading
Imports LibVLCSharp.Shared
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Runtime.CompilerServices
Imports System.Security.Authentication
Imports WebSocketSharp
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography.X509Certificates
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports LibVLCSharp.WinForms
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Media

''' <summary>
''' Основная форма плеера  
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form is disposed even if disposing the designer
        ' components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MainToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanelMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SplitContainerMain As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ImageListTreeView As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PictureBoxInfo As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanelRight As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents PictureBoxArtist As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanelRightBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RichTextBoxArtistTitle As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    Friend WithEvents ImageListBig As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripStatusLabelPath As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ClearCacheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DarkThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBoxSpectrum As System.Windows.Forms.PictureBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ButtonPlay As System.Windows.Forms.Button
    Friend WithEvents LabelTimeData As System.Windows.Forms.Label
    Friend WithEvents LabelTimeCaption As System.Windows.Forms.Label
    Friend WithEvents LabelTrackInfo As System.Windows.Forms.Label
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents ProgressBarTrack As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ButtonSearch As System.Windows.Forms.Button
    Friend WithEvents TextBoxSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents TrackBarValue As System.Windows.Forms.TrackBar
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBoxEQ As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripStatusLabelTimePlay As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PictureBoxLive As System.Windows.Forms.PictureBox
    Friend WithEvents TimerPing As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LoginToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "CONSTS"
    ''' <summary>
    ''' LVM_FIRST is the base of the Win32 list-view messages, so LVM_GETCOUNTPERPAGE works out to
    ''' &amp;H1028, the message that asks a list view how many items fit in its visible area.
    ''' </summary>
    Private Const LVM_FIRST As Integer = &H1000
    Private Const LVM_GETCOUNTPERPAGE As Integer = (LVM_FIRST + 40)

#End Region

#Region "DLLIMPORTS"
    ''' <summary>
    ''' This is the ANSI SendMessage, and both wParam and lParam are declared as 32-bit integers, so
    ''' only messages whose arguments fit in those fit this declaration.
    ''' </summary>
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (hWnd As IntPtr, wMsg As Integer, wParam As Integer, lParam As Integer) As IntPtr
    ''' <summary>
    ''' Shows or hides one of a window's scroll bars, chosen by wBar.
    ''' </summary>
    Private Declare Function ShowScrollBar Lib "user32" (hwnd As IntPtr, wBar As Integer, bShow As Boolean) As Integer

#End Region

#Region "PRIVATE VARIABLES"
    ''' <summary>
    ''' Connected sets this on the UI thread, while the socket's error and close handlers clear it
    ''' on the socket's thread.
    ''' </summary>
    Private isConnected As Boolean
    ''' <summary>
    ''' Connected and the radio and popular-playlist branches of BuildMainList set the 128x128 icon
    ''' size.
    ''' </summary>
    Dim lstLargeImage As New ImageList() 'listview queue largeicon
    ''' <summary>
    ''' BuildMainList and ActivatePlay set the size to 1x32, which makes Details rows 32 pixels tall
    ''' and leaves almost no icon space.
    ''' </summary>
    Dim lstSmallImage As New ImageList() 'listview queue smallicon

    ''' <summary>
    ''' The track length in seconds, parsed by PlayerPlay from the part of the OPTIONS column after
    ''' its first "|".
    ''' </summary>
    Private intTrackDuration As Integer
    ''' <summary>
    ''' The Unix second at which the current track counts as started. Timer1 subtracts it from the
    ''' current time, and UpdateRadioTitle moves it back by the radio's current position.
    ''' </summary>
    Private intStartWindowsTime As Integer

    ''' <summary>
    ''' Drag state. A left-button MouseUp records the point and sets the flag, and MouseMove clears
    ''' the flag after each move.
    ''' </summary>
    Dim m_MouseIsDown As Boolean
    Dim m_MouseLocation As Point

    ''' <summary>
    ''' Holds the menu most recently built by AddItemToTreeView. Each new node gets a fresh
    ''' instance, so this only ever refers to the last one.
    ''' </summary>
    Dim mnuContext As ContextMenu
    ''' <summary>
    ''' The node kind of the list now shown, such as "nTopSongs", "nFavorite" or "nSimilar".
    ''' BuildMainList and some replies set it, and ListView1_MouseUp reads it to choose the context
    ''' menu items.
    ''' </summary>
    Dim strCurrentTypeOfList As String

    ''' <summary>
    ''' The fill colour ProgressBarTrack_Paint uses for the elapsed part of the bar.
    ''' </summary>
    Dim ProgressBar_BackColor As Brush = New SolidBrush(Color.FromArgb(120, 147, 73))

    Private strSelectedRadioUID As String

    ''' <summary>
    ''' The player, its video view and the shared stream media are all created in the HELLO case of
    ''' FormInvoke and stay Nothing before that reply arrives.
    ''' </summary>
    Private vlcMediaPlayer As LibVLCSharp.Shared.MediaPlayer
    Private VView As LibVLCSharp.WinForms.VideoView
    Private vlcMedia As Media
    Private ws As WebSocketSharp.WebSocket
    Private EQ As LibVLCSharp.Shared.Equalizer

    Private ConsoleImage As PictureBox

    ''' <summary>
    ''' Set once the favourite tracks have been listed.
    ''' </summary>
    Private ContentIsLoaded As Boolean = False
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub


    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape

    ''' <summary>
    ''' Connected creates this around ListView1.
    ''' </summary>
    Private WithEvents ScrollBarHidden As ListViewHideScroll

    ''' <summary>
    ''' Builds the socket from the ServerUrl setting and attaches every handler before Connect, so
    ''' the open event that sends HELLO cannot fire before onWebSocketOpen is wired up. Connect is
    ''' WebSocketSharp's synchronous call, so the form's Load waits for the handshake.
    ''' </summary>
    Private Sub ConnectToServer()
        ' init websocket
        ws = New WebSocket(My.Settings.ServerUrl)
        ' Allows only TLS 1.2 when the server URL is a secure one.
        ws.SslConfiguration.EnabledSslProtocols = SslProtocols.Tls12

        ' add event handlers
        AddHandler ws.OnOpen, AddressOf onWebSocketOpen
        AddHandler ws.OnMessage, AddressOf onWebSocketMessage
        AddHandler ws.OnError, AddressOf onWebSocketError
        AddHandler ws.OnClose, AddressOf onWebSocketClose

        ' connect to server
        ws.Connect()
    End Sub

    ''' <summary>
    ''' The first message after the handshake, carrying the application version. FormInvoke's HELLO
    ''' case handles the server's answer.
    ''' </summary>
    Private Sub onWebSocketOpen(sender As Object, e As EventArgs)
        ws.Send("HELLO▬" & My.Application.Info.Version.ToString)
    End Sub

    ''' <summary>
    ''' Raised on the socket's thread. DataReceived moves the work onto the UI thread.
    ''' </summary>
    Private Sub onWebSocketMessage(sender As Object, e As MessageEventArgs)
        DataReceived(e.Data)
    End Sub

    ' The socket's thread does not wait for the window to tell the user.
    Private Sub onWebSocketError(sender As Object, e As WebSocketSharp.ErrorEventArgs)
        isConnected = False
        BeginInvoke(Sub() MsgBox("Connection error: " & e.Message))
    End Sub

    ''' <summary>
    ''' BeginInvoke posts the status text to the UI thread without blocking the socket's thread
    ''' while it closes.
    ''' </summary>
    Private Sub onWebSocketClose(sender As Object, e As CloseEventArgs)
        isConnected = False
        BeginInvoke(Sub() ToolStripStatusLabel2.Text = "Disconnected from the server: " & e.Reason)
    End Sub

    ''' <summary>
    ''' Registers the name: URL protocol for the current user, opened by this program.
    ''' </summary>
    Private Sub UseMusicProtocol(name As String)
        ' Writes under HKEY_CURRENT_USER\Software\Classes\<name>. The empty "URL Protocol" value
        ' marks the key as a URL scheme, and the open command passes the whole link as the quoted
        ' %1. For example, titan:abc starts "<exe>" "titan:abc".
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\" & name)
            key.SetValue("", "URL:" & name & " Protocol")
            key.SetValue("URL Protocol", "")
            key.CreateSubKey("shell\open\command").SetValue("", """" & Application.ExecutablePath & """ ""%1""")
        End Using
    End Sub


    ''' <summary>
    ''' One-time UI setup, run from the HELLO case once the player exists. Steps that raise events
    ''' depend on vlcMediaPlayer, which is already set by then.
    ''' </summary>
    Private Sub Connected()
        isConnected = True
        TreeView1.ExpandAll()
        UseMusicProtocol("titan")
        DarkThemeToolStripMenuItem.Checked = mdlMain.GetSetAppTheme(False, False)
        ' SetStyle is protected on Control, so reflection with Instance Or NonPublic turns on
        ' UserPaint and double buffering for the progress bar. With UserPaint on,
        ' ProgressBarTrack_Paint draws the whole bar itself.
        GetType(Control).GetMethod("SetStyle",
               Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ProgressBarTrack,
               New Object() {ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True})
        ' setup cached images list
        lstLargeImage.ImageSize = New Size(128, 128)

        ' The image cache sits next to the executable, and the Clear Cache menu deletes the files
        ' in it.
        CachFolder = My.Application.Info.DirectoryPath & "\cache"
        If Not Directory.Exists(CachFolder) Then
            Directory.CreateDirectory(CachFolder)
        End If

        ' setup 1st column list view
        ListView1.LargeImageList = lstLargeImage
        ListView1.SmallImageList = lstSmallImage
        ' setup time labels
        LabelTimeCaption.Text = "Time Duration:" & vbLf &
                                 "Time Elapsed:" & vbLf &
                                 "Time Left:"


        ' Three lines showing duration, elapsed time and time left, matching the three captions
        ' above.
        LabelTimeData.Text = "00:00:00" & vbLf &
                             "00:00:00" & vbLf &
                             "00:00:00"
        XML_InitFile()
        ScrollBarHidden = New ListViewHideScroll(ListView1)
        ' The ValueChanged handler sets the volume to ten times this value, so 8 gives 80. If the
        ' bar already holds 8, no event fires.
        TrackBarValue.Value = 8
        ' With False, PlayerPlay only resets the UI: Play enabled, Stop disabled, progress at 0
        ' and Timer1 off.
        PlayerPlay(False)
        WindowState = FormWindowState.Maximized

        ' Column 1 of the lower panel holds the artist info. BuildMainList sets its width to 0 for
        ' the radio and popular-playlist grids, and selecting a track sets it back to 400.
        TableLayoutPanelRightBottom.ColumnStyles(1).Width = 400
    End Sub

    ''' <summary>
    ''' Invoke waits until FormInvoke returns, so the socket's thread stays blocked while the UI
    ''' handles the message.
    ''' </summary>
    Private Sub DataReceived(msg As String)
        Invoke(Sub() FormInvoke(msg))
    End Sub



#Region "WS_REGION"
    ''' <summary>
    ''' Вызов любого пакета принятого WebSocket в основном потоке.
    ''' </summary>
    ''' <param name="msg">Полезные данные пакета.</param>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Private Sub FormInvoke(ByVal msg As String)

        ' Splits on the single character ▬, so no field may contain it. For example, "HELLO▬u1▬m1"
        ' gives m = {"HELLO", "u1", "m1"}; every case reads its own fields by position.
        Dim m() As String = msg.Split("▬")
        ' A command with no matching case still reaches the DoEvents, path and total-time steps at
        ' the end.
        Select Case m(0)
            ' m(1) is the user id, which is later appended to the stream URL, and m(2) is the
            ' media value.
            Case "HELLO"
                Beep()
                USER_UUID = m(1)
                MEDIA_URL = m(2)
                ' End stops the process at once, without the usual form closing.
                If MEDIA_URL.IndexOf("OBSOLETE") > -1 Then
                    Beep()
                    MsgBox("Please update to new version.")
                    End
                End If
                ' LibVLC must be initialized before any LibVLC, MediaPlayer or Media object is
                ' created. On Windows the native libraries are loaded from the libs folder next to
                ' the executable; elsewhere the system's libvlc is used.
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                    Core.Initialize(My.Application.Info.DirectoryPath & "\libs")
                Else
                    Core.Initialize()
                End If
                ' These options turn the audio into a spectrum visualisation, which the VideoView
                ' displays.
                libVLC = New LibVLC(False, "--audio-visual=visual", "--effect-list=spectrum", "--autoscale")
                vlcMediaPlayer = New MediaPlayer(libVLC)
                ' The same Media object is attached again on every PLAY reply. With
                ' --input-repeat=0 the stream plays once and then raises EndReached.
                vlcMedia = New Media(libVLC, My.Settings.StreamUrl & USER_UUID, FromType.FromLocation, "--input-repeat=0")
                vlcMediaPlayer.Media = vlcMedia
                VView = New VideoView()
                VView.MediaPlayer = vlcMediaPlayer
                VView.MediaPlayer.AspectRatio = "6:1"
                ' EndReached is raised on a LibVLC thread, and PlayerEndReached marshals back with
                ' Invoke.
                AddHandler vlcMediaPlayer.EndReached, AddressOf PlayerEndReached
                PictureBoxSpectrum.Controls.Add(VView)
                ' VView is made square and shifted up inside PictureBoxSpectrum, so the parent clips
                ' it and only part of the spectrum stays visible: the 6:1 picture's lower edge, seven
                ' twelfths of the square down, sits at the strip's foot.
                VView.Width = PictureBoxSpectrum.Width - 1
                VView.Height = VView.Width
                ' For a 601x120 strip: Width = 600, Height = 600, and top = 120 − 600*7\12 = 120 −
                ' 350 = −230. The centred 6:1 picture is 100 pixels tall and fills rows 250 to 350
                ' of the square, which is y 20 to 120 in the strip.
                VView.Location = New Point(1, PictureBoxSpectrum.Height - VView.Height * 7 \ 12)
                VView.Visible = True
                ' Connected comes last because setting TrackBarValue inside it raises
                ' ValueChanged, which writes vlcMediaPlayer.Volume.
                Connected()
            ' The list was already cleared by PrepareListView in BuildMainList, so the rows are
            ' appended and numbered from 1. Each rec needs hsh, sng, art and gen children; hsh
            ' becomes the row Tag and gen goes into the OPTIONS column.
            Case "GET_TOP_LIST"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                Dim xnList As XmlNodeList = conResponse.SelectNodes("//dat/rec")

                Dim i As Integer = 0

                For Each xnData As XmlNode In xnList

                    i += 1

                    Dim lsviItem As ListViewItem = ListView1.Items.Add(i)
                    lsviItem.Tag = xnData("hsh").InnerText
                    lsviItem.SubItems.Add(xnData("sng").InnerText)
                    lsviItem.SubItems.Add(xnData("art").InnerText)
                    lsviItem.SubItems.Add("")
                    lsviItem.SubItems.Add(xnData("gen").InnerText)

                Next

                ' Selecting the first row raises ItemSelectionChanged, which asks for that row's
                ' author info.
                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True

            ' Every playlist tile shares image 0, copied from ImageListBig index 4. The img text
            ' is only kept in the item's Name.
            Case "GET_PLAY_LISTS"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                ListView1.LargeImageList.Images.Clear()
                ListView1.LargeImageList.ColorDepth = ColorDepth.Depth32Bit
                ListView1.LargeImageList.Images.Add(ImageListBig.Images(4))

                Dim xnList As XmlNodeList = conResponse.SelectNodes("//dat/rec")

                For Each xnData As XmlNode In xnList

                    Dim lsviItem As ListViewItem = ListView1.Items.Add(xnData("nam").InnerText.Replace("pl: ", ""))
                    lsviItem.Tag = xnData("hsh").InnerText
                    lsviItem.Name = xnData("img").InnerText
                    lsviItem.ImageIndex = 0

                Next

                ' Exit Sub skips the path and total-time steps at the end, which only apply to
                ' Details lists.
                Application.DoEvents()
                Exit Sub

            ' Rows are numbered from the current count plus 1, so a second page would continue the
            ' numbering. The Tag is the track uid, and gnr fills the OPTIONS column.
            Case "GET_PLAY_LIST_BY_ID"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                Dim xnList As XmlNodeList = conResponse.SelectNodes("//dat/rec")

                For Each xnData As XmlNode In xnList

                    Dim lsviItem As ListViewItem = ListView1.Items.Add(ListView1.Items.Count + 1)
                    lsviItem.Tag = xnData("uid").InnerText
                    lsviItem.SubItems.Add(xnData("trk").InnerText)
                    lsviItem.SubItems.Add(xnData("art").InnerText)
                    lsviItem.SubItems.Add(xnData("genre").InnerText)
                    lsviItem.SubItems.Add(xnData("gnr").InnerText)

                Next
                ListView1.Tag = EnumMusicTypes.TRACK
                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True

            ' The answer to ItemSelectionChanged. The artist's uid kept in
            ' RichTextBoxArtistTitle.Tag is what the "Save ARTIST" and "Goto Artist" menu items
            ' later send.
            Case "GET_AUTHOR_INFO"

                Dim info = New Xml.XmlDocument
                info.LoadXml(m(1))

                Dim xnData As XmlNode = info.SelectSingleNode("//dat")
                RichTextBoxArtistTitle.Tag = xnData("uid").InnerText
                RichTextBoxArtistTitle.Text = xnData("dsc").InnerText
                PictureBoxArtist.Image = GetImageFromCacheOrURL(xnData("img").InnerText)

            ' Fills the header and then asks for the artist's first 100 tracks. The list itself is
            ' filled by the GET_TRACK_LIST reply.
            Case "GET_ARTIST_DESC"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                Dim xnData As XmlNode = conResponse.SelectSingleNode("//dat")
                LabelInfo.Text = xnData("art").InnerText
                PictureBoxInfo.Image = GetImageFromCacheOrURL(xnData("img").InnerText)

                ws.Send("GET_TRACK_LIST▬" & xnData("uid").InnerText & "▬0▬100")

            Case "GET_TRACK_LIST"

                Dim conResponse = New Xml.XmlDocument
                conResponse.LoadXml(m(1))

                ' The artist name comes from the "artist" attribute of dat, and every row gets the
                ' same name.
                Dim xnDat As XmlNode = conResponse.SelectSingleNode("//dat")
                Dim xnList As XmlNodeList = conResponse.SelectNodes("//dat/rec")

                For Each xnData As XmlNode In xnList

                    Dim lsviItem As ListViewItem = ListView1.Items.Add(ListView1.Items.Count + 1)
                    lsviItem.Tag = xnData("trk").InnerText
                    lsviItem.SubItems.Add(xnData("sng").InnerText)
                    lsviItem.SubItems.Add(xnDat.Attributes("artist").Value)
                    ' gen holds three "|"-separated parts. For "a|3:45|Rock", GENRE gets "Rock"
                    ' and OPTIONS gets "a|3:45", the form that PlayerPlay and
                    ' CalculateTotalTimeList parse.
                    Dim strData() As String = xnData("gen").InnerText.Split("|")
                    lsviItem.SubItems.Add(strData(2))
                    lsviItem.SubItems.Add(strData(0) & "|" & strData(1))

                Next
                ListView1.Tag = EnumMusicTypes.TRACK
                strCurrentTypeOfList = "nArtist"
                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True

            ' The server accepted the OPEN_STREAM sent by PlaySong; sending PLAY continues the
            ' exchange.
            Case "OPEN_STREAM"
                ws.Send("PLAY")

            Case "PLAY"
                ' Reattaching the shared stream media replaces any radio media, and clearing
                ' isPlayingRadio makes ButtonStop go through StopSong.
                vlcMediaPlayer.Media = vlcMedia
                vlcMediaPlayer.Play()
                isPlayingRadio = False

            Case "STOP"
                vlcMediaPlayer.Stop()

            ' m(1) is the new playlist's id and m(2) its name. Nodes("key") looks children up by
            ' Name, so the tree must hold nodes named UserArea, Playlists and OwnPlaylists.
            Case "CREATE_USER_PLAYLIST"
                Dim nodeItem As TreeNode = Nothing
                Dim nodes As TreeNodeCollection = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("OwnPlaylists").Nodes
                nodeItem = nodes.Add(m(2))
                nodeItem.Tag = m(1)
                nodeItem.Name = "nPlaylist"
                nodeItem.ImageIndex = 7
                nodeItem.SelectedImageIndex = nodeItem.ImageIndex

            ' Renames the first own playlist whose Tag matches the id in m(1).
            Case "EDIT_USER_PLAYLIST"
                Dim nodes As TreeNodeCollection = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("OwnPlaylists").Nodes
                For Each item As TreeNode In nodes
                    If item.Tag = m(1) Then
                        item.Text = m(2)
                        Exit For
                    End If
                Next
            Case "ADD_TO_USER_PLAYLIST"
                MsgBox("Track was added successfully!")
            Case "REMOVE_FROM_USER_PLAYLIST"
                ' Exit For ends the loop right after the removal, so the enumeration never
                ' continues over the changed collection.
                For Each item As ListViewItem In ListView1.Items
                    If item.Tag = m(1) Then
                        ListView1.Items.Remove(item)
                        Exit For
                    End If
                Next
            ' Sent after login. It adds one node per rec and then requests the featured content,
            ' so those nodes load after the playlists.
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
                ws.Send("GET_FEATURED_CONTENT▬" & User_Session_Token & "▬")
            ' m(1) is the kind ("playlist" or "artist"), m(2) the id and m(3) the name.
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

            ' Each rec carries type, name and uuid. A playlist goes under PublicPlaylists and an
            ' artist under Artists.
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
            ' Removes the selected node. The tree's context menu is built only for the selected
            ' node, so that is the node the request was sent for.
            Case "DEL_FEATURED_CONTENT"
                TreeView1.SelectedNode.Remove()

            Case "SET_FAVORITE_TRACK"
                MsgBox("Track was added to favorite list")

            Case "GET_FAVORITE_TRACKS"

                Dim xn = New Xml.XmlDocument
                xn.LoadXml(m(1))

                Dim xnList As XmlNodeList = xn.SelectNodes("//dat/rec")

                For Each xnData As XmlNode In xnList
                    Dim lsviItem As ListViewItem = ListView1.Items.Add(ListView1.Items.Count + 1)
                    lsviItem.Tag = xnData("uid").InnerText
                    lsviItem.SubItems.Add(xnData("trk").InnerText)
                    lsviItem.SubItems.Add(xnData("art").InnerText)
                    lsviItem.SubItems.Add(xnData("gen").InnerText)
                    lsviItem.SubItems.Add(xnData("inf").InnerText)
                Next
                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True
                ContentIsLoaded = True

            ' Removes the selected row, not a row matched by id, and then renumbers the rest.
            ' After removing row 2 of 4, the rows 1, 3, 4 become 1, 2, 3.
            Case "REMOVE_FAVORITE_TRACK"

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
            ' Marks the list as tracks of kind "nSimilar" before adding rows.
            ' on_GenerateSimilarSongs already emptied it.
            Case "GET_SIMILARY_PLAYLIST"
                strCurrentTypeOfList = "nSimilar"
                ListView1.Tag = EnumMusicTypes.TRACK


                Dim conRes As New Xml.XmlDocument
                conRes.LoadXml(m(1))

                Dim xnList As XmlNodeList = conRes.SelectNodes("//dat/rec")

                For Each xnData As XmlNode In xnList
                    Dim lsviItem As ListViewItem = ListView1.Items.Add(ListView1.Items.Count + 1)
                    lsviItem.Tag = xnData("uid").InnerText
                    lsviItem.SubItems.Add(xnData("trk").InnerText)
                    lsviItem.SubItems.Add(xnData("art").InnerText)
                    lsviItem.SubItems.Add(xnData("genre").InnerText)
                    lsviItem.SubItems.Add(xnData("gnr").InnerText)
                Next

                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True

            Case "SEARCH_BY_NAME"

                ' The answer replaces the results that the popup may still hold from the last search.
                frmSearch.ListView1.Items.Clear()
                ' Count here is the payload's character count. An empty answer leaves the popup
                ' cleared and skips the steps at the end.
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
                    ' The one-letter gnr code picks the type: A is artist, T is track, P is
                    ' playlist, and anything else is UNKNOWN.
                    objMI.Type = IIf(xnData("gnr").InnerText = "A", EnumMusicTypes.ARTIST,
                                               IIf(xnData("gnr").InnerText = "T", EnumMusicTypes.TRACK,
                                                   IIf(xnData("gnr").InnerText = "P", EnumMusicTypes.PLAYLIST,
                                                       EnumMusicTypes.UNKNOWN)))
                    listSearch.Add(objMI)
                Next

                Dim lst As MusicItemType
                For Each lst In listSearch

                    Dim lsviSearchItem As ListViewItem = Nothing

                    ' The item Name gets the same node-kind strings that BuildMainList switches
                    ' on.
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

                Dim searchBounds As Rectangle = TextBoxSearch.Bounds
                Dim tl = Panel4.PointToScreen(Point.Empty)

                ' The left edge is the box's Left as it stands, and the top adds Panel4's screen Y
                ' to the box's bottom. A bottom of 30 with Panel4 at screen Y 100 puts the popup
                ' at Y 130.
                frmSearch.Location = New Point(searchBounds.Left, searchBounds.Bottom + tl.Y)
                frmSearch.Show()
        End Select
        ' The common tail for every case that does not exit early: refresh the path label and the
        ' total play time.
        Application.DoEvents()
        RefreshPathString()
        CalculateTotalTimeList()

    End Sub

#End Region


    ''' <summary>
    ''' Runs on a LibVLC thread. Invoke runs the Stop handler on the UI thread, which resets the
    ''' buttons and the progress bar.
    ''' </summary>
    Private Sub PlayerEndReached()
        Beep()
        Invoke(Sub() ButtonStop_Click(Nothing, Nothing))
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The right panel stays hidden until BuildMainList shows it for a chosen list.
        TableLayoutPanelRight.Visible = False
        ConnectToServer()
    End Sub

    ''' <summary>
    ''' The sender is the MenuItem built in AddItemToTreeView, whose Tag is the tree node. That
    ''' node's Text goes into the prompt, and its Tag is the id passed to XML_Remove.
    ''' </summary>
    Private Sub onTreeNodeRemove(sender As Object, e As EventArgs)
        Dim strUUID As String
        If MsgBox("Remove this node: " & sender.tag.text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            strUUID = sender.tag.tag
            XML_Remove(strUUID)
            sender.tag.Remove()
        End If
    End Sub

    ''' <summary>
    ''' strType is the clicked node's Name. Each branch sets the header, shows the panel, sets
    ''' ListView1.Tag, rebuilds the columns and sends the request whose reply FormInvoke appends.
    ''' The "nRadio" and "nTrack" branches send nothing.
    ''' </summary>
    Public Sub BuildMainList(strType As String, strCaption As String, UUID As String)
        strCurrentTypeOfList = strType
        RichTextBoxArtistTitle.Text = ""
        Select Case strType

            Case ("nRadio")
                TableLayoutPanelRightBottom.ColumnStyles(1).Width = 0
                PictureBoxInfo.Image = ImageListBig.Images.Item(7)
                LabelInfo.Text = strCaption.ToUpper
                TableLayoutPanelRight.Visible = True
                Application.DoEvents()
                ListView1.Tag = EnumMusicTypes.RADIO
                ' PrepareListView clears the items before any request goes out, so replies always
                ' append to an empty list.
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
                ' The session token stays empty until login.
                ws.Send("GET_FAVORITE_TRACKS▬" & User_Session_Token)

            Case "nPlaylist"
                PictureBoxInfo.Image = ImageListBig.Images.Item(6)
                LabelInfo.Text = strCaption.Replace("pl: ", "").ToUpper
                TableLayoutPanelRight.Visible = True
                lstSmallImage.Images.Clear()
                lstSmallImage.ImageSize = New Size(1, 32)
                ' LabelInfo.Tag keeps the playlist id for the "Save PLAYLIST to USER AREA" menu
                ' item.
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
                ' The GET_ARTIST_DESC reply goes on to request the track list.
                ws.Send("GET_ARTIST_DESC▬" & UUID)

        End Select
    End Sub

    ''' <summary>
    ''' Columns cannot be resized. The change is cancelled and the current width put back.
    ''' </summary>
    Private Sub ListView1_ColumnWidthChanging(sender As Object, e As ColumnWidthChangingEventArgs) Handles ListView1.ColumnWidthChanging
        e.Cancel = True
        e.NewWidth = sender.columns(e.ColumnIndex).width
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' ListView1.Tag holds the kind of the current list, and that decides what a double-click
        ' does.
        ActivatePlay(sender.tag)
    End Sub


    ''' <summary>
    ''' pTag is compared with the enum values as numbers. A playlist opens its tracks, an album or
    ''' track plays the selected row, and a radio shows its title. Every case reads the selected
    ''' row.
    ''' </summary>
    Private Sub ActivatePlay(pTag As String)
        Dim UUID As String
        ' The live badge is hidden here and shown again only in the radio case.
        PictureBoxLive.Visible = False

        Select Case pTag
            Case EnumMusicTypes.PLAYLIST
                PictureBoxInfo.Image = ImageListBig.Images.Item(1)
                LabelInfo.Text = "Playlist: " & ListView1.SelectedItems(0).Text.ToUpper
                Application.DoEvents()
                RefreshPathString()
                ' The id is read before PrepareListView clears the items that hold it.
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
                LabelTimeData.Text = "00:00:00" & vbLf & "00:00:00" & vbLf & "00:00:00"
                PictureBoxLive.Visible = True

        End Select
    End Sub

    ''' <summary>
    ''' Adds up the durations after the first "|" of each OPTIONS cell, in m:ss or h:mm:ss form.
    ''' "a|3:45" and "b|1:02:03" give 225 + 3723 = 3948 seconds, shown as "TOTAL: TIME - 01:05:48
    ''' TRACKS - 2". Any parse error jumps to ES and leaves the label empty.
    ''' </summary>
    Private Sub CalculateTotalTimeList()
        Dim secs As Integer
        Dim listTime() As String
        On Error GoTo ES
        ToolStripStatusLabelTimePlay.Text = ""
        ' Requiring more than three columns limits this to the five-column Details view.
        If ListView1.Items.Count > 0 And ListView1.Columns.Count > 3 Then
            Application.DoEvents()
            secs = 0
            For Each lItem As ListViewItem In ListView1.Items
                Dim Time As Integer
                listTime = lItem.SubItems(4).Text.Split("|")(1).Split(":")
                Time = 0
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
        ' Deselect events and the playlist and radio grids are ignored.
        If e.IsSelected = False Or ListView1.Tag = EnumMusicTypes.PLAYLIST Or ListView1.Tag = EnumMusicTypes.RADIO Then
            Exit Sub
        End If
        TableLayoutPanelRightBottom.ColumnStyles(1).Width = 400
        Application.DoEvents()
        ' The reply, GET_AUTHOR_INFO, fills the artist text, picture and id.
        ws.Send("GET_AUTHOR_INFO▬" & ListView1.SelectedItems(0).Tag)
    End Sub

    ''' <summary>
    ''' Details view gets five columns and LargeIcon view two. Each width is taken by the header's
    ''' position in the width array, so "GENRE" at index 3 gets 300.
    ''' </summary>
    Private Sub PrepareListView(view_ As System.Windows.Forms.View)
        Dim col As String()
        Dim colWidth As Integer()

        ListView1.Items.Clear()
        ListView1.Columns.Clear()
        ListView1.View = view_

        If view_ = View.Details Then
            col = New String() {"#", "SONG", "ARTIST", "GENRE", "OPTIONS"}
        Else
            col = New String() {"NAME", ""}
        End If
        colWidth = New Integer() {50, 350, 350, 300, 185}

        For Each c As String In col
            ListView1.Columns.Add(c, colWidth(Array.IndexOf(col, c)))
        Next
    End Sub

    Private Sub RefreshPathString()
        Dim str As String = ""
        If TreeView1.SelectedNode IsNot Nothing Then str &= TreeView1.SelectedNode.FullPath
        ToolStripStatusLabelPath.Text = "CURRENT PATH: " & str.ToUpper
    End Sub

    ''' <summary>
    ''' True starts the selected row: it parses that row's duration, sets the bar's Maximum, records
    ''' the start second and asks the server for the stream. False only resets the UI. If the
    ''' duration has neither two nor three parts, intTrackDuration keeps its earlier value.
    ''' </summary>
    Private Sub PlayerPlay(status As Boolean)
        Me.ButtonPlay.Enabled = Not status
        Me.ButtonStop.Enabled = status
        ProgressBarTrack.Value = 0
        Timer1.Enabled = status

        If status = True Then
            Dim listTime() As String
            listTime = ListView1.SelectedItems.Item(0).SubItems(4).Text.Split("|")(1).Trim.Split(":")
            ' Two lines: the artist column, then the song column.
            LabelTrackInfo.Text = ListView1.SelectedItems.Item(0).SubItems(2).Text & vbCrLf & ListView1.SelectedItems.Item(0).SubItems(1).Text
            If listTime.Count = 2 Then
                intTrackDuration = New TimeSpan(0, CInt(listTime(0)), CInt(listTime(1))).TotalSeconds
            ElseIf listTime.Count = 3 Then
                intTrackDuration = New TimeSpan(CInt(listTime(0)), CInt(listTime(1)), CInt(listTime(2))).TotalSeconds
            End If
            ProgressBarTrack.Maximum = intTrackDuration
            ' Progress is wall-clock time from this moment, not the player's position.
            intStartWindowsTime = DateTimeOffset.UtcNow.ToUnixTimeSeconds
            PlaySong(ListView1.SelectedItems.Item(0).Tag)
        End If

    End Sub

    ''' <summary>
    ''' Elapsed = now − start, and nothing updates once it passes the Maximum. With a Maximum of 225
    ''' and 60 elapsed, the label shows 00:03:45, 00:01:00 and 00:02:45.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim currTime As Integer

        currTime = DateTimeOffset.UtcNow.ToUnixTimeSeconds - intStartWindowsTime
        If currTime > Me.ProgressBarTrack.Maximum Then Exit Sub
        ProgressBarTrack.Value = currTime
        Dim stimeTot As String = TimeSpan.FromSeconds(ProgressBarTrack.Maximum).ToString
        Dim stime As String = TimeSpan.FromSeconds(currTime).ToString
        LabelTimeData.Text = stimeTot & vbLf & stime & vbCrLf & TimeSpan.FromSeconds(ProgressBarTrack.Maximum - currTime).ToString
    End Sub

    Private Sub TreeView1_DragDrop(sender As Object, e As DragEventArgs) Handles TreeView1.DragDrop
        If e.Effect = DragDropEffects.None Then
            Exit Sub
        End If
        Dim draggedItem As ListViewItem = e.Data.GetData(GetType(ListViewItem))
    End Sub

    ''' <summary>
    ''' type_ selects the branch: TRACK, ARTIST or PLAYLIST (a public playlist). Each new node is
    ''' saved with XML_Write.
    ''' </summary>
    Friend Sub AddItemToTreeView(ByVal id_ As String, ByVal type_ As String, ByVal name_ As String)
        Dim tr As TreeNode
        Dim mnuItem As MenuItem

        ' When FindNodeByTag returns True for id_, the add is skipped with a beep.
        If FindNodeByTag(TreeView1.Nodes, id_) = True Then Beep() : Exit Sub
        tr = Nothing
        ' type_ is a String compared with the enum as a number. Each branch adds the node, stores
        ' it through XML_Write and picks its icon.
        If type_ = EnumMusicTypes.PLAYLIST Then
            tr = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("PublicPlaylists").Nodes.Add(name_)
            tr.Name = "nPlaylist"
            tr.Tag = id_
            XML_Write(tr.Name, tr.Tag, name_)
            tr.EnsureVisible()
            tr.ImageIndex = 7
            tr.SelectedImageIndex = tr.ImageIndex
        ElseIf type_ = EnumMusicTypes.TRACK Then
            tr = TreeView1.Nodes("UserArea").Nodes("Tracks").Nodes.Add(name_)
            tr.Name = "nTrack"
            tr.Tag = id_
            XML_Write(tr.Name, tr.Tag, name_)
            tr.EnsureVisible()
            tr.ImageIndex = 6
            tr.SelectedImageIndex = tr.ImageIndex
        ElseIf type_ = EnumMusicTypes.ARTIST Then
            tr = TreeView1.Nodes("UserArea").Nodes("Artists").Nodes.Add(name_)
            tr.Name = "nArtist"
            tr.Tag = id_
            XML_Write(tr.Name, tr.Tag, name_)
            tr.EnsureVisible()
            tr.ImageIndex = 8
            tr.SelectedImageIndex = tr.ImageIndex
        End If

        ' Only types whose enum value is below 3 get a per-node menu. Its item's Tag points at the
        ' node, so onTreeNodeRemove can find it.
        If type_ < 3 Then
            mnuContext = New ContextMenu
            mnuItem = mnuContext.MenuItems.Add("Remove this node", AddressOf onTreeNodeRemove)
            mnuItem.Tag = tr
            tr.ContextMenu = mnuContext
        End If
    End Sub

    Private Sub TreeView1_DragEnter(sender As Object, e As DragEventArgs) Handles TreeView1.DragEnter
        ' Only text data is accepted when a drag first enters the tree.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TreeView1_DragOver(sender As Object, e As DragEventArgs) Handles TreeView1.DragOver
        ' This sets Copy on every move, replacing the effect that DragEnter chose.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub ListView1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseMove
        ' A drag starts only if the form allows drops, a left-button MouseUp set the flag, and the
        ' pointer has moved from where that was recorded.
        If (AllowDrop And m_MouseIsDown And m_MouseLocation <> e.Location) Then
            Me.ListView1.DoDragDrop(Me.ListView1.SelectedItems(0), DragDropEffects.Copy Or DragDropEffects.Move)
        End If
        ' Clearing the flag on every move means only the first move after it was set can start a
        ' drag.
        m_MouseIsDown = False
    End Sub

    Private Sub ListView1_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView1.DragOver
        e.Effect = DragDropEffects.Move
    End Sub



    'Drag menù


    'Selezione del TAB attivo

    Private libVLC As LibVLCSharp.Shared.LibVLC

    ''' <summary>
    ''' A left button records the drag start. Any other button rebuilds ListView1's context menu
    ''' from scratch for the row under the pointer, and each item carries the data its handler sends
    ''' in its Tag and Name.
    ''' </summary>
    Private Sub ListView1_MouseUp(sender As Object, e As MouseEventArgs) Handles ListView1.MouseUp

        Dim newContextMenu As MenuItem
        Dim current_item As ListViewItem
        Dim strSID As String
        Dim tnCollection As System.Windows.Forms.TreeNodeCollection
        Dim mnuAddToPlaylistMenu As MenuItem

        If e.Button = MouseButtons.Left Then

            m_MouseLocation = e.Location 'Drag menù
            m_MouseIsDown = True       '# Mouse Button is Now Pressed Down

        Else

            ListView1.ContextMenu = New ContextMenu

            current_item = ListView1.GetItemAt(e.X, e.Y)
            ' Over empty space the new menu stays empty.
            If current_item Is Nothing Then Return


            strSID = ""


            Select Case strCurrentTypeOfList

                Case "nPopularPlayLists"

                    If ListView1.Tag = EnumMusicTypes.TRACK Then


                        newContextMenu = ListView1.ContextMenu.MenuItems.Add("Save ARTIST to USER AREA", AddressOf on_SaveContextMenu)
                        ' The Tag is "id;type;name", which on_SaveContextMenu splits.
                        newContextMenu.Tag = RichTextBoxArtistTitle.Tag & ";" & EnumMusicTypes.ARTIST & ";" & current_item.SubItems(2).Text

                    ElseIf ListView1.Tag = EnumMusicTypes.PLAYLIST Then


                    End If

                Case "nTopSongs", "nFavorite", "nPlaylist", "nSimilar", "nArtist"

                    newContextMenu = ListView1.ContextMenu.MenuItems.Add("Save ARTIST to USER AREA", AddressOf on_SaveUserContentContextMenu)
                    newContextMenu.Name = "artist"
                    newContextMenu.Tag = RichTextBoxArtistTitle.Tag

                    ' Items that change the user's own data appear only after login has set the
                    ' token.
                    If User_Session_Token.Length > 0 Then

                        newContextMenu = ListView1.ContextMenu.MenuItems.Add("-")
                        newContextMenu = ListView1.ContextMenu.MenuItems.Add("Add track to new playlist", AddressOf on_CreatePlaylistContextMenu)
                        ' The Tag is "trackId;song", split by on_CreatePlaylistContextMenu.
                        newContextMenu.Tag = current_item.Tag & ";" & current_item.SubItems(1).Text

                        tnCollection = TreeView1.Nodes("UserArea").Nodes("Playlists").Nodes("OwnPlaylists").Nodes

                        If tnCollection.Count > 0 Then
                            mnuAddToPlaylistMenu = ListView1.ContextMenu.MenuItems.Add("Add track to my playlist...")

                            ' Every own playlist except the selected tree node is offered. Name
                            ' holds the playlist id and Tag the track id, and
                            ' on_AddTrackToMyPlaylistContextMenu sends both.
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

                            ' Offered only while the tree selection is one of the user's own
                            ' playlists. Name is that playlist's id.
                            If TreeView1.SelectedNode.Parent?.Name = "OwnPlaylists" Then
                                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Remove track from this playlist", AddressOf on_RemoveTrackFromPlaylistContextMenu)
                                newContextMenu.Name = TreeView1.SelectedNode.Tag
                                newContextMenu.Tag = current_item.Tag.ToString
                            End If

                        End If

                        newContextMenu = ListView1.ContextMenu.MenuItems.Add("-")

                    End If

            End Select

            ' The playlist id comes from LabelInfo.Tag, which the nPlaylist branch of
            ' BuildMainList stored.
            If ListView1.Tag = EnumMusicTypes.TRACK And strCurrentTypeOfList = "nPlaylist" Then
                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Save PLAYLIST to USER AREA", AddressOf on_SaveUserContentContextMenu)
                newContextMenu.Name = "playlist"
                newContextMenu.Tag = LabelInfo.Tag

            End If


            If ListView1.Tag = EnumMusicTypes.TRACK And strCurrentTypeOfList <> "nArtist" Then

                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Goto Artist Songs", AddressOf on_GotoArtist)
                ' The artist id comes from the last author info received.
                newContextMenu.Tag = RichTextBoxArtistTitle.Tag

            End If


            If ListView1.Tag = EnumMusicTypes.TRACK Or ListView1.Tag = EnumMusicTypes.ARTIST Then
                newContextMenu = ListView1.ContextMenu.MenuItems.Add("Generate Similar Songs", AddressOf on_GenerateSimilarSongs)
                newContextMenu.Tag = current_item.Tag

            End If

            ' Favourite lists get the remove item below instead of this save item.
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

    Private Sub ListView1_MouseDown(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDown
        ' Mono pops up the context menu right after the right button's press, before MouseUp, so
        ' the menu is built on the press too.
        If e.Button <> MouseButtons.Left Then ListView1_MouseUp(sender, e)
    End Sub

    Private Sub on_SaveContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Tag layout is "id;type;name", AddItemToTreeView's three arguments. The menu is built on the
        ' right button's press, before the pressed row's author info arrives, so the id is read now.
        Dim strTag() As String = sender.tag.split(";")
        AddItemToTreeView(RichTextBoxArtistTitle.Tag, strTag(1), strTag(2))

    End Sub

    ''' <summary>
    ''' Sends token, id, kind and name. For a playlist the name comes from the header label and the
    ''' id from the menu Tag. The ADD_FEATURED_CONTENT reply adds the tree node.
    ''' </summary>
    Private Sub on_SaveUserContentContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim strTrackName As String
        strTrackName = "NAN"

        If sender.name = "playlist" Then
            strTrackName = LabelInfo.Text

        ElseIf sender.name = "artist" Then
            ' Reads the first selected row: its artist's id from the author info, its name from the
            ' third column.
            sender.tag = RichTextBoxArtistTitle.Tag
            strTrackName = ListView1.SelectedItems(0).SubItems(2).Text


        End If

        ws.Send("ADD_FEATURED_CONTENT▬" & User_Session_Token & "▬" & sender.tag & "▬" & sender.name & "▬" & strTrackName)

    End Sub

    ''' <summary>
    ''' The dialog opens with the track name and "My playlist - &lt;song&gt;" filled in. OK sends
    ''' the chosen name with the track id, and the reply adds the new node.
    ''' </summary>
    Private Sub on_CreatePlaylistContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim newfAggPlaylist As frmPlaylist = New frmPlaylist
        Dim sender_Tag As String()

        sender_Tag = sender.tag.split(";")
        newfAggPlaylist.Text = "Creating new playlist..." 'lingua
        newfAggPlaylist.txtTrackName.Text = sender_Tag(1)
        newfAggPlaylist.txtPlaylistName.Text = "My playlist - " & sender_Tag(1)

        If newfAggPlaylist.ShowDialog() = DialogResult.OK Then

            ws.Send("CREATE_USER_PLAYLIST▬" & User_Session_Token & "▬" & newfAggPlaylist.txtPlaylistName.Text & "▬" & sender_Tag(0))

        End If
        ' A dialog shown with ShowDialog is not disposed when it closes.
        newfAggPlaylist.Dispose()


    End Sub

    Private Sub on_AddTrackToMyPlaylistContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Name is the target playlist's id and Tag the track's id.
        ws.Send("ADD_TO_USER_PLAYLIST▬" & sender.name & "▬" & sender.tag)

    End Sub

    Private Sub on_RemoveTrackFromPlaylistContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim RemoveTracksFromPlaylist As MsgBoxResult
        ' A Yes sends the request, and the REMOVE_FROM_USER_PLAYLIST reply removes the row.
        RemoveTracksFromPlaylist = MsgBox("Remove this track?", vbYesNo, "Deleting...")
        Select Case RemoveTracksFromPlaylist
            Case MsgBoxResult.Yes
                ws.Send("REMOVE_FROM_USER_PLAYLIST▬" & sender.name & "▬" & sender.tag)

            Case MsgBoxResult.No
                Exit Sub

        End Select

    End Sub

    Private Sub on_SaveFavoriteTrackContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The SET_FAVORITE_TRACK reply only shows a message.
        ws.Send("SET_FAVORITE_TRACK▬" & User_Session_Token & "▬" & sender.tag)

    End Sub

    Private Sub on_RemoveFavoriteListItem(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The reply removes the selected row and renumbers the list.
        ws.Send("REMOVE_FAVORITE_TRACK▬" & User_Session_Token & "▬" & sender.tag)

    End Sub

    Private Sub on_RemoveListItem(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub on_GenerateSimilarSongs(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The list is emptied now, and the GET_SIMILARY_PLAYLIST reply refills it with up to 100
        ' tracks.
        ListView1.Items.Clear()

        LabelInfo.Text = "AI: SIMILAR SONGS" 'lingua
        PictureBoxInfo.Image = ImageListBig.Images(5)

        ws.Send("GET_SIMILARY_PLAYLIST▬" & sender.Tag.ToString & "▬1▬100")

    End Sub

    Private Sub on_GotoArtist(ByVal sender As Object, ByVal e As System.EventArgs)


        ' The GET_ARTIST_DESC reply and the GET_TRACK_LIST it triggers refill the list.
        ListView1.Items.Clear()


        ' The selected row's artist, from its author info.
        ws.Send("GET_ARTIST_DESC▬" & RichTextBoxArtistTitle.Tag)

    End Sub

    Private Sub ClearCacheToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearCacheToolStripMenuItem.Click
        Dim msgresult As MsgBoxResult
        msgresult = MsgBox("The cache stores graphic elements to speed up their reuse. " & vbNewLine & "Are you sure you want to clean it?", MsgBoxStyle.YesNo) 'lingua
        If msgresult = MsgBoxResult.Yes Then
            ' The wildcard removes files in the cache folder only; subfolders stay. Kill throws when
            ' nothing matches, as in an empty cache.
            If Dir(CachFolder & "\*.*") <> "" Then Kill(CachFolder & "\*.*")
            MsgBox("The cache has been cleared!") 'lingua
        End If
    End Sub

    Private Sub ButtonSearch_Click(sender As Object, e As EventArgs) Handles ButtonSearch.Click

        ' Terms shorter than three characters are not sent.
        If TextBoxSearch.Text.Length < 3 Then
            Exit Sub

        End If

        ' The SEARCH_BY_NAME reply fills and shows the search popup.
        ws.Send("SEARCH_BY_NAME▬" & TextBoxSearch.Text & "▬1▬100")

    End Sub


    ''' <summary>
    ''' Saves the choice and recolours the form. The Click handler below toggles Checked, which
    ''' raises this, and so does Connected whenever it changes the checked state.
    ''' </summary>
    Private Sub DarkThemeToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DarkThemeToolStripMenuItem.CheckedChanged
        GetSetAppTheme(True, DarkThemeToolStripMenuItem.Checked)
        ChangeTheme()
    End Sub
    Private Sub DarkThemeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DarkThemeToolStripMenuItem.Click
        DarkThemeToolStripMenuItem.Checked = (Not DarkThemeToolStripMenuItem.Checked)
    End Sub
    ''' <summary>
    ''' The starting dark values are always replaced by one branch. The fixed child indexes need the
    ''' tree's first root to have at least four children.
    ''' </summary>
    Private Sub ChangeTheme()
        Dim BackColor As Color = Color.FromArgb(10, 10, 10)
        Dim ControlsForeColor As Color = Color.WhiteSmoke

        If DarkThemeToolStripMenuItem.Checked = True Then
            BackColor = Color.FromArgb(10, 10, 10)
            ControlsForeColor = Color.WhiteSmoke
        Else
            BackColor = Color.WhiteSmoke
            ControlsForeColor = Color.Black
        End If
        Me.BackColor = BackColor
        MenuStrip1.BackColor = BackColor
        MenuStrip1.ForeColor = ControlsForeColor
        TreeView1.BackColor = BackColor
        TreeView1.ForeColor = ControlsForeColor
        TreeView1.Nodes(0).ForeColor = ControlsForeColor
        TreeView1.Nodes(0).Nodes(0).ForeColor = ControlsForeColor
        TreeView1.Nodes(0).Nodes(1).ForeColor = ControlsForeColor
        TreeView1.Nodes(0).Nodes(2).ForeColor = ControlsForeColor
        TreeView1.Nodes(0).Nodes(3).ForeColor = ControlsForeColor
        Panel1.BackColor = BackColor
        Panel3.BackColor = BackColor
        Panel3.ForeColor = ControlsForeColor
        Panel4.BackColor = BackColor
        Label1.ForeColor = ControlsForeColor
        ButtonSearch.ForeColor = ControlsForeColor
        StatusStrip1.BackColor = BackColor
        StatusStrip1.ForeColor = ControlsForeColor
        Panel2.BackColor = BackColor
        RichTextBoxArtistTitle.BackColor = BackColor
        RichTextBoxArtistTitle.ForeColor = ControlsForeColor
        ListView1.BackColor = BackColor
        ListView1.ForeColor = ControlsForeColor
        SplitContainerMain.BackColor = BackColor

    End Sub

    ''' <summary>
    ''' The fill width is Value/Maximum of the bar's width, so 90 of 225 on a 500-pixel bar gives
    ''' 200 pixels.
    ''' </summary>
    Private Sub ProgressBarTrack_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ProgressBarTrack.Paint

        Dim rec As New RectangleF(0, 0, CSng(sender.Value / sender.Maximum) * CSng(sender.Width), sender.Height)
        e.Graphics.FillRectangle(ProgressBar_BackColor, rec)

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click

        ' Opens the about page with the system's default handler.
        Process.Start("http://about.musichost.example")
    End Sub

    Private Sub frmMain_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        ' Any resize other than minimising puts the window back to maximized.
        If Not Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Maximized
        End If

    End Sub
    ''' <summary>
    ''' The timer turns itself off first, so each enabling gives a single step: play the next row if
    ''' there is one, or reset the player after the last row.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        Timer2.Enabled = False

        'PASSO AL SUCCESSIVO A CASCATA SE ESISTE

        If ListView1.SelectedItems(0).Index < (ListView1.Items.Count - 1) Then

            ListView1.Items(ListView1.SelectedItems(0).Index + 1).Selected = True
            Application.DoEvents()

            PlayerPlay(True)
        Else

            PlayerPlay(False)
        End If

    End Sub

    ''' <summary>
    ''' Expects "artist;title;duration;position", with both times in microseconds divided down to
    ''' seconds, so 215000000 gives 215. Moving the start back by the position lets Timer1 show the
    ''' live progress.
    ''' </summary>
    Private Sub UpdateRadioTitle()

        Dim strTitles() As String
        Dim strTrackInfo As String


        strTitles = strTrackInfo.Split(";")

        LabelTrackInfo.Text = strTitles(0) & vbNewLine & strTitles(1)

        Dim intDuration As Integer = CInt(CLng(strTitles(2)) / 1000000)
        Dim intCurrentTime As Integer = CInt(CLng(strTitles(3)) / 1000000)

        ProgressBarTrack.Maximum = intDuration
        intStartWindowsTime = CInt(DateTimeOffset.UtcNow.ToUnixTimeSeconds - intCurrentTime)

        Timer1.Enabled = True

    End Sub

    Private Sub ButtonPlay_Click(sender As Object, e As EventArgs) Handles ButtonPlay.Click
        ' Play needs a selected row, because ActivatePlay reads it.
        If ListView1.SelectedItems.Count > 0 Then
            ActivatePlay(ListView1.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Radio is stopped locally, while a track is stopped through the server's STOP reply. Either
    ''' way the UI is reset.
    ''' </summary>
    Private Sub ButtonStop_Click(sender As Object, e As EventArgs) Handles ButtonStop.Click

        If isPlayingRadio = True Then
            vlcMediaPlayer.Stop()
        Else
            StopSong()

        End If
        PlayerPlay(False)
    End Sub

    Private Sub TextBoxSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxSearch.KeyDown
        If e.KeyCode = Keys.Enter Then

            ButtonSearch_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' Shows, for example, "Caps | Num | 14:05:09". With NumLock off, "Unlock" is shown in
        ' place of "Num".
        ToolStripStatusLabel3.Text = IIf(My.Computer.Keyboard.CapsLock, "Caps | ", "") & IIf(My.Computer.Keyboard.NumLock, "Num", "Unlock") & " | " & DateTime.Now.ToLongTimeString
    End Sub
    ''' <summary>
    ''' Headers are painted with Panel1's background and a fixed orange text colour, while rows keep
    ''' the default drawing.
    ''' </summary>
    Private Sub ListView1_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles ListView1.DrawColumnHeader
        e.Graphics.FillRectangle(New SolidBrush(Panel1.BackColor), e.Bounds)
        e.Graphics.DrawString(e.Header.Text, e.Font, New SolidBrush(Color.FromArgb(192, 64, 0)), New PointF(e.Bounds.X + 3, e.Bounds.Y + 3))
    End Sub

    Private Sub ListView1_DrawItem(sender As Object, e As DrawListViewItemEventArgs) Handles ListView1.DrawItem
        e.DrawDefault = True
    End Sub
    Private Sub TrackBarValue_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarValue.ValueChanged
        ' The trackbar value times ten becomes the volume, for example 8 gives 80.
        vlcMediaPlayer.Volume = CInt(sender.value * 10)
    End Sub

    Private Sub ComboBoxEQ_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxEQ.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Each call builds a new Media for the radio id. isPlayingRadio makes Stop act locally, and
    ''' the next PLAY reply puts the shared stream media back.
    ''' </summary>
    Public Sub PlayRadio(uid As String)


        Dim radioMedia As New Media(libVLC, "https://stream.musichost.example/" & uid, FromType.FromLocation,
                     "--input-repeat=1")
        vlcMediaPlayer.Play(radioMedia)

        isPlayingRadio = True


    End Sub

    Public Sub StopRadio()

        vlcMediaPlayer.Stop()


    End Sub


    Public Sub PlaySong(uuid As String)

        ' Starts the exchange that ends with the PLAY reply.
        ws.Send("OPEN_STREAM▬" & uuid)


    End Sub

    Public Sub StopSong()

        ws.Send("STOP▬")


    End Sub

    Private Sub TimerPing_Tick(sender As Object, e As EventArgs) Handles TimerPing.Tick

        ' Pings keep the connection active, and only go out while the socket is alive.
        If ws IsNot Nothing AndAlso ws.IsAlive Then
            ws.Ping()
        End If
    End Sub

    Private Sub LoginToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoginToolStripMenuItem.Click

        Dim LoginCore As clsLogin = New clsLogin
        Dim newfLogin As frmLogin = New frmLogin
        Dim ReadLogin As String

        If newfLogin.ShowDialog() = DialogResult.OK Then
            ' CheckLogin answers "fail", "register", or "token;name" on success.
            ReadLogin = LoginCore.CheckLogin(newfLogin.txtLogin.Text, newfLogin.txtPass.Text)

            If ReadLogin = "fail" Then
                MsgBox("Login error")

            ElseIf ReadLogin = "register" Then
                MsgBox("User not found")

            Else
                Dim LoginParams() As String
                LoginParams = ReadLogin.Split(";")

                User_Session_Token = LoginParams(0)
                User_Session_Name = LoginParams(1)

                My.Settings.UserLogin = newfLogin.txtLogin.Text

                LoginToolStripMenuItem.Enabled = False

                MsgBox("Welcome, " & User_Session_Name)
                ' The GET_USER_PLAYLISTS reply fills the own playlists and then asks for the
                ' featured content.
                ws.Send("GET_USER_PLAYLISTS▬" & User_Session_Token)

            End If

        End If
        newfLogin.Dispose()

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub


    ''' <summary>
    ''' A left click on a leaf node whose Tag is not "*" opens its list through BuildMainList, using
    ''' the node's Name, Text and Tag. A right click builds a menu only for the selected node when
    ''' it has a parent, with Edit and Remove for own playlists and Remove for artists and public
    ''' playlists.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            If e.Node.Tag = "*" Then Exit Sub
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
                TreeView1.ContextMenu = Nothing
                Exit Sub
            End If
            If (Not aNode.IsSelected) Then
                TreeView1.ContextMenu = Nothing
                Exit Sub
            End If
            If aNode.Parent Is Nothing Then
                TreeView1.ContextMenu = Nothing
                Exit Sub
            End If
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


    Private Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown
        ' Mono pops up the context menu right after the right button's press, before
        ' NodeMouseClick, so the menu is built on the press too.
        If e.Button = MouseButtons.Right Then TreeView1_NodeMouseClick(sender, New TreeNodeMouseClickEventArgs(TreeView1.GetNodeAt(e.X, e.Y), e.Button, e.Clicks, e.X, e.Y))
    End Sub

    ''' <summary>
    ''' The sender's Name holds the playlist's text and its Tag the playlist id. The
    ''' EDIT_USER_PLAYLIST reply renames the node.
    ''' </summary>
    Private Sub onEditOwnPlaylist(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dlg As New frmPlaylist
        dlg.Text = "Editing playlist: " & sender.name
        dlg.txtTrackName.Text = ""
        dlg.txtPlaylistName.Text = sender.name
        If dlg.ShowDialog() = DialogResult.OK Then
            'update playlist
            ws.Send("EDIT_USER_PLAYLIST▬" & User_Session_Token & "▬" & dlg.txtPlaylistName.Text & "▬" & sender.tag)
        End If
        dlg.Dispose()
        ' The menu is dropped after use; the next right-click builds a fresh one.
        TreeView1.ContextMenu = Nothing
    End Sub

    Private Sub onRemoveOwnPlaylist(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A Yes sends the request, and the REMOVE_USER_PLAYLIST reply removes the node whose Tag
        ' matches.
        If MsgBox("Are you really wanna remove playlist: " & sender.name & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            'Remove that playlist
            ws.Send("REMOVE_USER_PLAYLIST▬" & User_Session_Token & "▬" & sender.tag.ToString)
        End If
        TreeView1.ContextMenu = Nothing
    End Sub


    Private Sub onRemoveFromUserArea(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The DEL_FEATURED_CONTENT reply removes the selected node, which is the one this menu was
        ' built for.
        If MsgBox(sender.name & " will be removed from User Area", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ws.Send("DEL_FEATURED_CONTENT▬" & User_Session_Token & "▬" & sender.tag.ToString)
        End If
        TreeView1.ContextMenu = Nothing
    End Sub
    
End Class
