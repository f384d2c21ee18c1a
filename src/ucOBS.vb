''' <summary>
''' Writes each changed value to its own VBLDesc.txt file under Documents\ZalneVex.
''' </summary>
Public Class ucOBS
    Implements ICustomControl

    ''' <summary>
    ''' Baseline collection; it is replaced on a source change, on a node count change, or after a
    ''' round with no failed writes.
    ''' </summary>
    Dim lastPublish As New clsPublishCollection

    Public Sub InitializeControl() Implements ICustomControl.InitializeControl

    End Sub

    Public Sub PassData(Publish As clsPublishCollection) Implements ICustomControl.PassData
        WriteOBSFiles(Publish)
    End Sub

    Private Sub WriteOBSFiles(Publish As clsPublishCollection)

        If Not Publish Is Nothing AndAlso Not Publish.Nodes Is Nothing AndAlso Publish.Nodes.Count > 0 Then

            ' The folder is fixed under the user's Documents, so there is no setting and no
            ' dialog.
            Dim OBSFolderPath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ZalneVex")
            SetPathLabel("Files written to " & OBSFolderPath)

            ' Checked on every nonempty call, so a folder deleted while the program runs is
            ' created again.
            If Not System.IO.Directory.Exists(OBSFolderPath) Then
                System.IO.Directory.CreateDirectory(OBSFolderPath)
            End If

            ' A different source only becomes the baseline, and no files are written.
            If Not lastPublish Is Nothing AndAlso Not Publish.DllDesc = lastPublish.DllDesc Then
                lastPublish = Publish
                Exit Sub
            End If

            ' A differing node count writes nothing and only becomes the baseline, as a new source
            ' does.
            If lastPublish.Nodes.Count = Publish.Nodes.Count Then

                Dim FilesUpdated As Integer = 0
                Dim WriteFailed As Boolean = False

                ' Only nodes whose value differs get written, one file each, so files for
                ' unchanged nodes keep their earlier content.
                For i As Integer = 0 To Publish.Nodes.Count - 1
                    If lastPublish.Nodes.Count > i Then
                        If Not Publish.Nodes(i).VBLValue = lastPublish.Nodes(i).VBLValue Then
                            ' The file name comes from the baseline node's VBLDesc at the same
                            ' index, for example Score.txt.
                            Dim OBSFile As String = System.IO.Path.Combine(OBSFolderPath, lastPublish.Nodes(i).VBLDesc & ".txt")
                            Try
                                System.IO.File.WriteAllText(OBSFile, Publish.Nodes(i).VBLValue.Trim())
                                FilesUpdated += 1
                            Catch ex As Exception
                                ' The failure is recorded, but the loop goes on so the other
                                ' changed files are still written.
                                WriteFailed = True
                            End Try

                        End If
                    End If
                Next

                ' The count includes only writes that succeeded; TimeSpan.ToString shows seven
                ' fraction digits when they are nonzero, as in 14:05:09.2500000. A failed write
                ' keeps the baseline, so the next call writes that file again.
                SetStatusLabel("Updated " & FilesUpdated & " Files at " & Now.TimeOfDay.ToString())
                If Not WriteFailed Then lastPublish = Publish

            Else
                lastPublish = Publish
            End If

        End If

    End Sub


    Private Delegate Sub SetPathLabel_Delegate(ByVal sText As String)
    ''' <summary>
    ''' Invoke reruns this method on the label's UI thread when called from a worker thread.
    ''' </summary>
    Private Sub SetPathLabel(ByVal sText As String)
        If Me.lblOBS_Path.InvokeRequired Then
            Dim d As New SetPathLabel_Delegate(AddressOf SetPathLabel)
            Me.lblOBS_Path.Invoke(d, New Object() {sText})
        Else
            Me.lblOBS_Path.Text = sText
        End If
    End Sub

    Private Delegate Sub SetStatusLabel_Delegate(ByVal sText As String)
    Private Sub SetStatusLabel(ByVal sText As String)
        If Me.lblOBS_Status.InvokeRequired Then
            Dim d As New SetStatusLabel_Delegate(AddressOf SetStatusLabel)
            Me.lblOBS_Status.Invoke(d, New Object() {sText})
        Else
            Me.lblOBS_Status.Text = sText
        End If
    End Sub

    Private Sub ucOBS_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
