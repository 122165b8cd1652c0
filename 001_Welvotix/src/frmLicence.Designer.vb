<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmLicence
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
	Public WithEvents txtUserName As System.Windows.Forms.TextBox
	Public WithEvents txtLicence1 As System.Windows.Forms.TextBox
	Public WithEvents btnDemo As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblSerNo As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicence))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.btnDemo = New System.Windows.Forms.Button
		Me.txtLicence1 = New System.Windows.Forms.TextBox
		Me.txtUserName = New System.Windows.Forms.TextBox
		Me.btnOK = New System.Windows.Forms.Button
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.lblSerNo = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.txtLicence2 = New System.Windows.Forms.TextBox
		Me.txtLicence3 = New System.Windows.Forms.TextBox
		Me.txtLicence4 = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.btnCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		Me.btnDemo.BackColor = System.Drawing.SystemColors.Control
		Me.btnDemo.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnDemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnDemo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnDemo.Location = New System.Drawing.Point(340, 358)
		Me.btnDemo.Name = "btnDemo"
		Me.btnDemo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnDemo.Size = New System.Drawing.Size(188, 108)
		Me.btnDemo.TabIndex = 6
		Me.btnDemo.Text = "I want to run in Demonstration Mode"
		Me.ToolTip1.SetToolTip(Me.btnDemo, "Demonstration mode restricts the number of competitions you can enter, and the n" & _
				"umber of entries in a competition.")
		Me.btnDemo.UseVisualStyleBackColor = True
		Me.txtLicence1.BackColor = System.Drawing.SystemColors.Window
		Me.txtLicence1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLicence1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLicence1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLicence1.Location = New System.Drawing.Point(37, 305)
		Me.txtLicence1.MaxLength = 7
		Me.txtLicence1.Name = "txtLicence1"
		Me.txtLicence1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLicence1.Size = New System.Drawing.Size(130, 30)
		Me.txtLicence1.TabIndex = 1
		Me.txtLicence1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.txtUserName.AcceptsReturn = True
		Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
		Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtUserName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtUserName.Location = New System.Drawing.Point(37, 223)
		Me.txtUserName.MaxLength = 30
		Me.txtUserName.Name = "txtUserName"
		Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtUserName.Size = New System.Drawing.Size(641, 30)
		Me.txtUserName.TabIndex = 0
		Me.btnOK.BackColor = System.Drawing.SystemColors.Control
		Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOK.Location = New System.Drawing.Point(108, 358)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOK.Size = New System.Drawing.Size(206, 108)
		Me.btnOK.TabIndex = 5
		Me.btnOK.Text = "I have entered my name and  licence number above"
		Me.btnOK.UseVisualStyleBackColor = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(32, 195)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(157, 25)
		Me.Label3.TabIndex = 8
		Me.Label3.Text = "Name"
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(32, 275)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(157, 25)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "Licence Number"
		Me.lblSerNo.BackColor = System.Drawing.SystemColors.Control
		Me.lblSerNo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSerNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSerNo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSerNo.Location = New System.Drawing.Point(32, 170)
		Me.lblSerNo.Name = "lblSerNo"
		Me.lblSerNo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSerNo.Size = New System.Drawing.Size(641, 25)
		Me.lblSerNo.TabIndex = 5
		Me.lblSerNo.Text = "Serial Number "
		Me.lblSerNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(0, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(730, 146)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = resources.GetString("Label1.Text")
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.txtLicence2.BackColor = System.Drawing.SystemColors.Window
		Me.txtLicence2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLicence2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLicence2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLicence2.Location = New System.Drawing.Point(207, 305)
		Me.txtLicence2.MaxLength = 7
		Me.txtLicence2.Name = "txtLicence2"
		Me.txtLicence2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLicence2.Size = New System.Drawing.Size(130, 30)
		Me.txtLicence2.TabIndex = 2
		Me.txtLicence2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.txtLicence3.BackColor = System.Drawing.SystemColors.Window
		Me.txtLicence3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLicence3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLicence3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLicence3.Location = New System.Drawing.Point(377, 305)
		Me.txtLicence3.MaxLength = 7
		Me.txtLicence3.Name = "txtLicence3"
		Me.txtLicence3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLicence3.Size = New System.Drawing.Size(130, 30)
		Me.txtLicence3.TabIndex = 3
		Me.txtLicence3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.txtLicence4.BackColor = System.Drawing.SystemColors.Window
		Me.txtLicence4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLicence4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLicence4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLicence4.Location = New System.Drawing.Point(547, 305)
		Me.txtLicence4.MaxLength = 7
		Me.txtLicence4.Name = "txtLicence4"
		Me.txtLicence4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLicence4.Size = New System.Drawing.Size(130, 30)
		Me.txtLicence4.TabIndex = 4
		Me.txtLicence4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.Label4.AutoSize = True
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.Location = New System.Drawing.Point(177, 304)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(25, 32)
		Me.Label4.TabIndex = 9
		Me.Label4.Text = "-"
		Me.Label5.AutoSize = True
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.Location = New System.Drawing.Point(347, 304)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(25, 32)
		Me.Label5.TabIndex = 10
		Me.Label5.Text = "-"
		Me.Label6.AutoSize = True
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.Location = New System.Drawing.Point(518, 304)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(25, 32)
		Me.Label6.TabIndex = 11
		Me.Label6.Text = "-"
		Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.Location = New System.Drawing.Point(596, 421)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(119, 45)
		Me.btnCancel.TabIndex = 12
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.UseVisualStyleBackColor = True
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(735, 495)
		Me.ControlBox = False
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.txtLicence4)
		Me.Controls.Add(Me.txtLicence3)
		Me.Controls.Add(Me.txtLicence2)
		Me.Controls.Add(Me.txtUserName)
		Me.Controls.Add(Me.txtLicence1)
		Me.Controls.Add(Me.btnDemo)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.lblSerNo)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(184, 250)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmLicence"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents txtLicence2 As System.Windows.Forms.TextBox
	Public WithEvents txtLicence3 As System.Windows.Forms.TextBox
	Public WithEvents txtLicence4 As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
#End Region
End Class
