Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports LibVLCSharp.Shared
Imports drop = System.Windows.Forms


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub Connected()
        isConnected = True
        TreeView1.ExpandAll()
        UseMusicProtocol("titan")
        DarkThemeToolStripMenuItem.Checked = mdlMain.GetSetAppTheme(False, False)
        ' SetStyle is protected on Control, so it is reached through reflection with the Instance
        ' and NonPublic flags. UserPaint lets the control paint itself, and OptimizedDoubleBuffer
        ' cuts flicker.
        GetType(Control).GetMethod("SetStyle",
               Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ProgressBarTrack,
               New Object() {ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True})
        ' setup cached images list
        lstLargeImage.ImageSize = New Size(128, 128)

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


        ' One placeholder per caption line, in the same order as the captions.
        LabelTimeData.Text = "00:00:00" & vbLf &
                             "00:00:00" & vbLf &
                             "00:00:00"
        XML_InitFile()
        ScrollBarHidden = New ListViewHideScroll(ListView1)
        TrackBarValue.Value = 8
        PlayerPlay(False)
        WindowState = FormWindowState.Maximized

        TableLayoutPanelRightBottom.ColumnStyles(1).Width = 400
    End Sub

    Private Sub DataReceived(msg As String)
        ' Controls may only be touched from the thread that created them, so FormInvoke runs on
        ' the window's thread. Invoke blocks the receiving thread until it returns.
        Invoke(Sub() FormInvoke(msg))
    End Sub

End Class
