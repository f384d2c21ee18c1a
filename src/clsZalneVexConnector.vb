' Starts one data source per StartConnection call: a UDP listener on local port 11111, or a
' websocket relay joined with an organisation and channel. Data from either source is passed on
' through one NewDataAvailable event. Websocket status changes and errors become text on
' ErrorsAndMessages. The RTD1_ fields must be set before StartConnection, since they are read only
' there.
Imports System.Net.Sockets
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class clsZalneVexConnector
    Dim WithEvents UDP1 As New clsUDPHelper
    Dim WithEvents WS1 As New clsWebSocketHelper
    Public RTD1_UseUDP As Boolean
    Public RTD1_WS_ORG As String = String.Empty
    Public RTD1_WS_CHANNEL As String = String.Empty

    Public Event NewDataAvailable(PublishCol As clsPublishCollection, RTDChannel As Integer)
    Public Event ErrorsAndMessages(Message As String)

    Sub StartConnection()
        If RTD1_UseUDP = True Then
            StartUDP_1()
        Else
            ConfigureWebSocket_1()
        End If
    End Sub

    ''' <summary>
    ''' Stops both transports whichever one was started, and ignores any exception, so closing
    ''' cannot throw even if nothing is open.
    ''' </summary>
    Sub CloseConnection()
        StopUDP_1()
        CloseWebSocket_1()
    End Sub

    Private Sub StartUDP_1()
        ' Raised before the start attempt, so this message appears even when the port cannot be
        ' opened; the failure follows it as a message of its own.
        RaiseEvent ErrorsAndMessages("Connection 1 : Use Local UDP Port 11111")
        Try
            UDP1.UDPPort = 11111
            UDP1.StartUDP()
        Catch ex As Exception
            RaiseEvent ErrorsAndMessages("Connection 1 : " & ex.Message)
        End Try
    End Sub

    Private Sub StopUDP_1()
        Try
            UDP1.StopUDP()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ConfigureWebSocket_1()
        ' If either value is empty, the websocket is not started and no message is raised, so the
        ' caller gets no sign that nothing connected.
        If String.IsNullOrEmpty(RTD1_WS_ORG) = False AndAlso String.IsNullOrEmpty(RTD1_WS_CHANNEL) = False Then
            WS1.Organisation = RTD1_WS_ORG
            WS1.Channel = RTD1_WS_CHANNEL
            WS1.Initialise()
        End If
    End Sub

    Private Sub CloseWebSocket_1()
        Try
            WS1.CloseWebSocket()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UDP1_NewDataAvailable(PublishCol As clsPublishCollection) Handles UDP1.NewDataAvailable
        If PublishCol Is Nothing = False Then
            RaiseEvent ErrorsAndMessages("UDP Data Arrival")
            ' A collection with no nodes is dropped without raising NewDataAvailable. This check
            ' also keeps the Item(0) read on the next line safe.
            If PublishCol.Nodes IsNot Nothing AndAlso PublishCol.Nodes.Count > 0 Then
                RaiseEvent ErrorsAndMessages(PublishCol.Nodes.Item(0).VBLValue)
                RaiseEvent NewDataAvailable(PublishCol, 1)
            End If
        End If
    End Sub

    Private Sub WS1_WebSocket_NewDataAvailable(PublishCol As clsPublishCollection) Handles WS1.WebSocket_NewDataAvailable
        If PublishCol Is Nothing = False Then
            RaiseEvent ErrorsAndMessages("Cloud Data Arrival")
            If PublishCol.Nodes IsNot Nothing AndAlso PublishCol.Nodes.Count > 0 Then
                RaiseEvent ErrorsAndMessages(PublishCol.Nodes.Item(0).VBLValue)
                ' Both sources report channel 1, so this argument cannot tell cloud data from UDP
                ' data. Only the earlier "Cloud" or "UDP" message shows the difference.
                RaiseEvent NewDataAvailable(PublishCol, 1)
            End If
        End If
    End Sub

    Private Sub WS1_WebSocket_ErrorOccured(ByVal Message As String) Handles WS1.WebSocket_ErrorOccured
        RaiseEvent ErrorsAndMessages("Cloud Error: " & Message)
    End Sub

    Private Sub WS1_WebSocket_Disconnected(ByVal Message As String) Handles WS1.WebSocket_Disconnected
        RaiseEvent ErrorsAndMessages("Cloud Disconnected: " & Message)
    End Sub

    Private Sub WS1_WebSocket_Connected(ByVal Message As String) Handles WS1.WebSocket_Connected
        RaiseEvent ErrorsAndMessages("Cloud Connected: " & Message)
    End Sub


End Class
