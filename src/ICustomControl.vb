''' <summary>
''' Contract letting a host initialize a control and push published batches to it.
''' </summary>
Public Interface ICustomControl

    Sub InitializeControl()
    Sub PassData(Publish As clsPublishCollection)

End Interface
