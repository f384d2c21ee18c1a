Imports System.Net.WebSockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Text-message client on ClientWebSocket. ConnectAsync raises Connected and then keeps reading,
''' raising MessageReceived once per whole text message until the socket closes or fails.
''' </summary>
Public Class RobustWebSocketClient

    Private ReadOnly uri As Uri
    Private ReadOnly headers As IDictionary(Of String, String)
    Private ReadOnly connectTimeoutMs As Integer
    ''' <summary>
    ''' Replaced by each ConnectAsync call and Nothing before the first, so SendMessageAsync needs
    ''' ConnectAsync to have completed first.
    ''' </summary>
    Private socket As ClientWebSocket

    Public FriendlyName As String = String.Empty

    Public Event Connected(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised from the receive loop once it ends, after a close frame or after ErrorOccurred, and
    ''' never by CloseAsync itself.
    ''' </summary>
    Public Event Disconnected(sender As Object, e As EventArgs)
    Public Event MessageReceived(sender As Object, message As String)
    Public Event ErrorOccurred(sender As Object, ex As Exception)

    ''' <summary>
    ''' headers may be Nothing; connectTimeoutMs bounds the opening handshake.
    ''' </summary>
    Public Sub New(uri As Uri, headers As IDictionary(Of String, String), connectTimeoutMs As Integer)
        Me.uri = uri
        Me.headers = headers
        Me.connectTimeoutMs = connectTimeoutMs
    End Sub

    Public Async Function ConnectAsync() As Task
        ' A new socket is made on each call, because ClientWebSocket request headers can only be
        ' set before its ConnectAsync.
        socket = New ClientWebSocket()
        If headers IsNot Nothing Then
            For Each header In headers
                socket.Options.SetRequestHeader(header.Key, header.Value)
            Next
        End If
        ' A failed or timed-out handshake throws to the caller, so Connected is not raised and no
        ' receive loop starts.
        Using timeout As New CancellationTokenSource(connectTimeoutMs)
            Await socket.ConnectAsync(uri, timeout.Token)
        End Using
        RaiseEvent Connected(Me, EventArgs.Empty)
        ' ReceiveLoop is an Async Sub, so ConnectAsync returns without awaiting it and the loop's
        ' exceptions surface only through ErrorOccurred. The socket is passed in so the loop stays
        ' on it even if the field is replaced.
        ReceiveLoop(socket)
    End Function

    Private Async Sub ReceiveLoop(ws As ClientWebSocket)
        ' Messages longer than 8192 bytes arrive over several reads and collect in message. A
        ' 20,000-byte text takes reads of 8192, 8192 and 3616 bytes, the last with EndOfMessage.
        Dim buffer(8191) As Byte
        Dim message As New IO.MemoryStream()
        Try
            Do
                Dim result As WebSocketReceiveResult = Await ws.ReceiveAsync(New ArraySegment(Of Byte)(buffer), CancellationToken.None)
                If result.MessageType = WebSocketMessageType.Close Then Exit Do
                message.Write(buffer, 0, result.Count)
                If result.EndOfMessage Then
                    ' Decoding the whole message at once keeps a multi-byte UTF-8 character intact
                    ' when it is split between two reads. Binary messages are decoded as well but
                    ' then dropped.
                    Dim text As String = Encoding.UTF8.GetString(message.ToArray())
                    message.SetLength(0)
                    If result.MessageType = WebSocketMessageType.Text Then RaiseEvent MessageReceived(Me, text)
                End If
            Loop
        Catch ex As Exception
            RaiseEvent ErrorOccurred(Me, ex)
        End Try
        RaiseEvent Disconnected(Me, EventArgs.Empty)
    End Sub

    Public Async Function SendMessageAsync(text As String) As Task
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(text)
        Await socket.SendAsync(New ArraySegment(Of Byte)(bytes), WebSocketMessageType.Text, True, CancellationToken.None)
    End Function

    ''' <summary>
    ''' Sends the closing handshake; Disconnected follows when the server answers it.
    ''' </summary>
    Public Async Function CloseAsync() As Task
        ' Only an open socket is closed. The receive loop keeps reading until the server's close
        ' frame arrives.
        If socket IsNot Nothing AndAlso socket.State = WebSocketState.Open Then
            Await socket.CloseOutputAsync(WebSocketCloseStatus.NormalClosure, String.Empty, CancellationToken.None)
        End If
    End Function

End Class
