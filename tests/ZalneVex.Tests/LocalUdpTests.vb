Imports System.Collections.Concurrent
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Each test gets a new connector on UDP port 11111 from SetUp, and TearDown closes it so the next
''' SetUp can bind the port again.
''' </summary>
Public Class LocalUdpTests

    Private connector As clsZalneVexConnector
    Private received As BlockingCollection(Of Tuple(Of clsPublishCollection, Integer))

    <SetUp>
    Public Sub Listen()
        received = New BlockingCollection(Of Tuple(Of clsPublishCollection, Integer))
        connector = New clsZalneVexConnector With {.RTD1_UseUDP = True}
        ' The collection and the channel number are recorded; datagrams are expected on channel 1.
        AddHandler connector.NewDataAvailable, Sub(col, channel) received.Add(Tuple.Create(col, channel))
        connector.StartConnection()
    End Sub

    <TearDown>
    Public Sub Close()
        connector.CloseConnection()
    End Sub

    Private Shared Sub Send(text As String)
        Using sender As New UdpClient()
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(text)
            sender.Send(bytes, bytes.Length, "127.0.0.1", 11111)
        End Using
    End Sub

    <Test>
    Public Sub DatagramReachesNewDataAvailableWithItsValuesOnChannelOne()
        Send("{""DllDesc"":""Scoreboard"",""Nodes"":[{""VBLDesc"":""Home"",""VBLValue"":""3""},{""VBLDesc"":""Away"",""VBLValue"":""1""}]}")

        Dim got As Tuple(Of clsPublishCollection, Integer) = Nothing
        ' TryTake waits up to 5 s for the connector to raise the collection.
        Assert.That(received.TryTake(got, 5000), "no data raised")
        Assert.That(got.Item2, [Is].EqualTo(1))
        Assert.That(got.Item1.DllDesc, [Is].EqualTo("Scoreboard"))
        Assert.That(got.Item1.Nodes.Select(Function(n) n.VBLDesc & "=" & n.VBLValue), [Is].EqualTo({"Home=3", "Away=1"}))
    End Sub

    <Test>
    Public Sub RepeatedTextRaisesOnceAndMalformedTextRaisesNothingNorBlocksTheNext()
        Dim first As String = "{""Nodes"":[{""VBLDesc"":""Home"",""VBLValue"":""3""}]}"
        ' The order is: a collection, the same text again, truncated JSON, then a changed value.
        ' The test expects raises for 3 and then 4 only.
        Send(first)
        Send(first)
        Send("{""Nodes"":[{""VBLDesc"":")
        Send("{""Nodes"":[{""VBLDesc"":""Home"",""VBLValue"":""4""}]}")

        Dim got As Tuple(Of clsPublishCollection, Integer) = Nothing
        Assert.That(received.TryTake(got, 5000))
        Assert.That(got.Item1.Nodes(0).VBLValue, [Is].EqualTo("3"))
        Assert.That(received.TryTake(got, 5000))
        Assert.That(got.Item1.Nodes(0).VBLValue, [Is].EqualTo("4"))
        ' Nothing more within 0.5 s means neither the repeat nor the malformed text was raised.
        Assert.That(received.TryTake(got, 500), [Is].False)
    End Sub

    <Test>
    Public Sub AStartOnAPortThatAnotherProgramHoldsIsReported()
        ' Closes SetUp's listener so Bound can take the port; TearDown then closes the connector
        ' again.
        connector.CloseConnection()
        Dim messages As New List(Of String)
        AddHandler connector.ErrorsAndMessages, Sub(message) messages.Add(message)

        Using taken As Socket = Bound(11111)
            connector.StartConnection()
        End Using
        ' Only the count of messages is checked, not their text; the failure message lists them
        ' all.
        Assert.That(messages.Count, [Is].EqualTo(2), String.Join("|", messages))
    End Sub

End Class
