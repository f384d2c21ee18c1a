' Stand-in for the cloud WebSocket relay that ZalneVex signs in to; not the real service.
' It listens on 127.0.0.1:8765. A client's first text is its clsAuth JSON (org, channel, id):
' the answer is AUTH_SUCCESS when org and id are given, AUTH_FAILED otherwise. A client signed
' in with an empty channel then gets its organisation's channel list. Every later text from a
' signed-in client goes unchanged to the other signed-in clients of the same organisation
' (ignoring case) and channel, and puts that channel on the organisation's list.
Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.WebSockets
Imports System.Text
Imports System.Text.Json
Imports System.Threading

Module Relay

    Private Class Client
        Public Socket As WebSocket
        Public Org As String
        Public Channel As String
        Public ReadOnly SendLock As New SemaphoreSlim(1, 1)
    End Class

    Private ReadOnly SignedIn As New ConcurrentDictionary(Of Client, Boolean)
    Private ReadOnly ChannelLists As New ConcurrentDictionary(Of String, ConcurrentDictionary(Of String, DateTime))(StringComparer.OrdinalIgnoreCase)

    Sub Main()
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:8765/")
        listener.Start()
        Console.WriteLine("Relay stand-in listening on ws://127.0.0.1:8765")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            If context.Request.IsWebSocketRequest Then
                Task.Run(Function() Serve(context))
            Else
                context.Response.StatusCode = 400
                context.Response.Close()
            End If
        Loop
    End Sub

    Private Async Function Serve(context As HttpListenerContext) As Task
        Dim client As New Client With {.Socket = (Await context.AcceptWebSocketAsync(Nothing)).WebSocket}
        Try
            Dim text As String = Await ReceiveText(client.Socket)
            If text Is Nothing Then Return
            Dim id As String = String.Empty
            Try
                Dim auth As JsonElement = JsonDocument.Parse(text).RootElement
                client.Org = Field(auth, "org")
                client.Channel = Field(auth, "channel")
                id = Field(auth, "id")
            Catch ex As JsonException
            End Try
            If String.IsNullOrEmpty(client.Org) OrElse String.IsNullOrEmpty(id) Then
                Await Send(client, "AUTH_FAILED")
                Return
            End If
            Await Send(client, "AUTH_SUCCESS")
            SignedIn(client) = True
            Dim list As ConcurrentDictionary(Of String, DateTime) = ChannelLists.GetOrAdd(client.Org, Function(o) New ConcurrentDictionary(Of String, DateTime)())
            If String.IsNullOrEmpty(client.Channel) Then
                Await Send(client, JsonSerializer.Serialize(list.Select(Function(c) New With {Key .name = c.Key, Key .timestamp = c.Value})))
            End If

            text = Await ReceiveText(client.Socket)
            Do While text IsNot Nothing
                list(client.Channel) = DateTime.UtcNow
                For Each other As Client In SignedIn.Keys
                    If other IsNot client AndAlso String.Equals(other.Org, client.Org, StringComparison.OrdinalIgnoreCase) AndAlso other.Channel = client.Channel Then
                        Await Send(other, text)
                    End If
                Next
                text = Await ReceiveText(client.Socket)
            Loop
        Catch ex As Exception
            Console.WriteLine("Client dropped: " & ex.Message)
        Finally
            SignedIn.TryRemove(client, Nothing)
            If client.Socket.State = WebSocketState.Open OrElse client.Socket.State = WebSocketState.CloseReceived Then
                client.Socket.CloseOutputAsync(WebSocketCloseStatus.NormalClosure, String.Empty, CancellationToken.None).Wait()
            End If
            client.Socket.Dispose()
        End Try
    End Function

    Private Function Field(element As JsonElement, name As String) As String
        Dim value As JsonElement
        If element.ValueKind = JsonValueKind.Object AndAlso element.TryGetProperty(name, value) AndAlso value.ValueKind = JsonValueKind.String Then
            Return value.GetString()
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' One whole text message, or Nothing once the client closes.
    ''' </summary>
    Private Async Function ReceiveText(socket As WebSocket) As Task(Of String)
        Dim buffer(8191) As Byte
        Dim message As New IO.MemoryStream()
        Do
            Dim result As WebSocketReceiveResult = Await socket.ReceiveAsync(New ArraySegment(Of Byte)(buffer), CancellationToken.None)
            If result.MessageType = WebSocketMessageType.Close Then Return Nothing
            message.Write(buffer, 0, result.Count)
            If result.EndOfMessage Then Return Encoding.UTF8.GetString(message.ToArray())
        Loop
    End Function

    Private Async Function Send(client As Client, text As String) As Task
        Await client.SendLock.WaitAsync()
        Try
            Await client.Socket.SendAsync(New ArraySegment(Of Byte)(Encoding.UTF8.GetBytes(text)), WebSocketMessageType.Text, True, CancellationToken.None)
        Catch ex As Exception
            Console.WriteLine("Send failed: " & ex.Message)
        Finally
            client.SendLock.Release()
        End Try
    End Function

End Module
