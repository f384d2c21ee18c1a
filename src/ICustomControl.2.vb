''' <summary>
''' Contract for dashboard panels. PassData delivers each published value collection.
''' </summary>
Public Interface ICustomControl
    Sub InitializeControl()
    Sub PassData(ByVal Publish As clsPublishCollection)
End Interface
