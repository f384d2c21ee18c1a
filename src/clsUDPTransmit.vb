' Sends UTF-8 text datagrams to BroadcastAddress:Port through an unbound UdpClient with broadcast
' enabled. OpenBroadcast must run before Send or SendAsync; both only log and skip when no client
' exists. CloseBroadcast releases the client. SendAsync also skips a message equal to the last one
' it sent, tracked in sLastMessage, which Send neither checks nor updates.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class clsUDPTransmit

    Public Port As Integer = 9876
    ''' <summary>
    ''' The limited broadcast address, which reaches only the local network segment.
    ''' </summary>
    Public BroadcastAddress As String = "255.255.255.255"

    Private udpClient As UdpClient
    ''' <summary>
    ''' Set only after an awaited send completes, so a send that failed can be retried with the same
    ''' text.
    ''' </summary>
    Private sLastMessage As String = String.Empty

    Public Sub OpenBroadcast()
        Try
            udpClient = New UdpClient()
            udpClient.EnableBroadcast = True
            Console.WriteLine("Broadcast connection opened.")
        Catch ex As Exception
            Console.WriteLine($"Error opening broadcast: {ex.Message}")
        End Try
    End Sub

    Public Sub CloseBroadcast()
        Try
            If udpClient IsNot Nothing Then
                udpClient.Close()
                udpClient = Nothing
            End If
            Console.WriteLine("Broadcast connection closed.")
        Catch ex As Exception
            Console.WriteLine($"Error closing broadcast: {ex.Message}")
        End Try
    End Sub

    Public Sub Send(ByVal message As String)
        Try
            If udpClient IsNot Nothing Then
                Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(message)
                ' BroadcastAddress is parsed on every send. An unparsable value throws here and is
                ' logged by the Catch.
                Dim endPoint As New IPEndPoint(IPAddress.Parse(BroadcastAddress), Port)
                udpClient.Send(sendBytes, sendBytes.Length, endPoint)
                Console.WriteLine($"Sent: {message}")
            Else
                Console.WriteLine("Broadcast connection is not open.")
            End If
        Catch ex As Exception
            Console.WriteLine($"Error sending broadcast: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' As an Async Sub it cannot be awaited by callers. sLastMessage changes only after the send
    ''' finishes.
    ''' </summary>
    Public Async Sub SendAsync(ByVal message As String)
        If message = sLastMessage Then Return
        Try
            If udpClient IsNot Nothing Then
                Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(message)
                Dim endPoint As New IPEndPoint(IPAddress.Parse(BroadcastAddress), Port)
                Await udpClient.SendAsync(sendBytes, sendBytes.Length, endPoint)
                Console.WriteLine($"Sent: {message}")
                sLastMessage = message
            End If
        Catch ex As Exception
            Console.WriteLine($"Error sending broadcast asynchronously: {ex.Message}")
        End Try
    End Sub

End Class
