<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucOBS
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
        Me.lblOBS_Path = New System.Windows.Forms.Label()
        Me.lblOBS_Status = New System.Windows.Forms.Label()
        Me.pbxLogo = New System.Windows.Forms.PictureBox()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblOBS_Path
        '
        Me.lblOBS_Path.BackColor = System.Drawing.Color.Black
        Me.lblOBS_Path.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblOBS_Path.Location = New System.Drawing.Point(3, 171)
        Me.lblOBS_Path.Name = "lblOBS_Path"
        Me.lblOBS_Path.Size = New System.Drawing.Size(382, 37)
        Me.lblOBS_Path.TabIndex = 0
        Me.lblOBS_Path.Text = "..."
        '
        'lblOBS_Status
        '
        Me.lblOBS_Status.BackColor = System.Drawing.Color.Black
        Me.lblOBS_Status.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblOBS_Status.Location = New System.Drawing.Point(3, 222)
        Me.lblOBS_Status.Name = "lblOBS_Status"
        Me.lblOBS_Status.Size = New System.Drawing.Size(382, 37)
        Me.lblOBS_Status.TabIndex = 1
        Me.lblOBS_Status.Text = "..."
        '
        'pbxLogo
        '
        Me.pbxLogo.BackColor = System.Drawing.Color.Black
        Me.pbxLogo.BackgroundImage = My.Resources.Resources.OBS
        Me.pbxLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbxLogo.Location = New System.Drawing.Point(0, 0)
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.Size = New System.Drawing.Size(400, 50)
        Me.pbxLogo.TabIndex = 2
        Me.pbxLogo.TabStop = False
        '
        'ucOBS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.pbxLogo)
        Me.Controls.Add(Me.lblOBS_Status)
        Me.Controls.Add(Me.lblOBS_Path)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucOBS"
        Me.Size = New System.Drawing.Size(400, 450)
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOBS_Path As System.Windows.Forms.Label
    Friend WithEvents lblOBS_Status As System.Windows.Forms.Label
    Friend WithEvents pbxLogo As System.Windows.Forms.PictureBox

End Class
