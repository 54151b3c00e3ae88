' Stand-in for TITAN's music service, its login service, its pictures and its stream, none of which
' can be had here. It works from its own data (StandIn.xml):
' - wss://localhost:PORT/ answers the "COMMAND▬fields" messages, one reply each;
' - https://localhost:PORT/login answers a login form with "fail", "register" or "token;name";
' - https://localhost:PORT/img/KIND/ID.png draws a picture for an artist or a playlist;
' - http://localhost:STREAMPORT/USER is that user's stream: a tone as long as the track that
'   OPEN_STREAM put on it.
' What a logged-in user keeps (favorites, own playlists, User Area content) lives in memory, per token.
Imports System.Net
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports WebSocketSharp
Imports WebSocketSharp.Server

Public Class MusicService
    Private ReadOnly data As XElement
    Private ReadOnly secureServer As HttpServer
    Private ReadOnly streamServer As HttpServer
    Private ReadOnly baseUrl As String
    Private ReadOnly streamUrl As String

    ' Each login's token, what each token keeps, and which track each connected user has on the stream.
    Private ReadOnly tokens As New Dictionary(Of String, String)
    Private ReadOnly users As New Dictionary(Of String, UserStore)
    Private ReadOnly streams As New Concurrent.ConcurrentDictionary(Of String, String)
    Private nextId As Integer

    Private Class UserStore
        Public Favorites As New List(Of String)
        Public Playlists As New List(Of XElement)
        Public Featured As New List(Of XElement)
    End Class

    Public Sub New(dataFile As String, certificateFile As String, port As Integer, streamPort As Integer)
        data = XElement.Load(dataFile)
        baseUrl = "https://localhost:" & port & "/"
        streamUrl = "http://localhost:" & streamPort & "/"

        secureServer = New HttpServer(IPAddress.Loopback, port, True)
        secureServer.SslConfiguration.ServerCertificate = New X509Certificate2(certificateFile, "")
        secureServer.SslConfiguration.EnabledSslProtocols = SslProtocols.Tls12
        secureServer.AddWebSocketService(Of Session)("/", Sub(session) session.Service = Me)
        AddHandler secureServer.OnGet, AddressOf OnPicture
        AddHandler secureServer.OnPost, AddressOf OnLogin

        streamServer = New HttpServer(IPAddress.Loopback, streamPort)
        AddHandler streamServer.OnGet, AddressOf OnStream
    End Sub

    Public Sub Start()
        secureServer.Start()
        streamServer.Start()
    End Sub

    Public Sub [Stop]()
        secureServer.Stop()
        streamServer.Stop()
    End Sub

    ' ----- the data -----

    Private Function Item(kind As String, id As String) As XElement
        Return data.Elements(kind).FirstOrDefault(Function(x) x.@id = id)
    End Function

    Private Function Tracks(ids As IEnumerable(Of String)) As IEnumerable(Of XElement)
        Return ids.Select(Function(id) Item("track", id)).Where(Function(t) t IsNot Nothing)
    End Function

    Private Function ArtistName(track As XElement) As String
        Return Item("artist", track.@artist).@name
    End Function

    ' The OPTIONS column: "label|m:ss", where the label is the date the track was added.
    Private Function Options(track As XElement) As String
        Return track.@added & "|" & track.@length
    End Function

    Private Function Picture(kind As String, id As String) As String
        Return baseUrl & "img/" & kind & "/" & id & ".png"
    End Function

    ' "from" counts pages of "count" items from 1; 0 is the first page too.
    Private Function Page(Of T)(items As IEnumerable(Of T), from As String, count As String) As IEnumerable(Of T)
        Return items.Skip(Math.Max(0, CInt(from) - 1) * CInt(count)).Take(CInt(count))
    End Function

    Private Function Store(token As String) As UserStore
        SyncLock users
            If Not users.ContainsKey(token) Then users(token) = New UserStore
            Return users(token)
        End SyncLock
    End Function

    Private Function Playlist(id As String) As XElement
        SyncLock users
            Return If(Item("playlist", id), users.Values.SelectMany(Function(u) u.Playlists).FirstOrDefault(Function(p) p.@id = id))
        End SyncLock
    End Function

    Private Function NewId(prefix As String) As String
        Return prefix & Threading.Interlocked.Increment(nextId)
    End Function

    Private Function TrackRec(t As XElement) As XElement
        Return <rec><uid><%= t.@id %></uid><trk><%= t.@title %></trk><art><%= ArtistName(t) %></art><genre><%= t.@genre %></genre><gnr><%= Options(t) %></gnr></rec>
    End Function

    ' ----- the messages -----

    ''' <summary>
    ''' The reply to one message from the connection of the user userId.
    ''' </summary>
    Friend Function Answer(userId As String, message As String) As String
        Dim m() As String = message.Split("▬"c)
        Select Case m(0)
            Case "HELLO"
                Dim obsolete As Boolean = New Version(m(1)) < New Version(data.@minVersion)
                Return "HELLO▬" & userId & "▬" & If(obsolete, "OBSOLETE", streamUrl)

            Case "GET_TOP_LIST"
                Dim latest = data.<track>.OrderByDescending(Function(t) t.@added)
                Return "GET_TOP_LIST▬" & <dat><%= From t In Page(latest, m(1), m(2))
                                                  Select <rec><hsh><%= t.@id %></hsh><sng><%= t.@title %></sng><art><%= ArtistName(t) %></art><gen><%= Options(t) %></gen></rec> %></dat>.ToString

            Case "GET_PLAY_LISTS"
                Return "GET_PLAY_LISTS▬" & <dat><%= From p In Page(data.<playlist>, 0, m(2))
                                                    Select <rec><nam><%= p.@name %></nam><hsh><%= p.@id %></hsh><img><%= Picture("playlist", p.@id) %></img></rec> %></dat>.ToString

            Case "GET_PLAY_LIST_BY_ID"
                Dim list As XElement = Playlist(m(1))
                Dim ids As String() = If(list Is Nothing, {}, list.Value.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
                Return "GET_PLAY_LIST_BY_ID▬" & <dat><%= Page(Tracks(ids), m(2), m(3)).Select(AddressOf TrackRec) %></dat>.ToString

            Case "GET_SIMILARY_PLAYLIST"
                Dim track As XElement = Item("track", m(1))
                Dim similar = data.<track>.Where(Function(t) t.@genre = track.@genre AndAlso t.@id <> track.@id)
                Return "GET_SIMILARY_PLAYLIST▬" & <dat><%= Page(similar, m(2), m(3)).Select(AddressOf TrackRec) %></dat>.ToString

            Case "GET_AUTHOR_INFO"
                Dim artist As XElement = Item("artist", Item("track", m(1)).@artist)
                Return "GET_AUTHOR_INFO▬" & <dat><uid><%= artist.@id %></uid><dsc><%= artist.@description %></dsc><img><%= Picture("artist", artist.@id) %></img></dat>.ToString

            Case "GET_ARTIST_DESC"
                Dim artist As XElement = Item("artist", m(1))
                Return "GET_ARTIST_DESC▬" & <dat><art><%= artist.@name %></art><img><%= Picture("artist", artist.@id) %></img><uid><%= artist.@id %></uid></dat>.ToString

            Case "GET_TRACK_LIST"
                Dim artist As XElement = Item("artist", m(1))
                Return "GET_TRACK_LIST▬" & <dat artist=<%= artist.@name %>><%= From t In Page(data.<track>.Where(Function(x) x.@artist = artist.@id), m(2), m(3))
                                                                               Select <rec><trk><%= t.@id %></trk><sng><%= t.@title %></sng><gen><%= Options(t) & "|" & t.@genre %></gen></rec> %></dat>.ToString

            Case "SEARCH_BY_NAME"
                Dim text As String = m(1).ToLower
                Dim found As New List(Of XElement)
                found.AddRange(From t In data.<track> Where t.@title.ToLower.Contains(text)
                               Select <rec><uid><%= t.@id %></uid><trk><%= t.@title %></trk><art><%= ArtistName(t) %></art><gnr>T</gnr></rec>)
                found.AddRange(From p In data.<playlist> Where p.@name.ToLower.Contains(text)
                               Select <rec><uid><%= p.@id %></uid><trk><%= p.@name %></trk><art></art><gnr>P</gnr></rec>)
                found.AddRange(From a In data.<artist> Where a.@name.ToLower.Contains(text)
                               Select <rec><uid><%= a.@id %></uid><trk><%= a.@name %></trk><art><%= a.@name %></art><gnr>A</gnr></rec>)
                If found.Count = 0 Then Return "SEARCH_BY_NAME▬"
                Return "SEARCH_BY_NAME▬" & <dat><%= Page(found, m(2), m(3)) %></dat>.ToString

            Case "OPEN_STREAM"
                streams(userId) = m(1)
                Return "OPEN_STREAM"

            Case "PLAY"
                Return "PLAY"

            Case "STOP"
                Return "STOP"

            Case "GET_FAVORITE_TRACKS"
                Return "GET_FAVORITE_TRACKS▬" & <dat><%= From t In Tracks(Store(m(1)).Favorites)
                                                         Select <rec><uid><%= t.@id %></uid><trk><%= t.@title %></trk><art><%= ArtistName(t) %></art><gen><%= t.@genre %></gen><inf><%= Options(t) %></inf></rec> %></dat>.ToString

            Case "SET_FAVORITE_TRACK"
                Dim favorites As List(Of String) = Store(m(1)).Favorites
                If Not favorites.Contains(m(2)) Then favorites.Add(m(2))
                Return "SET_FAVORITE_TRACK"

            Case "REMOVE_FAVORITE_TRACK"
                Store(m(1)).Favorites.Remove(m(2))
                Return "REMOVE_FAVORITE_TRACK"

            Case "GET_USER_PLAYLISTS"
                Return "GET_USER_PLAYLISTS▬" & <dat><%= From p In Store(m(1)).Playlists Select <rec><nam><%= p.@name %></nam><hsh><%= p.@id %></hsh></rec> %></dat>.ToString

            Case "CREATE_USER_PLAYLIST"
                Dim list As XElement = <playlist id=<%= NewId("up") %> name=<%= m(2) %>><%= m(3) %></playlist>
                Store(m(1)).Playlists.Add(list)
                Return "CREATE_USER_PLAYLIST▬" & list.@id & "▬" & list.@name

            Case "EDIT_USER_PLAYLIST"
                Store(m(1)).Playlists.First(Function(p) p.@id = m(3)).@name = m(2)
                Return "EDIT_USER_PLAYLIST▬" & m(3) & "▬" & m(2)

            Case "REMOVE_USER_PLAYLIST"
                Store(m(1)).Playlists.RemoveAll(Function(p) p.@id = m(2))
                Return "REMOVE_USER_PLAYLIST▬" & m(2)

            Case "ADD_TO_USER_PLAYLIST"
                Dim list As XElement = Playlist(m(1))
                list.Value = (list.Value & " " & m(2)).Trim
                Return "ADD_TO_USER_PLAYLIST"

            Case "REMOVE_FROM_USER_PLAYLIST"
                Dim list As XElement = Playlist(m(1))
                list.Value = String.Join(" ", list.Value.Split(" "c).Where(Function(id) id <> m(2)))
                Return "REMOVE_FROM_USER_PLAYLIST▬" & m(2)

            Case "ADD_FEATURED_CONTENT"
                Store(m(1)).Featured.Add(<rec><type><%= m(3) %></type><name><%= m(4) %></name><uuid><%= m(2) %></uuid></rec>)
                Return "ADD_FEATURED_CONTENT▬" & m(3) & "▬" & m(2) & "▬" & m(4)

            Case "GET_FEATURED_CONTENT"
                Return "GET_FEATURED_CONTENT▬" & <dat><%= Store(m(1)).Featured %></dat>.ToString

            Case "DEL_FEATURED_CONTENT"
                Store(m(1)).Featured.RemoveAll(Function(x) x.<uuid>.Value = m(2))
                Return "DEL_FEATURED_CONTENT"
        End Select
        Return m(0) & "▬UNKNOWN"
    End Function

    ' ----- login, pictures and the stream -----

    Private Sub OnLogin(sender As Object, e As HttpRequestEventArgs)
        Dim fields As New Collections.Specialized.NameValueCollection
        Using reader As New IO.StreamReader(e.Request.InputStream)
            For Each pair As String In reader.ReadToEnd.Split("&"c)
                Dim kv() As String = pair.Split("="c)
                If kv.Length = 2 Then fields(Uri.UnescapeDataString(kv(0))) = Uri.UnescapeDataString(kv(1).Replace("+", " "))
            Next
        End Using
        Dim user As XElement = data.<user>.FirstOrDefault(Function(u) u.@login = fields("login"))
        Dim answer As String
        If user Is Nothing Then
            answer = "register"
        ElseIf user.@password <> fields("password") Then
            answer = "fail"
        Else
            SyncLock tokens
                If Not tokens.ContainsKey(user.@login) Then tokens(user.@login) = Guid.NewGuid.ToString("N")
                answer = tokens(user.@login) & ";" & user.@name
            End SyncLock
        End If
        Reply(e, "text/plain", Text.Encoding.UTF8.GetBytes(answer))
    End Sub

    ' A square in a colour of its own, with the name written on it.
    Private Sub OnPicture(sender As Object, e As HttpRequestEventArgs)
        Dim part() As String = e.Request.Url.AbsolutePath.Split("/"c)
        Dim found As XElement = If(part.Length = 4 AndAlso part(1) = "img", Item(part(2), IO.Path.GetFileNameWithoutExtension(part(3))), Nothing)
        If found Is Nothing Then
            e.Response.StatusCode = 404
            Exit Sub
        End If
        Dim name As String = found.@name
        Using bmp As New Bitmap(128, 128), g As Graphics = Graphics.FromImage(bmp), ms As New IO.MemoryStream
            g.Clear(Color.FromArgb(255, 60 + name.Length * 37 Mod 160, 60 + AscW(name(0)) * 13 Mod 160, 120))
            g.DrawString(name, SystemFonts.DefaultFont, Brushes.White, New RectangleF(8, 8, 112, 112))
            bmp.Save(ms, Imaging.ImageFormat.Png)
            Reply(e, "image/png", ms.ToArray)
        End Using
    End Sub

    ' A 16-bit mono WAV at 8 kHz: a tone as long as the track on the user's stream.
    Private Sub OnStream(sender As Object, e As HttpRequestEventArgs)
        Dim trackId As String = Nothing
        If Not streams.TryGetValue(e.Request.Url.AbsolutePath.Trim("/"c), trackId) Then
            e.Response.StatusCode = 404
            Exit Sub
        End If
        Dim length() As String = Item("track", trackId).@length.Split(":"c)
        Dim samples As Integer = (CInt(length(0)) * 60 + CInt(length(1))) * 8000
        Using ms As New IO.MemoryStream, w As New IO.BinaryWriter(ms)
            w.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + samples * 2) : w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(16000) : w.Write(CShort(2)) : w.Write(CShort(16))
            w.Write(Text.Encoding.ASCII.GetBytes("data")) : w.Write(samples * 2)
            For i As Integer = 0 To samples - 1
                w.Write(CShort(8000 * Math.Sin(2 * Math.PI * 440 * i / 8000)))
            Next
            Reply(e, "audio/wav", ms.ToArray)
        End Using
    End Sub

    Private Shared Sub Reply(e As HttpRequestEventArgs, contentType As String, body As Byte())
        e.Response.ContentType = contentType
        e.Response.ContentLength64 = body.Length
        e.Response.OutputStream.Write(body, 0, body.Length)
    End Sub

    ''' <summary>
    ''' One client connection: each message gets its reply.
    ''' </summary>
    Private Class Session
        Inherits WebSocketBehavior

        Public Service As MusicService

        Protected Overrides Sub OnMessage(e As MessageEventArgs)
            Send(Service.Answer(ID, e.Data))
        End Sub
    End Class
End Class

Module Program
    ''' <summary>
    ''' StandIn.exe DATA.xml CERTIFICATE.pfx PORT STREAMPORT: serves until it is stopped.
    ''' </summary>
    Sub Main(args As String())
        Dim service As New MusicService(args(0), args(1), CInt(args(2)), CInt(args(3)))
        service.Start()
        Console.WriteLine("The stand-in music service is listening on wss://localhost:" & args(2) & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
