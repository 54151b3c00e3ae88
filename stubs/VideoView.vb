' Stand-in for LibVLCSharp.WinForms.VideoView, which no registry serves: a control that hands its own
' native window to its MediaPlayer (XWindow on Linux, Hwnd on Windows), so that LibVLC draws into it.
Namespace Global.LibVLCSharp.WinForms

    Public Class VideoView
        Inherits Control

        Private _mediaPlayer As LibVLCSharp.Shared.MediaPlayer

        Public Property MediaPlayer As LibVLCSharp.Shared.MediaPlayer
            Get
                Return _mediaPlayer
            End Get
            Set(value As LibVLCSharp.Shared.MediaPlayer)
                _mediaPlayer = value
                AttachWindow()
            End Set
        End Property

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            AttachWindow()
        End Sub

        Private Sub AttachWindow()
            If _mediaPlayer Is Nothing OrElse Not IsHandleCreated Then Exit Sub
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                _mediaPlayer.Hwnd = Handle
            Else
                _mediaPlayer.XWindow = CUInt(Handle.ToInt64())
            End If
        End Sub
    End Class

End Namespace
