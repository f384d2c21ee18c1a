Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Each test drives one output panel directly through PassData and checks what it writes or sends,
''' mostly to receivers on this machine.
''' </summary>
Public Class PanelTests

    ''' <summary>
    ''' This is the shared default settings instance, so ports, paths and addresses set by one test
    ''' stay set for the tests that follow.
    ''' </summary>
    Private Shared ReadOnly Settings As ZalneVex.My.MySettings = ZalneVex.My.MySettings.Default

    ''' <summary>
    ''' A UDP port on 127.0.0.1 for a panel to send to.
    ''' </summary>
    Private Shared Function Receiver() As UdpClient
        ' Port 0 lets the system choose a free port. The receive timeout makes Receive throw after
        ' 5 s instead of hanging the test.
        Dim client As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
        client.Client.ReceiveTimeout = 5000
        Return client
    End Function

    Private Shared Function Port(client As UdpClient) As String
        Return CType(client.Client.LocalEndPoint, IPEndPoint).Port.ToString()
    End Function

    Private Shared Function ReceiveText(client As UdpClient) As String
        Dim remote As IPEndPoint = Nothing
        Return Encoding.UTF8.GetString(client.Receive(remote))
    End Function

    <Test>
    Public Sub ObsWritesEachChangedValueToItsFileAfterTheBaseline()
        ' The GUID makes the description, and so the file name, unique under Documents\ZalneVex.
        Dim desc As String = "ZalneVexTest" & Guid.NewGuid().ToString("N")
        Dim file As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ZalneVex", desc & ".txt")
        Try
            Using panel As New ucOBS()
                ' The first call only sets the baseline, so no file may exist yet.
                panel.PassData(Collection("Scoreboard", desc, "3", "Away", "1"))
                Assert.That(IO.File.Exists(file), [Is].False, "the baseline wrote a file")

                ' Only this node changed, and " 4 " is written trimmed as "4", so the status
                ' counts one file.
                panel.PassData(Collection("Scoreboard", desc, " 4 ", "Away", "1"))
                Assert.That(IO.File.ReadAllText(file), [Is].EqualTo("4"))
                Assert.That(panel.lblOBS_Status.Text, Does.StartWith("Updated 1 Files at "))

                ' Another source only becomes the new baseline.
                panel.PassData(Collection("Other", desc, "5", "Away", "1"))
                Assert.That(IO.File.ReadAllText(file), [Is].EqualTo("4"))

                ' So does another node count; the next change is written again.
                panel.PassData(Collection("Other", desc, "5", "Away", "1", "Period", "1"))
                ' With three nodes already the baseline, only the change from 5 to 6 is written.
                panel.PassData(Collection("Other", desc, "6", "Away", "1", "Period", "1"))
                Assert.That(IO.File.ReadAllText(file), [Is].EqualTo("6"))

                ' A write that fails, here on a folder in the file's place, is made by the next call.
                IO.File.Delete(file)
                ' A folder at the file's path makes the write fail. The next call with the same
                ' values must still write 7, so a failed write must not count as done.
                IO.Directory.CreateDirectory(file)
                panel.PassData(Collection("Other", desc, "7", "Away", "1", "Period", "1"))
                IO.Directory.Delete(file)
                panel.PassData(Collection("Other", desc, "7", "Away", "1", "Period", "1"))
                Assert.That(IO.File.ReadAllText(file), [Is].EqualTo("7"))
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Test>
    Public Sub DataLinqSendsTrimmedPaddedValuesToTheSavedAddress()
        Using listener As UdpClient = Receiver()
            ' The port is saved before the panel is created; the panel then sends to it.
            Settings.DataLinqPort = Port(listener)
            Using panel As New ucDataLinq()
                ' Messages are pumped for 3.5 s before the first PassData.
                Pump.Until(Function() False, 3.5)
                panel.PassData(Collection("Scoreboard", "Home", " 3 ", "Away", "12"))

                Dim line As String = ReceiveText(listener)
                ' Each value is trimmed and padded to 10 characters, and the line ends in CR. "3"
                ' becomes "3" plus nine spaces, and "12" becomes "12" plus eight spaces.
                Assert.That(line, [Is].EqualTo("3         12        " & vbCr))
                Assert.That(panel.lblOutput.Text, [Is].EqualTo(line))
            End Using
        End Using
    End Sub

    <Test>
    Public Sub BrightSignSendsEveryNodeFirstThenEachChangedNode()
        Using listener As UdpClient = Receiver()
            Settings.BrightSignPort = Port(listener)
            Using panel As New ucBrightSign()
                Pump.Until(Function() False, 3.5)
                panel.PassData(Collection("Scoreboard", "Home", "3", "Away", "1"))
                ' Each node goes out as desc~value!!; the first call sends them all in one
                ' datagram.
                Assert.That(ReceiveText(listener), [Is].EqualTo("Home~3!!Away~1!!"))

                ' Away changed only by a trailing space, so only Home~4 is sent.
                panel.PassData(Collection("Scoreboard", "Home", "4", "Away", "1 "))
                Assert.That(ReceiveText(listener), [Is].EqualTo("Home~4!!"))

                panel.PassData(Collection("Scoreboard", "Home", "4", "Away", "1", "Period", "2"))
                ' Here a new node count does not only reset the baseline: the added Period is sent
                ' as a change.
                Assert.That(ReceiveText(listener), [Is].EqualTo("Period~2!!"))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' "port" is not a number, so the saved port is expected to fall back to the panel's default:
    ''' 7795 for DataLinq and 5000 for BrightSign.
    ''' </summary>
    Private Shared Sub Save(address As TextBox, port As TextBox, save As Button, output As Label)
        address.Text = "127.0.0.2"
        port.Text = "port"
        save.PerformClick()
        Assert.That(output.Text, [Is].EqualTo("Settings Saved. Please Restart ZalneVex App"))
    End Sub

    <Test>
    Public Sub SaveStoresAddressAndPortWithTheDefaultForAPortThatIsNoNumber()
        Using host As New Form(), dataLinq As New ucDataLinq(), brightSign As New ucBrightSign()
            host.Controls.Add(dataLinq)
            host.Controls.Add(brightSign)
            host.Show()
            ' The panels sit on a shown form because Button.PerformClick does nothing unless the
            ' button can be selected, that is, visible and enabled.
            Save(dataLinq.txtDLIP, dataLinq.txtUDPPort, dataLinq.btnStart, dataLinq.lblOutput)
            Save(brightSign.txtIPAddress, brightSign.txtUDPPort, brightSign.btnStart, brightSign.lblOutput)
        End Using
        Assert.That({Settings.DataLinqIP, Settings.DataLinqPort, Settings.BrightSignIP, Settings.BrightSignPort}, [Is].EqualTo({"127.0.0.2", "7795", "127.0.0.2", "5000"}))
        ' Sets the addresses back to loopback for the panels of later tests.
        Settings.DataLinqIP = "127.0.0.1"
        Settings.BrightSignIP = "127.0.0.1"
    End Sub

    <Test>
    Public Sub VMixSendsSetTextForEachChangedValue()
        ' In the URL the space becomes %20 and the ampersand %26, so "4 & 5" is not split into two
        ' query parameters.
        Const Url As String = "http://127.0.0.1:8088/API/?Function=SetText&Input=-1&SelectedName=Home.Text&Value=4%20%26%205"
        Using listener As New HttpListener()
            listener.Prefixes.Add("http://127.0.0.1:8088/")
            listener.Start()
            ' The request is awaited before the panel sends anything, so the first request is
            ' caught.
            Dim request As Task(Of HttpListenerContext) = listener.GetContextAsync()

            Using panel As New ucVMix()
                panel.PassData(Collection("Scoreboard", "Home", "3", "Away", "1"))
                ' Another node count only becomes the baseline.
                panel.PassData(Collection("Scoreboard", "Home", "3", "Away", "1", "Period", "1"))
                panel.PassData(Collection("Scoreboard", "Home", "4 & 5", "Away", "1", "Period", "1"))

                Assert.That(Pump.Until(Function() request.IsCompleted))
                ' RawUrl holds only the path and query, so the scheme and host are removed from
                ' the expected URL.
                Assert.That(request.Result.Request.RawUrl, [Is].EqualTo(Url.Replace("http://127.0.0.1:8088", "")))
                request.Result.Response.Close()
                ' Only Home changed, so exactly one URL is listed.
                Assert.That(panel.lstOutput.Items.Cast(Of String)(), [Is].EqualTo({Url}))

                ' A request that cannot be made is listed after its URL.
                listener.Stop()
                ' Away changes to 2 while nothing listens. The test waits for an item that is not
                ' a URL.
                panel.PassData(Collection("Scoreboard", "Home", "4 & 5", "Away", "2", "Period", "1"))
                Assert.That(Pump.Until(Function() panel.lstOutput.Items.Cast(Of String)().Any(Function(item) Not item.StartsWith("http://"))))
            End Using
        End Using
    End Sub

    <Test>
    Public Sub NewtekWritesAllValuesToTheSavedFolderOnceOneChanges()
        ' A fresh temporary folder is used, deleted with its contents at the end.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Settings.NewtekTCPath = folder
        Dim file As String = IO.Path.Combine(folder, "IrisExport.txt")
        Try
            Using panel As New ucNewtekDataLink()
                panel.InitializeControl()
                panel.PassData(Collection("Scoreboard", "Home", "3", "Away", "1"))
                ' The same values twice write nothing; once any value changes, every node is
                ' written as desc=value followed by CRLF.
                panel.PassData(Collection("Scoreboard", "Home", "3", "Away", "1"))
                Assert.That(IO.File.Exists(file), [Is].False, "written with nothing changed")

                panel.PassData(Collection("Scoreboard", "Home", "4", "Away", "1"))
                Assert.That(IO.File.ReadAllText(file), [Is].EqualTo("Home=4" & vbCrLf & "Away=1" & vbCrLf))

                ' Another node count only becomes the baseline; a write that fails, here on a folder
                ' in the file's place, is made by the next call.
                panel.PassData(Collection("Scoreboard", "Home", "4", "Away", "1", "Period", "1"))
                IO.File.Delete(file)
                IO.Directory.CreateDirectory(file)
                ' Period changes from 1 to 2 while the folder blocks the write, so the status must
                ' not report an update.
                panel.PassData(Collection("Scoreboard", "Home", "4", "Away", "1", "Period", "2"))
                Assert.That(panel.lblStatus.Text, Does.Not.StartWith("Updated"))
                IO.Directory.Delete(file)
                ' Values identical to the failed call are written now, so the failed write was not
                ' remembered as done.
                panel.PassData(Collection("Scoreboard", "Home", "4", "Away", "1", "Period", "2"))
                Assert.That(IO.File.ReadAllText(file), [Is].EqualTo("Home=4" & vbCrLf & "Away=1" & vbCrLf & "Period=2" & vbCrLf))

                ' Cancelling the folder dialog keeps the folder, in use and saved.
                Dim canceller As New Timer With {.Interval = 500, .Enabled = True}
                AddHandler canceller.Tick, Sub()
                                               canceller.Stop()
                                               Application.OpenForms.Cast(Of Form)().Last().Close()
                                           End Sub
                panel.btnSelectFolder.PerformClick()
                Assert.That(Settings.NewtekTCPath, [Is].EqualTo(folder))
                panel.PassData(Collection("Scoreboard", "Home", "5", "Away", "1", "Period", "2"))
                Assert.That(IO.File.ReadAllText(file), Does.StartWith("Home=5"))
            End Using
        Finally
            ' Deletes the folder together with the file written into it.
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

End Class
