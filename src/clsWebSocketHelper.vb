Imports System.Net.Security
Imports System.Net.WebSockets
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
''' <summary>
''' Wraps a RobustWebSocketClient. Initialise builds the auth JSON and starts the connection,
''' OnConnected sends that JSON, and OnMessageReceived routes each incoming text to one of the
''' public events based on content and AuthSuccess.
''' </summary>
Public Class clsWebSocketHelper

    Private wsClient As RobustWebSocketClient
    Public sWebSocketURI As String = My.Settings.WebSocketURI
    Public Organisation As String = String.Empty
    Public Channel As String = String.Empty
    ''' <summary>
    ''' Set only by Initialise and sent unchanged by OnConnected, so it stays empty if Initialise
    ''' was skipped or serialisation failed.
    ''' </summary>
    Private sAuthJSON As String = String.Empty

    Dim clsAuth As New clsAuth
    ''' <summary>
    ''' Gates publish data in OnMessageReceived. It is cleared on configure, connect and close, and
    ''' set True only by an auth reply containing "success".
    ''' </summary>
    Dim AuthSuccess As Boolean = False
    Public Event WebSocket_Connected(ByVal Message As String)
    Public Event WebSocket_Disconnected(ByVal Message As String)
    Public Event WebSocket_NewDataAvailable(ByVal PublishCol As clsPublishCollection)
    Public Event WebSocket_NewChannelListAvailable(ByVal ChannelCol As List(Of clsChannel))
    ''' <summary>
    ''' Last publish payload that deserialised successfully, used to drop exact repeats without
    ''' raising WebSocket_NewDataAvailable again.
    ''' </summary>
    Private sLastJSONRecvd As String = String.Empty
    Public Sub Initialise()
        ' With an empty Organisation nothing is built or connected, so callers set Organisation
        ' and Channel before calling this.
        If Not String.IsNullOrEmpty(Organisation) Then

            clsAuth.org = Organisation
            clsAuth.channel = Channel
            clsAuth.id = clsAuth.GenerateOrgID(clsAuth.org).ToString

            sAuthJSON = BuildAuthString(clsAuth)

            Console.Write("Auth : " & clsAuth.org)

            ' ConfigureWebSocket is an Async Sub, so this returns before the socket is open; the
            ' auth message goes out later from OnConnected.
            ConfigureWebSocket()
        End If
    End Sub
    Private Function BuildAuthString(obj As clsAuth) As String
        Dim sReturn As String = String.Empty

        ' Null input and any serialisation failure both yield an empty string, never an exception.
        If obj Is Nothing Then
            Return ""
        End If

        Try
            If JSON_SerializeObject(obj, sReturn) = False Then
                sReturn = String.Empty
            End If
        Catch ex As Exception
            sReturn = String.Empty
        End Try
        Return sReturn
    End Function

    ' WebSocket Events
    Private Sub OnDisconnected(ByVal sender As Object, ByVal e As EventArgs)
        Dim sEvent As String = "WebSocket disconnected "
        Console.WriteLine(sEvent)
        RaiseEvent WebSocket_Disconnected(sEvent)
    End Sub

    Private Sub OnMessageReceived(ByVal sender As Object, ByVal message As String)
        Console.WriteLine("WebSocket Received : " & message)

        If String.IsNullOrEmpty(message.Trim) Then
            Exit Sub
        End If

        ' Matching is a case-insensitive substring test: "AUTH_SUCCESS" sets AuthSuccess and
        ' "auth_failed" clears it. Either way the message stops here and never reaches the data
        ' checks.
        If message.Trim.ToLower.Contains("auth_") Then
            If message.Trim.ToLower.Contains("success") Then
                AuthSuccess = True
                RaiseEvent WebSocket_Connected("WebSocket Connected, Auth Success")
            Else
                AuthSuccess = False
            End If
            Exit Sub
        End If

        ' Any text containing "timestamp" is parsed as a channel list before the auth check, so
        ' channel lists are handled even when unauthenticated. Parse failures are dropped
        ' silently.
        If message.ToLower.Contains("timestamp") Then
            Dim localChannelCol As New List(Of clsChannel)
            Try
                If JSON_DeserializeObject(message, localChannelCol) AndAlso localChannelCol IsNot Nothing Then
                    RaiseEvent WebSocket_NewChannelListAvailable(localChannelCol)
                End If
            Catch ex As Exception
            End Try
            Exit Sub
        End If

        If AuthSuccess = False Then
            Console.WriteLine("WebSocket NOT Authenticated.")
            Exit Sub
        End If

        ' Compares raw text. sLastJSONRecvd changes only after a successful parse, so a message
        ' that failed to parse is tried again if it arrives again.
        If message <> sLastJSONRecvd Then
            Dim clsDataCollection As New clsPublishCollection
            Try
                If JSON_DeserializeObject(message, clsDataCollection) AndAlso clsDataCollection IsNot Nothing Then
                    sLastJSONRecvd = message
                    RaiseEvent WebSocket_NewDataAvailable(clsDataCollection)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Event WebSocket_ErrorOccured(ByVal Message As String)
    Private Sub OnErrorOccurred(ByVal sender As Object, ByVal ex As Exception)
        Dim sEvent As String = "OnError from WebSocket: "
        If ex IsNot Nothing Then
            If ex.Message IsNot Nothing Then
                sEvent &= ex.Message
            End If
        End If
        Console.WriteLine(sEvent)
        RaiseEvent WebSocket_ErrorOccured(sEvent)
    End Sub

    ''' <summary>
    ''' Returns True only when Json.NET produced a non-empty string; on an exception the output is
    ''' "" and the result is False.
    ''' </summary>
    Public Function JSON_SerializeObject(obj As Object, ByRef sReturnJSON As String) As Boolean
        sReturnJSON = ""
        Dim bReturn As Boolean = False

        Try
            sReturnJSON = JsonConvert.SerializeObject(obj, Formatting.None)

            If Not String.IsNullOrEmpty(sReturnJSON) Then
                bReturn = True
            Else
                bReturn = False
            End If
        Catch ex As Exception
            sReturnJSON = ""
        End Try
        Return bReturn
    End Function


    ''' <summary>
    ''' The runtime type of obj selects the target type, so callers pass a fresh instance such as
    ''' New clsPublishCollection, which is replaced rather than filled. A Nothing obj throws inside
    ''' the Try and gives False.
    ''' </summary>
    Public Function JSON_DeserializeObject(sJSON As String, ByRef obj As Object) As Boolean
        If String.IsNullOrEmpty(sJSON) Then
            Return False
        End If
        Dim bReturn As Boolean = False
        Try
            Dim settings As New JsonSerializerSettings
            settings.FloatFormatHandling = FloatFormatHandling.String
            settings.Formatting = Formatting.None
            ' Null JSON values are skipped, so those members keep whatever the deserialiser's new
            ' instance holds by default.
            settings.NullValueHandling = NullValueHandling.Ignore

            obj = JsonConvert.DeserializeObject(sJSON, obj.GetType, settings)

            If obj IsNot Nothing Then
                bReturn = True
            Else
                bReturn = False
            End If

        Catch ex As Exception
            bReturn = False
        End Try
        Return bReturn
    End Function

    Public Async Sub ConfigureWebSocket()
        ' Allows only one client at a time; CloseWebSocket sets wsClient to Nothing to permit a
        ' new one.
        If wsClient IsNot Nothing Then
            Console.WriteLine("wsClient1 Exists. Exit ")
            Exit Sub
        End If

        Console.WriteLine("Configure WebSocket #1")
        wsClient = New RobustWebSocketClient(New Uri(sWebSocketURI), Nothing, 50000)
        wsClient.FriendlyName = "WebSocket 1"

        ' Handlers are attached before ConnectAsync so events raised while connecting reach this
        ' class.
        AddHandler wsClient.Connected, AddressOf OnConnected
        AddHandler wsClient.Disconnected, AddressOf OnDisconnected
        AddHandler wsClient.MessageReceived, AddressOf OnMessageReceived
        AddHandler wsClient.ErrorOccurred, AddressOf OnErrorOccurred
        AuthSuccess = False

        Try
            ' As an Async Sub, connect failures surface only in this log line; callers cannot
            ' await or catch them.
            Await wsClient.ConnectAsync()
        Catch ex As Exception
            If ex IsNot Nothing AndAlso ex.Message IsNot Nothing Then
                Console.WriteLine("Error #1 " & ex.Message)
            End If
        End Try
    End Sub
    Public Async Sub CloseWebSocket()
        Try
            If wsClient IsNot Nothing Then
                Await wsClient.CloseAsync()
            End If
        Catch ex As Exception
        End Try
        ' Runs even if CloseAsync threw, because the Try above swallows all errors.
        AuthSuccess = False
        ' Cleared so that the next ConfigureWebSocket opens a new socket.
        wsClient = Nothing

    End Sub
    Public Async Sub OnConnected(ByVal sender As Object, ByVal e As EventArgs)
        If sender IsNot Nothing Then
            ' Each new connection starts unauthenticated, so publish data is ignored until the
            ' server confirms this auth message.
            AuthSuccess = False
            Console.WriteLine("WebSocket Connected, Send Auth")
            ' Blocks the raising thread for 100 ms before the auth message is sent.
            Thread.Sleep(100)
            Console.WriteLine("Send Auth #1 MSG")
            Try
                Await wsClient.SendMessageAsync(sAuthJSON)
            Catch ex As Exception
                If ex IsNot Nothing AndAlso ex.Message IsNot Nothing Then
                    Console.WriteLine("Error " & ex.Message)
                End If
            End Try
        End If
    End Sub

End Class
