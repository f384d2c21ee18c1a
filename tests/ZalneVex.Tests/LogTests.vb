''' <summary>
''' Checks that diaLog lists exactly frmConnection's RecentLog, with a message passed to ListMessage
''' as the last line, ending " - UDP Data Arrival".
''' </summary>
Public Class LogTests

    <Test>
    Public Sub LogsDialogListsTheMainFormsMessages()
        ZalneVex.My.MyProject.Forms.frmConnection.ListMessage("UDP Data Arrival")

        Using dialog As New diaLog()
            dialog.Show()
            Dim lines As String() = dialog.lstLog.Items.Cast(Of String)().ToArray()
            Assert.That(lines, [Is].EqualTo(ZalneVex.My.MyProject.Forms.frmConnection.RecentLog))
            Assert.That(lines.Last(), Does.EndWith(" - UDP Data Arrival"))
        End Using
    End Sub

End Class
