' Starts a UDP listener on a configurable port and turns each received text datagram into a
' clsPublishCollection through JSON, raising NewDataAvailable once per new message that parses. A
' datagram identical to the last one that parsed is dropped, so a repeated broadcast of the same
' payload raises no second event. The two JSON helpers wrap Newtonsoft.Json and report success as
' a Boolean instead of throwing. UDPPort must be set before StartUDP, because the listener binds
' to it there.
Imports System.Net

Public Class clsUDPHelper

    ''' <summary>
    ''' Read only by StartUDP, so changing it while a listener is running has no effect until the
    ''' next start.
    ''' </summary>
    Public UDPPort As Integer = 11111

    Private WithEvents myUDPListener As clsUdpListener

#Region "Events"

    Public Event NewDataAvailable(PublishCol As clsPublishCollection)

#End Region

    Sub StartUDP()
        myUDPListener = New clsUdpListener()
        myUDPListener.Port = UDPPort
        myUDPListener.StartListening()
    End Sub

    Sub StopUDP()
        If myUDPListener IsNot Nothing Then myUDPListener.StopListening()
    End Sub


    Private Sub myUDPListener_DataReceived(sender As Object, message As String, remoteEndPoint As IPEndPoint) Handles myUDPListener.DataReceived
        ' Blank or whitespace-only datagrams, and exact repeats of the last parsed message, are
        ' skipped before any parsing.
        If Not String.IsNullOrEmpty(message.Trim) AndAlso message <> sLastJSONRecvd Then
            Dim oCurrentData As New clsPublishCollection
            Try

                ' oCurrentData is passed ByRef as Object. Its runtime type tells the deserializer
                ' what to build, and it is then replaced by the parsed instance.
                If JSON_DeserializeObject(message, oCurrentData) AndAlso oCurrentData IsNot Nothing Then
                    ' Recorded only after a successful parse, so a malformed message never becomes
                    ' the baseline for the duplicate check.
                    sLastJSONRecvd = message
                    RaiseEvent NewDataAvailable(oCurrentData)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Written by receive callbacks. It holds the last message that deserialized into a non-null
    ''' object.
    ''' </summary>
    Dim sLastJSONRecvd As String = String.Empty


    Public Function JSON_SerializeObject(obj As Object, ByRef sReturnJSON As String) As Boolean
        sReturnJSON = ""
        Dim bRetVal As Boolean = False
        Try
            ' Compact output with no indentation. Any serializer exception leaves an empty string
            ' and a False result.
            sReturnJSON = Newtonsoft.Json.JsonConvert.SerializeObject(obj, Newtonsoft.Json.Formatting.None) 'Formatting.None
            If Not String.IsNullOrEmpty(sReturnJSON) Then
                bRetVal = True
            Else
                bRetVal = False
            End If
        Catch ex As Exception
            sReturnJSON = ""
        End Try

        Return bRetVal
    End Function


    ''' <summary>
    ''' The type to build comes from obj.GetType, so obj must already hold an instance of the target
    ''' type. A Nothing obj makes GetType throw, and the Catch turns that into False.
    ''' </summary>
    Public Function JSON_DeserializeObject(sJSON As String, ByRef obj As Object) As Boolean
        If String.IsNullOrEmpty(sJSON) Then Return False

        Dim bRetVal As Boolean = False

        Try

            Dim oJSONsetting As New Newtonsoft.Json.JsonSerializerSettings
            oJSONsetting.FloatFormatHandling = Newtonsoft.Json.FloatFormatHandling.String
            oJSONsetting.Formatting = Newtonsoft.Json.Formatting.None
            ' JSON nulls are skipped rather than assigned, so the matching members keep whatever
            ' the new instance defaulted to.
            oJSONsetting.NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore


            obj = Newtonsoft.Json.JsonConvert.DeserializeObject(sJSON, obj.GetType, oJSONsetting)
            If obj IsNot Nothing Then
                bRetVal = True
            Else
                bRetVal = False
            End If

        Catch ex As Exception
            bRetVal = False
        End Try

        Return bRetVal

    End Function

End Class
