' A user control that turns each published set of node values into one fixed-width text line and
' sends it over UDP. The constructor loads the saved IP and port into the text boxes and fields,
' then starts a one-shot timer. Three seconds later the timer tick reads the text boxes and opens
' the sender. PassData drops data until that sender exists. The Start button only saves the
' settings, so new values take effect after a restart.
Option Explicit On
Option Strict On
Option Infer Off

Public Class ucDataLinq
    Implements ICustomControl
    Private UDPSend1 As clsUDPTransmit
    ''' <summary>
    ''' Fallback port, used whenever the stored or typed port cannot be converted.
    ''' </summary>
    Private dstPort As Integer = 7795
    Private dstIP As String = String.Empty

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        SetUp()
        ' The sender is opened only from this timer's tick, so no output is sent for about three
        ' seconds after construction.
        tmrPause.Interval = 3000
        tmrPause.Enabled = True
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub InitializeControl() Implements ICustomControl.InitializeControl

    End Sub
    Private Sub SetUp()
        If My.Settings IsNot Nothing Then
            If Not String.IsNullOrEmpty(My.Settings.DataLinqIP) Then
                txtDLIP.Text = My.Settings.DataLinqIP
                dstIP = My.Settings.DataLinqIP
            End If
            If Not String.IsNullOrEmpty(My.Settings.DataLinqPort) Then
                txtUDPPort.Text = My.Settings.DataLinqPort
                If IsNumeric(My.Settings.DataLinqPort) Then
                    Try
                        ' IsNumeric accepts text such as "99999999999", which makes CInt overflow;
                        ' the Catch falls back to 7795.
                        dstPort = CInt(My.Settings.DataLinqPort)
                    Catch ex As Exception
                        dstPort = 7795
                    End Try
                End If
            End If
        End If
        ' Logged even when dstIP is empty, although the sender will not open in that case.
        frmConnection.ListMessage("Open Local UDP Client ToDataLinq using PORT " & dstPort.ToString & " to IP " & dstIP)
    End Sub
    Public Sub PassData(ByVal Publish As clsPublishCollection) Implements ICustomControl.PassData
        ' Data is silently dropped when the collection is empty or the sender has not been opened.
        If Publish IsNot Nothing AndAlso Publish.Nodes IsNot Nothing AndAlso Publish.Nodes.Count > 0 AndAlso UDPSend1 IsNot Nothing Then
            BuildDataLinqCompatibleMessage(Publish)
        End If
    End Sub
    Private Sub BuildDataLinqCompatibleMessage(ByVal PublishCol As clsPublishCollection)
        Dim sData As String = String.Empty
        For Each Node As clsPublishNode In PublishCol.Nodes
            If Node IsNot Nothing Then
                ' For example, " 12.5 " becomes "12.5" followed by six spaces; values longer than
                ' 10 characters are not cut, so the later columns shift.
                sData &= Node.VBLValue.Trim.PadRight(10)
            End If
        Next

        ' The carriage return ends each record.
        sData &= vbCr

        If Not String.IsNullOrEmpty(sData) Then
            SetOutputLabel(sData)
            If UDPSend1 IsNot Nothing Then
                UDPSend1.SendAsync(sData)
            End If
        End If

    End Sub
    Private Sub SetOutputLabel(ByVal sText As String)
        ' Off the UI thread, the method re-enters itself through Invoke, which waits until the
        ' label is updated.
        If Me.lblOutput.InvokeRequired Then
            Dim d As New SetOutputLabel_Delegate(AddressOf SetOutputLabel)
            Me.lblOutput.Invoke(d, New Object() {sText})
        Else
            Me.lblOutput.Text = sText
        End If
    End Sub
    Private Delegate Sub SetOutputLabel_Delegate(ByVal sText As String)

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Me.SaveSettings()
        Me.SetOutputLabel("Settings Saved. Please Restart ZalneVex App")
    End Sub
    Private Sub StartUDPSender()
        'Open Local Port/Connection
        Try
            dstPort = CInt(Me.txtUDPPort.Text)
        Catch ex As Exception
            dstPort = 7795 'default for dataLinq
        End Try
        Try
            dstIP = Me.txtDLIP.Text
        Catch ex As Exception
            dstIP = String.Empty
        End Try
        ' With no IP, UDPSend1 stays Nothing, so PassData never sends.
        If Not String.IsNullOrEmpty(dstIP) Then
            frmConnection.ListMessage("Open Local UDP Client ToDataLinq using PORT " & dstPort.ToString & " to IP " & dstIP)
            UDPSend1 = New clsUDPTransmit
            UDPSend1.Port = dstPort
            UDPSend1.BroadcastAddress = dstIP
            UDPSend1.OpenBroadcast()
        End If
    End Sub
    Private Sub SaveSettings()
        Try
            dstPort = CInt(Me.txtUDPPort.Text)
        Catch ex As Exception
            dstPort = 7795 'default for dataLinq
        End Try
        Try
            dstIP = Me.txtDLIP.Text
        Catch ex As Exception
            dstIP = String.Empty
        End Try

        My.Settings.DataLinqIP = dstIP
        My.Settings.DataLinqPort = dstPort.ToString

        My.Settings.Save()

    End Sub
    Private WithEvents tmrPause As New System.Windows.Forms.Timer
    Private Sub tmrPause_Tick(sender As Object, e As EventArgs) Handles tmrPause.Tick

        ' Disabling the timer first makes the tick run once, so only one sender is created.
        tmrPause.Enabled = False
        StartUDPSender()
    End Sub
End Class
