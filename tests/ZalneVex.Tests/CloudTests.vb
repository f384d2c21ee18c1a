Imports System.Collections.Concurrent
Imports Newtonsoft.Json

Public Class CloudTests

    ''' <summary>
    ''' A collection with one node, Clock = 12:34. Tests replace "12:34" to tell apart collections
    ''' sent from different channels.
    ''' </summary>
    Private Const Scoreboard As String = "{""DllDesc"":""Scoreboard"",""Nodes"":[{""VBLDesc"":""Clock"",""VBLValue"":""12:34""}]}"

    ''' <summary>
    ''' A publisher: any client that signs in with org and channel and then sends collections.
    ''' </summary>
    Private Shared Function SignIn(org As String, channel As String) As RobustWebSocketClient
        ' The sign-in runs under Task.Run, so its awaits do not need the test thread, which blocks
        ' on Result. A failed assertion inside reaches the test as an AggregateException.
        Return Task.Run(Async Function()
                            Dim client As New RobustWebSocketClient(New Uri("ws://127.0.0.1:8765"), Nothing, 5000)
                            Dim signedIn As New Threading.ManualResetEventSlim()
                            ' AUTH_SUCCESS is the relay's reply once org and id are non-empty
                            ' strings.
                            AddHandler client.MessageReceived, Sub(sender, message) If message.Contains("AUTH_SUCCESS") Then signedIn.Set()
                            Await client.ConnectAsync()
                            Dim auth As New clsAuth With {.org = org, .channel = channel, .id = clsAuth.GenerateOrgID(org).ToString()}
                            Await client.SendMessageAsync(JsonConvert.SerializeObject(auth))
                            Assert.That(signedIn.Wait(5000), "publisher not signed in")
                            Return client
                        End Function).Result
    End Function

    Private Shared Sub Publish(client As RobustWebSocketClient, text As String)
        ' This waits only until the send completes, not until the relay has forwarded the text.
        Task.Run(Function() client.SendMessageAsync(text)).Wait()
    End Sub

    <Test>
    Public Sub GetChannelsFillsTheChannelBoxFromTheRelaySortedByName()
        ' The relay records a channel for its organisation only when a signed-in client sends
        ' text, so SignIn alone would list nothing.
        Publish(SignIn("ChannelOrg", "Zulu"), Scoreboard)
        Publish(SignIn("ChannelOrg", "Alpha"), Scoreboard)
        Publish(SignIn("SecondOrg", "Bravo"), Scoreboard)

        ' The relay compares organisations ignoring case, so "channelorg" gets Zulu and Alpha but
        ' not SecondOrg's Bravo. Alpha comes first although Zulu was published first.
        Using dialog As New diaChooseConnection("channelorg")
            dialog.Show()
            dialog.rbtnWebSocket.Checked = True
            dialog.btnGetChannels.PerformClick()

            ' The list arrives on another thread, so the test pumps messages until the box has
            ' items.
            Assert.That(Pump.Until(Function() dialog.cbxChannels.Items.Count > 0))
            Assert.That(dialog.cbxChannels.Items.Cast(Of String)(), [Is].EqualTo({"Alpha", "Zulu"}))

            ' The socket closes once the list is in, and a later request opens a new one.
            dialog.txtOrg1.Text = "SecondOrg"
            ' Each click gets 0.2 s to show Bravo and is repeated for up to 10 s, so the test does
            ' not depend on when the dialog accepts a second request.
            Assert.That(Pump.Until(Function()
                                       dialog.btnGetChannels.PerformClick()
                                       Return Pump.Until(Function() dialog.cbxChannels.Items.Contains("Bravo"), 0.2)
                                   End Function))
        End Using
    End Sub

    <Test>
    Public Sub GetChannelsWithABlankOrganisationMarksItAndAsksNothing()
        ' Were it asked, the relay would list this channel of the organisation " ".
        Publish(SignIn(" ", "Blank"), Scoreboard)

        Using dialog As New diaChooseConnection(" ")
            dialog.Show()
            dialog.rbtnWebSocket.Checked = True
            dialog.btnGetChannels.PerformClick()

            Assert.That(dialog.txtOrg1.BackColor, [Is].EqualTo(Drawing.Color.Yellow))
            ' The condition is never true, so this pumps messages for a full second, giving any
            ' reply time to arrive.
            Pump.Until(Function() False, 1)
            Assert.That(dialog.cbxChannels.Items.Count, [Is].EqualTo(0))
        End Using
    End Sub

    <Test>
    Public Sub CloudConnectionRaisesCollectionsOfItsOwnChannelOnly()
        Dim messages As New ConcurrentQueue(Of String)
        ' These collections are thread-safe because the connector's events may be raised off the
        ' test thread.
        Dim received As New BlockingCollection(Of clsPublishCollection)
        Dim connector As New clsZalneVexConnector With {.RTD1_UseUDP = False, .RTD1_WS_ORG = "CloudOrg", .RTD1_WS_CHANNEL = "Studio A"}
        AddHandler connector.ErrorsAndMessages, Sub(message) messages.Enqueue(message)
        AddHandler connector.NewDataAvailable, Sub(col, channel) received.Add(col)

        connector.StartConnection()
        Assert.That(Pump.Until(Function() messages.Any(Function(m) m.StartsWith("Cloud Connected"))))

        ' Both publishers match CloudOrg ignoring case. The relay forwards only within a channel,
        ' so the Studio B text must never arrive.
        Publish(SignIn("CLOUDORG", "Studio B"), Scoreboard.Replace("12:34", "other channel"))
        Publish(SignIn("cloudorg", "Studio A"), Scoreboard)

        Dim got As clsPublishCollection = Nothing
        ' TryTake without a timeout returns at once, so Pump.Until polls it.
        Assert.That(Pump.Until(Function() received.TryTake(got)))
        Assert.That(got.Nodes(0).VBLValue, [Is].EqualTo("12:34"))
        ' A second collection within 0.5 s would be the Studio B one.
        Assert.That(Pump.Until(Function() received.TryTake(got), 0.5), [Is].False)

        connector.CloseConnection()
        Assert.That(Pump.Until(Function() messages.Any(Function(m) m.StartsWith("Cloud Disconnected"))), String.Join("|", messages))
    End Sub

    <Test>
    Public Sub TestFormShowsTheFirstValuePublishedToItsChannelOrSentToTheLocalPort()
        Using form As New frmTEST()
            form.Show()
            Dim publisher As RobustWebSocketClient = SignIn("SAMPLEORG", "macDEV-WIN10.LaunchPadRTD1")

            ' The form signs in on its own after Load, so publish until it has heard one.
            Assert.That(Pump.Until(Function()
                                       ' The relay forwards only to clients signed in when a text
                                       ' arrives, so the value is published again until the form
                                       ' shows it.
                                       Publish(publisher, Scoreboard)
                                       Return Pump.Until(Function() form.lblMessage.Text = "12:34", 0.2)
                                   End Function))

            ' A collection datagram to the local UDP port is shown the same way.
            Using sender As New Net.Sockets.UdpClient()
                Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(Scoreboard.Replace("12:34", "by UDP"))
                sender.Send(bytes, bytes.Length, "127.0.0.1", 11111)
            End Using
            Assert.That(Pump.Until(Function() form.lblMessage.Text = "by UDP"))

            ' Closing stops the listener, so the port can be bound again.
            form.Close()
            ' Bound turns off address reuse, so binding throws if the form still holds port 11111;
            ' the socket is released at once.
            Using again As Net.Sockets.Socket = Bound(11111)
            End Using
        End Using
    End Sub

End Class
