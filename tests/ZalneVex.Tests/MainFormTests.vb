Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports Newtonsoft.Json

Public Class MainFormTests

    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Sends each collection as a datagram to a form whose panel and connection are set as Load
    ''' would take them from the command line and the dialog, and waits each time until the grid
    ''' shows its values.
    ''' </summary>
    Private Shared Function GridAfter(form As frmConnection, panel As ICustomControl, ParamArray collections() As clsPublishCollection) As IEnumerable(Of String)
        form.Show()
        GetType(frmConnection).GetField("control", Flags).SetValue(form, panel)
        Dim connector As clsZalneVexConnector = CType(GetType(frmConnection).GetProperty("myZalneVex", Flags).GetValue(form), clsZalneVexConnector)
        connector.RTD1_UseUDP = True
        connector.StartConnection()
        Dim grid = Function() form.dgvVariables.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value) & "=" & CStr(r.Cells(1).Value)).ToList()
        Try
            Using sender As New UdpClient()
                For Each col As clsPublishCollection In collections
                    Dim bytes As Byte() = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(col))
                    sender.Send(bytes, bytes.Length, "127.0.0.1", 11111)
                    Assert.That(Pump.Until(Function() col.Nodes.All(Function(n) grid().Contains(n.VBLDesc & "=" & n.VBLValue))), String.Join("|", grid()))
                Next
            End Using
        Finally
            connector.CloseConnection()
        End Try
        Return grid()
    End Function

    <Test>
    Public Sub DatagramsFillTheGridAndReachThePanel()
        Using form As New frmConnection(), panel As New ucVMix()
            Assert.That(GridAfter(form, panel, Collection("Scoreboard", "Home", "3", "Away", "1"), Collection("Scoreboard", "Home", "4", "Away", "1")), [Is].EqualTo({"Home=4", "Away=1"}))
            Assert.That(form.lblDLLSourceDesc.Text, [Is].EqualTo("Scoreboard"))
            Assert.That(panel.lstOutput.Items(0), [Is].EqualTo("http://127.0.0.1:8088/API/?Function=SetText&Input=-1&SelectedName=Home.Text&Value=4"))
        End Using

        ' A source of one value keeps its one row, which each update rewrites; a later node gets a row of its own.
        Using form As New frmConnection(), panel As New ucVMix()
            Assert.That(GridAfter(form, panel, Collection("Clock", "Time", "00:01"), Collection("Clock", "Time", "00:02"), Collection("Clock", "Time", "00:03", "Period", "2")), [Is].EqualTo({"Time=00:03", "Period=2"}))
        End Using
    End Sub

End Class
