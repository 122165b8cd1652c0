<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputRound
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents txtLetters As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtNoToBeRecalled As System.Windows.Forms.TextBox
	Public WithEvents txtNoOfAdj As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents lblComp As System.Windows.Forms.Label
	Public WithEvents lblNoToBeRecalled As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInputRound))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtLetters = New System.Windows.Forms.TextBox
		Me.txtNoToBeRecalled = New System.Windows.Forms.TextBox
		Me.txtNoOfAdj = New System.Windows.Forms.TextBox
		Me.txtHeats = New System.Windows.Forms.TextBox
		Me.txtNoOfEntries = New System.Windows.Forms.TextBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.Label4 = New System.Windows.Forms.Label
		Me.lblComp = New System.Windows.Forms.Label
		Me.lblNoToBeRecalled = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.lblHeats = New System.Windows.Forms.Label
		Me.chkNumberPad = New System.Windows.Forms.CheckBox
		Me.lblNoOfEntries = New System.Windows.Forms.Label
		Me.lblRecommend = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'txtLetters
		'
		Me.txtLetters.AcceptsReturn = True
		Me.txtLetters.BackColor = System.Drawing.SystemColors.Window
		Me.txtLetters.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtLetters.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLetters.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLetters.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLetters.Location = New System.Drawing.Point(133, 128)
		Me.txtLetters.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtLetters.MaxLength = 0
		Me.txtLetters.Name = "txtLetters"
		Me.txtLetters.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLetters.Size = New System.Drawing.Size(338, 28)
		Me.txtLetters.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.txtLetters, "Their identifying letters")
		'
		'txtNoToBeRecalled
		'
		Me.txtNoToBeRecalled.AcceptsReturn = True
		Me.txtNoToBeRecalled.BackColor = System.Drawing.SystemColors.Window
		Me.txtNoToBeRecalled.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtNoToBeRecalled.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNoToBeRecalled.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNoToBeRecalled.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNoToBeRecalled.Location = New System.Drawing.Point(256, 223)
		Me.txtNoToBeRecalled.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtNoToBeRecalled.MaxLength = 0
		Me.txtNoToBeRecalled.Name = "txtNoToBeRecalled"
		Me.txtNoToBeRecalled.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNoToBeRecalled.Size = New System.Drawing.Size(67, 28)
		Me.txtNoToBeRecalled.TabIndex = 3
		Me.txtNoToBeRecalled.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtNoToBeRecalled, "How many to be brought back?")
		'
		'txtNoOfAdj
		'
		Me.txtNoOfAdj.AcceptsReturn = True
		Me.txtNoOfAdj.BackColor = System.Drawing.SystemColors.Window
		Me.txtNoOfAdj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtNoOfAdj.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtNoOfAdj.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNoOfAdj.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNoOfAdj.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNoOfAdj.Location = New System.Drawing.Point(417, 77)
		Me.txtNoOfAdj.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtNoOfAdj.MaxLength = 2
		Me.txtNoOfAdj.Name = "txtNoOfAdj"
		Me.txtNoOfAdj.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNoOfAdj.Size = New System.Drawing.Size(54, 28)
		Me.txtNoOfAdj.TabIndex = 0
		Me.txtNoOfAdj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtNoOfAdj, "How many adjudicators?")
		'
		'txtHeats
		'
		Me.txtHeats.AcceptsReturn = True
		Me.txtHeats.BackColor = System.Drawing.SystemColors.Window
		Me.txtHeats.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtHeats.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtHeats.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtHeats.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHeats.Location = New System.Drawing.Point(256, 265)
		Me.txtHeats.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtHeats.MaxLength = 0
		Me.txtHeats.Name = "txtHeats"
		Me.txtHeats.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtHeats.Size = New System.Drawing.Size(67, 28)
		Me.txtHeats.TabIndex = 11
		Me.txtHeats.Text = "1"
		Me.txtHeats.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtHeats, "How many heats?")
		Me.txtHeats.Visible = False
		'
		'txtNoOfEntries
		'
		Me.txtNoOfEntries.AcceptsReturn = True
		Me.txtNoOfEntries.BackColor = System.Drawing.SystemColors.Window
		Me.txtNoOfEntries.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtNoOfEntries.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNoOfEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNoOfEntries.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNoOfEntries.Location = New System.Drawing.Point(256, 181)
		Me.txtNoOfEntries.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtNoOfEntries.MaxLength = 0
		Me.txtNoOfEntries.Name = "txtNoOfEntries"
		Me.txtNoOfEntries.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNoOfEntries.Size = New System.Drawing.Size(67, 28)
		Me.txtNoOfEntries.TabIndex = 14
		Me.txtNoOfEntries.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtNoOfEntries, "How many to be brought back?")
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.CausesValidation = False
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(274, 381)
		Me.cmdCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(90, 67)
		Me.cmdCancel.TabIndex = 5
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(132, 381)
		Me.cmdOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(90, 67)
		Me.cmdOK.TabIndex = 4
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(51, 126)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(72, 34)
		Me.Label4.TabIndex = 10
		Me.Label4.Text = "Letters"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblComp
		'
		Me.lblComp.BackColor = System.Drawing.Color.Transparent
		Me.lblComp.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblComp.Location = New System.Drawing.Point(9, 11)
		Me.lblComp.Name = "lblComp"
		Me.lblComp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblComp.Size = New System.Drawing.Size(481, 45)
		Me.lblComp.TabIndex = 9
		Me.lblComp.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblComp.UseMnemonic = False
		'
		'lblNoToBeRecalled
		'
		Me.lblNoToBeRecalled.BackColor = System.Drawing.Color.Transparent
		Me.lblNoToBeRecalled.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNoToBeRecalled.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNoToBeRecalled.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblNoToBeRecalled.Location = New System.Drawing.Point(51, 221)
		Me.lblNoToBeRecalled.Name = "lblNoToBeRecalled"
		Me.lblNoToBeRecalled.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNoToBeRecalled.Size = New System.Drawing.Size(202, 34)
		Me.lblNoToBeRecalled.TabIndex = 8
		Me.lblNoToBeRecalled.Text = "Number to be recalled"
		Me.lblNoToBeRecalled.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label1.Location = New System.Drawing.Point(51, 71)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(344, 34)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "Number of adjudicators, or panel letter"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblHeats
		'
		Me.lblHeats.BackColor = System.Drawing.Color.Transparent
		Me.lblHeats.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHeats.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHeats.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblHeats.Location = New System.Drawing.Point(51, 263)
		Me.lblHeats.Name = "lblHeats"
		Me.lblHeats.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHeats.Size = New System.Drawing.Size(202, 34)
		Me.lblHeats.TabIndex = 12
		Me.lblHeats.Text = "Number of heats"
		Me.lblHeats.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.lblHeats.Visible = False
		'
		'chkNumberPad
		'
		Me.chkNumberPad.AutoSize = True
		Me.chkNumberPad.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkNumberPad.Location = New System.Drawing.Point(71, 319)
		Me.chkNumberPad.Name = "chkNumberPad"
		Me.chkNumberPad.Size = New System.Drawing.Size(252, 28)
		Me.chkNumberPad.TabIndex = 13
		Me.chkNumberPad.Text = "Use EasyPad number pad"
		Me.chkNumberPad.UseVisualStyleBackColor = True
		Me.chkNumberPad.Visible = False
		'
		'lblNoOfEntries
		'
		Me.lblNoOfEntries.BackColor = System.Drawing.Color.Transparent
		Me.lblNoOfEntries.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNoOfEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNoOfEntries.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblNoOfEntries.Location = New System.Drawing.Point(51, 179)
		Me.lblNoOfEntries.Name = "lblNoOfEntries"
		Me.lblNoOfEntries.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNoOfEntries.Size = New System.Drawing.Size(199, 34)
		Me.lblNoOfEntries.TabIndex = 15
		Me.lblNoOfEntries.Text = "Number of Entries"
		Me.lblNoOfEntries.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblRecommend
		'
		Me.lblRecommend.AutoSize = True
		Me.lblRecommend.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRecommend.ForeColor = System.Drawing.Color.Blue
		Me.lblRecommend.Location = New System.Drawing.Point(342, 224)
		Me.lblRecommend.Name = "lblRecommend"
		Me.lblRecommend.Size = New System.Drawing.Size(86, 29)
		Me.lblRecommend.TabIndex = 16
		Me.lblRecommend.Text = "Label2"
		Me.lblRecommend.Visible = False
		'
		'frmInputRound
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 22.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(500, 476)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblRecommend)
		Me.Controls.Add(Me.txtNoOfEntries)
		Me.Controls.Add(Me.lblNoOfEntries)
		Me.Controls.Add(Me.chkNumberPad)
		Me.Controls.Add(Me.txtHeats)
		Me.Controls.Add(Me.lblHeats)
		Me.Controls.Add(Me.txtLetters)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.txtNoToBeRecalled)
		Me.Controls.Add(Me.txtNoOfAdj)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.lblComp)
		Me.Controls.Add(Me.lblNoToBeRecalled)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(368, 342)
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmInputRound"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Input Data For Round"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents txtHeats As System.Windows.Forms.TextBox
	Public WithEvents lblHeats As System.Windows.Forms.Label
	Friend WithEvents chkNumberPad As System.Windows.Forms.CheckBox
	Public WithEvents txtNoOfEntries As System.Windows.Forms.TextBox
	Public WithEvents lblNoOfEntries As System.Windows.Forms.Label
	Friend WithEvents lblRecommend As System.Windows.Forms.Label
#End Region 
End Class
