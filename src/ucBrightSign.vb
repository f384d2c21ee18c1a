''' <summary>
''' Keeps a destination IP and UDP port and sends published node values over UDP as one text
''' message. The constructor loads the saved address and port, then starts a 3-second timer. Its
''' first tick turns itself off and builds the sender from the text boxes, but only if an IP has
''' been entered. Until then PassData drops every collection, because it needs the sender to exist.
''' Each message holds one "VBLDesc~value!!" entry per changed node. The button only saves settings
''' and never reopens the sender.
''' </summary>
Public Class ucBrightSign : Implements ICustomControl

    Private UDPSend1 As clsUDPTransmit
    ''' <summary>
    ''' Used whenever the port text fails to convert.
    ''' </summary>
    Private dstPort As Integer = 5000
    Private dstIP As String = String.Empty
    Private WithEvents tmrPause As New Timer
    ''' <summary>
    ''' Starts with no nodes, so the first collection that gets sent goes out in full.
    ''' </summary>
    Private clsLastPublished As New clsPublishCollection

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        SetUp()

        tmrPause.Interval = 3000
        tmrPause.Enabled = True

    End Sub


    Public Sub InitializeControl() Implements ICustomControl.InitializeControl

    End Sub

    Private Sub SetUp()

        If My.Settings Is Nothing = False Then
            If String.IsNullOrEmpty(My.Settings.BrightSignIP) = False Then
                txtIPAddress.Text = My.Settings.BrightSignIP
                dstIP = My.Settings.BrightSignIP
            End If
            If String.IsNullOrEmpty(My.Settings.BrightSignPort) = False Then
                txtUDPPort.Text = My.Settings.BrightSignPort
                ' IsNumeric accepts text CInt may still reject. For example, "1e10" passes but
                ' overflows Integer, so the Catch falls back to 5000. "5000.7" rounds to 5001.
                If IsNumeric(My.Settings.BrightSignPort) Then
                    Try
                        dstPort = CInt(My.Settings.BrightSignPort)
                    Catch ex As Exception
                        dstPort = 5000
                    End Try
                End If
            End If
        End If
        frmConnection.ListMessage("Open Local UDP Client To BrightSign using PORT " & dstPort.ToString & " to IP " & dstIP)
    End Sub

    Public Sub PassData(Publish As clsPublishCollection) Implements ICustomControl.PassData
        If IsNothing(Publish) = False Then
            If IsNothing(Publish.Nodes) = False Then
                If Publish.Nodes.Count > 0 Then
                    ' Collections that arrive before the timer has built the sender are discarded,
                    ' not queued.
                    If IsNothing(UDPSend1) = False Then
                        BuildBrightSignCompatibleMessage(Publish)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub BuildBrightSignCompatibleMessage(PublishCol As clsPublishCollection)
        If IsNothing(PublishCol) = False AndAlso IsNothing(PublishCol.Nodes) = False AndAlso PublishCol.Nodes.Count > 0 Then
            ' The full set is resent when no earlier collection with nodes has been sent.
            Dim boolRepublish As Boolean = False
            If IsNothing(clsLastPublished) Then
                boolRepublish = True
            ElseIf IsNothing(clsLastPublished.Nodes) Then
                boolRepublish = True
            ElseIf clsLastPublished.Nodes.Count <= 0 Then
                boolRepublish = True
            End If
            Dim sMsg As String = String.Empty
            Dim n As Integer
            For n = 0 To PublishCol.Nodes.Count - 1
                If boolRepublish = False Then
                    ' Nodes are compared by position, so node n of this collection is matched
                    ' against node n of the last one sent; a node past its end is sent. Values are
                    ' trimmed first, so a change in whitespace alone sends nothing.
                    If n >= clsLastPublished.Nodes.Count OrElse clsLastPublished.Nodes(n).VBLValue.Trim <> PublishCol.Nodes(n).VBLValue.Trim Then
                        ' A node with VBLDesc "Temp" and value " 21 " adds "Temp~21!!".
                        sMsg = sMsg & PublishCol.Nodes(n).VBLDesc & "~" & PublishCol.Nodes(n).VBLValue.Trim & "!!"
                    End If
                Else
                    sMsg = sMsg & PublishCol.Nodes(n).VBLDesc & "~" & PublishCol.Nodes(n).VBLValue.Trim & "!!"
                End If
            Next
            If String.IsNullOrEmpty(sMsg) = False Then
                SetOutputLabel(sMsg)
                If IsNothing(UDPSend1) = False Then
                    UDPSend1.SendAsync(sMsg)
                    ' Only updated when something was sent, so later calls compare against the
                    ' last sent collection, not the last one received.
                    clsLastPublished = PublishCol
                End If
            End If
        End If
    End Sub
    Private Delegate Sub SetOutputLabel_Delegate(sText As String)
    Private Sub SetOutputLabel(ByVal sText As String)
        ' PassData may run off the UI thread, so the label update is marshalled with Invoke and
        ' waits until it is done.
        If (lblOutput.InvokeRequired) Then
            Dim d As New SetOutputLabel_Delegate(AddressOf SetOutputLabel)
            lblOutput.Invoke(d, New Object() {sText})
        Else
            lblOutput.Text = sText
        End If

    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        SaveSettings()
        ' The new address is not applied to the current sender.
        SetOutputLabel("Settings Saved. Please Restart ZalneVex App")
    End Sub

    Private Sub StartUDPSender()
        Try
            ' Non-numeric text such as "abc" makes CInt throw, which falls back to 5000.
            dstPort = CInt(txtUDPPort.Text)
        Catch ex As Exception
            dstPort = 5000
        End Try
        Try
            dstIP = txtIPAddress.Text
        Catch ex As Exception
            dstIP = String.Empty
        End Try
        ' With an empty IP, UDPSend1 stays Nothing, and PassData sends nothing for the life of
        ' this control.
        If String.IsNullOrEmpty(dstIP) = False Then
            frmConnection.ListMessage("Open Local UDP Client To BrightSign using PORT " & dstPort.ToString & " to IP " & dstIP)
            UDPSend1 = New clsUDPTransmit
            UDPSend1.Port = dstPort
            UDPSend1.BroadcastAddress = dstIP
            UDPSend1.OpenBroadcast()
        End If
    End Sub

    Private Sub SaveSettings()
        Try
            dstPort = CInt(txtUDPPort.Text)
        Catch ex As Exception
            dstPort = 5000
        End Try
        Try
            dstIP = txtIPAddress.Text
        Catch ex As Exception
            dstIP = String.Empty
        End Try
        My.Settings.BrightSignIP = dstIP
        My.Settings.BrightSignPort = dstPort.ToString
        My.Settings.Save()
    End Sub

    Private Sub tmrPause_Tick(sender As Object, e As EventArgs) Handles tmrPause.Tick
        ' Disabled before anything else, so StartUDPSender runs once and only one sender is
        ' created.
        tmrPause.Enabled = False
        StartUDPSender()
    End Sub
End Class
