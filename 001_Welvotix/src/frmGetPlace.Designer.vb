<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetPlace
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetPlace))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvDance = New System.Windows.Forms.DataGridView
        Me.dgvJudge = New System.Windows.Forms.DataGridView
        Me.lblUnplaced = New System.Windows.Forms.Label
        Me.lstMarks = New System.Windows.Forms.ListBox
        Me.txtPlace = New System.Windows.Forms.TextBox
        Me.lstPlaces = New System.Windows.Forms.ListBox
        Me.lblPlace = New System.Windows.Forms.Label
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnDone = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.lvEntries = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblAdjLetter = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.btnPause = New System.Windows.Forms.Button
        Me.btnAddDance = New System.Windows.Forms.Button
        Me.tmrDGV = New System.Windows.Forms.Timer(Me.components)
        Me.tmrComms = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvDance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvJudge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvDance
        '
        Me.dgvDance.AllowUserToAddRows = False
        Me.dgvDance.AllowUserToDeleteRows = False
        Me.dgvDance.AllowUserToResizeColumns = False
        Me.dgvDance.AllowUserToResizeRows = False
        Me.dgvDance.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvDance.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvDance.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvDance.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDance.ColumnHeadersVisible = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDance.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDance.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgvDance.Location = New System.Drawing.Point(0, 0)
        Me.dgvDance.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.dgvDance.Name = "dgvDance"
        Me.dgvDance.ReadOnly = True
        Me.dgvDance.RowHeadersWidth = 100
        Me.dgvDance.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDance.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvDance.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDance.Size = New System.Drawing.Size(894, 47)
        Me.dgvDance.TabIndex = 15
        '
        'dgvJudge
        '
        Me.dgvJudge.AllowUserToAddRows = False
        Me.dgvJudge.AllowUserToDeleteRows = False
        Me.dgvJudge.AllowUserToResizeColumns = False
        Me.dgvJudge.AllowUserToResizeRows = False
        Me.dgvJudge.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvJudge.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvJudge.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvJudge.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJudge.ColumnHeadersVisible = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvJudge.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvJudge.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.dgvJudge.Location = New System.Drawing.Point(0, 48)
        Me.dgvJudge.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.dgvJudge.Name = "dgvJudge"
        Me.dgvJudge.ReadOnly = True
        Me.dgvJudge.RowHeadersWidth = 100
        Me.dgvJudge.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvJudge.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvJudge.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvJudge.Size = New System.Drawing.Size(894, 47)
        Me.dgvJudge.TabIndex = 16
        '
        'lblUnplaced
        '
        Me.lblUnplaced.AutoSize = True
        Me.lblUnplaced.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnplaced.Location = New System.Drawing.Point(427, 33)
        Me.lblUnplaced.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblUnplaced.Name = "lblUnplaced"
        Me.lblUnplaced.Size = New System.Drawing.Size(95, 25)
        Me.lblUnplaced.TabIndex = 20
        Me.lblUnplaced.Text = "Unplaced"
        '
        'lstMarks
        '
        Me.lstMarks.ColumnWidth = 39
        Me.lstMarks.Enabled = False
        Me.lstMarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMarks.FormattingEnabled = True
        Me.lstMarks.ItemHeight = 25
        Me.lstMarks.Location = New System.Drawing.Point(253, 74)
        Me.lstMarks.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.lstMarks.Name = "lstMarks"
        Me.lstMarks.Size = New System.Drawing.Size(128, 304)
        Me.lstMarks.TabIndex = 17
        '
        'txtPlace
        '
        Me.txtPlace.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlace.Location = New System.Drawing.Point(76, 41)
        Me.txtPlace.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.txtPlace.Name = "txtPlace"
        Me.txtPlace.Size = New System.Drawing.Size(140, 30)
        Me.txtPlace.TabIndex = 0
        '
        'lstPlaces
        '
        Me.lstPlaces.BackColor = System.Drawing.SystemColors.Control
        Me.lstPlaces.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstPlaces.ColumnWidth = 39
        Me.lstPlaces.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPlaces.FormattingEnabled = True
        Me.lstPlaces.ItemHeight = 25
        Me.lstPlaces.Location = New System.Drawing.Point(148, 78)
        Me.lstPlaces.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.lstPlaces.Name = "lstPlaces"
        Me.lstPlaces.Size = New System.Drawing.Size(81, 300)
        Me.lstPlaces.TabIndex = 23
        '
        'lblPlace
        '
        Me.lblPlace.AutoSize = True
        Me.lblPlace.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlace.Location = New System.Drawing.Point(28, 44)
        Me.lblPlace.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblPlace.Name = "lblPlace"
        Me.lblPlace.Size = New System.Drawing.Size(38, 25)
        Me.lblPlace.TabIndex = 24
        Me.lblPlace.Text = "1st"
        Me.lblPlace.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.SystemColors.Control
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(518, 19)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(100, 50)
        Me.btnClear.TabIndex = 25
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(642, 19)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 50)
        Me.btnCancel.TabIndex = 26
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnDone
        '
        Me.btnDone.BackColor = System.Drawing.SystemColors.Control
        Me.btnDone.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDone.Location = New System.Drawing.Point(395, 19)
        Me.btnDone.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(100, 50)
        Me.btnDone.TabIndex = 27
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(29, 10)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(208, 25)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "X - skip adjudicator"
        '
        'lvEntries
        '
        Me.lvEntries.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvEntries.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lvEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvEntries.FullRowSelect = True
        Me.lvEntries.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvEntries.HideSelection = False
        Me.lvEntries.Location = New System.Drawing.Point(419, 74)
        Me.lvEntries.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.lvEntries.MultiSelect = False
        Me.lvEntries.Name = "lvEntries"
        Me.lvEntries.Scrollable = False
        Me.lvEntries.Size = New System.Drawing.Size(119, 304)
        Me.lvEntries.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvEntries.TabIndex = 29
        Me.lvEntries.UseCompatibleStateImageBehavior = False
        Me.lvEntries.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ColumnHeader1"
        Me.ColumnHeader1.Width = 119
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNumberToolStripMenuItem, Me.DeleteNumberToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(183, 52)
        '
        'AddNumberToolStripMenuItem
        '
        Me.AddNumberToolStripMenuItem.Name = "AddNumberToolStripMenuItem"
        Me.AddNumberToolStripMenuItem.Size = New System.Drawing.Size(182, 24)
        Me.AddNumberToolStripMenuItem.Text = "Add a number..."
        '
        'DeleteNumberToolStripMenuItem
        '
        Me.DeleteNumberToolStripMenuItem.Name = "DeleteNumberToolStripMenuItem"
        Me.DeleteNumberToolStripMenuItem.Size = New System.Drawing.Size(182, 24)
        Me.DeleteNumberToolStripMenuItem.Text = "Delete number"
        '
        'lblAdjLetter
        '
        Me.lblAdjLetter.AutoSize = True
        Me.lblAdjLetter.Font = New System.Drawing.Font("Microsoft Sans Serif", 100.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjLetter.Location = New System.Drawing.Point(642, 101)
        Me.lblAdjLetter.Name = "lblAdjLetter"
        Me.lblAdjLetter.Size = New System.Drawing.Size(191, 189)
        Me.lblAdjLetter.TabIndex = 30
        Me.lblAdjLetter.Text = "A"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(669, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 25)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Adjudicator"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnPause)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnAddDance)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblPlace)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCancel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnDone)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnClear)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtPlace)
        Me.SplitContainer1.Size = New System.Drawing.Size(894, 631)
        Me.SplitContainer1.SplitterDistance = 534
        Me.SplitContainer1.TabIndex = 32
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgvDance)
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgvJudge)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lstPlaces)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblAdjLetter)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lstMarks)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblUnplaced)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lvEntries)
        Me.SplitContainer2.Size = New System.Drawing.Size(894, 534)
        Me.SplitContainer2.SplitterDistance = 95
        Me.SplitContainer2.TabIndex = 32
        '
        'btnPause
        '
        Me.btnPause.BackColor = System.Drawing.SystemColors.Control
        Me.btnPause.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPause.Location = New System.Drawing.Point(281, 18)
        Me.btnPause.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(100, 50)
        Me.btnPause.TabIndex = 33
        Me.btnPause.Text = "Pause"
        Me.btnPause.UseVisualStyleBackColor = True
        '
        'btnAddDance
        '
        Me.btnAddDance.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddDance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddDance.Location = New System.Drawing.Point(768, 19)
        Me.btnAddDance.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.btnAddDance.Name = "btnAddDance"
        Me.btnAddDance.Size = New System.Drawing.Size(100, 50)
        Me.btnAddDance.TabIndex = 29
        Me.btnAddDance.Text = "Add Dance"
        Me.btnAddDance.UseVisualStyleBackColor = True
        '
        'tmrDGV
        '
        '
        'tmrComms
        '
        '
        'frmGetPlace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 22.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Khaki
        Me.ClientSize = New System.Drawing.Size(894, 631)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.MinimumSize = New System.Drawing.Size(900, 666)
        Me.Name = "frmGetPlace"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmGetPlace"
        CType(Me.dgvDance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvJudge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvDance As System.Windows.Forms.DataGridView
    Friend WithEvents dgvJudge As System.Windows.Forms.DataGridView
    Friend WithEvents lblUnplaced As System.Windows.Forms.Label
    Friend WithEvents lstMarks As System.Windows.Forms.ListBox
    Friend WithEvents txtPlace As System.Windows.Forms.TextBox
    Friend WithEvents lstPlaces As System.Windows.Forms.ListBox
    Friend WithEvents lblPlace As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lvEntries As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblAdjLetter As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnAddDance As System.Windows.Forms.Button
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents tmrDGV As System.Windows.Forms.Timer
    Friend WithEvents tmrComms As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
