<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diaChooseConnection
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.gbxMethod = New System.Windows.Forms.GroupBox()
        Me.gbxCloudInfo = New System.Windows.Forms.GroupBox()
        Me.cbxChannels = New System.Windows.Forms.ComboBox()
        Me.btnGetChannels = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblOrg = New System.Windows.Forms.Label()
        Me.txtOrg1 = New System.Windows.Forms.TextBox()
        Me.rbtnWebSocket = New System.Windows.Forms.RadioButton()
        Me.rbtnUDP = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbxMethod.SuspendLayout()
        Me.gbxCloudInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(448, 178)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 31)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.OK_Button.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 25)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 25)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'gbxMethod
        '
        Me.gbxMethod.Controls.Add(Me.gbxCloudInfo)
        Me.gbxMethod.Controls.Add(Me.rbtnWebSocket)
        Me.gbxMethod.Controls.Add(Me.rbtnUDP)
        Me.gbxMethod.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.gbxMethod.Location = New System.Drawing.Point(12, 13)
        Me.gbxMethod.Name = "gbxMethod"
        Me.gbxMethod.Size = New System.Drawing.Size(585, 143)
        Me.gbxMethod.TabIndex = 1
        Me.gbxMethod.TabStop = False
        Me.gbxMethod.Text = "Choose Connection Method #1"
        '
        'gbxCloudInfo
        '
        Me.gbxCloudInfo.Controls.Add(Me.cbxChannels)
        Me.gbxCloudInfo.Controls.Add(Me.btnGetChannels)
        Me.gbxCloudInfo.Controls.Add(Me.Label2)
        Me.gbxCloudInfo.Controls.Add(Me.lblOrg)
        Me.gbxCloudInfo.Controls.Add(Me.txtOrg1)
        Me.gbxCloudInfo.Enabled = False
        Me.gbxCloudInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.gbxCloudInfo.Location = New System.Drawing.Point(145, 30)
        Me.gbxCloudInfo.Name = "gbxCloudInfo"
        Me.gbxCloudInfo.Size = New System.Drawing.Size(434, 102)
        Me.gbxCloudInfo.TabIndex = 4
        Me.gbxCloudInfo.TabStop = False
        '
        'cbxChannels
        '
        Me.cbxChannels.FormattingEnabled = True
        Me.cbxChannels.Location = New System.Drawing.Point(221, 33)
        Me.cbxChannels.Name = "cbxChannels"
        Me.cbxChannels.Size = New System.Drawing.Size(207, 22)
        Me.cbxChannels.TabIndex = 7
        '
        'btnGetChannels
        '
        Me.btnGetChannels.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnGetChannels.Location = New System.Drawing.Point(257, 61)
        Me.btnGetChannels.Name = "btnGetChannels"
        Me.btnGetChannels.Size = New System.Drawing.Size(133, 23)
        Me.btnGetChannels.TabIndex = 6
        Me.btnGetChannels.Text = "Get Channels.."
        Me.btnGetChannels.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(218, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 14)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Channel"
        '
        'lblOrg
        '
        Me.lblOrg.AutoSize = True
        Me.lblOrg.Location = New System.Drawing.Point(16, 16)
        Me.lblOrg.Name = "lblOrg"
        Me.lblOrg.Size = New System.Drawing.Size(68, 14)
        Me.lblOrg.TabIndex = 4
        Me.lblOrg.Text = "Organisation"
        '
        'txtOrg1
        '
        Me.txtOrg1.Location = New System.Drawing.Point(19, 33)
        Me.txtOrg1.Name = "txtOrg1"
        Me.txtOrg1.Size = New System.Drawing.Size(196, 20)
        Me.txtOrg1.TabIndex = 2
        '
        'rbtnWebSocket
        '
        Me.rbtnWebSocket.AutoSize = True
        Me.rbtnWebSocket.Location = New System.Drawing.Point(6, 68)
        Me.rbtnWebSocket.Name = "rbtnWebSocket"
        Me.rbtnWebSocket.Size = New System.Drawing.Size(103, 18)
        Me.rbtnWebSocket.TabIndex = 1
        Me.rbtnWebSocket.Text = "Cloud Conection"
        Me.rbtnWebSocket.UseVisualStyleBackColor = True
        '
        'rbtnUDP
        '
        Me.rbtnUDP.AutoSize = True
        Me.rbtnUDP.Checked = True
        Me.rbtnUDP.Location = New System.Drawing.Point(6, 30)
        Me.rbtnUDP.Name = "rbtnUDP"
        Me.rbtnUDP.Size = New System.Drawing.Size(131, 18)
        Me.rbtnUDP.TabIndex = 0
        Me.rbtnUDP.TabStop = True
        Me.rbtnUDP.Text = "Local UDP Connection"
        Me.rbtnUDP.UseVisualStyleBackColor = True
        '
        'diaChooseConnection
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(606, 222)
        Me.Controls.Add(Me.gbxMethod)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "diaChooseConnection"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Choose Connection"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbxMethod.ResumeLayout(False)
        Me.gbxMethod.PerformLayout()
        Me.gbxCloudInfo.ResumeLayout(False)
        Me.gbxCloudInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gbxMethod As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnWebSocket As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnUDP As System.Windows.Forms.RadioButton
    Friend WithEvents gbxCloudInfo As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblOrg As System.Windows.Forms.Label
    Friend WithEvents txtOrg1 As System.Windows.Forms.TextBox
    Friend WithEvents btnGetChannels As System.Windows.Forms.Button
    Friend WithEvents cbxChannels As System.Windows.Forms.ComboBox
End Class
