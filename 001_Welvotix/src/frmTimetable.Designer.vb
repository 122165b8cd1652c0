<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimetable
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimetable))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InsertPresentationBelowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertGeneralDanceBelowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertAllBackRoundToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertExtraRoundBelowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeRecallingNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItemMoveToTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemMoveToBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintTimetable = New System.Drawing.Printing.PrintDocument()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.pnlOptions = New System.Windows.Forms.Panel()
        Me.lblPriority = New System.Windows.Forms.Label()
        Me.txtPriority = New System.Windows.Forms.TextBox()
        Me.txtRecallFrom13 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSecondsFinalDance = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnResolve = New System.Windows.Forms.Button()
        Me.btnUndo = New System.Windows.Forms.Button()
        Me.chkMultiple = New System.Windows.Forms.CheckBox()
        Me.txtSecondsDance = New System.Windows.Forms.TextBox()
        Me.txtMaxFinal = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbAllTabs = New System.Windows.Forms.RadioButton()
        Me.rbCurrentTab = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtStartTime = New System.Windows.Forms.TextBox()
        Me.txtMaxHeat = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.dgvTimetable = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTimetableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveTimetableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToSpreadsheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PageSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.scTimetable = New System.Windows.Forms.SplitContainer()
        Me.dlgSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnlOptions.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvTimetable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.scTimetable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scTimetable.Panel1.SuspendLayout()
        Me.scTimetable.Panel2.SuspendLayout()
        Me.scTimetable.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertPresentationBelowToolStripMenuItem, Me.InsertGeneralDanceBelowToolStripMenuItem, Me.InsertAllBackRoundToolStripMenuItem, Me.InsertExtraRoundBelowToolStripMenuItem, Me.ChangeRecallingNumberToolStripMenuItem, Me.ToolStripSeparator1, Me.MenuItemMoveToTop, Me.MenuItemMoveToBottom, Me.ToolStripSeparator4, Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(274, 208)
        '
        'InsertPresentationBelowToolStripMenuItem
        '
        Me.InsertPresentationBelowToolStripMenuItem.Name = "InsertPresentationBelowToolStripMenuItem"
        Me.InsertPresentationBelowToolStripMenuItem.Size = New System.Drawing.Size(273, 24)
        Me.InsertPresentationBelowToolStripMenuItem.Text = "Insert Presentation below"
        '
        'InsertGeneralDanceBelowToolStripMenuItem
        '
        Me.InsertGeneralDanceBelowToolStripMenuItem.Name = "InsertGeneralDanceBelowToolStripMenuItem"
        Me.InsertGeneralDanceBelowToolStripMenuItem.Size = New System.Drawing.Size(273, 24)
        Me.InsertGeneralDanceBelowToolStripMenuItem.Text = "Insert General Dancing below"
        '
        'InsertAllBackRoundToolStripMenuItem
        '
        Me.InsertAllBackRoundToolStripMenuItem.Name = "InsertAllBackRoundToolStripMenuItem"
        Me.InsertAllBackRoundToolStripMenuItem.Size = New System.Drawing.Size(273, 24)
        Me.InsertAllBackRoundToolStripMenuItem.Text = "Insert ""All Back"" round above"
        '
        'InsertExtraRoundBelowToolStripMenuItem
        '
        Me.InsertExtraRoundBelowToolStripMenuItem.Name = "InsertExtraRoundBelowToolStripMenuItem"
        Me.InsertExtraRoundBelowToolStripMenuItem.Size = New System.Drawing.Size(273, 24)
        Me.InsertExtraRoundBelowToolStripMenuItem.Text = "Insert extra round below"
        '
        'ChangeRecallingNumberToolStripMenuItem
        '
        Me.ChangeRecallingNumberToolStripMenuItem.Name = "ChangeRecallingNumberToolStripMenuItem"
        Me.ChangeRecallingNumberToolStripMenuItem.Size = New System.Drawing.Size(273, 24)
        Me.ChangeRecallingNumberToolStripMenuItem.Text = "Change ""recalling"" number"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(270, 6)
        '
        'MenuItemMoveToTop
        '
        Me.MenuItemMoveToTop.Name = "MenuItemMoveToTop"
        Me.MenuItemMoveToTop.Size = New System.Drawing.Size(273, 24)
        Me.MenuItemMoveToTop.Text = "Move to Top"
        '
        'MenuItemMoveToBottom
        '
        Me.MenuItemMoveToBottom.Name = "MenuItemMoveToBottom"
        Me.MenuItemMoveToBottom.Size = New System.Drawing.Size(273, 24)
        Me.MenuItemMoveToBottom.Text = "Move to Bottom"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(270, 6)
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(273, 24)
        Me.DeleteToolStripMenuItem.Text = "Delete"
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
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.lblPriority)
        Me.pnlOptions.Controls.Add(Me.txtPriority)
        Me.pnlOptions.Controls.Add(Me.txtRecallFrom13)
        Me.pnlOptions.Controls.Add(Me.Label6)
        Me.pnlOptions.Controls.Add(Me.txtSecondsFinalDance)
        Me.pnlOptions.Controls.Add(Me.Label5)
        Me.pnlOptions.Controls.Add(Me.btnResolve)
        Me.pnlOptions.Controls.Add(Me.btnUndo)
        Me.pnlOptions.Controls.Add(Me.chkMultiple)
        Me.pnlOptions.Controls.Add(Me.txtSecondsDance)
        Me.pnlOptions.Controls.Add(Me.txtMaxFinal)
        Me.pnlOptions.Controls.Add(Me.Label2)
        Me.pnlOptions.Controls.Add(Me.GroupBox1)
        Me.pnlOptions.Controls.Add(Me.Label1)
        Me.pnlOptions.Controls.Add(Me.Label4)
        Me.pnlOptions.Controls.Add(Me.txtStartTime)
        Me.pnlOptions.Controls.Add(Me.txtMaxHeat)
        Me.pnlOptions.Controls.Add(Me.Label3)
        Me.pnlOptions.Controls.Add(Me.btnUpdate)
        Me.pnlOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOptions.Location = New System.Drawing.Point(0, 0)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(949, 191)
        Me.pnlOptions.TabIndex = 14
        '
        'lblPriority
        '
        Me.lblPriority.AutoSize = True
        Me.lblPriority.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriority.Location = New System.Drawing.Point(16, 46)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(284, 24)
        Me.lblPriority.TabIndex = 20
        Me.lblPriority.Text = "Prioritise competitions containing"
        '
        'txtPriority
        '
        Me.txtPriority.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtPriority.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPriority.Location = New System.Drawing.Point(321, 44)
        Me.txtPriority.Name = "txtPriority"
        Me.txtPriority.Size = New System.Drawing.Size(100, 28)
        Me.txtPriority.TabIndex = 19
        '
        'txtRecallFrom13
        '
        Me.txtRecallFrom13.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecallFrom13.Location = New System.Drawing.Point(662, 146)
        Me.txtRecallFrom13.MaxLength = 3
        Me.txtRecallFrom13.Name = "txtRecallFrom13"
        Me.txtRecallFrom13.Size = New System.Drawing.Size(53, 28)
        Me.txtRecallFrom13.TabIndex = 18
        Me.txtRecallFrom13.Text = "6"
        Me.txtRecallFrom13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(442, 149)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(216, 24)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Number to recall from 13"
        '
        'txtSecondsFinalDance
        '
        Me.txtSecondsFinalDance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSecondsFinalDance.Location = New System.Drawing.Point(662, 112)
        Me.txtSecondsFinalDance.MaxLength = 3
        Me.txtSecondsFinalDance.Name = "txtSecondsFinalDance"
        Me.txtSecondsFinalDance.Size = New System.Drawing.Size(53, 28)
        Me.txtSecondsFinalDance.TabIndex = 16
        Me.txtSecondsFinalDance.Text = "90"
        Me.txtSecondsFinalDance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(442, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(214, 24)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Seconds per final dance"
        '
        'btnResolve
        '
        Me.btnResolve.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResolve.Location = New System.Drawing.Point(265, 135)
        Me.btnResolve.Name = "btnResolve"
        Me.btnResolve.Size = New System.Drawing.Size(104, 38)
        Me.btnResolve.TabIndex = 14
        Me.btnResolve.Text = "Resolve"
        Me.btnResolve.UseVisualStyleBackColor = True
        '
        'btnUndo
        '
        Me.btnUndo.Enabled = False
        Me.btnUndo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUndo.Location = New System.Drawing.Point(18, 135)
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(89, 38)
        Me.btnUndo.TabIndex = 0
        Me.btnUndo.Text = "Undo"
        Me.btnUndo.UseVisualStyleBackColor = True
        '
        'chkMultiple
        '
        Me.chkMultiple.AutoSize = True
        Me.chkMultiple.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMultiple.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultiple.Location = New System.Drawing.Point(16, 77)
        Me.chkMultiple.Name = "chkMultiple"
        Me.chkMultiple.Size = New System.Drawing.Size(376, 28)
        Me.chkMultiple.TabIndex = 13
        Me.chkMultiple.Text = "Make number recalled a multiple of heats"
        Me.chkMultiple.UseVisualStyleBackColor = True
        '
        'txtSecondsDance
        '
        Me.txtSecondsDance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSecondsDance.Location = New System.Drawing.Point(662, 77)
        Me.txtSecondsDance.MaxLength = 3
        Me.txtSecondsDance.Name = "txtSecondsDance"
        Me.txtSecondsDance.Size = New System.Drawing.Size(53, 28)
        Me.txtSecondsDance.TabIndex = 10
        Me.txtSecondsDance.Text = "90"
        Me.txtSecondsDance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMaxFinal
        '
        Me.txtMaxFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxFinal.Location = New System.Drawing.Point(662, 7)
        Me.txtMaxFinal.MaxLength = 1
        Me.txtMaxFinal.Name = "txtMaxFinal"
        Me.txtMaxFinal.Size = New System.Drawing.Size(53, 28)
        Me.txtMaxFinal.TabIndex = 5
        Me.txtMaxFinal.Text = "8"
        Me.txtMaxFinal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(444, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(212, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Maximum entries in final"
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSize = True
        Me.GroupBox1.Controls.Add(Me.rbAllTabs)
        Me.GroupBox1.Controls.Add(Me.rbCurrentTab)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(733, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 114)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Timetable is for..."
        '
        'rbAllTabs
        '
        Me.rbAllTabs.AutoSize = True
        Me.rbAllTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbAllTabs.Location = New System.Drawing.Point(21, 59)
        Me.rbAllTabs.Name = "rbAllTabs"
        Me.rbAllTabs.Size = New System.Drawing.Size(88, 28)
        Me.rbAllTabs.TabIndex = 1
        Me.rbAllTabs.Text = "all tabs"
        Me.rbAllTabs.UseVisualStyleBackColor = True
        '
        'rbCurrentTab
        '
        Me.rbCurrentTab.AutoSize = True
        Me.rbCurrentTab.Checked = True
        Me.rbCurrentTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCurrentTab.Location = New System.Drawing.Point(21, 31)
        Me.rbCurrentTab.Name = "rbCurrentTab"
        Me.rbCurrentTab.Size = New System.Drawing.Size(160, 28)
        Me.rbCurrentTab.TabIndex = 0
        Me.rbCurrentTab.TabStop = True
        Me.rbCurrentTab.Text = "current tab only"
        Me.rbCurrentTab.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Start time (HH:MM)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(480, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 24)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Seconds per dance"
        '
        'txtStartTime
        '
        Me.txtStartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartTime.Location = New System.Drawing.Point(190, 7)
        Me.txtStartTime.MaxLength = 5
        Me.txtStartTime.Name = "txtStartTime"
        Me.txtStartTime.Size = New System.Drawing.Size(76, 28)
        Me.txtStartTime.TabIndex = 2
        Me.txtStartTime.Text = "12:00"
        Me.txtStartTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMaxHeat
        '
        Me.txtMaxHeat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxHeat.Location = New System.Drawing.Point(662, 43)
        Me.txtMaxHeat.MaxLength = 2
        Me.txtMaxHeat.Name = "txtMaxHeat"
        Me.txtMaxHeat.Size = New System.Drawing.Size(53, 28)
        Me.txtMaxHeat.TabIndex = 7
        Me.txtMaxHeat.Text = "12"
        Me.txtMaxHeat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(441, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(215, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Maximum entries in heat"
        '
        'btnUpdate
        '
        Me.btnUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdate.Location = New System.Drawing.Point(133, 135)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(104, 38)
        Me.btnUpdate.TabIndex = 8
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'dgvTimetable
        '
        Me.dgvTimetable.AllowUserToAddRows = False
        Me.dgvTimetable.AllowUserToDeleteRows = False
        Me.dgvTimetable.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgvTimetable.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTimetable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTimetable.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTimetable.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTimetable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTimetable.Location = New System.Drawing.Point(0, 31)
        Me.dgvTimetable.MultiSelect = False
        Me.dgvTimetable.Name = "dgvTimetable"
        Me.dgvTimetable.RowTemplate.Height = 24
        Me.dgvTimetable.Size = New System.Drawing.Size(949, 398)
        Me.dgvTimetable.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(949, 31)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenTimetableToolStripMenuItem, Me.SaveTimetableToolStripMenuItem, Me.SaveAsPDFToolStripMenuItem, Me.ExportToSpreadsheetToolStripMenuItem, Me.ToolStripSeparator2, Me.PageSetupToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripSeparator3, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(47, 27)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenTimetableToolStripMenuItem
        '
        Me.OpenTimetableToolStripMenuItem.Name = "OpenTimetableToolStripMenuItem"
        Me.OpenTimetableToolStripMenuItem.Size = New System.Drawing.Size(247, 28)
        Me.OpenTimetableToolStripMenuItem.Text = "Open Timetable"
        '
        'SaveTimetableToolStripMenuItem
        '
        Me.SaveTimetableToolStripMenuItem.Name = "SaveTimetableToolStripMenuItem"
        Me.SaveTimetableToolStripMenuItem.Size = New System.Drawing.Size(247, 28)
        Me.SaveTimetableToolStripMenuItem.Text = "Save Timetable"
        '
        'SaveAsPDFToolStripMenuItem
        '
        Me.SaveAsPDFToolStripMenuItem.Name = "SaveAsPDFToolStripMenuItem"
        Me.SaveAsPDFToolStripMenuItem.Size = New System.Drawing.Size(247, 28)
        Me.SaveAsPDFToolStripMenuItem.Text = "Save as PDF"
        '
        'ExportToSpreadsheetToolStripMenuItem
        '
        Me.ExportToSpreadsheetToolStripMenuItem.Name = "ExportToSpreadsheetToolStripMenuItem"
        Me.ExportToSpreadsheetToolStripMenuItem.Size = New System.Drawing.Size(247, 28)
        Me.ExportToSpreadsheetToolStripMenuItem.Text = "Export to spreadsheet"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(244, 6)
        '
        'PageSetupToolStripMenuItem
        '
        Me.PageSetupToolStripMenuItem.Name = "PageSetupToolStripMenuItem"
        Me.PageSetupToolStripMenuItem.Size = New System.Drawing.Size(247, 28)
        Me.PageSetupToolStripMenuItem.Text = "Page Setup"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(247, 28)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Preview"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(247, 28)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(244, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(247, 28)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'scTimetable
        '
        Me.scTimetable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scTimetable.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scTimetable.IsSplitterFixed = True
        Me.scTimetable.Location = New System.Drawing.Point(0, 0)
        Me.scTimetable.Name = "scTimetable"
        Me.scTimetable.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scTimetable.Panel1
        '
        Me.scTimetable.Panel1.Controls.Add(Me.dgvTimetable)
        Me.scTimetable.Panel1.Controls.Add(Me.MenuStrip1)
        '
        'scTimetable.Panel2
        '
        Me.scTimetable.Panel2.Controls.Add(Me.pnlOptions)
        Me.scTimetable.Size = New System.Drawing.Size(949, 624)
        Me.scTimetable.SplitterDistance = 429
        Me.scTimetable.TabIndex = 0
        '
        'frmTimetable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 624)
        Me.Controls.Add(Me.scTimetable)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmTimetable"
        Me.Text = "Timetable"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvTimetable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.scTimetable.Panel1.ResumeLayout(False)
        Me.scTimetable.Panel1.PerformLayout()
        Me.scTimetable.Panel2.ResumeLayout(False)
        CType(Me.scTimetable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scTimetable.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InsertPresentationBelowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertGeneralDanceBelowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertAllBackRoundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintTimetable As System.Drawing.Printing.PrintDocument
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents btnUndo As System.Windows.Forms.Button
    Friend WithEvents chkMultiple As System.Windows.Forms.CheckBox
    Friend WithEvents txtSecondsDance As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbAllTabs As System.Windows.Forms.RadioButton
    Friend WithEvents rbCurrentTab As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtStartTime As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxHeat As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents dgvTimetable As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents scTimetable As System.Windows.Forms.SplitContainer
    Friend WithEvents btnResolve As System.Windows.Forms.Button
    Friend WithEvents SaveAsPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtSecondsFinalDance As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents InsertExtraRoundBelowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeRecallingNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToSpreadsheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveTimetableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenTimetableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtRecallFrom13 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MenuItemMoveToTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemMoveToBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents txtPriority As System.Windows.Forms.TextBox
End Class
