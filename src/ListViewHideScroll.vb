''' <summary>
''' Keeps a list view's scroll bars hidden: each time the list lays itself out or its client area
''' changes, both bars are hidden again through user32. Where user32 is missing (Mono), the list keeps
''' its bars and nothing throws.
''' </summary>
Public Class ListViewHideScroll
    Private Const SB_BOTH As Integer = 3

    Private Declare Function ShowScrollBar Lib "user32" (hwnd As IntPtr, wBar As Integer, bShow As Boolean) As Integer

    Private WithEvents lstView As ListView
    Private hasUser32 As Boolean = True

    Public Sub New(listView As ListView)
        lstView = listView
        HideBars()
    End Sub

    Private Sub HideBars() Handles lstView.Layout, lstView.ClientSizeChanged
        If Not hasUser32 Then Exit Sub
        Try
            ShowScrollBar(lstView.Handle, SB_BOTH, False)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            hasUser32 = False
        End Try
    End Sub
End Class
