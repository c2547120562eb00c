<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormApplicationFirmwareCompare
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
        Me.dgvApplication = New System.Windows.Forms.DataGridView()
        Me.Clmn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Clmn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Clmn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Clmn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvApplication, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvApplication
        '
        Me.dgvApplication.AllowUserToAddRows = False
        Me.dgvApplication.AllowUserToDeleteRows = False
        Me.dgvApplication.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvApplication.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Clmn1, Me.Clmn2, Me.Clmn3, Me.Clmn4})
        Me.dgvApplication.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvApplication.Location = New System.Drawing.Point(0, 0)
        Me.dgvApplication.Name = "dgvApplication"
        Me.dgvApplication.ReadOnly = True
        Me.dgvApplication.Size = New System.Drawing.Size(816, 589)
        Me.dgvApplication.TabIndex = 0
        '
        'Clmn1
        '
        Me.Clmn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Clmn1.HeaderText = "Source Item"
        Me.Clmn1.Name = "Clmn1"
        Me.Clmn1.ReadOnly = True
        Me.Clmn1.Width = 98
        '
        'Clmn2
        '
        Me.Clmn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Clmn2.HeaderText = "Source Value"
        Me.Clmn2.Name = "Clmn2"
        Me.Clmn2.ReadOnly = True
        Me.Clmn2.Width = 85
        '
        'Clmn3
        '
        Me.Clmn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Clmn3.HeaderText = "Read Item"
        Me.Clmn3.Name = "Clmn3"
        Me.Clmn3.ReadOnly = True
        Me.Clmn3.Width = 91
        '
        'Clmn4
        '
        Me.Clmn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Clmn4.HeaderText = "Read Value"
        Me.Clmn4.Name = "Clmn4"
        Me.Clmn4.ReadOnly = True
        Me.Clmn4.Width = 78
        '
        'FormApplicationFirmwareCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(816, 589)
        Me.Controls.Add(Me.dgvApplication)
        Me.MinimumSize = New System.Drawing.Size(800, 200)
        Me.Name = "FormApplicationFirmwareCompare"
        Me.Text = "Application Firmware Compare"
        CType(Me.dgvApplication, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvApplication As DataGridView
    Friend WithEvents Clmn1 As DataGridViewTextBoxColumn
    Friend WithEvents Clmn2 As DataGridViewTextBoxColumn
    Friend WithEvents Clmn3 As DataGridViewTextBoxColumn
    Friend WithEvents Clmn4 As DataGridViewTextBoxColumn
End Class
