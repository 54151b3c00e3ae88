Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Runtime.CompilerServices
Imports System.Security.Authentication
Imports System.Threading
Imports LibVLCSharp.Shared
Imports WebSocketSharp
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography.X509Certificates

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape

    ''' <summary>
    ''' WithEvents lets this field's events be handled through Handles clauses, like the designer
    ''' controls above.
    ''' </summary>
    Private WithEvents ScrollBarHidden As ListViewHideScroll

    ''' <summary>
    ''' Each call builds a new connection and blocks the calling thread until the handshake succeeds
    ''' or fails, because websocket-sharp's Connect is synchronous. Handlers are attached before
    ''' Connect so that open and error events raised during the handshake reach them.
    ''' </summary>
    Private Sub ConnectToServer()
        ' init websocket
        ws = New WebSocket("wss://mod.server.example")
        ' Only TLS 1.2 is offered, so a server that cannot negotiate it fails the handshake. This
        ' must be set before Connect to take effect.
        ws.SslConfiguration.EnabledSslProtocols = SslProtocols.Tls12

        ' add event handlers
        AddHandler ws.OnOpen, AddressOf onWebSocketOpen
        ' websocket-sharp raises these events on its own threads, so handlers that touch controls
        ' need to marshal back to the UI thread.
        AddHandler ws.OnMessage, AddressOf onWebSocketMessage
        AddHandler ws.OnError, AddressOf onWebSocketError
        AddHandler ws.OnClose, AddressOf onWebSocketClose

        ' connect to server
        ws.Connect()
    End Sub
End Class
