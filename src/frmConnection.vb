Option Explicit On
Option Infer On


Public Class frmConnection

    Private WithEvents myZalneVex As New clsZalneVexConnector()
    Public RecentLog As New List(Of String)

    Private control As ICustomControl       ' used for platform specific user controls. 

    ' Control the layout of the Data comming from the consumer. 
    Private Sub frmConnection_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim ShouldConnect As Boolean = False

        ' Let's parse the command line to see if we're going to use a differnet consumer. 
        Dim args As String() = Environment.GetCommandLineArgs()     ' Gets all the command line options. 

        If Not args Is Nothing Then             ' do we have command line options ?
            If args.Length > 0 Then             ' are they within range

                ' Every matching switch adds its own control to the panel; the last match sets the
                ' caption and is the one that receives data.
                For index = 0 To (args.Length - 1)                  ' Loop around the options 
                    ' Switches are matched case-insensitively and without a leading dash.
                    Select Case args(index).ToLower
                        Case "datalinq"
                            ' Set up the user control for DataLinq
                            control = New ucDataLinq()                          ' add the UC - see interface
                            Me.Text = "ZalneVex for Ross DataLinq"             ' set the caption for the form
                            pnlUserControl.Controls.Add(control)
                            ShouldConnect = True                                ' do we need to make a connection
                        Case "obs"
                            ' Set up the user control for OBS Studio
                            control = New ucOBS()
                            Me.Text = "ZalneVex for OBS Studio"
                            pnlUserControl.Controls.Add(control)
                            ShouldConnect = True                  ' do we need to make a connection
                        Case "brightsign"
                            control = New ucBrightSign()
                            Me.Text = "ZalneVex for BrightSign"
                            pnlUserControl.Controls.Add(control)
                            ShouldConnect = True
                    End Select
                Next
            End If
        End If

        ' The connection is only started when a switch matched, so control is always set before
        ' data is passed to it.
        If ShouldConnect Then
            Dim OrgToShow As String = String.Empty

            'Show the dialog
            If My.Settings IsNot Nothing Then
                ' Reading the stored setting can throw; an empty organisation is shown instead.
                Try
                    OrgToShow = My.Settings.IrisORG
                Catch ex As Exception
                    OrgToShow = String.Empty
                End Try
            End If

            Dim aDia As New diaChooseConnection(OrgToShow)
            ' A cancelled dialog starts no connection and leaves the stored organisation as it was.
            If aDia.ShowDialog(Me) <> DialogResult.OK Then
                aDia.Close()
                Exit Sub
            End If
            myZalneVex.RTD1_UseUDP = aDia.Connection1_UDPSelected
            myZalneVex.RTD1_WS_ORG = aDia.Connection1_Organisation
            myZalneVex.RTD1_WS_CHANNEL = aDia.Connection1_ChannelName

            ' Saved upper-case, so the next start offers the organisation in capitals.
            My.Settings.IrisORG = myZalneVex.RTD1_WS_ORG.ToUpper
            My.Settings.Save()

            lblDLLSourceInfo.Text = myZalneVex.RTD1_WS_CHANNEL
            aDia.Close()

            'Open the connection 
            myZalneVex.StartConnection()
        End If
    End Sub

    Private Sub frmConnection_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        myZalneVex.CloseConnection()
    End Sub

    ' The zalneVex is saying there is new data. 
    ' All UI updating MUST go through the Invoke thing. 
    Private Sub myZalneVex_NewDataAvailable(PublishCol As clsPublishCollection, RTDChannel As Integer) Handles myZalneVex.NewDataAvailable
        'Put the new data into the data grid
        If Not PublishCol Is Nothing Then
            ' With no description the label keeps its previous text.
            If Not PublishCol.DllDesc Is Nothing Then
                SetDLLDesc(PublishCol.DllDesc)
            End If


            If Not PublishCol.Nodes Is Nothing Then
                If PublishCol.Nodes.Count > 0 Then
                    PassToDataList(PublishCol)
                    ' Here we need to pick up the platform we want to support and conver the values if required. 
                    ' We need to pick up the Node object to the platform consumer. 
                    control.PassData(PublishCol)

                End If
            End If
        End If
    End Sub

    Private Delegate Sub SetDLLDesc_Delegate(ByVal sText As String)
    Private Sub SetDLLDesc(ByVal sText As String)
        ' The event can arrive off the UI thread, so the label is only set from the thread that
        ' owns it.
        If lblDLLSourceDesc.InvokeRequired Then
            Dim d As New SetDLLDesc_Delegate(AddressOf SetDLLDesc)
            lblDLLSourceDesc.Invoke(d, New Object() {sText})
        Else
            lblDLLSourceDesc.Text = sText
        End If
    End Sub

    ' ERRORS AND NOTIFICATIONS 
    Private Sub myZalneVex_Messages(Message As String) Handles myZalneVex.ErrorsAndMessages
        ListMessage(Message)
    End Sub

    Sub ListMessage(sText As String)
        If Not String.IsNullOrEmpty(sText) Then
            ' Trims the oldest entry before adding, so the log never holds more than 101 lines.
            If RecentLog.Count > 100 Then
                RecentLog.RemoveAt(0)
            End If
            RecentLog.Add(Now.ToString.PadRight(10) & " - " & sText)
        End If
    End Sub

    ' Here we populate a datalist for debug
    Private Sub PassToDataList(PublishCol As clsPublishCollection)
        ' An empty grid is filled by adding one row per node; a grid that holds rows keeps them,
        ' adds one for each further node and has its value cells rewritten by position, so node r
        ' must stay in row r.
        If dgvVariables.Rows.Count = 0 Then
            PopulateDataList(PublishCol)
        Else
            UpdateDataList(PublishCol)
        End If
    End Sub

    Private Delegate Sub PopulateDataList_Delegate(ByVal PublishCol As clsPublishCollection)
    Private Sub PopulateDataList(PublishCol As clsPublishCollection)
        ' Invoke runs this again on the UI thread and blocks the calling thread until the grid is
        ' filled.
        If dgvVariables.InvokeRequired Then
            Dim d As New PopulateDataList_Delegate(AddressOf PopulateDataList)
            dgvVariables.Invoke(d, New Object() {PublishCol})
        Else
            For r = 0 To (PublishCol.Nodes.Count - 1)
                Dim row(3) As Object
                row(0) = PublishCol.Nodes(r).VBLDesc
                row(1) = PublishCol.Nodes(r).VBLValue
                dgvVariables.Rows.Add(row)
            Next r
        End If
    End Sub

    Private Delegate Sub UpdateDataList_Delegate(ByVal PublishCol As clsPublishCollection)

    Private Sub UpdateDataList(PublishCol As clsPublishCollection)
        'Put the new data into the data grid
        If dgvVariables.InvokeRequired Then
            Dim d As New UpdateDataList_Delegate(AddressOf UpdateDataList)
            dgvVariables.Invoke(d, New Object() {PublishCol})
        Else
            For r = 0 To (PublishCol.Nodes.Count - 1)
                ' A node past the last row gets its own row before its value is written.
                If r >= dgvVariables.Rows.Count Then dgvVariables.Rows.Add(PublishCol.Nodes(r).VBLDesc, String.Empty)
                UpdateCellText(r, 1, PublishCol.Nodes(r).VBLValue)
            Next r
        End If
    End Sub

    Private Sub UpdateCellText(rowIndex As Integer, columnIndex As Integer, newText As String)
        If rowIndex >= 0 AndAlso rowIndex < dgvVariables.Rows.Count AndAlso columnIndex >= 0 AndAlso columnIndex < dgvVariables.Columns.Count Then
            ' Writes only when the text differs, so unchanged values do not repaint the cell.
            If dgvVariables.Rows(rowIndex).Cells(columnIndex).Value <> newText Then
                dgvVariables.Rows(rowIndex).Cells(columnIndex).Value = newText
            End If
        Else
            ' Shown on the UI thread for each bad index.
            MessageBox.Show("Invalid row or column index.")
        End If
    End Sub

    ' DEBUG UDP Data to probe App 
    Private Sub BuildDataLinqCompatibleMessage(PublishCol As clsPublishCollection)
        Dim sMessage As String = String.Empty
        Dim aNode As clsPublishNode

        For Each aNode In PublishCol.Nodes
            If Not aNode Is Nothing Then
                sMessage &= aNode.VBLValue.PadRight(10)
            End If
        Next

        sMessage &= vbCr
    End Sub

    Private Sub btnLogs_Click(sender As Object, e As EventArgs) Handles btnLogs.Click
        ' ShowDialog does not dispose the form, so it is disposed here once closed.
        Dim adia As New diaLog()

        adia.ShowDialog(Me)
        adia.Close()
        adia.Dispose()
    End Sub
End Class
