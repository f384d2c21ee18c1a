' Pushes changed values from each published batch to a local HTTP API as SetText GET requests.
' PassData hands a batch to WriteHTTP, which compares it with the lastPublish baseline. A
' different DllDesc or node count only resets the baseline. An equal count triggers
' SendMultipleRequests when any value differs, which sends one request per changed node, lists
' each URL or error, and then makes the batch the new baseline. Output controls are updated
' through Invoke when called off the UI thread.
Imports System.Net.Http

Public Class ucVMix
    Implements ICustomControl

    ''' <summary>
    ''' Baseline batch that incoming values are compared against, node by node, by position.
    ''' </summary>
    Private lastPublish As New clsPublishCollection

#Region "Initialize Control"

    Public Sub InitializeControl() Implements ICustomControl.InitializeControl

    End Sub

#End Region

#Region "Data Handling"

    Public Sub PassData(Publish As clsPublishCollection) Implements ICustomControl.PassData

        Call WriteHTTP(Publish)

    End Sub

    Private Sub WriteHTTP(Publish As clsPublishCollection)

        If Not Publish Is Nothing AndAlso Not Publish.Nodes Is Nothing AndAlso Publish.Nodes.Count > 0 Then
            ' A batch whose DllDesc differs from the baseline is taken as a new source and
            ' replaces it without sending anything.
            If Not lastPublish Is Nothing AndAlso Publish.DllDesc <> lastPublish.DllDesc Then
                lastPublish = Publish
            ElseIf lastPublish.Nodes.Count = Publish.Nodes.Count Then
                Dim iCount As Integer = 0
                ' This pass only counts the changes.
                ' SendMultipleRequests compares every node again.
                For i As Integer = 0 To Publish.Nodes.Count - 1
                    If lastPublish.Nodes.Count > i Then
                        If Publish.Nodes(i).VBLValue <> lastPublish.Nodes(i).VBLValue Then
                            iCount += 1
                        End If
                    End If
                Next
                ' SendMultipleRequests is not awaited, so the label is written once its first
                ' request yields, possibly before all requests finish; with no changes the label
                ' still reports 0 files and the baseline is kept.
                If iCount > 0 Then
                    'Call to send multiple requests
                    Call SendMultipleRequests(Publish)
                End If

                'Set output
                SetOutputLabel("Updated " & iCount & " Files at " & Now.TimeOfDay.ToString)
            Else
                ' A differing node count only becomes the baseline, as a batch from a new source does.
                lastPublish = Publish
            End If

        End If

    End Sub

    Private Delegate Sub SetOutputLabel_Delegate(ByVal sText As String)

    Private Sub SetOutputLabel(ByVal sText As String)

        ' Invoke runs this same method on the label's UI thread and blocks until it returns.
        If lblOutput.InvokeRequired Then
            Dim d As New SetOutputLabel_Delegate(AddressOf SetOutputLabel)
            lblOutput.Invoke(d, New Object() {sText})
        Else
            lblOutput.Text = sText
        End If

    End Sub

    Public Delegate Sub AddListItemDelegate(ByVal item As String)

    Private Sub AddListItem(ByVal item As String)

        If Me.lstOutput.InvokeRequired Then
            Dim d As New AddListItemDelegate(AddressOf AddListItem)
            lstOutput.Invoke(d, New Object() {item})
        Else
            Me.lstOutput.Items.Add(item)
            ' Selecting the newest entry keeps the latest request or error in view.
            Me.lstOutput.SelectedIndex = Me.lstOutput.Items.Count - 1
        End If

    End Sub

#End Region

    Private Sub ucVMix_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub


    Public Async Function SendMultipleRequests(Publish As clsPublishCollection) As Task

        Dim sMessage As String = Nothing

        'Loop through the publish values
        If Not Publish Is Nothing AndAlso Not Publish.Nodes Is Nothing AndAlso Publish.Nodes.Count > 0 Then
            For i As Integer = 0 To Publish.Nodes.Count - 1
                ' Nodes are matched by index, so a reordered batch shows up as changed values.
                If lastPublish.Nodes.Count > i Then
                    If Publish.Nodes(i).VBLValue <> lastPublish.Nodes(i).VBLValue Then
                        'Something changed, send a command
                        sMessage = "http://127.0.0.1:8088/API/?Function=SetText&Input=-1&SelectedName=[[OBJ]].Text&Value=[[VAL]]"


                        'Replace the parameter
                        Dim sOBJ As String = Uri.EscapeDataString(Publish.Nodes(i).VBLDesc)
                        ' Example: VBLDesc "Title 1" and VBLValue "A&B" give
                        ' SelectedName=Title%201.Text&Value=A%26B, so spaces and ampersands cannot
                        ' break the query string.
                        sMessage = sMessage.Replace("[[OBJ]]", sOBJ)

                        'Replace the value
                        Dim sVAL As String = Uri.EscapeDataString(Publish.Nodes(i).VBLValue)
                        sMessage = sMessage.Replace("[[VAL]]", sVAL)


                        ' Each changed node gets its own client, disposed after its request
                        ' completes.
                        Using httpObjectClient As New HttpClient

                            httpObjectClient.BaseAddress = New Uri(sMessage)

                            'Notify the form
                            AddListItem(sMessage)

                            ' A request that fails is listed after its URL, and the next node is
                            ' still checked.
                            Try
                                ' Awaiting inside the loop sends requests one at a time in node
                                ' order, and the baseline moves only after the last one.
                                Await httpObjectClient.GetAsync(sMessage)
                            Catch ex As Exception
                                AddListItem(ex.Message)
                            End Try
                        End Using


                    End If
                End If

            Next

            'Move to the last publish
            lastPublish = Publish

        End If


    End Function
End Class
