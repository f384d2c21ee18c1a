''' <summary>
''' A modal dialog for choosing a UDP connection or a WebSocket cloud connection identified by
''' organisation and channel name. The caller passes an initial organisation into the constructor
''' and reads the public Connection1 fields after the dialog closes with OK. The get-channels button
''' opens a WebSocket with the upper-cased organisation and an empty channel. When the helper raises
''' its channel-list event, the names are sorted into the combo box and the socket is closed.
''' </summary>
Public Class diaChooseConnection

    ' Public variables containing connection information
    Public Connection1_UDPSelected As Boolean = True
    ''' <summary>
    ''' Organisation and channel keep their empty defaults unless the OK click gets past validation.
    ''' </summary>
    Public Connection1_Organisation As String = String.Empty
    Public Connection1_ChannelName As String = String.Empty

    Public Sub New(ByVal ORG As String)

        ' This call is required by the designer.
        InitializeComponent()

        txtOrg1.Text = ORG

    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.Connection1_UDPSelected = Me.rbtnUDP.Checked

        ' For WebSocket, a blank organisation or channel makes the click return with the dialog
        ' still open, although the UDP flag above has already been stored.
        If Not Me.Connection1_UDPSelected Then

            If (String.IsNullOrEmpty(txtOrg1.Text.Trim) Or String.IsNullOrEmpty(cbxChannels.Text.Trim)) Then
                Exit Sub
            End If

        End If

        ' The untrimmed text is stored, and it is stored in UDP mode as well.
        Me.Connection1_Organisation = txtOrg1.Text
        Me.Connection1_ChannelName = cbxChannels.Text

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub diaChooseConnection_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub rbtnWebSocket_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnWebSocket.CheckedChanged
        ' The cloud settings group is editable only while WebSocket is chosen.
        gbxCloudInfo.Enabled = rbtnWebSocket.Checked
    End Sub

#Region "WebSocket to get Channels"

    Private WithEvents WS1 As New clsWebSocketHelper

    Private Sub btnGetChannels_Click(sender As Object, e As EventArgs) Handles btnGetChannels.Click
        ' A blank organisation is flagged in yellow, and no connection is attempted.
        If (String.IsNullOrEmpty(txtOrg1.Text.Trim)) Then
            txtOrg1.BackColor = Color.Yellow
            Exit Sub
        Else
            txtOrg1.BackColor = Color.White
        End If
        WS1.Organisation = txtOrg1.Text.ToUpper
        WS1.Channel = String.Empty
        WS1.Initialise()
    End Sub

    Private Sub WS1_WebSocket_Connected(Message As String) Handles WS1.WebSocket_Connected
    End Sub

    Private Sub WS1_WebSocket_Disconnected(Message As String) Handles WS1.WebSocket_Disconnected
    End Sub

    Private Sub WS1_WebSocket_ErrorOccured(Message As String) Handles WS1.WebSocket_ErrorOccured
    End Sub

    Private Sub WS1_WebSocket_NewDataAvailable(PublishCol As clsPublishCollection) Handles WS1.WebSocket_NewDataAvailable
    End Sub

    Private Sub WS1_WebSocket_NewChannelListAvailable(ChannelCol As List(Of clsChannel)) Handles WS1.WebSocket_NewChannelListAvailable

        If (ChannelCol IsNot Nothing) Then
            If (ChannelCol.Count > 0) Then
                ' An empty or missing list leaves the previous entries in place.
                cbxChannels.Items.Clear()
                ChannelCol = SortChannelByName(ChannelCol)
                If (ChannelCol IsNot Nothing) Then
                    For Each Channel As clsChannel In ChannelCol
                        If (Channel IsNot Nothing) Then
                            cbxChannels.Items.Add(Channel.name)
                        End If
                    Next
                    WS1.CloseWebSocket()
                End If

            End If
        End If

    End Sub
    Public Function SortChannelByName(channels As List(Of clsChannel)) As List(Of clsChannel)
        ' Returns a new list ordered by name with the default string comparer.
        Return channels.OrderBy(Function(p) p.name).ToList()
    End Function

#End Region

End Class
