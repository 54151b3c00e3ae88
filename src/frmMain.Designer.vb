Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim nRadio As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("RADIO", 9, 9)
        Dim nFavorite As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Favorite", 1, 1)
        Dim nTopSongs As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Latest songs", 2, 2)
        Dim nPopularPlayLists As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Popular playlists", 3, 3)
        Dim FastAccess As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("FAST ACCESS", New System.Windows.Forms.TreeNode() {nRadio, nFavorite, nTopSongs, nPopularPlayLists})
        Dim PublicPlaylists As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Shared Music", 0, 0)
        Dim OwnPlaylists As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("My Library", 1, 1)
        Dim Playlists As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Playlists", 5, 5, New System.Windows.Forms.TreeNode() {PublicPlaylists, OwnPlaylists})
        Dim Tracks As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Tracks", 5, 5)
        Dim Artists As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Artists", 5, 5)
        Dim UserArea As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("USER AREA", 4, 4, New System.Windows.Forms.TreeNode() {Playlists, Tracks, Artists})
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelPath = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelTimePlay = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearCacheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DarkThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LoginToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanelMain = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.ProgressBarTrack = New System.Windows.Forms.ProgressBar()
        Me.LabelTimeData = New System.Windows.Forms.Label()
        Me.PictureBoxSpectrum = New System.Windows.Forms.PictureBox()
        Me.LabelTimeCaption = New System.Windows.Forms.Label()
        Me.LabelTrackInfo = New System.Windows.Forms.Label()
        Me.ButtonStop = New System.Windows.Forms.Button()
        Me.ButtonPlay = New System.Windows.Forms.Button()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.SplitContainerMain = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageListTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanelRight = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBoxLive = New System.Windows.Forms.PictureBox()
        Me.LabelInfo = New System.Windows.Forms.Label()
        Me.PictureBoxInfo = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanelRightBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RichTextBoxArtistTitle = New System.Windows.Forms.RichTextBox()
        Me.PictureBoxArtist = New System.Windows.Forms.PictureBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ComboBoxEQ = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TrackBarValue = New System.Windows.Forms.TrackBar()
        Me.ButtonSearch = New System.Windows.Forms.Button()
        Me.TextBoxSearch = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageListBig = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPing = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TableLayoutPanelMain.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PictureBoxSpectrum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerMain.Panel1.SuspendLayout()
        Me.SplitContainerMain.Panel2.SuspendLayout()
        Me.SplitContainerMain.SuspendLayout()
        Me.TableLayoutPanelRight.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxLive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelRightBottom.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBoxArtist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Gainsboro
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelPath, Me.ToolStripStatusLabelTimePlay, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 699)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(1404, 27)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabelPath
        '
        Me.ToolStripStatusLabelPath.Name = "ToolStripStatusLabelPath"
        Me.ToolStripStatusLabelPath.Size = New System.Drawing.Size(38, 22)
        Me.ToolStripStatusLabelPath.Text = "PATH:"
        '
        'ToolStripStatusLabelTimePlay
        '
        Me.ToolStripStatusLabelTimePlay.Margin = New System.Windows.Forms.Padding(10, 3, 0, 2)
        Me.ToolStripStatusLabelTimePlay.Name = "ToolStripStatusLabelTimePlay"
        Me.ToolStripStatusLabelTimePlay.Size = New System.Drawing.Size(66, 22)
        Me.ToolStripStatusLabelTimePlay.Text = "TIME PLAY:"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BackColor = System.Drawing.Color.LightGray
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(1259, 22)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(16, 22)
        Me.ToolStripStatusLabel3.Text = "..."
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1404, 25)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MainToolStripMenuItem
        '
        Me.MainToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearCacheToolStripMenuItem, Me.DarkThemeToolStripMenuItem, Me.AboutToolStripMenuItem, Me.ToolStripSeparator1, Me.LoginToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.MainToolStripMenuItem.Name = "MainToolStripMenuItem"
        Me.MainToolStripMenuItem.Size = New System.Drawing.Size(46, 21)
        Me.MainToolStripMenuItem.Text = "Main"
        '
        'ClearCacheToolStripMenuItem
        '
        Me.ClearCacheToolStripMenuItem.Name = "ClearCacheToolStripMenuItem"
        Me.ClearCacheToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.ClearCacheToolStripMenuItem.Text = "Clear cache"
        '
        'DarkThemeToolStripMenuItem
        '
        Me.DarkThemeToolStripMenuItem.Name = "DarkThemeToolStripMenuItem"
        Me.DarkThemeToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.DarkThemeToolStripMenuItem.Text = "Dark theme"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(132, 6)
        '
        'LoginToolStripMenuItem
        '
        Me.LoginToolStripMenuItem.Name = "LoginToolStripMenuItem"
        Me.LoginToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.LoginToolStripMenuItem.Text = "Login"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(132, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'TableLayoutPanelMain
        '
        Me.TableLayoutPanelMain.BackColor = System.Drawing.Color.Gray
        Me.TableLayoutPanelMain.ColumnCount = 1
        Me.TableLayoutPanelMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelMain.Controls.Add(Me.StatusStrip1, 0, 4)
        Me.TableLayoutPanelMain.Controls.Add(Me.MenuStrip1, 0, 0)
        Me.TableLayoutPanelMain.Controls.Add(Me.Panel3, 0, 1)
        Me.TableLayoutPanelMain.Controls.Add(Me.SplitContainerMain, 0, 3)
        Me.TableLayoutPanelMain.Controls.Add(Me.Panel4, 0, 2)
        Me.TableLayoutPanelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelMain.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelMain.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanelMain.Name = "TableLayoutPanelMain"
        Me.TableLayoutPanelMain.RowCount = 5
        Me.TableLayoutPanelMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanelMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 98.0!))
        Me.TableLayoutPanelMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanelMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanelMain.Size = New System.Drawing.Size(1404, 726)
        Me.TableLayoutPanelMain.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.LabelTrackInfo)
        Me.Panel3.Controls.Add(Me.ButtonStop)
        Me.Panel3.Controls.Add(Me.ButtonPlay)
        Me.Panel3.Controls.Add(Me.ShapeContainer1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 26)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1404, 96)
        Me.Panel3.TabIndex = 3
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.BackColor = System.Drawing.Color.Black
        Me.Panel5.Controls.Add(Me.ProgressBarTrack)
        Me.Panel5.Controls.Add(Me.LabelTimeData)
        Me.Panel5.Controls.Add(Me.PictureBoxSpectrum)
        Me.Panel5.Controls.Add(Me.LabelTimeCaption)
        Me.Panel5.Location = New System.Drawing.Point(718, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(680, 89)
        Me.Panel5.TabIndex = 7
        '
        'ProgressBarTrack
        '
        Me.ProgressBarTrack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarTrack.BackColor = System.Drawing.Color.Navy
        Me.ProgressBarTrack.Location = New System.Drawing.Point(194, 6)
        Me.ProgressBarTrack.Name = "ProgressBarTrack"
        Me.ProgressBarTrack.Size = New System.Drawing.Size(481, 16)
        Me.ProgressBarTrack.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBarTrack.TabIndex = 6
        '
        'LabelTimeData
        '
        Me.LabelTimeData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTimeData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LabelTimeData.ForeColor = System.Drawing.Color.MediumTurquoise
        Me.LabelTimeData.Location = New System.Drawing.Point(119, 7)
        Me.LabelTimeData.Name = "LabelTimeData"
        Me.LabelTimeData.Size = New System.Drawing.Size(68, 74)
        Me.LabelTimeData.TabIndex = 5
        Me.LabelTimeData.Text = "00:00:00"
        Me.LabelTimeData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxSpectrum
        '
        Me.PictureBoxSpectrum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxSpectrum.BackColor = System.Drawing.Color.Black
        Me.PictureBoxSpectrum.Location = New System.Drawing.Point(194, 26)
        Me.PictureBoxSpectrum.Name = "PictureBoxSpectrum"
        Me.PictureBoxSpectrum.Size = New System.Drawing.Size(481, 60)
        Me.PictureBoxSpectrum.TabIndex = 2
        Me.PictureBoxSpectrum.TabStop = False
        '
        'LabelTimeCaption
        '
        Me.LabelTimeCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTimeCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LabelTimeCaption.ForeColor = System.Drawing.Color.MediumTurquoise
        Me.LabelTimeCaption.Location = New System.Drawing.Point(11, 6)
        Me.LabelTimeCaption.Name = "LabelTimeCaption"
        Me.LabelTimeCaption.Size = New System.Drawing.Size(102, 74)
        Me.LabelTimeCaption.TabIndex = 4
        Me.LabelTimeCaption.Text = "Time Duration:"
        Me.LabelTimeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTrackInfo
        '
        Me.LabelTrackInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTrackInfo.Font = New System.Drawing.Font("Base 05", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTrackInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelTrackInfo.Location = New System.Drawing.Point(241, 11)
        Me.LabelTrackInfo.Name = "LabelTrackInfo"
        Me.LabelTrackInfo.Size = New System.Drawing.Size(453, 77)
        Me.LabelTrackInfo.TabIndex = 3
        Me.LabelTrackInfo.Text = "track not selected..."
        Me.LabelTrackInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonStop
        '
        Me.ButtonStop.FlatAppearance.BorderSize = 0
        Me.ButtonStop.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ButtonStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonStop.Image = CType(resources.GetObject("ButtonStop.Image"), System.Drawing.Image)
        Me.ButtonStop.Location = New System.Drawing.Point(128, 3)
        Me.ButtonStop.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(90, 89)
        Me.ButtonStop.TabIndex = 1
        Me.ButtonStop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ButtonStop.UseVisualStyleBackColor = True
        '
        'ButtonPlay
        '
        Me.ButtonPlay.FlatAppearance.BorderSize = 0
        Me.ButtonPlay.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ButtonPlay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonPlay.Image = CType(resources.GetObject("ButtonPlay.Image"), System.Drawing.Image)
        Me.ButtonPlay.Location = New System.Drawing.Point(28, 4)
        Me.ButtonPlay.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonPlay.Name = "ButtonPlay"
        Me.ButtonPlay.Size = New System.Drawing.Size(90, 89)
        Me.ButtonPlay.TabIndex = 0
        Me.ButtonPlay.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ButtonPlay.UseVisualStyleBackColor = True
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(1404, 96)
        Me.ShapeContainer1.TabIndex = 2
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape2
        '
        Me.LineShape2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape2.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 702
        Me.LineShape2.X2 = 702
        Me.LineShape2.Y1 = 4
        Me.LineShape2.Y2 = 94
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 231
        Me.LineShape1.X2 = 231
        Me.LineShape1.Y1 = 4
        Me.LineShape1.Y2 = 94
        '
        'SplitContainerMain
        '
        Me.SplitContainerMain.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainerMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainerMain.IsSplitterFixed = True
        Me.SplitContainerMain.Location = New System.Drawing.Point(0, 154)
        Me.SplitContainerMain.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainerMain.Name = "SplitContainerMain"
        '
        'SplitContainerMain.Panel1
        '
        Me.SplitContainerMain.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainerMain.Panel2
        '
        Me.SplitContainerMain.Panel2.BackgroundImage = CType(resources.GetObject("SplitContainerMain.Panel2.BackgroundImage"), System.Drawing.Image)
        Me.SplitContainerMain.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SplitContainerMain.Panel2.Controls.Add(Me.TableLayoutPanelRight)
        Me.SplitContainerMain.Size = New System.Drawing.Size(1404, 545)
        Me.SplitContainerMain.SplitterDistance = 337
        Me.SplitContainerMain.SplitterWidth = 1
        Me.SplitContainerMain.TabIndex = 6
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.Color.White
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TreeView1.ForeColor = System.Drawing.Color.Black
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageListTreeView
        Me.TreeView1.Indent = 20
        Me.TreeView1.ItemHeight = 35
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        nRadio.ForeColor = System.Drawing.Color.Black
        nRadio.ImageIndex = 9
        nRadio.Name = "nRadio"
        nRadio.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        nRadio.SelectedImageIndex = 9
        nRadio.Text = "RADIO"
        nFavorite.ForeColor = System.Drawing.Color.Black
        nFavorite.ImageIndex = 1
        nFavorite.Name = "nFavorite"
        nFavorite.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        nFavorite.SelectedImageIndex = 1
        nFavorite.Text = "Favorite"
        nTopSongs.ForeColor = System.Drawing.Color.Black
        nTopSongs.ImageIndex = 2
        nTopSongs.Name = "nTopSongs"
        nTopSongs.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        nTopSongs.SelectedImageIndex = 2
        nTopSongs.Text = "Latest songs"
        nPopularPlayLists.ForeColor = System.Drawing.Color.Black
        nPopularPlayLists.ImageIndex = 3
        nPopularPlayLists.Name = "nPopularPlayLists"
        nPopularPlayLists.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        nPopularPlayLists.SelectedImageIndex = 3
        nPopularPlayLists.Text = "Popular playlists"
        FastAccess.ForeColor = System.Drawing.Color.Black
        FastAccess.Name = "FastAccess"
        FastAccess.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        FastAccess.SelectedImageIndex = 0
        FastAccess.Tag = "*"
        FastAccess.Text = "FAST ACCESS"
        PublicPlaylists.ImageIndex = 0
        PublicPlaylists.Name = "PublicPlaylists"
        PublicPlaylists.SelectedImageIndex = 0
        PublicPlaylists.Text = "Shared Music"
        OwnPlaylists.ImageIndex = 1
        OwnPlaylists.Name = "OwnPlaylists"
        OwnPlaylists.SelectedImageIndex = 1
        OwnPlaylists.Text = "My Library"
        Playlists.ImageIndex = 5
        Playlists.Name = "Playlists"
        Playlists.SelectedImageIndex = 5
        Playlists.Tag = "*"
        Playlists.Text = "Playlists"
        Tracks.ImageIndex = 5
        Tracks.Name = "Tracks"
        Tracks.SelectedImageIndex = 5
        Tracks.Tag = "*"
        Tracks.Text = "Tracks"
        Artists.ImageIndex = 5
        Artists.Name = "Artists"
        Artists.SelectedImageIndex = 5
        Artists.Tag = "*"
        Artists.Text = "Artists"
        UserArea.ImageIndex = 4
        UserArea.Name = "UserArea"
        UserArea.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        UserArea.SelectedImageIndex = 4
        UserArea.Tag = "*"
        UserArea.Text = "USER AREA"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {FastAccess, UserArea})
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.ShowLines = False
        Me.TreeView1.Size = New System.Drawing.Size(337, 545)
        Me.TreeView1.TabIndex = 0
        '
        'ImageListTreeView
        '
        Me.ImageListTreeView.ImageStream = CType(resources.GetObject("ImageListTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTreeView.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTreeView.Images.SetKeyName(0, "3.png")
        Me.ImageListTreeView.Images.SetKeyName(1, "star.png")
        Me.ImageListTreeView.Images.SetKeyName(2, "keyboard.png")
        Me.ImageListTreeView.Images.SetKeyName(3, "Music_Icon_32.png")
        Me.ImageListTreeView.Images.SetKeyName(4, "folder_customer_512.ico")
        Me.ImageListTreeView.Images.SetKeyName(5, "mp3 v2.ico")
        Me.ImageListTreeView.Images.SetKeyName(6, "Compact_Disk_Icon_32.png")
        Me.ImageListTreeView.Images.SetKeyName(7, "Music_Icon_48.png")
        Me.ImageListTreeView.Images.SetKeyName(8, "Folders_music_Icon_32.png")
        Me.ImageListTreeView.Images.SetKeyName(9, "Без названия.png")
        '
        'TableLayoutPanelRight
        '
        Me.TableLayoutPanelRight.BackColor = System.Drawing.Color.Gray
        Me.TableLayoutPanelRight.ColumnCount = 1
        Me.TableLayoutPanelRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRight.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanelRight.Controls.Add(Me.TableLayoutPanelRightBottom, 0, 1)
        Me.TableLayoutPanelRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRight.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelRight.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelRight.Name = "TableLayoutPanelRight"
        Me.TableLayoutPanelRight.RowCount = 2
        Me.TableLayoutPanelRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.TableLayoutPanelRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRight.Size = New System.Drawing.Size(1066, 545)
        Me.TableLayoutPanelRight.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.PictureBoxLive)
        Me.Panel1.Controls.Add(Me.LabelInfo)
        Me.Panel1.Controls.Add(Me.PictureBoxInfo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(1, 0, 0, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1065, 153)
        Me.Panel1.TabIndex = 2
        '
        'PictureBoxLive
        '
        Me.PictureBoxLive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxLive.Image = CType(resources.GetObject("PictureBoxLive.Image"), System.Drawing.Image)
        Me.PictureBoxLive.Location = New System.Drawing.Point(932, 19)
        Me.PictureBoxLive.Name = "PictureBoxLive"
        Me.PictureBoxLive.Size = New System.Drawing.Size(121, 64)
        Me.PictureBoxLive.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxLive.TabIndex = 2
        Me.PictureBoxLive.TabStop = False
        Me.PictureBoxLive.Visible = False
        '
        'LabelInfo
        '
        Me.LabelInfo.AutoSize = True
        Me.LabelInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 54.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LabelInfo.ForeColor = System.Drawing.Color.Teal
        Me.LabelInfo.Location = New System.Drawing.Point(186, 31)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(236, 83)
        Me.LabelInfo.TabIndex = 1
        Me.LabelInfo.Text = "Part..."
        '
        'PictureBoxInfo
        '
        Me.PictureBoxInfo.Image = CType(resources.GetObject("PictureBoxInfo.Image"), System.Drawing.Image)
        Me.PictureBoxInfo.Location = New System.Drawing.Point(5, 3)
        Me.PictureBoxInfo.Name = "PictureBoxInfo"
        Me.PictureBoxInfo.Size = New System.Drawing.Size(147, 147)
        Me.PictureBoxInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxInfo.TabIndex = 0
        Me.PictureBoxInfo.TabStop = False
        '
        'TableLayoutPanelRightBottom
        '
        Me.TableLayoutPanelRightBottom.ColumnCount = 2
        Me.TableLayoutPanelRightBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRightBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 390.0!))
        Me.TableLayoutPanelRightBottom.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanelRightBottom.Controls.Add(Me.ListView1, 0, 0)
        Me.TableLayoutPanelRightBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRightBottom.Location = New System.Drawing.Point(0, 154)
        Me.TableLayoutPanelRightBottom.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelRightBottom.Name = "TableLayoutPanelRightBottom"
        Me.TableLayoutPanelRightBottom.RowCount = 1
        Me.TableLayoutPanelRightBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRightBottom.Size = New System.Drawing.Size(1066, 391)
        Me.TableLayoutPanelRightBottom.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel2.Controls.Add(Me.RichTextBoxArtistTitle)
        Me.Panel2.Controls.Add(Me.PictureBoxArtist)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(677, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(389, 391)
        Me.Panel2.TabIndex = 3
        '
        'RichTextBoxArtistTitle
        '
        Me.RichTextBoxArtistTitle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBoxArtistTitle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RichTextBoxArtistTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBoxArtistTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.RichTextBoxArtistTitle.ForeColor = System.Drawing.Color.Black
        Me.RichTextBoxArtistTitle.Location = New System.Drawing.Point(18, 341)
        Me.RichTextBoxArtistTitle.Name = "RichTextBoxArtistTitle"
        Me.RichTextBoxArtistTitle.ReadOnly = True
        Me.RichTextBoxArtistTitle.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RichTextBoxArtistTitle.ShortcutsEnabled = False
        Me.RichTextBoxArtistTitle.Size = New System.Drawing.Size(352, 47)
        Me.RichTextBoxArtistTitle.TabIndex = 1
        Me.RichTextBoxArtistTitle.Text = "..."
        '
        'PictureBoxArtist
        '
        Me.PictureBoxArtist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxArtist.Image = CType(resources.GetObject("PictureBoxArtist.Image"), System.Drawing.Image)
        Me.PictureBoxArtist.Location = New System.Drawing.Point(3, 3)
        Me.PictureBoxArtist.Name = "PictureBoxArtist"
        Me.PictureBoxArtist.Size = New System.Drawing.Size(383, 322)
        Me.PictureBoxArtist.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxArtist.TabIndex = 0
        Me.PictureBoxArtist.TabStop = False
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ListView1.ForeColor = System.Drawing.Color.Black
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(1, 0)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.OwnerDraw = True
        Me.ListView1.ShowGroups = False
        Me.ListView1.Size = New System.Drawing.Size(675, 391)
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel4.Controls.Add(Me.ComboBoxEQ)
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Controls.Add(Me.TrackBarValue)
        Me.Panel4.Controls.Add(Me.ButtonSearch)
        Me.Panel4.Controls.Add(Me.TextBoxSearch)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 123)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1404, 30)
        Me.Panel4.TabIndex = 7
        '
        'ComboBoxEQ
        '
        Me.ComboBoxEQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxEQ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEQ.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBoxEQ.FormattingEnabled = True
        Me.ComboBoxEQ.Location = New System.Drawing.Point(840, 5)
        Me.ComboBoxEQ.Name = "ComboBoxEQ"
        Me.ComboBoxEQ.Size = New System.Drawing.Size(65, 21)
        Me.ComboBoxEQ.TabIndex = 5
        Me.ComboBoxEQ.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(1116, 1)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(28, 28)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'TrackBarValue
        '
        Me.TrackBarValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBarValue.Location = New System.Drawing.Point(1148, -1)
        Me.TrackBarValue.Name = "TrackBarValue"
        Me.TrackBarValue.Size = New System.Drawing.Size(237, 45)
        Me.TrackBarValue.TabIndex = 3
        Me.TrackBarValue.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'ButtonSearch
        '
        Me.ButtonSearch.FlatAppearance.BorderSize = 0
        Me.ButtonSearch.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ButtonSearch.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ButtonSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSearch.Image = CType(resources.GetObject("ButtonSearch.Image"), System.Drawing.Image)
        Me.ButtonSearch.Location = New System.Drawing.Point(685, 2)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(24, 22)
        Me.ButtonSearch.TabIndex = 2
        Me.ButtonSearch.UseVisualStyleBackColor = True
        '
        'TextBoxSearch
        '
        Me.TextBoxSearch.BackColor = System.Drawing.Color.White
        Me.TextBoxSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TextBoxSearch.Location = New System.Drawing.Point(228, 3)
        Me.TextBoxSearch.Name = "TextBoxSearch"
        Me.TextBoxSearch.Size = New System.Drawing.Size(451, 22)
        Me.TextBoxSearch.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(53, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Search song, artist, playlist:"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'ImageListBig
        '
        Me.ImageListBig.ImageStream = CType(resources.GetObject("ImageListBig.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBig.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBig.Images.SetKeyName(0, "top_songs1.png")
        Me.ImageListBig.Images.SetKeyName(1, "playlist.png")
        Me.ImageListBig.Images.SetKeyName(2, "blue-star.png")
        Me.ImageListBig.Images.SetKeyName(3, "mic.png")
        Me.ImageListBig.Images.SetKeyName(4, "Disk_Icon_256.png")
        Me.ImageListBig.Images.SetKeyName(5, "ai-music.jpg")
        Me.ImageListBig.Images.SetKeyName(6, "Music_disk_SH_Icon_256.png")
        Me.ImageListBig.Images.SetKeyName(7, "Без названия.png")
        '
        'Timer3
        '
        Me.Timer3.Enabled = True
        Me.Timer3.Interval = 1000
        '
        'TimerPing
        '
        Me.TimerPing.Enabled = True
        Me.TimerPing.Interval = 30000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(1404, 726)
        Me.Controls.Add(Me.TableLayoutPanelMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(1420, 765)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TITAN {DSMS - Dolby Surround Music Streaming}"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TableLayoutPanelMain.ResumeLayout(False)
        Me.TableLayoutPanelMain.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        CType(Me.PictureBoxSpectrum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerMain.Panel1.ResumeLayout(False)
        Me.SplitContainerMain.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerMain.ResumeLayout(False)
        Me.TableLayoutPanelRight.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBoxLive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelRightBottom.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBoxArtist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
