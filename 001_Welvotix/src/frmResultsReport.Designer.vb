<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResultsReport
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResultsReport))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbOnlyFinals = New System.Windows.Forms.RadioButton()
        Me.rbExcludeFirstRound = New System.Windows.Forms.RadioButton()
        Me.rbAllRounds = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkUnprinted = New System.Windows.Forms.CheckBox()
        Me.chkLatin = New System.Windows.Forms.CheckBox()
        Me.chkBallroom = New System.Windows.Forms.CheckBox()
        Me.chkOneDance = New System.Windows.Forms.CheckBox()
        Me.chkSolos = New System.Windows.Forms.CheckBox()
        Me.chkAllNone = New System.Windows.Forms.CheckBox()
        Me.dgvEntries = New System.Windows.Forms.DataGridView()
        Me.CheckBox = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Entry_Number = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Entry_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkAdjudicators = New System.Windows.Forms.CheckBox()
        Me.chkNumber = New System.Windows.Forms.CheckBox()
        Me.chkPreview = New System.Windows.Forms.CheckBox()
        Me.lblEntriesCount = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.PrintCertificate = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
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
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkPreview)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblEntriesCount)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnExit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnPrint)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.SplitContainer1.Size = New System.Drawing.Size(833, 508)
        Me.SplitContainer1.SplitterDistance = 419
        Me.SplitContainer1.TabIndex = 0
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.chkAllNone)
        Me.SplitContainer2.Panel1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgvEntries)
        Me.SplitContainer2.Panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.SplitContainer2.Size = New System.Drawing.Size(833, 419)
        Me.SplitContainer2.SplitterDistance = 154
        Me.SplitContainer2.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbOnlyFinals)
        Me.GroupBox2.Controls.Add(Me.rbExcludeFirstRound)
        Me.GroupBox2.Controls.Add(Me.rbAllRounds)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(10, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(425, 108)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Print"
        '
        'rbOnlyFinals
        '
        Me.rbOnlyFinals.AutoSize = True
        Me.rbOnlyFinals.Location = New System.Drawing.Point(6, 77)
        Me.rbOnlyFinals.Name = "rbOnlyFinals"
        Me.rbOnlyFinals.Size = New System.Drawing.Size(113, 28)
        Me.rbOnlyFinals.TabIndex = 27
        Me.rbOnlyFinals.TabStop = True
        Me.rbOnlyFinals.Text = "finals only"
        Me.rbOnlyFinals.UseVisualStyleBackColor = True
        '
        'rbExcludeFirstRound
        '
        Me.rbExcludeFirstRound.AutoSize = True
        Me.rbExcludeFirstRound.Location = New System.Drawing.Point(6, 49)
        Me.rbExcludeFirstRound.Name = "rbExcludeFirstRound"
        Me.rbExcludeFirstRound.Size = New System.Drawing.Size(299, 28)
        Me.rbExcludeFirstRound.TabIndex = 26
        Me.rbExcludeFirstRound.TabStop = True
        Me.rbExcludeFirstRound.Text = "second and subsequent rounds"
        Me.rbExcludeFirstRound.UseVisualStyleBackColor = True
        '
        'rbAllRounds
        '
        Me.rbAllRounds.AutoSize = True
        Me.rbAllRounds.Checked = True
        Me.rbAllRounds.Location = New System.Drawing.Point(6, 21)
        Me.rbAllRounds.Name = "rbAllRounds"
        Me.rbAllRounds.Size = New System.Drawing.Size(113, 28)
        Me.rbAllRounds.TabIndex = 25
        Me.rbAllRounds.TabStop = True
        Me.rbAllRounds.Text = "all rounds"
        Me.rbAllRounds.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkUnprinted)
        Me.GroupBox1.Controls.Add(Me.chkLatin)
        Me.GroupBox1.Controls.Add(Me.chkBallroom)
        Me.GroupBox1.Controls.Add(Me.chkOneDance)
        Me.GroupBox1.Controls.Add(Me.chkSolos)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(475, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(345, 157)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select"
        '
        'chkUnprinted
        '
        Me.chkUnprinted.AutoSize = True
        Me.chkUnprinted.BackColor = System.Drawing.Color.Transparent
        Me.chkUnprinted.Checked = True
        Me.chkUnprinted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUnprinted.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUnprinted.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnprinted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUnprinted.Location = New System.Drawing.Point(5, 118)
        Me.chkUnprinted.Name = "chkUnprinted"
        Me.chkUnprinted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUnprinted.Size = New System.Drawing.Size(214, 27)
        Me.chkUnprinted.TabIndex = 24
        Me.chkUnprinted.Text = "unprinted certificates"
        Me.chkUnprinted.UseVisualStyleBackColor = False
        '
        'chkLatin
        '
        Me.chkLatin.AutoSize = True
        Me.chkLatin.BackColor = System.Drawing.Color.Transparent
        Me.chkLatin.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLatin.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLatin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLatin.Location = New System.Drawing.Point(5, 70)
        Me.chkLatin.Name = "chkLatin"
        Me.chkLatin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLatin.Size = New System.Drawing.Size(231, 27)
        Me.chkLatin.TabIndex = 23
        Me.chkLatin.Text = "only Latin competitions"
        Me.chkLatin.UseVisualStyleBackColor = False
        '
        'chkBallroom
        '
        Me.chkBallroom.AutoSize = True
        Me.chkBallroom.BackColor = System.Drawing.Color.Transparent
        Me.chkBallroom.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBallroom.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBallroom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBallroom.Location = New System.Drawing.Point(5, 46)
        Me.chkBallroom.Name = "chkBallroom"
        Me.chkBallroom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBallroom.Size = New System.Drawing.Size(266, 27)
        Me.chkBallroom.TabIndex = 22
        Me.chkBallroom.Text = "only Ballroom competitions"
        Me.chkBallroom.UseVisualStyleBackColor = False
        '
        'chkOneDance
        '
        Me.chkOneDance.AutoSize = True
        Me.chkOneDance.BackColor = System.Drawing.Color.Transparent
        Me.chkOneDance.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOneDance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOneDance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOneDance.Location = New System.Drawing.Point(5, 22)
        Me.chkOneDance.Name = "chkOneDance"
        Me.chkOneDance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOneDance.Size = New System.Drawing.Size(280, 27)
        Me.chkOneDance.TabIndex = 20
        Me.chkOneDance.Text = "only one dance competitions"
        Me.chkOneDance.UseVisualStyleBackColor = False
        '
        'chkSolos
        '
        Me.chkSolos.AutoSize = True
        Me.chkSolos.BackColor = System.Drawing.Color.Transparent
        Me.chkSolos.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSolos.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSolos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSolos.Location = New System.Drawing.Point(5, 94)
        Me.chkSolos.Name = "chkSolos"
        Me.chkSolos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSolos.Size = New System.Drawing.Size(218, 27)
        Me.chkSolos.TabIndex = 21
        Me.chkSolos.Text = "only solo competitors"
        Me.chkSolos.UseVisualStyleBackColor = False
        '
        'chkAllNone
        '
        Me.chkAllNone.AutoSize = True
        Me.chkAllNone.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkAllNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllNone.Location = New System.Drawing.Point(10, 126)
        Me.chkAllNone.Name = "chkAllNone"
        Me.chkAllNone.Size = New System.Drawing.Size(823, 28)
        Me.chkAllNone.TabIndex = 0
        Me.chkAllNone.Text = "All / None"
        Me.chkAllNone.UseVisualStyleBackColor = True
        '
        'dgvEntries
        '
        Me.dgvEntries.AllowUserToAddRows = False
        Me.dgvEntries.AllowUserToDeleteRows = False
        Me.dgvEntries.AllowUserToResizeColumns = False
        Me.dgvEntries.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvEntries.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvEntries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEntries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CheckBox, Me.Entry_Number, Me.Entry_Name})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvEntries.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvEntries.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEntries.Location = New System.Drawing.Point(10, 10)
        Me.dgvEntries.Name = "dgvEntries"
        Me.dgvEntries.RowHeadersVisible = False
        Me.dgvEntries.RowTemplate.Height = 24
        Me.dgvEntries.Size = New System.Drawing.Size(813, 241)
        Me.dgvEntries.TabIndex = 0
        '
        'CheckBox
        '
        Me.CheckBox.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.CheckBox.HeaderText = ""
        Me.CheckBox.Name = "CheckBox"
        Me.CheckBox.Width = 5
        '
        'Entry_Number
        '
        Me.Entry_Number.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entry_Number.DefaultCellStyle = DataGridViewCellStyle2
        Me.Entry_Number.HeaderText = "Number"
        Me.Entry_Number.Name = "Entry_Number"
        Me.Entry_Number.Width = 104
        '
        'Entry_Name
        '
        Me.Entry_Name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entry_Name.DefaultCellStyle = DataGridViewCellStyle5
        Me.Entry_Name.HeaderText = "Name"
        Me.Entry_Name.Name = "Entry_Name"
        Me.Entry_Name.Width = 86
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkAdjudicators)
        Me.GroupBox3.Controls.Add(Me.chkNumber)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(429, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(200, 79)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Include"
        '
        'chkAdjudicators
        '
        Me.chkAdjudicators.AutoSize = True
        Me.chkAdjudicators.BackColor = System.Drawing.Color.Transparent
        Me.chkAdjudicators.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAdjudicators.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdjudicators.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdjudicators.Location = New System.Drawing.Point(6, 51)
        Me.chkAdjudicators.Name = "chkAdjudicators"
        Me.chkAdjudicators.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAdjudicators.Size = New System.Drawing.Size(138, 27)
        Me.chkAdjudicators.TabIndex = 24
        Me.chkAdjudicators.Text = "adjudicators"
        Me.chkAdjudicators.UseVisualStyleBackColor = False
        '
        'chkNumber
        '
        Me.chkNumber.AutoSize = True
        Me.chkNumber.BackColor = System.Drawing.Color.Transparent
        Me.chkNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNumber.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNumber.Location = New System.Drawing.Point(6, 24)
        Me.chkNumber.Name = "chkNumber"
        Me.chkNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNumber.Size = New System.Drawing.Size(147, 27)
        Me.chkNumber.TabIndex = 23
        Me.chkNumber.Text = "entry number"
        Me.chkNumber.UseVisualStyleBackColor = False
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.BackColor = System.Drawing.Color.Transparent
        Me.chkPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPreview.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPreview.Location = New System.Drawing.Point(211, 26)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPreview.Size = New System.Drawing.Size(202, 27)
        Me.chkPreview.TabIndex = 22
        Me.chkPreview.Text = "preview certificates"
        Me.chkPreview.UseVisualStyleBackColor = False
        '
        'lblEntriesCount
        '
        Me.lblEntriesCount.AutoSize = True
        Me.lblEntriesCount.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblEntriesCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntriesCount.Location = New System.Drawing.Point(10, 0)
        Me.lblEntriesCount.Name = "lblEntriesCount"
        Me.lblEntriesCount.Size = New System.Drawing.Size(66, 24)
        Me.lblEntriesCount.TabIndex = 2
        Me.lblEntriesCount.Text = "Label1"
        '
        'btnExit
        '
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(715, 22)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 34)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(130, 22)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 34)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'PrintCertificate
        '
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'frmResultsReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(833, 508)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(850, 540)
        Me.Name = "frmResultsReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Results Certificates"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvEntries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents chkAllNone As System.Windows.Forms.CheckBox
    Friend WithEvents dgvEntries As System.Windows.Forms.DataGridView
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents lblEntriesCount As System.Windows.Forms.Label
    Friend WithEvents PrintCertificate As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents CheckBox As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Entry_Number As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Entry_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents chkSolos As System.Windows.Forms.CheckBox
    Public WithEvents chkOneDance As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents chkPreview As System.Windows.Forms.CheckBox
    Public WithEvents chkLatin As System.Windows.Forms.CheckBox
    Public WithEvents chkBallroom As System.Windows.Forms.CheckBox
    Friend WithEvents rbOnlyFinals As System.Windows.Forms.RadioButton
    Friend WithEvents rbExcludeFirstRound As System.Windows.Forms.RadioButton
    Friend WithEvents rbAllRounds As System.Windows.Forms.RadioButton
    Public WithEvents chkNumber As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents chkAdjudicators As System.Windows.Forms.CheckBox
    Public WithEvents chkUnprinted As System.Windows.Forms.CheckBox
End Class
