<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnection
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnection))
        Me.dgvVariables = New System.Windows.Forms.DataGridView()
        Me.gbxDllInfo = New System.Windows.Forms.GroupBox()
        Me.btnLogs = New System.Windows.Forms.Button()
        Me.lblDLLSourceDesc = New System.Windows.Forms.Label()
        Me.lblDLLSourceInfo = New System.Windows.Forms.Label()
        Me.pnlUserControl = New System.Windows.Forms.Panel()
        Me.colDesc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRealVal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvVariables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxDllInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvVariables
        '
        Me.dgvVariables.AllowUserToAddRows = False
        Me.dgvVariables.AllowUserToDeleteRows = False
        Me.dgvVariables.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvVariables.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvVariables.BackgroundColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvVariables.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvVariables.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVariables.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDesc, Me.colRealVal})
        Me.dgvVariables.Location = New System.Drawing.Point(12, 73)
        Me.dgvVariables.Name = "dgvVariables"
        Me.dgvVariables.ReadOnly = True
        Me.dgvVariables.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgvVariables.RowHeadersVisible = False
        Me.dgvVariables.Size = New System.Drawing.Size(400, 398)
        Me.dgvVariables.TabIndex = 3
        '
        'gbxDllInfo
        '
        Me.gbxDllInfo.Controls.Add(Me.btnLogs)
        Me.gbxDllInfo.Controls.Add(Me.lblDLLSourceDesc)
        Me.gbxDllInfo.Controls.Add(Me.lblDLLSourceInfo)
        Me.gbxDllInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.gbxDllInfo.Location = New System.Drawing.Point(12, 12)
        Me.gbxDllInfo.Name = "gbxDllInfo"
        Me.gbxDllInfo.Size = New System.Drawing.Size(400, 55)
        Me.gbxDllInfo.TabIndex = 13
        Me.gbxDllInfo.TabStop = False
        Me.gbxDllInfo.Text = "DataSourceInfo"
        '
        'btnLogs
        '
        Me.btnLogs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnLogs.Location = New System.Drawing.Point(348, 19)
        Me.btnLogs.Name = "btnLogs"
        Me.btnLogs.Size = New System.Drawing.Size(46, 23)
        Me.btnLogs.TabIndex = 2
        Me.btnLogs.Text = "Logs"
        Me.btnLogs.UseVisualStyleBackColor = True
        '
        'lblDLLSourceDesc
        '
        Me.lblDLLSourceDesc.AutoSize = True
        Me.lblDLLSourceDesc.Location = New System.Drawing.Point(6, 38)
        Me.lblDLLSourceDesc.Name = "lblDLLSourceDesc"
        Me.lblDLLSourceDesc.Size = New System.Drawing.Size(83, 14)
        Me.lblDLLSourceDesc.TabIndex = 1
        Me.lblDLLSourceDesc.Text = "Label DLL Desc"
        '
        'lblDLLSourceInfo
        '
        Me.lblDLLSourceInfo.AutoSize = True
        Me.lblDLLSourceInfo.Location = New System.Drawing.Point(6, 16)
        Me.lblDLLSourceInfo.Name = "lblDLLSourceInfo"
        Me.lblDLLSourceInfo.Size = New System.Drawing.Size(92, 14)
        Me.lblDLLSourceInfo.TabIndex = 0
        Me.lblDLLSourceInfo.Text = "Label Source Info"
        '
        'pnlUserControl
        '
        Me.pnlUserControl.Location = New System.Drawing.Point(418, 21)
        Me.pnlUserControl.Name = "pnlUserControl"
        Me.pnlUserControl.Size = New System.Drawing.Size(400, 450)
        Me.pnlUserControl.TabIndex = 14
        '
        'colDesc
        '
        Me.colDesc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colDesc.DefaultCellStyle = DataGridViewCellStyle2
        Me.colDesc.HeaderText = "Description"
        Me.colDesc.Name = "colDesc"
        Me.colDesc.ReadOnly = True
        '
        'colRealVal
        '
        Me.colRealVal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colRealVal.DefaultCellStyle = DataGridViewCellStyle3
        Me.colRealVal.HeaderText = "Value"
        Me.colRealVal.Name = "colRealVal"
        Me.colRealVal.ReadOnly = True
        '
        'frmConnection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(830, 479)
        Me.Controls.Add(Me.gbxDllInfo)
        Me.Controls.Add(Me.dgvVariables)
        Me.Controls.Add(Me.pnlUserControl)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConnection"
        Me.Text = "ZalneVex"
        CType(Me.dgvVariables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxDllInfo.ResumeLayout(False)
        Me.gbxDllInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvVariables As DataGridView
    Friend WithEvents gbxDllInfo As GroupBox
    Friend WithEvents lblDLLSourceDesc As Label
    Friend WithEvents lblDLLSourceInfo As Label
    Friend WithEvents btnLogs As Button
    Friend WithEvents pnlUserControl As Panel
    Friend WithEvents colDesc As DataGridViewTextBoxColumn
    Friend WithEvents colRealVal As DataGridViewTextBoxColumn
End Class
