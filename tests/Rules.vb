''' <summary>
''' The rules that the jobs rest on, through the program's own code.
''' </summary>
<Collection("Program")>
Public Class Rules

    ''' <summary>
    ''' The "pl1" node sits three levels below the top, so finding it shows that the search goes
    ''' into child nodes and not just the top level.
    ''' </summary>
    <Fact>
    Public Sub FindNodeByTagSearchesEveryDepth()
        Dim tree As New TreeView
        tree.Nodes.Add("USER AREA").Nodes.Add("Playlists").Nodes.Add("Night Drive").Tag = "pl1"
        tree.Nodes.Add("FAST ACCESS").Tag = "*"
        Assert.True(TITAN.mdlMain.FindNodeByTag(tree.Nodes, "pl1"))
        Assert.True(TITAN.mdlMain.FindNodeByTag(tree.Nodes, "*"))
        Assert.False(TITAN.mdlMain.FindNodeByTag(tree.Nodes, "pl2"))
    End Sub

    <Fact>
    Public Sub ThemeIsSavedOnlyWhenAsked()
        ' Reading with False first keeps the user's theme, so that the Finally block can restore
        ' it.
        Dim saved As Boolean = TITAN.mdlMain.GetSetAppTheme(False, False)
        Try
            Assert.True(TITAN.mdlMain.GetSetAppTheme(True, True))
            Assert.True(TITAN.mdlMain.GetSetAppTheme(False, False))
            ' Reload drops the in-memory values, so DarkTheme being True afterwards shows the
            ' write reached stored settings.
            TITAN.My.MySettings.Default.Reload()
            Assert.True(TITAN.My.MySettings.Default.DarkTheme)
            Assert.False(TITAN.mdlMain.GetSetAppTheme(True, False))
        Finally
            TITAN.mdlMain.GetSetAppTheme(True, saved)
        End Try
    End Sub

    <Fact>
    Public Sub PictureIsDownloadedOnceThenTakenFromTheCache()
        Dim url As String = "https://localhost:" & Port & "/img/artist/ar1.png"
        Dim folder As String = TITAN.mdlMain.CachFolder
        ' An empty, randomly named folder ensures the first call must download and leaves exactly
        ' one cached file.
        TITAN.mdlMain.CachFolder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName
        Try
            Assert.NotNull(Service)
            Assert.Equal(New Size(128, 128), TITAN.mdlMain.GetImageFromCacheOrURL(url).Size)
            Dim cached As String = IO.Directory.GetFiles(TITAN.mdlMain.CachFolder).Single
            ' Overwriting the cached file with a 2×2 picture means a 2×2 result can only come from
            ' the cache.
            Call New Bitmap(2, 2).Save(cached, Imaging.ImageFormat.Png)
            Assert.Equal(New Size(2, 2), TITAN.mdlMain.GetImageFromCacheOrURL(url).Size)
        Finally
            TITAN.mdlMain.CachFolder = folder
        End Try
    End Sub

End Class
