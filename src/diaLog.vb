''' <summary>
''' Shows frmConnection's recent messages, one line each.
''' </summary>
Public Class diaLog

    Private Sub diaLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lstLog.Items.AddRange(frmConnection.RecentLog.ToArray())
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
