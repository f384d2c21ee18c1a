' Shows the latest published value from two feeds, a UDP listener and a WebSocket client, on a
' single label. On load it builds the authentication JSON, opens the WebSocket, then starts UDP
' listening. Each connect event sends that stored JSON. Messages from either source go through the
' same path: JSON_DeserializeObject fills a clsPublishCollection, DisplayResults takes the first
' node's VBLValue, and UpdateLabel moves the write onto the UI thread. Closing the form stops the
' listener and begins closing the socket.
Imports Newtonsoft.Json

Public Class frmTEST

    Private WithEvents myUDPListener_1 As clsUdpListener

    Private wsClient_1 As RobustWebSocketClient

    ''' <summary>
    ''' Read once from application settings when the form is built; ConfigureWebSocket1 parses it
    ''' with New Uri outside its Try, so a malformed value throws there.
    ''' </summary>
    Dim sWebSocketURI As String = My.Settings.WebSocketURI
    ''' <summary>
    ''' Built in Load and resent by OnConnected_1 on every Connected event; stays empty when
    ''' serialization fails.
    ''' </summary>
    Private sAuthJSON_1 As String = String.Empty

    Private clsAuth_1 As New clsAuth

    Private Sub frmTEST_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        clsAuth_1.org = "SAMPLEORG"
        clsAuth_1.channel = "macDEV-WIN10.LaunchPadRTD1"
        clsAuth_1.id = clsAuth.GenerateOrgID(clsAuth_1.org).ToString
        ' Must run before ConfigureWebSocket1, because OnConnected_1 sends this string as soon as
        ' the socket reports it is connected.
        sAuthJSON_1 = BuildAuthString(clsAuth_1)
        Console.Write("Auth 1 : " & sAuthJSON_1)

        ConfigureWebSocket1()

        myUDPListener_1 = New clsUdpListener()
        myUDPListener_1.StartListening()

    End Sub


    Private Sub frmTEST_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If (Me.myUDPListener_1 IsNot Nothing) Then
            Me.myUDPListener_1.StopListening()
        End If

        If (Me.wsClient_1 IsNot Nothing) Then
            ' CloseAsync is started but not awaited, so closing carries on without waiting for the
            ' socket to finish.
            Call Me.wsClient_1.CloseAsync()
        End If

    End Sub

    Private Sub myUDPListener_DataReceived(sender As Object, message As String, remoteEndPoint As System.Net.IPEndPoint) Handles myUDPListener_1.DataReceived

        If (Not String.IsNullOrEmpty(message.Trim)) Then
            Dim cPublishCollection As New clsPublishCollection
            Try

                ' The fresh instance only supplies the target type; a successful call replaces it
                ' through the ByRef parameter.
                If (JSON_DeserializeObject(message, cPublishCollection)) Then
                    If (cPublishCollection IsNot Nothing) Then
                        DisplayResults(cPublishCollection)
                    End If
                End If

            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub DisplayResults(Collection As clsPublishCollection)

        ' Nothing, a missing Nodes list or an empty list all leave the label unchanged; only
        ' Nodes(0) is shown and any later nodes are ignored.
        If Collection IsNot Nothing Then
            If Collection.Nodes IsNot Nothing Then
                If Collection.Nodes.Count > 0 Then
                    UpdateLabel(Collection.Nodes(0).VBLValue)
                End If
            End If
        End If

    End Sub

    Private Delegate Sub UpdateLabel_Delegate(sText As String)
    Private Sub UpdateLabel(sText As String)
        ' When called off the UI thread, Invoke re-enters this method on the UI thread, where
        ' InvokeRequired is False and the Else branch sets the text.
        If Me.lblMessage.InvokeRequired Then
            Dim d As New UpdateLabel_Delegate(AddressOf UpdateLabel)
            Me.lblMessage.Invoke(d, New Object() {sText})
        Else
            Me.lblMessage.Text = sText
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string, not Nothing, for a Nothing input, a failed serialization or an
    ''' exception, so callers can concatenate the result directly.
    ''' </summary>
    Private Function BuildAuthString(obj As clsAuth) As String

        Dim sReturnJSON As String = String.Empty
        If obj Is Nothing Then
            Return sReturnJSON
        Else
            Try

                If (JSON_SerializeObject(obj, sReturnJSON) = False) Then
                    sReturnJSON = String.Empty
                End If

            Catch ex As Exception
                sReturnJSON = String.Empty
            End Try
            Return sReturnJSON
        End If

    End Function

    Private Sub OnDisconnected_1(sender As Object, e As EventArgs)
        Console.WriteLine("WebSocket #1 disconnected")
    End Sub

    Private Sub OnMessageReceived_1(sender As Object, message As String)

        Console.WriteLine("WebSocket Received #1: " & message)

        If (Not String.IsNullOrEmpty(message.Trim)) Then
            Dim cPublishCollection As New clsPublishCollection
            Try

                If (JSON_DeserializeObject(message, cPublishCollection)) Then
                    If (cPublishCollection IsNot Nothing) Then
                        DisplayResults(cPublishCollection)
                    End If
                End If

            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub OnErrorOccurred_1(sender As Object, ex As Exception)
        Console.WriteLine("Error #1: " & ex.Message)
    End Sub

    Public Function JSON_SerializeObject(obj As Object, ByRef sReturnJSON As String) As Boolean

        sReturnJSON = ""

        Dim Success As Boolean = False
        Try

            sReturnJSON = JsonConvert.SerializeObject(obj, Formatting.None)

            ' Success only reports that some text came back; it does not check the content.
            If Not String.IsNullOrEmpty(sReturnJSON) Then
                Success = True
            Else
                Success = False
            End If
        Catch ex As Exception
            sReturnJSON = ""
        End Try

        Return Success

    End Function

    Public Function JSON_DeserializeObject(sJSON As String, ByRef obj As Object) As Boolean

        If String.IsNullOrEmpty(sJSON) Then
            Return False
        End If

        Dim Success As Boolean = False

        Try

            Dim jsSettings As New JsonSerializerSettings()
            jsSettings.FloatFormatHandling = FloatFormatHandling.String
            jsSettings.Formatting = Formatting.None
            ' JSON nulls are skipped, so those members keep whatever values the target's
            ' constructor gave them.
            jsSettings.NullValueHandling = NullValueHandling.Ignore

            ' The runtime type of the incoming obj picks the target type, so obj must be an
            ' instance. Passing Nothing throws inside the Try and returns False. JSON text "null"
            ' yields Nothing, which also returns False.
            obj = JsonConvert.DeserializeObject(sJSON, obj.GetType(), jsSettings)

            If obj IsNot Nothing Then
                Success = True
            Else
                Success = False
            End If

        Catch ex As Exception
            Success = False
        End Try

        Return Success

    End Function

    Public Async Sub ConfigureWebSocket1()

        ' Guards against a second client, which would duplicate the event handlers and send
        ' authentication twice.
        If wsClient_1 IsNot Nothing Then
            Console.WriteLine("wsClient1 Exists. Exit ")
        Else

            Console.WriteLine("Configure WebSocket #1")

            wsClient_1 = New RobustWebSocketClient(New Uri(sWebSocketURI), Nothing, 50000)
            wsClient_1.FriendlyName = "WebSocket 1"

            ' Handlers are attached before ConnectAsync, so a Connected event raised during
            ' connection still reaches OnConnected_1.
            AddHandler wsClient_1.Connected, AddressOf OnConnected_1
            AddHandler wsClient_1.Disconnected, AddressOf OnDisconnected_1
            AddHandler wsClient_1.MessageReceived, AddressOf OnMessageReceived_1
            AddHandler wsClient_1.ErrorOccurred, AddressOf OnErrorOccurred_1

            Try
                Await wsClient_1.ConnectAsync()
            Catch ex As Exception
                If ex IsNot Nothing Then
                    If ex.Message IsNot Nothing Then
                        Console.WriteLine("Error #1 " & ex.Message)
                    End If
                End If
            End Try

        End If


    End Sub

    Public Async Sub OnConnected_1(sender As Object, e As EventArgs)

        ' Sends the stored authentication JSON after a 100 ms pause, through the shared wsClient_1
        ' rather than the sender.
        If sender IsNot Nothing Then
            Console.WriteLine("WebSocket #1 connected")
            System.Threading.Thread.Sleep(100)
            Console.WriteLine("Send Auth #1 MSG " & sAuthJSON_1)
            Try
                Await wsClient_1.SendMessageAsync(sAuthJSON_1)
            Catch ex As Exception
                If ex IsNot Nothing Then
                    If ex.Message IsNot Nothing Then
                        Console.WriteLine("Error #1 " & ex.Message)
                    End If
                End If
            End Try
        End If

    End Sub


End Class
