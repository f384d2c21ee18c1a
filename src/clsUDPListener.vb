' Wraps a UdpClient bound to Port in a chain of asynchronous receives. StartListening binds and
' arms the first BeginReceive. Each ReceiveCallback decodes one datagram as UTF-8, raises
' DataReceived and arms the next receive. StopListening ends the chain by clearing the shared
' listening flag and udpClient. DataReceived is raised on the thread that completes the receive,
' not on the thread that started listening.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class clsUdpListener
    Private udpClient As UdpClient
    Private listening As Boolean = False
    Public Event DataReceived(sender As Object, message As String, remoteEndPoint As IPEndPoint)

    Public Port As Integer = 11111

    Public Sub StartListening()
        Try
            ' Binding happens here, so set Port first. If the port is taken, listening stays False
            ' and the error goes to the console and on to the caller.
            udpClient = New UdpClient(Port)
            listening = True
            Console.WriteLine($"Listening for UDP data on port {Port}...")
            StartReceiving()
        Catch ex As Exception
            Console.WriteLine($"Error starting listener: {ex.Message}")
            Throw
        End Try
    End Sub

    Public Sub StopListening()
        Try
            ' Cleared before Close, so the pending callback that then fails on the closed socket
            ' sees a deliberate stop and logs nothing.
            listening = False
            If udpClient IsNot Nothing Then
                udpClient.Close()
                udpClient = Nothing
            End If
            Console.WriteLine("Stopped listening for UDP data.")
        Catch ex As Exception
            Console.WriteLine($"Error stopping listener: {ex.Message}")
        End Try
    End Sub

    Private Sub StartReceiving()
        If listening Then
            ' No state object is passed. The callback reads the socket from the udpClient field
            ' instead.
            udpClient.BeginReceive(AddressOf ReceiveCallback, Nothing)
        End If
    End Sub

    Private Sub ReceiveCallback(ByVal asyncResult As IAsyncResult)
        Try
            If udpClient IsNot Nothing Then
                Dim remoteEndPoint As IPEndPoint = Nothing
                ' remoteEndPoint is filled ByRef with the sender's address and port.
                Dim receivedBytes As Byte() = udpClient.EndReceive(asyncResult, remoteEndPoint)
                Dim receivedMessage As String = Encoding.UTF8.GetString(receivedBytes)
                ' The event is raised before the next receive is armed, so a slow DataReceived
                ' handler delays reception of the following datagram.
                Console.WriteLine($"Received from {remoteEndPoint.Address}:{remoteEndPoint.Port} - {receivedMessage}")

                ' Raise the DataReceived event
                RaiseEvent DataReceived(Me, receivedMessage, remoteEndPoint)

                ' Continue listening for more data
                StartReceiving()
            End If
        Catch ex As ObjectDisposedException
            ' A pending receive on a closed socket surfaces here. The message is printed only when
            ' listening is still True, meaning the socket closed without StopListening.
            If listening Then
                Console.WriteLine("Listener was stopped unexpectedly.")
            End If
        Catch ex As Exception
            ' Any other error ends the receive chain, because StartReceiving is not called again.
            Console.WriteLine($"Error receiving UDP data: {ex.Message}")
        End Try
    End Sub

End Class
