<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipOfDay
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents chkLoadTipsAtStartup As System.Windows.Forms.CheckBox
    Public WithEvents cmdNextTip As System.Windows.Forms.Button
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents cmdOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipOfDay))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkLoadTipsAtStartup = New System.Windows.Forms.CheckBox()
        Me.cmdNextTip = New System.Windows.Forms.Button()
        Me.Picture1 = New System.Windows.Forms.Panel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTipText = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chkLoadTipsAtStartup
        '
        Me.chkLoadTipsAtStartup.BackColor = System.Drawing.SystemColors.Control
        Me.chkLoadTipsAtStartup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLoadTipsAtStartup.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLoadTipsAtStartup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLoadTipsAtStartup.Location = New System.Drawing.Point(32, 241)
        Me.chkLoadTipsAtStartup.Name = "chkLoadTipsAtStartup"
        Me.chkLoadTipsAtStartup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLoadTipsAtStartup.Size = New System.Drawing.Size(244, 36)
        Me.chkLoadTipsAtStartup.TabIndex = 3
        Me.chkLoadTipsAtStartup.Text = "&Show Tips at Startup"
        Me.chkLoadTipsAtStartup.UseVisualStyleBackColor = False
        '
        'cmdNextTip
        '
        Me.cmdNextTip.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNextTip.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNextTip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNextTip.Location = New System.Drawing.Point(296, 292)
        Me.cmdNextTip.Name = "cmdNextTip"
        Me.cmdNextTip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextTip.Size = New System.Drawing.Size(105, 45)
        Me.cmdNextTip.TabIndex = 2
        Me.cmdNextTip.Text = "&Next Tip"
        Me.cmdNextTip.UseVisualStyleBackColor = True
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BackgroundImage = CType(resources.GetObject("Picture1.BackgroundImage"), System.Drawing.Image)
        Me.Picture1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(8, 8)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(95, 79)
        Me.Picture1.TabIndex = 1
        Me.Picture1.TabStop = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(129, 292)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(109, 45)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(180, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(208, 32)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Did you know..."
        '
        'lblTipText
        '
        Me.lblTipText.BackColor = System.Drawing.Color.Transparent
        Me.lblTipText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTipText.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipText.Location = New System.Drawing.Point(28, 114)
        Me.lblTipText.Name = "lblTipText"
        Me.lblTipText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTipText.Size = New System.Drawing.Size(500, 124)
        Me.lblTipText.TabIndex = 7
        Me.lblTipText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmTipOfDay
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(564, 360)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTipText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkLoadTipsAtStartup)
        Me.Controls.Add(Me.cmdNextTip)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(158, 160)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTipOfDay"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tip of the Day"
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblTipText As System.Windows.Forms.Label
#End Region 
End Class
