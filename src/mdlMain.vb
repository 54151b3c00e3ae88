''' <summary>
''' State shared by the forms, and the helpers for the theme, the picture cache and the local store
''' of the USER AREA nodes.
''' </summary>
Module mdlMain
    Public CachFolder As String
    Public USER_UUID As String
    Public MEDIA_URL As String
    ' Empty until a login: the list's context menu reads its Length.
    Public User_Session_Token As String = ""
    Public User_Session_Name As String = ""
    Public isPlayingRadio As Boolean

    ' The USER AREA nodes that AddItemToTreeView saves, one element each, kept beside the program.
    Private ReadOnly XML_File As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "UserArea.xml")
    ' Node names by the type codes of AddItemToTreeView.
    Private ReadOnly NodeTypes() As String = {"nTrack", "nArtist", "nPlaylist"}

    ''' <summary>
    ''' Saves the dark-theme choice when save is True, and returns the saved choice.
    ''' </summary>
    Public Function GetSetAppTheme(save As Boolean, value As Boolean) As Boolean
        If save Then
            My.Settings.DarkTheme = value
            My.Settings.Save()
        End If
        Return My.Settings.DarkTheme
    End Function

    ''' <summary>
    ''' The picture behind url: from CachFolder when it was saved there, else downloaded and saved there.
    ''' </summary>
    Public Function GetImageFromCacheOrURL(url As String) As Image
        Dim strFile As String = IO.Path.Combine(CachFolder, String.Concat(url.Select(Function(c) If(Char.IsLetterOrDigit(c), c, "_"c))))
        If Not IO.File.Exists(strFile) Then
            Using client As New Net.WebClient
                client.DownloadFile(url, strFile)
            End Using
        End If
        Return Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(strFile)))
    End Function

    ''' <summary>
    ''' True when a node at any depth below nodes holds tag.
    ''' </summary>
    Public Function FindNodeByTag(nodes As TreeNodeCollection, tag As String) As Boolean
        For Each node As TreeNode In nodes
            If node.Tag = tag OrElse FindNodeByTag(node.Nodes, tag) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Creates the local store when it is missing, else puts its nodes back into USER AREA.
    ''' </summary>
    Public Sub XML_InitFile()
        If Not IO.File.Exists(XML_File) Then
            Call New XDocument(New XElement("UserArea")).Save(XML_File)
            Exit Sub
        End If
        For Each item As XElement In XDocument.Load(XML_File).Root.Elements("node")
            frmMain.AddItemToTreeView(item.@tag, Array.IndexOf(NodeTypes, item.@name), item.Value)
        Next
    End Sub

    Public Sub XML_Write(name As String, tag As String, text As String)
        Dim doc As XDocument = XDocument.Load(XML_File)
        If doc.Root.Elements("node").Any(Function(x) x.@tag = tag) Then Exit Sub
        doc.Root.Add(New XElement("node", New XAttribute("name", name), New XAttribute("tag", tag), text))
        doc.Save(XML_File)
    End Sub

    Public Sub XML_Remove(tag As String)
        Dim doc As XDocument = XDocument.Load(XML_File)
        doc.Root.Elements("node").Where(Function(x) x.@tag = tag).Remove()
        doc.Save(XML_File)
    End Sub
End Module

Public Enum EnumMusicTypes
    TRACK = 0
    ARTIST = 1
    PLAYLIST = 2
    RADIO
    ALBUM
    UNKNOWN
End Enum

Public Structure MusicItemType
    Public ID As String
    Public Track As String
    Public Artist As String
    Public Type As EnumMusicTypes
End Structure
