<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdjNames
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvAdj = New System.Windows.Forms.DataGridView()
        Me.colLetter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPanel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNVC = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnPanelBuilder = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvAdj, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(760, 45)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Officials: letter, name, panels, NVC and pad address"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgvAdj
        '
        Me.dgvAdj.AllowUserToAddRows = False
        Me.dgvAdj.AllowUserToDeleteRows = False
        Me.dgvAdj.AllowUserToResizeRows = False
        Me.dgvAdj.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvAdj.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvAdj.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colLetter, Me.colName, Me.colPanel, Me.colNVC, Me.colAddress})
        Me.dgvAdj.Location = New System.Drawing.Point(12, 55)
        Me.dgvAdj.Name = "dgvAdj"
        Me.dgvAdj.RowHeadersVisible = False
        Me.dgvAdj.Size = New System.Drawing.Size(736, 420)
        Me.dgvAdj.TabIndex = 1
        '
        'colLetter
        '
        Me.colLetter.FillWeight = 40.0!
        Me.colLetter.HeaderText = "Letter"
        Me.colLetter.MaxInputLength = 1
        Me.colLetter.Name = "colLetter"
        '
        'colName
        '
        Me.colName.FillWeight = 200.0!
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        '
        'colPanel
        '
        Me.colPanel.FillWeight = 60.0!
        Me.colPanel.HeaderText = "Panels"
        Me.colPanel.Name = "colPanel"
        '
        'colNVC
        '
        Me.colNVC.FillWeight = 40.0!
        Me.colNVC.HeaderText = "NVC"
        Me.colNVC.Name = "colNVC"
        '
        'colAddress
        '
        Me.colAddress.FillWeight = 110.0!
        Me.colAddress.HeaderText = "Pad address"
        Me.colAddress.Name = "colAddress"
        '
        'btnPanelBuilder
        '
        Me.btnPanelBuilder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPanelBuilder.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPanelBuilder.Location = New System.Drawing.Point(12, 487)
        Me.btnPanelBuilder.Name = "btnPanelBuilder"
        Me.btnPanelBuilder.Size = New System.Drawing.Size(160, 36)
        Me.btnPanelBuilder.TabIndex = 2
        Me.btnPanelBuilder.Text = "Build a panel..."
        Me.btnPanelBuilder.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(643, 487)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(105, 36)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmAdjNames
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 535)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPanelBuilder)
        Me.Controls.Add(Me.dgvAdj)
        Me.Controls.Add(Me.Label1)
        Me.MinimizeBox = False
        Me.Name = "frmAdjNames"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Officials' Names"
        CType(Me.dgvAdj, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvAdj As System.Windows.Forms.DataGridView
    Friend WithEvents colLetter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPanel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNVC As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnPanelBuilder As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
