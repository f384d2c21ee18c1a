Option Explicit On
Option Infer Off
Option Strict On

''' <summary>
''' Writes each changed published value to its own text file under Documents\ZalneVex for a video
''' overlay.
''' </summary>
Public Class ucOBS
    Implements ICustomControl
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private lastPublish As New clsPublishCollection
    Public Sub InitializeControl() Implements ICustomControl.InitializeControl

    End Sub
    Public Sub PassData(ByVal Publish As clsPublishCollection) Implements ICustomControl.PassData
        WriteOBSFiles(Publish)
    End Sub
    Private Sub WriteOBSFiles(ByVal Publish As clsPublishCollection)
        If Publish IsNot Nothing AndAlso Publish.Nodes IsNot Nothing AndAlso Publish.Nodes.Count > 0 Then
            Dim sPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "ZalneVex")
            SetPathLabel("Files written to " & sPath)
            ' The folder is checked and created on every call, so it is rebuilt if deleted while
            ' running.
            If Not IO.Directory.Exists(sPath) Then
                IO.Directory.CreateDirectory(sPath)
            End If
            ' When the source changes, the new collection only becomes the baseline. No files are
            ' written on that call.
            If lastPublish IsNot Nothing AndAlso Publish.DllDesc <> lastPublish.DllDesc Then
                'reset
                lastPublish = New clsPublishCollection
                lastPublish = Publish
            Else 'count hasnt changed check which node
                ' If the node count differs under the same source, nothing is written and the
                ' baseline is kept.
                If lastPublish.Nodes.Count = Publish.Nodes.Count Then
                    Dim i As Integer
                    Dim iCount As Integer = 0
                    For i = 0 To Publish.Nodes.Count - 1
                        If lastPublish.Nodes.Count > i AndAlso Publish.Nodes(i).VBLValue <> lastPublish.Nodes(i).VBLValue Then 'this node changed
                            ' Files are named after the baseline node's description, one file per
                            ' node, overwritten in place.
                            Dim sFile As String = IO.Path.Combine(sPath, lastPublish.Nodes(i).VBLDesc & ".txt")
                            Try
                                IO.File.WriteAllText(sFile, Publish.Nodes(i).VBLValue.Trim)
                                ' Failed writes are skipped silently and are not counted in the
                                ' status.
                                iCount += 1
                            Catch ex As Exception

                            End Try
                        End If
                    Next i
                    SetStatusLabel("Updated " & iCount & " Files at " & Now.TimeOfDay.ToString)
                    lastPublish = Publish
                End If
            End If

        End If
    End Sub
    Private Sub SetPathLabel(ByVal sText As String)
        If Me.lblOBS_Path.InvokeRequired Then
            Dim d As New SetPathLabel_Delegate(AddressOf SetPathLabel)
            Me.lblOBS_Path.Invoke(d, New Object() {sText})
        Else
            Me.lblOBS_Path.Text = sText
        End If
    End Sub
    Private Delegate Sub SetPathLabel_Delegate(ByVal sText As String)
    Private Sub SetStatusLabel(ByVal sText As String)
        If Me.lblOBS_Status.InvokeRequired Then
            Dim d As New SetStatusLabel_Delegate(AddressOf SetStatusLabel)
            Me.lblOBS_Status.Invoke(d, New Object() {sText})
        Else
            Me.lblOBS_Status.Text = sText
        End If
    End Sub
    Private Delegate Sub SetStatusLabel_Delegate(ByVal sText As String)
End Class
