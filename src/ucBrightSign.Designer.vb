<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBrightSign
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' The pause timer and the UDP sender it opens are released with the control.
            If disposing Then
                tmrPause.Dispose()
                If UDPSend1 IsNot Nothing Then UDPSend1.CloseBroadcast()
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
        Me.gbxBrightSign = New System.Windows.Forms.GroupBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.lblUDP = New System.Windows.Forms.Label()
        Me.txtIPAddress = New System.Windows.Forms.TextBox()
        Me.lblIPAddress = New System.Windows.Forms.Label()
        Me.txtUDPPort = New System.Windows.Forms.TextBox()
        Me.gbxOutput = New System.Windows.Forms.GroupBox()
        Me.lblOutput = New System.Windows.Forms.Label()
        Me.pbxLogo = New System.Windows.Forms.PictureBox()
        Me.gbxBrightSign.SuspendLayout()
        Me.gbxOutput.SuspendLayout()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbxBrightSign
        '
        Me.gbxBrightSign.Controls.Add(Me.btnStart)
        Me.gbxBrightSign.Controls.Add(Me.lblUDP)
        Me.gbxBrightSign.Controls.Add(Me.txtIPAddress)
        Me.gbxBrightSign.Controls.Add(Me.lblIPAddress)
        Me.gbxBrightSign.Controls.Add(Me.txtUDPPort)
        Me.gbxBrightSign.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.gbxBrightSign.Location = New System.Drawing.Point(0, 56)
        Me.gbxBrightSign.Name = "gbxBrightSign"
        Me.gbxBrightSign.Size = New System.Drawing.Size(400, 82)
        Me.gbxBrightSign.TabIndex = 14
        Me.gbxBrightSign.TabStop = False
        Me.gbxBrightSign.Text = "BrightSign Connection"
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnStart.Location = New System.Drawing.Point(283, 25)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 34)
        Me.btnStart.TabIndex = 12
        Me.btnStart.Text = "Save"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'lblUDP
        '
        Me.lblUDP.AutoSize = True
        Me.lblUDP.Location = New System.Drawing.Point(153, 45)
        Me.lblUDP.Name = "lblUDP"
        Me.lblUDP.Size = New System.Drawing.Size(49, 14)
        Me.lblUDP.TabIndex = 11
        Me.lblUDP.Text = "UDP Port"
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(6, 20)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(133, 20)
        Me.txtIPAddress.TabIndex = 8
        '
        'lblIPAddress
        '
        Me.lblIPAddress.AutoSize = True
        Me.lblIPAddress.Location = New System.Drawing.Point(6, 45)
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.Size = New System.Drawing.Size(105, 14)
        Me.lblIPAddress.TabIndex = 10
        Me.lblIPAddress.Text = "IP Address of Player"
        '
        'txtUDPPort
        '
        Me.txtUDPPort.Location = New System.Drawing.Point(153, 20)
        Me.txtUDPPort.Name = "txtUDPPort"
        Me.txtUDPPort.Size = New System.Drawing.Size(59, 20)
        Me.txtUDPPort.TabIndex = 9
        '
        'gbxOutput
        '
        Me.gbxOutput.Controls.Add(Me.lblOutput)
        Me.gbxOutput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.gbxOutput.Location = New System.Drawing.Point(0, 144)
        Me.gbxOutput.Name = "gbxOutput"
        Me.gbxOutput.Size = New System.Drawing.Size(400, 172)
        Me.gbxOutput.TabIndex = 15
        Me.gbxOutput.TabStop = False
        Me.gbxOutput.Text = "OutputString"
        '
        'lblOutput
        '
        Me.lblOutput.BackColor = System.Drawing.Color.White
        Me.lblOutput.ForeColor = System.Drawing.Color.Black
        Me.lblOutput.Location = New System.Drawing.Point(11, 17)
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Size = New System.Drawing.Size(383, 139)
        Me.lblOutput.TabIndex = 0
        Me.lblOutput.Text = "Output..."
        '
        'pbxLogo
        '
        Me.pbxLogo.BackColor = System.Drawing.Color.Black
        Me.pbxLogo.BackgroundImage = My.Resources.Resources.BrightSign_Logo
        Me.pbxLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbxLogo.Location = New System.Drawing.Point(0, 0)
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.Size = New System.Drawing.Size(400, 50)
        Me.pbxLogo.TabIndex = 16
        Me.pbxLogo.TabStop = False
        '
        'ucBrightSign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.pbxLogo)
        Me.Controls.Add(Me.gbxOutput)
        Me.Controls.Add(Me.gbxBrightSign)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucBrightSign"
        Me.Size = New System.Drawing.Size(400, 450)
        Me.gbxBrightSign.ResumeLayout(False)
        Me.gbxBrightSign.PerformLayout()
        Me.gbxOutput.ResumeLayout(False)
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbxBrightSign As System.Windows.Forms.GroupBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents lblUDP As System.Windows.Forms.Label
    Friend WithEvents txtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblIPAddress As System.Windows.Forms.Label
    Friend WithEvents txtUDPPort As System.Windows.Forms.TextBox
    Friend WithEvents gbxOutput As System.Windows.Forms.GroupBox
    Friend WithEvents lblOutput As System.Windows.Forms.Label
    Friend WithEvents pbxLogo As System.Windows.Forms.PictureBox
End Class
