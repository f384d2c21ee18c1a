Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text

Public Class MainFormTests

    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    <Test>
    Public Sub DatagramsFillTheGridAndReachThePanel()
        ' Load would take the panel and the connection from the command line and the dialog;
        ' here they are set as Load sets them.
        Using form As New frmConnection(), panel As New ucVMix()
            form.Show()
            GetType(frmConnection).GetField("control", Flags).SetValue(form, panel)
            Dim connector As clsZalneVexConnector = CType(GetType(frmConnection).GetProperty("myZalneVex", Flags).GetValue(form), clsZalneVexConnector)
            connector.RTD1_UseUDP = True
            connector.StartConnection()
            Try
                Using sender As New UdpClient()
                    For Each value As String In {"3", "4"}
                        Dim bytes As Byte() = Encoding.UTF8.GetBytes("{""DllDesc"":""Scoreboard"",""Nodes"":[{""VBLDesc"":""Home"",""VBLValue"":""" & value & """},{""VBLDesc"":""Away"",""VBLValue"":""1""}]}")
                        sender.Send(bytes, bytes.Length, "127.0.0.1", 11111)
                        Assert.That(Pump.Until(Function() form.dgvVariables.Rows.Count = 2 AndAlso CStr(form.dgvVariables.Rows(0).Cells(1).Value) = value))
                    Next
                End Using
                Assert.That(form.dgvVariables.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value & "=" & r.Cells(1).Value), [Is].EqualTo({"Home=4", "Away=1"}))
                Assert.That(form.lblDLLSourceDesc.Text, [Is].EqualTo("Scoreboard"))
                Assert.That(panel.lstOutput.Items.Cast(Of String)(), [Is].EqualTo({"http://127.0.0.1:8088/API/?Function=SetText&Input=-1&SelectedName=Home.Text&Value=4"}))
            Finally
                connector.CloseConnection()
            End Try
        End Using
    End Sub

End Class
