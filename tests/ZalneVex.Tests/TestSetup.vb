Imports System.Net.Sockets

''' <summary>
''' Points every address setting at this machine before any test runs, and starts the relay
''' stand-in (stubs/Relay, built by the README's test command) for the run.
''' </summary>
<SetUpFixture>
Public Class TestSetup

    Private relay As Process

    <OneTimeSetUp>
    Public Sub StartRelay()
        ZalneVex.My.MySettings.Default("WebSocketURI") = "ws://127.0.0.1:8765"
        ZalneVex.My.MySettings.Default.DataLinqIP = "127.0.0.1"
        ZalneVex.My.MySettings.Default.BrightSignIP = "127.0.0.1"

        Dim relayDll As String = IO.Path.GetFullPath(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../../stubs/Relay/bin/Debug/net10.0/Relay.dll"))
        relay = Process.Start(New ProcessStartInfo("dotnet", """" & relayDll & """") With {.UseShellExecute = False})
        Assert.That(Pump.Until(AddressOf RelayAnswers, 30), "relay stand-in did not start")
    End Sub

    Private Shared Function RelayAnswers() As Boolean
        Try
            Using probe As New TcpClient("127.0.0.1", 8765)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    <OneTimeTearDown>
    Public Sub StopRelay()
        If relay IsNot Nothing AndAlso Not relay.HasExited Then relay.Kill()
    End Sub

End Class

Friend Module Pump

    ''' <summary>
    ''' Runs the Windows Forms message loop of this thread until condition holds or time runs out.
    ''' </summary>
    Function Until(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim stopAt As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > stopAt Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' A UDP socket bound to port as a program that shares no port binds it, unlike Mono's, which
    ''' allow another socket on the same port.
    ''' </summary>
    Function Bound(port As Integer) As Socket
        Dim socket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
        socket.Bind(New Net.IPEndPoint(Net.IPAddress.Any, port))
        Return socket
    End Function

    Function Collection(source As String, ParamArray descAndValue() As String) As clsPublishCollection
        Dim result As New clsPublishCollection With {.DllDesc = source}
        For i As Integer = 0 To descAndValue.Length - 1 Step 2
            result.Nodes.Add(New clsPublishNode With {.VBLDesc = descAndValue(i), .VBLValue = descAndValue(i + 1)})
        Next
        Return result
    End Function

End Module
