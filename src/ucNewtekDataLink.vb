''' <summary>
''' Exports published values as one text file of VBLDesc=value lines, in a folder chosen at startup
''' or by the user. InitializeControl resolves the folder in order: the default path, then the saved
''' NewtekTCPath setting, then a folder dialog whose choice is saved back to settings. PassData
''' hands each collection to WriteExportFile, which compares it with the previous collection held in
''' lastPublish and rewrites the whole file only when some value changed. Label updates go through
''' helpers that use Invoke when needed, so PassData also works when called off the UI thread.
''' </summary>
Public Class ucNewtekDataLink
    Implements ICustomControl

    ''' <summary>
    ''' Default folder; InitializeControl replaces it with the saved setting or a dialog choice when
    ''' this folder does not exist.
    ''' </summary>
    Dim sExportFolderPath As String = "C:\TriCaster\Stats Plugins\Text"
    Dim sExportFileName As String = "IrisExport.txt"
    ''' <summary>
    ''' Previous collection, compared against each new one by DllDesc, by node count and by VBLValue
    ''' at each index.
    ''' </summary>
    Dim lastPublish As New clsPublishCollection

    Public Sub InitializeControl() Implements ICustomControl.InitializeControl

        ' If the default folder exists it is used as is, and the settings are never read.
        If Not System.IO.Directory.Exists(sExportFolderPath) Then

            ' Cleared so that, if the saved path is also missing, SetOutputFolder below opens the
            ' dialog.
            sExportFolderPath = String.Empty

            If Not My.Settings Is Nothing AndAlso Not String.IsNullOrEmpty(My.Settings.NewtekTCPath) Then

                sExportFolderPath = My.Settings.NewtekTCPath.Trim()

                If Not System.IO.Directory.Exists(sExportFolderPath) Then
                    sExportFolderPath = String.Empty
                End If

            End If

            ' The dialog appears only while the path is still empty; cancelling leaves it empty,
            ' which turns off writing.
            SetOutputFolder()

        End If

    End Sub

    Public Sub PassData(Publish As clsPublishCollection) Implements ICustomControl.PassData
        WriteExportFile(Publish)
    End Sub

    Private Sub btnSelectFolder_Click(sender As Object, e As EventArgs) Handles btnSelectFolder.Click
        ' Clearing the path is what makes SetOutputFolder show the dialog; a cancelled dialog
        ' keeps the folder in use.
        Dim sPreviousPath As String = sExportFolderPath
        sExportFolderPath = String.Empty
        SetOutputFolder()
        If String.IsNullOrEmpty(sExportFolderPath) Then sExportFolderPath = sPreviousPath
    End Sub

    ''' <summary>
    ''' An OK result both takes effect at once and is stored in NewtekTCPath, so the next
    ''' InitializeControl finds it without asking.
    ''' </summary>
    Private Sub SetOutputFolder()
        If String.IsNullOrEmpty(sExportFolderPath) Then
            Dim dlgDstFolder As New FolderBrowserDialog
            dlgDstFolder.Description = "Select Output Folder"
            If dlgDstFolder.ShowDialog(Me) = DialogResult.OK Then
                sExportFolderPath = dlgDstFolder.SelectedPath
                My.Settings.NewtekTCPath = sExportFolderPath.Trim()
                My.Settings.Save()
            End If
        End If
    End Sub

    Private Sub WriteExportFile(Publish As clsPublishCollection)

        ' With no folder chosen nothing is written.
        If String.IsNullOrEmpty(sExportFolderPath) Then Exit Sub

        ' A null or empty collection is ignored completely and does not replace the baseline.
        If Not Publish Is Nothing AndAlso Not Publish.Nodes Is Nothing AndAlso Publish.Nodes.Count > 0 Then

            Dim ExportFilePath As String = System.IO.Path.Combine(sExportFolderPath, sExportFileName)
            ' The label is set before the change checks, so it shows even on calls that write
            ' nothing.
            SetPathLabel("Files written to " & ExportFilePath)

            ' A collection from another source becomes the baseline without being written, since
            ' its values cannot be matched against the old source's values.
            If Not lastPublish Is Nothing AndAlso Not Publish.DllDesc = lastPublish.DllDesc Then
                lastPublish = Publish
                Exit Sub
            End If

            ' A call with a different node count writes nothing and only becomes the baseline.
            If lastPublish.Nodes.Count = Publish.Nodes.Count Then

                Dim FileData As String = String.Empty
                Dim WriteData As Boolean = False

                For i As Integer = 0 To Publish.Nodes.Count - 1
                    ' Always true here, because the node counts were checked equal above.
                    If lastPublish.Nodes.Count > i Then
                        ' Values are compared untrimmed, so a change only in surrounding spaces
                        ' still triggers a rewrite even though the written text is unchanged.
                        If Not Publish.Nodes(i).VBLValue = lastPublish.Nodes(i).VBLValue Then WriteData = True
                        ' Every node is written, not just changed ones; for example, values "3"
                        ' and " 12:00" produce the lines Score=3 and Time=12:00.
                        FileData &= Publish.Nodes(i).VBLDesc & "=" & Publish.Nodes(i).VBLValue.Trim() & vbNewLine
                    End If
                Next

                ' When nothing changed, the file stays untouched, but the status time still
                ' updates and the baseline still advances.
                If WriteData Then

                    Try
                        System.IO.File.WriteAllText(ExportFilePath, FileData)
                    Catch ex As Exception
                        ' The baseline stays, so the next call writes the file again.
                        SetStatusLabel(ex.Message)
                        Exit Sub
                    End Try

                End If

                ' In the TimeSpan custom format, hh gives hours 00 to 23 and fff gives
                ' milliseconds, for example 14:05:09.250; the colon and dot must be escaped.
                Dim FormatedTime As String = String.Format("{0:hh\:mm\:ss\.fff}", Now.TimeOfDay)
                SetStatusLabel("Updated  Files at " & FormatedTime)

            End If
            lastPublish = Publish

        End If

    End Sub

    Private Delegate Sub SetPathLabel_Delegate(ByVal sText As String)
    ''' <summary>
    ''' Invoke reruns this method on the label's UI thread and waits for it to finish.
    ''' </summary>
    Private Sub SetPathLabel(ByVal sText As String)
        If Me.lblPath.InvokeRequired Then
            Dim d As New SetPathLabel_Delegate(AddressOf SetPathLabel)
            Me.lblPath.Invoke(d, New Object() {sText})
        Else
            Me.lblPath.Text = sText
        End If
    End Sub

    Private Delegate Sub SetStatusLabel_Delegate(ByVal sText As String)
    Private Sub SetStatusLabel(ByVal sText As String)
        If Me.lblStatus.InvokeRequired Then
            Dim d As New SetStatusLabel_Delegate(AddressOf SetStatusLabel)
            Me.lblStatus.Invoke(d, New Object() {sText})
        Else
            Me.lblStatus.Text = sText
        End If
    End Sub
End Class
