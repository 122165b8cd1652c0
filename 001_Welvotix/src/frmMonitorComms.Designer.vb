<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMonitorComms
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvMonitor = New System.Windows.Forms.DataGridView()
        Me.AdjNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pulse = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Judge = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.JudgeName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Battery = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Wifi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataSent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Response = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Marked = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip_DGV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ResendLastToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrabTheMarksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SkipJudgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResendDanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VibrateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblDance = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tmrGUI_Update = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvMonitor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_DGV.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvMonitor
        '
        Me.dgvMonitor.AllowUserToAddRows = False
        Me.dgvMonitor.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvMonitor.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMonitor.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMonitor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMonitor.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AdjNumber, Me.Pulse, Me.Judge, Me.JudgeName, Me.Battery, Me.Wifi, Me.DataSent, Me.Response, Me.Marked})
        Me.dgvMonitor.ContextMenuStrip = Me.ContextMenuStrip_DGV
        Me.dgvMonitor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMonitor.Location = New System.Drawing.Point(0, 0)
        Me.dgvMonitor.MultiSelect = False
        Me.dgvMonitor.Name = "dgvMonitor"
        Me.dgvMonitor.ReadOnly = True
        Me.dgvMonitor.RowHeadersVisible = False
        Me.dgvMonitor.RowTemplate.Height = 24
        Me.dgvMonitor.Size = New System.Drawing.Size(582, 565)
        Me.dgvMonitor.TabIndex = 0
        '
        'AdjNumber
        '
        Me.AdjNumber.HeaderText = ""
        Me.AdjNumber.Name = "AdjNumber"
        Me.AdjNumber.ReadOnly = True
        Me.AdjNumber.Visible = False
        Me.AdjNumber.Width = 5
        '
        'Pulse
        '
        Me.Pulse.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Pulse.HeaderText = ""
        Me.Pulse.Name = "Pulse"
        Me.Pulse.ReadOnly = True
        Me.Pulse.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Pulse.Width = 30
        '
        'Judge
        '
        Me.Judge.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Judge.DefaultCellStyle = DataGridViewCellStyle2
        Me.Judge.HeaderText = ""
        Me.Judge.Name = "Judge"
        Me.Judge.ReadOnly = True
        Me.Judge.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Judge.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Judge.Width = 5
        '
        'JudgeName
        '
        Me.JudgeName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.JudgeName.DefaultCellStyle = DataGridViewCellStyle3
        Me.JudgeName.HeaderText = "Adjudicator"
        Me.JudgeName.Name = "JudgeName"
        Me.JudgeName.ReadOnly = True
        Me.JudgeName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.JudgeName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.JudgeName.Width = 111
        '
        'Battery
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Battery.DefaultCellStyle = DataGridViewCellStyle4
        Me.Battery.HeaderText = "Battery"
        Me.Battery.Name = "Battery"
        Me.Battery.ReadOnly = True
        Me.Battery.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Battery.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Battery.Width = 72
        '
        'Wifi
        '
        Me.Wifi.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Wifi.DefaultCellStyle = DataGridViewCellStyle5
        Me.Wifi.HeaderText = "WiFi"
        Me.Wifi.MinimumWidth = 65
        Me.Wifi.Name = "Wifi"
        Me.Wifi.ReadOnly = True
        Me.Wifi.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Wifi.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Wifi.Width = 65
        '
        'DataSent
        '
        Me.DataSent.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataSent.HeaderText = "Sent"
        Me.DataSent.Name = "DataSent"
        Me.DataSent.ReadOnly = True
        Me.DataSent.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataSent.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataSent.Width = 54
        '
        'Response
        '
        Me.Response.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Response.HeaderText = "Reply"
        Me.Response.Name = "Response"
        Me.Response.ReadOnly = True
        Me.Response.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Response.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Response.Width = 64
        '
        'Marked
        '
        Me.Marked.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Marked.HeaderText = "Marked"
        Me.Marked.Name = "Marked"
        Me.Marked.ReadOnly = True
        Me.Marked.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Marked.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Marked.Width = 79
        '
        'ContextMenuStrip_DGV
        '
        Me.ContextMenuStrip_DGV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResendLastToolStripMenuItem, Me.GrabTheMarksToolStripMenuItem, Me.ToolStripSeparator1, Me.SkipJudgeToolStripMenuItem, Me.ToolStripSeparator2, Me.ResendDanceToolStripMenuItem, Me.VibrateToolStripMenuItem})
        Me.ContextMenuStrip_DGV.Name = "ContextMenuStrip_DGV"
        Me.ContextMenuStrip_DGV.Size = New System.Drawing.Size(282, 136)
        '
        'ResendLastToolStripMenuItem
        '
        Me.ResendLastToolStripMenuItem.Name = "ResendLastToolStripMenuItem"
        Me.ResendLastToolStripMenuItem.Size = New System.Drawing.Size(281, 24)
        Me.ResendLastToolStripMenuItem.Text = "Get last message from judge"
        '
        'GrabTheMarksToolStripMenuItem
        '
        Me.GrabTheMarksToolStripMenuItem.Name = "GrabTheMarksToolStripMenuItem"
        Me.GrabTheMarksToolStripMenuItem.Size = New System.Drawing.Size(281, 24)
        Me.GrabTheMarksToolStripMenuItem.Text = "Grab the marks"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(278, 6)
        '
        'SkipJudgeToolStripMenuItem
        '
        Me.SkipJudgeToolStripMenuItem.Name = "SkipJudgeToolStripMenuItem"
        Me.SkipJudgeToolStripMenuItem.Size = New System.Drawing.Size(281, 24)
        Me.SkipJudgeToolStripMenuItem.Text = "Skip judge"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(278, 6)
        '
        'ResendDanceToolStripMenuItem
        '
        Me.ResendDanceToolStripMenuItem.Name = "ResendDanceToolStripMenuItem"
        Me.ResendDanceToolStripMenuItem.Size = New System.Drawing.Size(281, 24)
        Me.ResendDanceToolStripMenuItem.Text = "Re-send last message to judge"
        '
        'VibrateToolStripMenuItem
        '
        Me.VibrateToolStripMenuItem.Name = "VibrateToolStripMenuItem"
        Me.VibrateToolStripMenuItem.Size = New System.Drawing.Size(281, 24)
        Me.VibrateToolStripMenuItem.Text = "Vibrate"
        '
        'lblDance
        '
        Me.lblDance.AutoSize = True
        Me.lblDance.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDance.ForeColor = System.Drawing.Color.Red
        Me.lblDance.Location = New System.Drawing.Point(40, 11)
        Me.lblDance.Name = "lblDance"
        Me.lblDance.Size = New System.Drawing.Size(102, 32)
        Me.lblDance.TabIndex = 1
        Me.lblDance.Text = "Dance"
        Me.lblDance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDance)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvMonitor)
        Me.SplitContainer1.Size = New System.Drawing.Size(582, 623)
        Me.SplitContainer1.SplitterDistance = 54
        Me.SplitContainer1.TabIndex = 2
        '
        'tmrGUI_Update
        '
        Me.tmrGUI_Update.Interval = 1000
        '
        'frmMonitorComms
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(582, 623)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmMonitorComms"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "EasyPad Monitor"
        CType(Me.dgvMonitor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_DGV.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvMonitor As System.Windows.Forms.DataGridView
    Friend WithEvents lblDance As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ContextMenuStrip_DGV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ResendLastToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SkipJudgeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResendDanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrGUI_Update As System.Windows.Forms.Timer
    Friend WithEvents VibrateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrabTheMarksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdjNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Pulse As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Judge As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents JudgeName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Battery As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Wifi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataSent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Response As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Marked As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
