<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucVMix
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pbxLogo = New System.Windows.Forms.PictureBox()
        Me.gbxOutput = New System.Windows.Forms.GroupBox()
        Me.lblOutput = New System.Windows.Forms.Label()
        Me.lstOutput = New System.Windows.Forms.ListBox()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxOutput.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbxLogo
        '
        Me.pbxLogo.BackColor = System.Drawing.Color.Black
        Me.pbxLogo.BackgroundImage = My.Resources.Resources.vMix
        Me.pbxLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbxLogo.Location = New System.Drawing.Point(0, 0)
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.Size = New System.Drawing.Size(400, 50)
        Me.pbxLogo.TabIndex = 3
        Me.pbxLogo.TabStop = False
        '
        'gbxOutput
        '
        Me.gbxOutput.Controls.Add(Me.lstOutput)
        Me.gbxOutput.Controls.Add(Me.lblOutput)
        Me.gbxOutput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.gbxOutput.Location = New System.Drawing.Point(0, 137)
        Me.gbxOutput.Name = "gbxOutput"
        Me.gbxOutput.Size = New System.Drawing.Size(400, 283)
        Me.gbxOutput.TabIndex = 15
        Me.gbxOutput.TabStop = False
        Me.gbxOutput.Text = "OutputString"
        '
        'lblOutput
        '
        Me.lblOutput.BackColor = System.Drawing.Color.White
        Me.lblOutput.ForeColor = System.Drawing.Color.Black
        Me.lblOutput.Location = New System.Drawing.Point(4, 17)
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Size = New System.Drawing.Size(393, 26)
        Me.lblOutput.TabIndex = 0
        Me.lblOutput.Text = "Output..."
        '
        'lstOutput
        '
        Me.lstOutput.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOutput.FormattingEnabled = True
        Me.lstOutput.HorizontalScrollbar = True
        Me.lstOutput.ItemHeight = 14
        Me.lstOutput.Location = New System.Drawing.Point(5, 47)
        Me.lstOutput.Name = "lstOutput"
        Me.lstOutput.Size = New System.Drawing.Size(389, 214)
        Me.lstOutput.TabIndex = 1
        '
        'ucVMix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.gbxOutput)
        Me.Controls.Add(Me.pbxLogo)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucVMix"
        Me.Size = New System.Drawing.Size(400, 450)
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxOutput.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents gbxOutput As System.Windows.Forms.GroupBox
    Friend WithEvents lblOutput As System.Windows.Forms.Label
    Friend WithEvents lstOutput As System.Windows.Forms.ListBox

End Class
