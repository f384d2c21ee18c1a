Imports System.Net.Sockets
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' One published value and its description; both start as empty strings rather than Nothing.
''' </summary>
Public Class clsPublishNode
    Private _Desc As String = String.Empty
    Private _Value As String = String.Empty
    Public Property VBLDesc() As String
        Get
            Return _Desc
        End Get
        Set(value As String)
            _Desc = value
        End Set
    End Property

    Public Property VBLValue() As String
        Get
            Return _Value
        End Get
        Set(value As String)
            _Value = value
        End Set
    End Property

End Class

Public Class clsPublishCollection

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Created with each collection, but public and replaceable, so readers still check it for
    ''' Nothing.
    ''' </summary>
    Public Nodes As New List(Of clsPublishNode)

    ''' <summary>
    ''' Both identifiers start as empty strings rather than Nothing.
    ''' </summary>
    Private _DLLDesc As String = String.Empty
    Private _DLLID As String = String.Empty
    Public Property DllDesc() As String
        Get
            Return _DLLDesc
        End Get
        Set(value As String)
            _DLLDesc = value
        End Set
    End Property

    Public Property DllID() As String
        Get
            Return _DLLID
        End Get
        Set(value As String)
            _DLLID = value
        End Set
    End Property
End Class

''' <summary>
''' Sign-in message sent to the relay as the first text of a connection.
''' </summary>
Public Class clsAuth
    Public org As String = String.Empty
    Public channel As String = String.Empty
    Public id As String = String.Empty

    ''' <summary>
    ''' The same organisation name always gives the same ID.
    ''' </summary>
    Public Shared Function GenerateOrgID(org As String) As Guid
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Return New Guid(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(If(org, String.Empty))))
        End Using
    End Function
End Class

''' <summary>
''' One entry of the channel list that the relay sends for an organisation.
''' </summary>
Public Class clsChannel
    Public name As String = String.Empty
End Class
