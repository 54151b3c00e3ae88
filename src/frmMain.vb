Imports System.Runtime.InteropServices
Imports System.Threading
Imports LibVLCSharp.Shared
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit Dispose; when disposing is False
            ' (finalizer path) other managed objects may already be finalized and must not be
            ' touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' MyBase.Dispose sits in Finally so the form's own handles are released even if
            ' disposing the component container throws.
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
    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' Works out to &amp;H1000 + 40 = &amp;H1028. Sent to a list view, this Win32 message returns
    ''' how many items fit in its visible area; wParam and lParam are passed as zero.
    ''' </summary>
    Private Const LVM_GETCOUNTPERPAGE As Integer = (LVM_FIRST + 40)

#End Region

#Region "DLLIMPORTS"
    ''' <summary>
    ''' This is the ANSI entry point with Integer wParam and lParam, so only plain numeric messages
    ''' like LVM_GETCOUNTPERPAGE fit this signature; the count comes back in the IntPtr result.
    ''' </summary>
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (hWnd As IntPtr, wMsg As Integer, wParam As Integer, lParam As Integer) As IntPtr
    ''' <summary>
    ''' wBar picks the bar in Win32 terms (0 horizontal, 1 vertical, 3 both); a nonzero result means
    ''' success.
    ''' </summary>
    Private Declare Function ShowScrollBar Lib "user32" (hwnd As IntPtr, wBar As Integer, bShow As Boolean) As Integer

#End Region

#Region "PRIVATE VARIABLES"
    Private isConnected As Boolean
    Dim lstLargeImage As New ImageList() 'listview queue largeicon
    Dim lstSmallImage As New ImageList() 'listview queue smallicon

    Private intTrackDuration As Integer
    Private intStartWindowsTime As Integer

    Dim m_MouseIsDown As Boolean
    Dim m_MouseLocation As Point

    Dim mnuContext As ContextMenu
    Dim strCurrentTypeOfList As String

    Dim ProgressBar_BackColor As Brush = New SolidBrush(Color.FromArgb(120, 147, 73))

    Private strSelectedRadioUID As String

    Private vlcMediaPlayer As LibVLCSharp.Shared.MediaPlayer
    Private VView As LibVLCSharp.WinForms.VideoView
    Private vlcMedia As Media
    Private ws As WebSocketSharp.WebSocket
    Private EQ As LibVLCSharp.Shared.Equalizer

    Private ConsoleImage As PictureBox

    Private ContentIsLoaded As Boolean = False
#End Region

    ''' <summary>
    ''' InitializeComponent creates every control declared above, so any code that touches a control
    ''' must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
