Partial Class frmMain
	Inherits System.Windows.Forms.Form

	'NOTE: The following procedure is required by the Windows Form Designer
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtEventName = New System.Windows.Forms.TextBox
        Me.btnDeleteComp = New System.Windows.Forms.Button
        Me.btnAddComp = New System.Windows.Forms.Button
        Me.btnRecall = New System.Windows.Forms.Button
        Me.btnFinal = New System.Windows.Forms.Button
        Me.Toolbar1 = New System.Windows.Forms.ToolStrip
        Me.imlToolbarIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenEvent = New System.Windows.Forms.ToolStripButton
        Me.SaveEventButton = New System.Windows.Forms.ToolStripButton
        Me.WelvotixHelp = New System.Windows.Forms.ToolStripButton
        Me.dlgFileSaveOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgFileSaveSave = New System.Windows.Forms.SaveFileDialog
        Me.dlgFileSaveFont = New System.Windows.Forms.FontDialog
        Me.dlgFileSaveColor = New System.Windows.Forms.ColorDialog
        Me.dlgFileSavePrint = New System.Windows.Forms.PrintDialog
        Me.dlgFileOpenOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgFileOpenSave = New System.Windows.Forms.SaveFileDialog
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.NewEventToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDelEvent = New System.Windows.Forms.ToolStripMenuItem
        Me.separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportEventToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportEventToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNames = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAdjNames = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmpNames = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEntries = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNumbersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelNumber = New System.Windows.Forms.ToolStripMenuItem
        Me.FindANumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeAnEntryNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintEntryReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuResults = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewResults = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUploadResults = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuResultsReport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLostLives = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLicence = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewLicence = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTryOther = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRenew = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.DeactivateLicenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ErrorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TimetableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WiFiScannerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEasyHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTip = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.CheckLatestVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportBallroomEventToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoTest1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoTest2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoTest3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoTest4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoTest5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoTest6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoTest7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoTest8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoTest9ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblNoOfComps = New System.Windows.Forms.Label
        Me.splitMain = New System.Windows.Forms.SplitContainer
        Me.splitEventName = New System.Windows.Forms.SplitContainer
        Me.splitCompsList = New System.Windows.Forms.SplitContainer
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ContextMenuStrip_Tabs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RenameTabToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteTabToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddTab = New System.Windows.Forms.TabPage
        Me.pbGlobe = New System.Windows.Forms.PictureBox
        Me.cmsSynchroniseES = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UpdateEasyScreen = New System.Windows.Forms.ToolStripMenuItem
        Me.chkShowFinished = New System.Windows.Forms.CheckBox
        Me.scRightPanel = New System.Windows.Forms.SplitContainer
        Me.lstOther = New System.Windows.Forms.ListBox
        Me.pbScreen4 = New System.Windows.Forms.PictureBox
        Me.pbScreen3 = New System.Windows.Forms.PictureBox
        Me.pbScreen1 = New System.Windows.Forms.PictureBox
        Me.pbScreen2 = New System.Windows.Forms.PictureBox
        Me.pbHost4 = New System.Windows.Forms.PictureBox
        Me.pbHost3 = New System.Windows.Forms.PictureBox
        Me.pbHost1 = New System.Windows.Forms.PictureBox
        Me.btnUpdateHost = New System.Windows.Forms.Button
        Me.pbHost2 = New System.Windows.Forms.PictureBox
        Me.ContextMenuStrip_DGV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoLastRecallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoLastRecallUsingLastMarksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoFinalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoFinalUsingLastMarksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdjServerTimer = New System.Windows.Forms.Timer(Me.components)
        Me.UpdateHostTimer = New System.Windows.Forms.Timer(Me.components)
        Me.HostServerTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ClickTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ScreenServerTimer = New System.Windows.Forms.Timer(Me.components)
        Me.UpdateScreenTimer = New System.Windows.Forms.Timer(Me.components)
        Me.cmsRefreshRecalls = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RefreshWebsite = New System.Windows.Forms.ToolStripMenuItem
        Me.Toolbar1.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        CType(Me.splitEventName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitEventName.Panel1.SuspendLayout()
        Me.splitEventName.Panel2.SuspendLayout()
        Me.splitEventName.SuspendLayout()
        CType(Me.splitCompsList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitCompsList.Panel1.SuspendLayout()
        Me.splitCompsList.Panel2.SuspendLayout()
        Me.splitCompsList.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.ContextMenuStrip_Tabs.SuspendLayout()
        CType(Me.pbGlobe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsSynchroniseES.SuspendLayout()
        CType(Me.scRightPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scRightPanel.Panel1.SuspendLayout()
        Me.scRightPanel.Panel2.SuspendLayout()
        Me.scRightPanel.SuspendLayout()
        CType(Me.pbScreen4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbScreen3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbScreen1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbScreen2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHost4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHost3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHost1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHost2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_DGV.SuspendLayout()
        Me.cmsRefreshRecalls.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtEventName
        '
        Me.txtEventName.AcceptsReturn = True
        Me.txtEventName.BackColor = System.Drawing.Color.PaleTurquoise
        Me.txtEventName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEventName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEventName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEventName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEventName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEventName.Location = New System.Drawing.Point(10, 0)
        Me.txtEventName.MaxLength = 0
        Me.txtEventName.Name = "txtEventName"
        Me.txtEventName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEventName.Size = New System.Drawing.Size(808, 30)
        Me.txtEventName.TabIndex = 6
        Me.txtEventName.Text = "Untitled Event"
        Me.txtEventName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtEventName, "Edit the event name")
        '
        'btnDeleteComp
        '
        Me.btnDeleteComp.BackColor = System.Drawing.SystemColors.Control
        Me.btnDeleteComp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDeleteComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteComp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDeleteComp.Location = New System.Drawing.Point(32, 186)
        Me.btnDeleteComp.Name = "btnDeleteComp"
        Me.btnDeleteComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDeleteComp.Size = New System.Drawing.Size(145, 49)
        Me.btnDeleteComp.TabIndex = 4
        Me.btnDeleteComp.Text = "&Delete Comp"
        Me.ToolTip1.SetToolTip(Me.btnDeleteComp, "Delete a competition")
        Me.btnDeleteComp.UseCompatibleTextRendering = True
        Me.btnDeleteComp.UseVisualStyleBackColor = True
        '
        'btnAddComp
        '
        Me.btnAddComp.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddComp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAddComp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Yellow
        Me.btnAddComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddComp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddComp.Location = New System.Drawing.Point(32, 17)
        Me.btnAddComp.Name = "btnAddComp"
        Me.btnAddComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAddComp.Size = New System.Drawing.Size(145, 49)
        Me.btnAddComp.TabIndex = 8
        Me.btnAddComp.Text = "&Add Comp"
        Me.ToolTip1.SetToolTip(Me.btnAddComp, "Add a new competition")
        Me.btnAddComp.UseVisualStyleBackColor = True
        '
        'btnRecall
        '
        Me.btnRecall.BackColor = System.Drawing.SystemColors.Control
        Me.btnRecall.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRecall.Enabled = False
        Me.btnRecall.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Yellow
        Me.btnRecall.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRecall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRecall.Location = New System.Drawing.Point(32, 72)
        Me.btnRecall.Name = "btnRecall"
        Me.btnRecall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRecall.Size = New System.Drawing.Size(145, 49)
        Me.btnRecall.TabIndex = 9
        Me.btnRecall.Text = "&Recall"
        Me.ToolTip1.SetToolTip(Me.btnRecall, "Do a competition recall")
        Me.btnRecall.UseVisualStyleBackColor = True
        '
        'btnFinal
        '
        Me.btnFinal.BackColor = System.Drawing.SystemColors.Control
        Me.btnFinal.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFinal.Enabled = False
        Me.btnFinal.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Yellow
        Me.btnFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFinal.Location = New System.Drawing.Point(32, 127)
        Me.btnFinal.Name = "btnFinal"
        Me.btnFinal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFinal.Size = New System.Drawing.Size(145, 49)
        Me.btnFinal.TabIndex = 10
        Me.btnFinal.Text = "&Final"
        Me.ToolTip1.SetToolTip(Me.btnFinal, "Do a competition final")
        Me.btnFinal.UseVisualStyleBackColor = True
        '
        'Toolbar1
        '
        Me.Toolbar1.ImageList = Me.imlToolbarIcons
        Me.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenEvent, Me.SaveEventButton, Me.WelvotixHelp})
        Me.Toolbar1.Location = New System.Drawing.Point(0, 28)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.Size = New System.Drawing.Size(1035, 25)
        Me.Toolbar1.TabIndex = 8
        '
        'imlToolbarIcons
        '
        Me.imlToolbarIcons.ImageStream = CType(resources.GetObject("imlToolbarIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlToolbarIcons.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imlToolbarIcons.Images.SetKeyName(0, "New")
        Me.imlToolbarIcons.Images.SetKeyName(1, "Open")
        Me.imlToolbarIcons.Images.SetKeyName(2, "Save")
        Me.imlToolbarIcons.Images.SetKeyName(3, "Delete")
        Me.imlToolbarIcons.Images.SetKeyName(4, "Help")
        '
        'OpenEvent
        '
        Me.OpenEvent.AutoSize = False
        Me.OpenEvent.ImageKey = "Open"
        Me.OpenEvent.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OpenEvent.Name = "OpenEvent"
        Me.OpenEvent.Size = New System.Drawing.Size(24, 22)
        Me.OpenEvent.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.OpenEvent.ToolTipText = "Open Event"
        '
        'SaveEventButton
        '
        Me.SaveEventButton.AutoSize = False
        Me.SaveEventButton.ImageKey = "Save"
        Me.SaveEventButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveEventButton.Name = "SaveEventButton"
        Me.SaveEventButton.Size = New System.Drawing.Size(24, 22)
        Me.SaveEventButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.SaveEventButton.ToolTipText = "Save Event"
        '
        'WelvotixHelp
        '
        Me.WelvotixHelp.AutoSize = False
        Me.WelvotixHelp.ImageKey = "Help"
        Me.WelvotixHelp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.WelvotixHelp.Name = "WelvotixHelp"
        Me.WelvotixHelp.Size = New System.Drawing.Size(24, 22)
        Me.WelvotixHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.WelvotixHelp.ToolTipText = "Help"
        '
        'dlgFileSaveFont
        '
        Me.dlgFileSaveFont.Color = System.Drawing.SystemColors.ControlText
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuNames, Me.mnuEntries, Me.mnuOptions, Me.mnuResults, Me.mnuLicence, Me.ErrorsToolStripMenuItem, Me.TimetableToolStripMenuItem, Me.WiFiScannerToolStripMenuItem, Me.mnuHelp, Me.TestToolStripMenuItem})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1035, 28)
        Me.MainMenu1.TabIndex = 10
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewEventToolStripMenuItem, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.separator1, Me.mnuDelEvent, Me.separator2, Me.ImportEventToolStripMenuItem, Me.ExportEventToolStripMenuItem, Me.ToolStripSeparator1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(44, 24)
        Me.mnuFile.Text = "&File"
        '
        'NewEventToolStripMenuItem
        '
        Me.NewEventToolStripMenuItem.Name = "NewEventToolStripMenuItem"
        Me.NewEventToolStripMenuItem.Size = New System.Drawing.Size(199, 24)
        Me.NewEventToolStripMenuItem.Text = "New Event"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Size = New System.Drawing.Size(199, 24)
        Me.mnuOpen.Text = "&Open Event..."
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(199, 24)
        Me.mnuSave.Text = "&Save Event"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(199, 24)
        Me.mnuSaveAs.Text = "Save Event &As..."
        '
        'separator1
        '
        Me.separator1.Name = "separator1"
        Me.separator1.Size = New System.Drawing.Size(196, 6)
        '
        'mnuDelEvent
        '
        Me.mnuDelEvent.Name = "mnuDelEvent"
        Me.mnuDelEvent.Size = New System.Drawing.Size(199, 24)
        Me.mnuDelEvent.Text = "&Delete Event..."
        '
        'separator2
        '
        Me.separator2.Name = "separator2"
        Me.separator2.Size = New System.Drawing.Size(196, 6)
        '
        'ImportEventToolStripMenuItem
        '
        Me.ImportEventToolStripMenuItem.Name = "ImportEventToolStripMenuItem"
        Me.ImportEventToolStripMenuItem.Size = New System.Drawing.Size(199, 24)
        Me.ImportEventToolStripMenuItem.Text = "Import Event..."
        '
        'ExportEventToolStripMenuItem
        '
        Me.ExportEventToolStripMenuItem.Name = "ExportEventToolStripMenuItem"
        Me.ExportEventToolStripMenuItem.Size = New System.Drawing.Size(199, 24)
        Me.ExportEventToolStripMenuItem.Text = "Export Event..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(196, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(199, 24)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuNames
        '
        Me.mnuNames.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdjNames, Me.mnuCmpNames})
        Me.mnuNames.Name = "mnuNames"
        Me.mnuNames.Size = New System.Drawing.Size(67, 24)
        Me.mnuNames.Text = "&Names"
        '
        'mnuAdjNames
        '
        Me.mnuAdjNames.Name = "mnuAdjNames"
        Me.mnuAdjNames.Size = New System.Drawing.Size(213, 24)
        Me.mnuAdjNames.Text = "Officials' Names"
        '
        'mnuCmpNames
        '
        Me.mnuCmpNames.Name = "mnuCmpNames"
        Me.mnuCmpNames.Size = New System.Drawing.Size(213, 24)
        Me.mnuCmpNames.Text = "&Competitors' Names"
        '
        'mnuEntries
        '
        Me.mnuEntries.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNumbersToolStripMenuItem, Me.mnuDelNumber, Me.FindANumberToolStripMenuItem, Me.ChangeAnEntryNumberToolStripMenuItem, Me.PrintEntryReportsToolStripMenuItem})
        Me.mnuEntries.Name = "mnuEntries"
        Me.mnuEntries.Size = New System.Drawing.Size(65, 24)
        Me.mnuEntries.Text = "Entries"
        '
        'AddNumbersToolStripMenuItem
        '
        Me.AddNumbersToolStripMenuItem.Name = "AddNumbersToolStripMenuItem"
        Me.AddNumbersToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.AddNumbersToolStripMenuItem.Text = "Add one or more Entries"
        '
        'mnuDelNumber
        '
        Me.mnuDelNumber.Enabled = False
        Me.mnuDelNumber.Name = "mnuDelNumber"
        Me.mnuDelNumber.Size = New System.Drawing.Size(256, 24)
        Me.mnuDelNumber.Text = "Delete one or more Entries"
        '
        'FindANumberToolStripMenuItem
        '
        Me.FindANumberToolStripMenuItem.Name = "FindANumberToolStripMenuItem"
        Me.FindANumberToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.FindANumberToolStripMenuItem.Text = "Find an Entry number"
        '
        'ChangeAnEntryNumberToolStripMenuItem
        '
        Me.ChangeAnEntryNumberToolStripMenuItem.Name = "ChangeAnEntryNumberToolStripMenuItem"
        Me.ChangeAnEntryNumberToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.ChangeAnEntryNumberToolStripMenuItem.Text = "Change an Entry Number"
        '
        'PrintEntryReportsToolStripMenuItem
        '
        Me.PrintEntryReportsToolStripMenuItem.Name = "PrintEntryReportsToolStripMenuItem"
        Me.PrintEntryReportsToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.PrintEntryReportsToolStripMenuItem.Text = "Print Entry report(s)"
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(73, 24)
        Me.mnuOptions.Text = "&Options"
        '
        'mnuResults
        '
        Me.mnuResults.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewResults, Me.mnuUploadResults, Me.ExportResultsToolStripMenuItem, Me.mnuResultsReport, Me.mnuLostLives})
        Me.mnuResults.Name = "mnuResults"
        Me.mnuResults.Size = New System.Drawing.Size(67, 24)
        Me.mnuResults.Text = "&Results"
        '
        'mnuViewResults
        '
        Me.mnuViewResults.Name = "mnuViewResults"
        Me.mnuViewResults.Size = New System.Drawing.Size(161, 24)
        Me.mnuViewResults.Text = "&View"
        '
        'mnuUploadResults
        '
        Me.mnuUploadResults.Name = "mnuUploadResults"
        Me.mnuUploadResults.Size = New System.Drawing.Size(161, 24)
        Me.mnuUploadResults.Text = "&Upload"
        '
        'ExportResultsToolStripMenuItem
        '
        Me.ExportResultsToolStripMenuItem.Name = "ExportResultsToolStripMenuItem"
        Me.ExportResultsToolStripMenuItem.Size = New System.Drawing.Size(161, 24)
        Me.ExportResultsToolStripMenuItem.Text = "Export..."
        '
        'mnuResultsReport
        '
        Me.mnuResultsReport.Name = "mnuResultsReport"
        Me.mnuResultsReport.Size = New System.Drawing.Size(161, 24)
        Me.mnuResultsReport.Text = "Certificate"
        '
        'mnuLostLives
        '
        Me.mnuLostLives.Name = "mnuLostLives"
        Me.mnuLostLives.Size = New System.Drawing.Size(161, 24)
        Me.mnuLostLives.Text = "Grade Points"
        '
        'mnuLicence
        '
        Me.mnuLicence.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewLicence, Me.mnuTryOther, Me.mnuRenew, Me.ToolStripSeparator3, Me.DeactivateLicenceToolStripMenuItem})
        Me.mnuLicence.Name = "mnuLicence"
        Me.mnuLicence.Size = New System.Drawing.Size(70, 24)
        Me.mnuLicence.Text = "Licence"
        '
        'mnuViewLicence
        '
        Me.mnuViewLicence.Name = "mnuViewLicence"
        Me.mnuViewLicence.Size = New System.Drawing.Size(208, 24)
        Me.mnuViewLicence.Text = "View / Edit Licence"
        '
        'mnuTryOther
        '
        Me.mnuTryOther.Name = "mnuTryOther"
        Me.mnuTryOther.Size = New System.Drawing.Size(208, 24)
        Me.mnuTryOther.Text = "Try Other Edition..."
        '
        'mnuRenew
        '
        Me.mnuRenew.Name = "mnuRenew"
        Me.mnuRenew.Size = New System.Drawing.Size(208, 24)
        Me.mnuRenew.Text = "Renew Licence"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(205, 6)
        '
        'DeactivateLicenceToolStripMenuItem
        '
        Me.DeactivateLicenceToolStripMenuItem.Name = "DeactivateLicenceToolStripMenuItem"
        Me.DeactivateLicenceToolStripMenuItem.Size = New System.Drawing.Size(208, 24)
        Me.DeactivateLicenceToolStripMenuItem.Text = "De-activate Licence"
        '
        'ErrorsToolStripMenuItem
        '
        Me.ErrorsToolStripMenuItem.Name = "ErrorsToolStripMenuItem"
        Me.ErrorsToolStripMenuItem.Size = New System.Drawing.Size(59, 24)
        Me.ErrorsToolStripMenuItem.Text = "Errors"
        '
        'TimetableToolStripMenuItem
        '
        Me.TimetableToolStripMenuItem.Name = "TimetableToolStripMenuItem"
        Me.TimetableToolStripMenuItem.Size = New System.Drawing.Size(88, 24)
        Me.TimetableToolStripMenuItem.Text = "Timetable"
        '
        'WiFiScannerToolStripMenuItem
        '
        Me.WiFiScannerToolStripMenuItem.Name = "WiFiScannerToolStripMenuItem"
        Me.WiFiScannerToolStripMenuItem.Size = New System.Drawing.Size(112, 24)
        Me.WiFiScannerToolStripMenuItem.Text = "Wi-Fi Scanner"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEasyHelp, Me.mnuTip, Me.mnuAbout, Me.ToolStripSeparator2, Me.CheckLatestVersionToolStripMenuItem})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(53, 24)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuEasyHelp
        '
        Me.mnuEasyHelp.Name = "mnuEasyHelp"
        Me.mnuEasyHelp.Size = New System.Drawing.Size(212, 24)
        Me.mnuEasyHelp.Text = "Welvotix &Help"
        '
        'mnuTip
        '
        Me.mnuTip.Name = "mnuTip"
        Me.mnuTip.Size = New System.Drawing.Size(212, 24)
        Me.mnuTip.Text = "&Tip of the Day"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(212, 24)
        Me.mnuAbout.Text = "&About Welvotix"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(209, 6)
        '
        'CheckLatestVersionToolStripMenuItem
        '
        Me.CheckLatestVersionToolStripMenuItem.Name = "CheckLatestVersionToolStripMenuItem"
        Me.CheckLatestVersionToolStripMenuItem.Size = New System.Drawing.Size(212, 24)
        Me.CheckLatestVersionToolStripMenuItem.Text = "Check Latest Version"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportBallroomEventToolStripMenuItem, Me.DoTest1ToolStripMenuItem, Me.DoTest2ToolStripMenuItem, Me.DoTest3ToolStripMenuItem, Me.DoTest4ToolStripMenuItem, Me.DoTest5ToolStripMenuItem, Me.DoTest6ToolStripMenuItem, Me.DoTest7ToolStripMenuItem, Me.DoTest8ToolStripMenuItem, Me.DoTest9ToolStripMenuItem})
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(47, 24)
        Me.TestToolStripMenuItem.Text = "Test"
        Me.TestToolStripMenuItem.Visible = False
        '
        'ImportBallroomEventToolStripMenuItem
        '
        Me.ImportBallroomEventToolStripMenuItem.Name = "ImportBallroomEventToolStripMenuItem"
        Me.ImportBallroomEventToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.ImportBallroomEventToolStripMenuItem.Text = "Import Test Event"
        '
        'DoTest1ToolStripMenuItem
        '
        Me.DoTest1ToolStripMenuItem.Name = "DoTest1ToolStripMenuItem"
        Me.DoTest1ToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DoTest1ToolStripMenuItem.Text = "Test 1"
        '
        'DoTest2ToolStripMenuItem
        '
        Me.DoTest2ToolStripMenuItem.Name = "DoTest2ToolStripMenuItem"
        Me.DoTest2ToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DoTest2ToolStripMenuItem.Text = "Test 2"
        '
        'DoTest3ToolStripMenuItem
        '
        Me.DoTest3ToolStripMenuItem.Name = "DoTest3ToolStripMenuItem"
        Me.DoTest3ToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DoTest3ToolStripMenuItem.Text = "Test 3"
        '
        'DoTest4ToolStripMenuItem
        '
        Me.DoTest4ToolStripMenuItem.Name = "DoTest4ToolStripMenuItem"
        Me.DoTest4ToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DoTest4ToolStripMenuItem.Text = "Test 4"
        '
        'DoTest5ToolStripMenuItem
        '
        Me.DoTest5ToolStripMenuItem.Name = "DoTest5ToolStripMenuItem"
        Me.DoTest5ToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DoTest5ToolStripMenuItem.Text = "Test 5"
        '
        'DoTest6ToolStripMenuItem
        '
        Me.DoTest6ToolStripMenuItem.Name = "DoTest6ToolStripMenuItem"
        Me.DoTest6ToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DoTest6ToolStripMenuItem.Text = "Test 6"
        '
        'DoTest7ToolStripMenuItem
        '
        Me.DoTest7ToolStripMenuItem.Name = "DoTest7ToolStripMenuItem"
        Me.DoTest7ToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DoTest7ToolStripMenuItem.Text = "Test 7"
        '
        'DoTest8ToolStripMenuItem
        '
        Me.DoTest8ToolStripMenuItem.Name = "DoTest8ToolStripMenuItem"
        Me.DoTest8ToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DoTest8ToolStripMenuItem.Text = "Test 8"
        '
        'DoTest9ToolStripMenuItem
        '
        Me.DoTest9ToolStripMenuItem.Name = "DoTest9ToolStripMenuItem"
        Me.DoTest9ToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DoTest9ToolStripMenuItem.Text = "Test 9"
        '
        'lblNoOfComps
        '
        Me.lblNoOfComps.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNoOfComps.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoOfComps.Location = New System.Drawing.Point(0, 0)
        Me.lblNoOfComps.Name = "lblNoOfComps"
        Me.lblNoOfComps.Size = New System.Drawing.Size(277, 46)
        Me.lblNoOfComps.TabIndex = 11
        Me.lblNoOfComps.Text = "Number of competitions = 0"
        Me.lblNoOfComps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitMain.IsSplitterFixed = True
        Me.splitMain.Location = New System.Drawing.Point(0, 53)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.splitEventName)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.scRightPanel)
        Me.splitMain.Size = New System.Drawing.Size(1035, 625)
        Me.splitMain.SplitterDistance = 818
        Me.splitMain.TabIndex = 12
        '
        'splitEventName
        '
        Me.splitEventName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitEventName.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitEventName.Location = New System.Drawing.Point(0, 0)
        Me.splitEventName.Name = "splitEventName"
        Me.splitEventName.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitEventName.Panel1
        '
        Me.splitEventName.Panel1.Controls.Add(Me.txtEventName)
        Me.splitEventName.Panel1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'splitEventName.Panel2
        '
        Me.splitEventName.Panel2.Controls.Add(Me.splitCompsList)
        Me.splitEventName.Size = New System.Drawing.Size(818, 625)
        Me.splitEventName.SplitterDistance = 34
        Me.splitEventName.TabIndex = 0
        '
        'splitCompsList
        '
        Me.splitCompsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitCompsList.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitCompsList.IsSplitterFixed = True
        Me.splitCompsList.Location = New System.Drawing.Point(0, 0)
        Me.splitCompsList.Name = "splitCompsList"
        Me.splitCompsList.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitCompsList.Panel1
        '
        Me.splitCompsList.Panel1.Controls.Add(Me.TabControl1)
        Me.splitCompsList.Panel1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'splitCompsList.Panel2
        '
        Me.splitCompsList.Panel2.Controls.Add(Me.pbGlobe)
        Me.splitCompsList.Panel2.Controls.Add(Me.chkShowFinished)
        Me.splitCompsList.Panel2.Controls.Add(Me.lblNoOfComps)
        Me.splitCompsList.Size = New System.Drawing.Size(818, 587)
        Me.splitCompsList.SplitterDistance = 537
        Me.splitCompsList.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.ContextMenuStrip = Me.ContextMenuStrip_Tabs
        Me.TabControl1.Controls.Add(Me.AddTab)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.HotTrack = True
        Me.TabControl1.ItemSize = New System.Drawing.Size(0, 30)
        Me.TabControl1.Location = New System.Drawing.Point(10, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(808, 537)
        Me.TabControl1.TabIndex = 8
        '
        'ContextMenuStrip_Tabs
        '
        Me.ContextMenuStrip_Tabs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RenameTabToolStripMenuItem, Me.DeleteTabToolStripMenuItem})
        Me.ContextMenuStrip_Tabs.Name = "ContextMenuStrip_Tabs"
        Me.ContextMenuStrip_Tabs.Size = New System.Drawing.Size(160, 52)
        '
        'RenameTabToolStripMenuItem
        '
        Me.RenameTabToolStripMenuItem.Name = "RenameTabToolStripMenuItem"
        Me.RenameTabToolStripMenuItem.Size = New System.Drawing.Size(159, 24)
        Me.RenameTabToolStripMenuItem.Text = "Rename Tab"
        '
        'DeleteTabToolStripMenuItem
        '
        Me.DeleteTabToolStripMenuItem.Name = "DeleteTabToolStripMenuItem"
        Me.DeleteTabToolStripMenuItem.Size = New System.Drawing.Size(159, 24)
        Me.DeleteTabToolStripMenuItem.Text = "Delete Tab"
        '
        'AddTab
        '
        Me.AddTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddTab.Location = New System.Drawing.Point(4, 34)
        Me.AddTab.Name = "AddTab"
        Me.AddTab.Size = New System.Drawing.Size(800, 499)
        Me.AddTab.TabIndex = 1
        Me.AddTab.Text = "+"
        Me.AddTab.UseVisualStyleBackColor = True
        '
        'pbGlobe
        '
        Me.pbGlobe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbGlobe.ContextMenuStrip = Me.cmsSynchroniseES
        Me.pbGlobe.Location = New System.Drawing.Point(434, 8)
        Me.pbGlobe.Name = "pbGlobe"
        Me.pbGlobe.Size = New System.Drawing.Size(30, 31)
        Me.pbGlobe.TabIndex = 32
        Me.pbGlobe.TabStop = False
        Me.pbGlobe.Visible = False
        '
        'cmsSynchroniseES
        '
        Me.cmsSynchroniseES.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateEasyScreen})
        Me.cmsSynchroniseES.Name = "cmsSynchronise"
        Me.cmsSynchroniseES.Size = New System.Drawing.Size(234, 28)
        '
        'UpdateEasyScreen
        '
        Me.UpdateEasyScreen.Name = "UpdateEasyScreen"
        Me.UpdateEasyScreen.Size = New System.Drawing.Size(233, 24)
        Me.UpdateEasyScreen.Text = "Synchronise EasyScreen"
        '
        'chkShowFinished
        '
        Me.chkShowFinished.AutoSize = True
        Me.chkShowFinished.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkShowFinished.Dock = System.Windows.Forms.DockStyle.Right
        Me.chkShowFinished.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowFinished.Location = New System.Drawing.Point(605, 0)
        Me.chkShowFinished.Name = "chkShowFinished"
        Me.chkShowFinished.Size = New System.Drawing.Size(213, 46)
        Me.chkShowFinished.TabIndex = 12
        Me.chkShowFinished.Text = "Show Finished Finals"
        Me.chkShowFinished.UseVisualStyleBackColor = True
        '
        'scRightPanel
        '
        Me.scRightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scRightPanel.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scRightPanel.IsSplitterFixed = True
        Me.scRightPanel.Location = New System.Drawing.Point(0, 0)
        Me.scRightPanel.Name = "scRightPanel"
        Me.scRightPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scRightPanel.Panel1
        '
        Me.scRightPanel.Panel1.Controls.Add(Me.lstOther)
        Me.scRightPanel.Panel1.Controls.Add(Me.btnDeleteComp)
        Me.scRightPanel.Panel1.Controls.Add(Me.btnAddComp)
        Me.scRightPanel.Panel1.Controls.Add(Me.btnFinal)
        Me.scRightPanel.Panel1.Controls.Add(Me.btnRecall)
        '
        'scRightPanel.Panel2
        '
        Me.scRightPanel.Panel2.Controls.Add(Me.pbScreen4)
        Me.scRightPanel.Panel2.Controls.Add(Me.pbScreen3)
        Me.scRightPanel.Panel2.Controls.Add(Me.pbScreen1)
        Me.scRightPanel.Panel2.Controls.Add(Me.pbScreen2)
        Me.scRightPanel.Panel2.Controls.Add(Me.pbHost4)
        Me.scRightPanel.Panel2.Controls.Add(Me.pbHost3)
        Me.scRightPanel.Panel2.Controls.Add(Me.pbHost1)
        Me.scRightPanel.Panel2.Controls.Add(Me.btnUpdateHost)
        Me.scRightPanel.Panel2.Controls.Add(Me.pbHost2)
        Me.scRightPanel.Size = New System.Drawing.Size(213, 625)
        Me.scRightPanel.SplitterDistance = 497
        Me.scRightPanel.TabIndex = 26
        '
        'lstOther
        '
        Me.lstOther.BackColor = System.Drawing.SystemColors.Control
        Me.lstOther.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstOther.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOther.FormattingEnabled = True
        Me.lstOther.ItemHeight = 19
        Me.lstOther.Location = New System.Drawing.Point(29, 241)
        Me.lstOther.Name = "lstOther"
        Me.lstOther.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.lstOther.Size = New System.Drawing.Size(148, 247)
        Me.lstOther.TabIndex = 22
        '
        'pbScreen4
        '
        Me.pbScreen4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbScreen4.ContextMenuStrip = Me.cmsSynchroniseES
        Me.pbScreen4.Location = New System.Drawing.Point(156, 12)
        Me.pbScreen4.Name = "pbScreen4"
        Me.pbScreen4.Size = New System.Drawing.Size(30, 31)
        Me.pbScreen4.TabIndex = 31
        Me.pbScreen4.TabStop = False
        Me.pbScreen4.Visible = False
        '
        'pbScreen3
        '
        Me.pbScreen3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbScreen3.ContextMenuStrip = Me.cmsSynchroniseES
        Me.pbScreen3.Location = New System.Drawing.Point(110, 12)
        Me.pbScreen3.Name = "pbScreen3"
        Me.pbScreen3.Size = New System.Drawing.Size(30, 31)
        Me.pbScreen3.TabIndex = 30
        Me.pbScreen3.TabStop = False
        Me.pbScreen3.Visible = False
        '
        'pbScreen1
        '
        Me.pbScreen1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbScreen1.ContextMenuStrip = Me.cmsSynchroniseES
        Me.pbScreen1.Location = New System.Drawing.Point(18, 12)
        Me.pbScreen1.Name = "pbScreen1"
        Me.pbScreen1.Size = New System.Drawing.Size(30, 31)
        Me.pbScreen1.TabIndex = 28
        Me.pbScreen1.TabStop = False
        Me.pbScreen1.Visible = False
        '
        'pbScreen2
        '
        Me.pbScreen2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbScreen2.ContextMenuStrip = Me.cmsSynchroniseES
        Me.pbScreen2.Location = New System.Drawing.Point(64, 12)
        Me.pbScreen2.Name = "pbScreen2"
        Me.pbScreen2.Size = New System.Drawing.Size(30, 31)
        Me.pbScreen2.TabIndex = 29
        Me.pbScreen2.TabStop = False
        Me.pbScreen2.Visible = False
        '
        'pbHost4
        '
        Me.pbHost4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbHost4.Location = New System.Drawing.Point(156, 49)
        Me.pbHost4.Name = "pbHost4"
        Me.pbHost4.Size = New System.Drawing.Size(30, 31)
        Me.pbHost4.TabIndex = 27
        Me.pbHost4.TabStop = False
        Me.pbHost4.Visible = False
        '
        'pbHost3
        '
        Me.pbHost3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbHost3.Location = New System.Drawing.Point(110, 49)
        Me.pbHost3.Name = "pbHost3"
        Me.pbHost3.Size = New System.Drawing.Size(30, 31)
        Me.pbHost3.TabIndex = 26
        Me.pbHost3.TabStop = False
        Me.pbHost3.Visible = False
        '
        'pbHost1
        '
        Me.pbHost1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbHost1.Location = New System.Drawing.Point(18, 49)
        Me.pbHost1.Name = "pbHost1"
        Me.pbHost1.Size = New System.Drawing.Size(30, 31)
        Me.pbHost1.TabIndex = 24
        Me.pbHost1.TabStop = False
        Me.pbHost1.Visible = False
        '
        'btnUpdateHost
        '
        Me.btnUpdateHost.BackColor = System.Drawing.Color.LightCyan
        Me.btnUpdateHost.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnUpdateHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdateHost.Location = New System.Drawing.Point(0, 87)
        Me.btnUpdateHost.Name = "btnUpdateHost"
        Me.btnUpdateHost.Size = New System.Drawing.Size(213, 37)
        Me.btnUpdateHost.TabIndex = 23
        Me.btnUpdateHost.Text = "Tab → Host"
        Me.btnUpdateHost.UseVisualStyleBackColor = False
        Me.btnUpdateHost.Visible = False
        '
        'pbHost2
        '
        Me.pbHost2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbHost2.Location = New System.Drawing.Point(64, 49)
        Me.pbHost2.Name = "pbHost2"
        Me.pbHost2.Size = New System.Drawing.Size(30, 31)
        Me.pbHost2.TabIndex = 25
        Me.pbHost2.TabStop = False
        Me.pbHost2.Visible = False
        '
        'ContextMenuStrip_DGV
        '
        Me.ContextMenuStrip_DGV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.CutToolStripMenuItem, Me.PasteToolStripMenuItem, Me.UndoLastRecallToolStripMenuItem, Me.RedoLastRecallUsingLastMarksToolStripMenuItem, Me.UndoFinalToolStripMenuItem, Me.RedoFinalUsingLastMarksToolStripMenuItem})
        Me.ContextMenuStrip_DGV.Name = "ContextMenuStrip_DGV"
        Me.ContextMenuStrip_DGV.Size = New System.Drawing.Size(290, 172)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Enabled = False
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(289, 24)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Enabled = False
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(289, 24)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Enabled = False
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(289, 24)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'UndoLastRecallToolStripMenuItem
        '
        Me.UndoLastRecallToolStripMenuItem.Name = "UndoLastRecallToolStripMenuItem"
        Me.UndoLastRecallToolStripMenuItem.Size = New System.Drawing.Size(289, 24)
        Me.UndoLastRecallToolStripMenuItem.Text = "Undo last recall"
        '
        'RedoLastRecallUsingLastMarksToolStripMenuItem
        '
        Me.RedoLastRecallUsingLastMarksToolStripMenuItem.Name = "RedoLastRecallUsingLastMarksToolStripMenuItem"
        Me.RedoLastRecallUsingLastMarksToolStripMenuItem.Size = New System.Drawing.Size(289, 24)
        Me.RedoLastRecallUsingLastMarksToolStripMenuItem.Text = "Redo last recall using last marks"
        '
        'UndoFinalToolStripMenuItem
        '
        Me.UndoFinalToolStripMenuItem.Name = "UndoFinalToolStripMenuItem"
        Me.UndoFinalToolStripMenuItem.Size = New System.Drawing.Size(289, 24)
        Me.UndoFinalToolStripMenuItem.Text = "Undo final"
        '
        'RedoFinalUsingLastMarksToolStripMenuItem
        '
        Me.RedoFinalUsingLastMarksToolStripMenuItem.Name = "RedoFinalUsingLastMarksToolStripMenuItem"
        Me.RedoFinalUsingLastMarksToolStripMenuItem.Size = New System.Drawing.Size(289, 24)
        Me.RedoFinalUsingLastMarksToolStripMenuItem.Text = "Redo final using last marks"
        '
        'cmsRefreshRecalls
        '
        Me.cmsRefreshRecalls.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshWebsite})
        Me.cmsRefreshRecalls.Name = "cmsSynchronise"
        Me.cmsRefreshRecalls.Size = New System.Drawing.Size(185, 28)
        '
        'RefreshWebsite
        '
        Me.RefreshWebsite.Name = "RefreshWebsite"
        Me.RefreshWebsite.Size = New System.Drawing.Size(184, 24)
        Me.RefreshWebsite.Text = "Refresh Website"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1035, 678)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.Toolbar1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(96, 182)
        Me.MinimumSize = New System.Drawing.Size(912, 592)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Toolbar1.ResumeLayout(False)
        Me.Toolbar1.PerformLayout()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        Me.splitEventName.Panel1.ResumeLayout(False)
        Me.splitEventName.Panel1.PerformLayout()
        Me.splitEventName.Panel2.ResumeLayout(False)
        CType(Me.splitEventName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitEventName.ResumeLayout(False)
        Me.splitCompsList.Panel1.ResumeLayout(False)
        Me.splitCompsList.Panel2.ResumeLayout(False)
        Me.splitCompsList.Panel2.PerformLayout()
        CType(Me.splitCompsList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitCompsList.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ContextMenuStrip_Tabs.ResumeLayout(False)
        CType(Me.pbGlobe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsSynchroniseES.ResumeLayout(False)
        Me.scRightPanel.Panel1.ResumeLayout(False)
        Me.scRightPanel.Panel2.ResumeLayout(False)
        CType(Me.scRightPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scRightPanel.ResumeLayout(False)
        CType(Me.pbScreen4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbScreen3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbScreen1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbScreen2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHost4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHost3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHost1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHost2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_DGV.ResumeLayout(False)
        Me.cmsRefreshRecalls.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
