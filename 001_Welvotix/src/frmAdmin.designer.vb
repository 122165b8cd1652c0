<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdmin
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		IsInitializing = True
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
	Public WithEvents txtFTPpass As System.Windows.Forms.TextBox
	Public WithEvents txtFTPuser As System.Windows.Forms.TextBox
	Public WithEvents txtFTPhost As System.Windows.Forms.TextBox
	Public WithEvents txtFTPfolder As System.Windows.Forms.TextBox
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdDefault As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.txtFTPpass = New System.Windows.Forms.TextBox
		Me.txtFTPuser = New System.Windows.Forms.TextBox
		Me.txtFTPhost = New System.Windows.Forms.TextBox
		Me.txtFTPfolder = New System.Windows.Forms.TextBox
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.cmdExit = New System.Windows.Forms.Button
		Me.cmdDefault = New System.Windows.Forms.Button
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.txtFTPpass.AcceptsReturn = True
		Me.txtFTPpass.BackColor = System.Drawing.SystemColors.Window
		Me.txtFTPpass.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFTPpass.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFTPpass.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFTPpass.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtFTPpass.Location = New System.Drawing.Point(183, 176)
		Me.txtFTPpass.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.txtFTPpass.MaxLength = 0
		Me.txtFTPpass.Name = "txtFTPpass"
		Me.txtFTPpass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFTPpass.Size = New System.Drawing.Size(411, 32)
		Me.txtFTPpass.TabIndex = 2
		Me.txtFTPuser.AcceptsReturn = True
		Me.txtFTPuser.BackColor = System.Drawing.SystemColors.Window
		Me.txtFTPuser.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFTPuser.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFTPuser.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFTPuser.Location = New System.Drawing.Point(183, 121)
		Me.txtFTPuser.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.txtFTPuser.MaxLength = 0
		Me.txtFTPuser.Name = "txtFTPuser"
		Me.txtFTPuser.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFTPuser.Size = New System.Drawing.Size(411, 32)
		Me.txtFTPuser.TabIndex = 1
		Me.txtFTPhost.AcceptsReturn = True
		Me.txtFTPhost.BackColor = System.Drawing.SystemColors.Window
		Me.txtFTPhost.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFTPhost.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFTPhost.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFTPhost.Location = New System.Drawing.Point(183, 66)
		Me.txtFTPhost.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.txtFTPhost.MaxLength = 0
		Me.txtFTPhost.Name = "txtFTPhost"
		Me.txtFTPhost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFTPhost.Size = New System.Drawing.Size(411, 32)
		Me.txtFTPhost.TabIndex = 0
		Me.txtFTPfolder.AcceptsReturn = True
		Me.txtFTPfolder.BackColor = System.Drawing.SystemColors.Window
		Me.txtFTPfolder.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFTPfolder.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFTPfolder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFTPfolder.Location = New System.Drawing.Point(183, 231)
		Me.txtFTPfolder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.txtFTPfolder.MaxLength = 0
		Me.txtFTPfolder.Name = "txtFTPfolder"
		Me.txtFTPfolder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFTPfolder.Size = New System.Drawing.Size(411, 32)
		Me.txtFTPfolder.TabIndex = 3
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cmdExit)
		Me.Frame1.Controls.Add(Me.cmdDefault)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(11, 11)
		Me.Frame1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(607, 397)
		Me.Frame1.TabIndex = 6
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "FTP  Settings"
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdExit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(251, 308)
		Me.cmdExit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(104, 67)
		Me.cmdExit.TabIndex = 5
		Me.cmdExit.Text = "E&xit"
		Me.cmdExit.UseVisualStyleBackColor = True
		Me.cmdDefault.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDefault.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDefault.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDefault.Location = New System.Drawing.Point(434, 308)
		Me.cmdDefault.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.cmdDefault.Name = "cmdDefault"
		Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDefault.Size = New System.Drawing.Size(150, 67)
		Me.cmdDefault.TabIndex = 4
		Me.cmdDefault.Text = "&Restore Defaults"
		Me.cmdDefault.UseVisualStyleBackColor = True
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(11, 220)
		Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(139, 34)
		Me.Label4.TabIndex = 10
		Me.Label4.Text = "Target folder"
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(11, 165)
		Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(127, 34)
		Me.Label3.TabIndex = 9
		Me.Label3.Text = "Password"
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(11, 110)
		Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(116, 34)
		Me.Label2.TabIndex = 8
		Me.Label2.Text = "Username"
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(11, 55)
		Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(127, 34)
		Me.Label1.TabIndex = 7
		Me.Label1.Text = "Host name"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 22.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdExit
		Me.ClientSize = New System.Drawing.Size(633, 425)
		Me.ControlBox = False
		Me.Controls.Add(Me.txtFTPpass)
		Me.Controls.Add(Me.txtFTPuser)
		Me.Controls.Add(Me.txtFTPhost)
		Me.Controls.Add(Me.txtFTPfolder)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 29)
		Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.Name = "frmAdmin"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Administration"
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
