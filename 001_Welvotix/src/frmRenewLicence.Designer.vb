<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRenewLicence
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
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtLicence4 = New System.Windows.Forms.TextBox
        Me.txtLicence3 = New System.Windows.Forms.TextBox
        Me.txtLicence2 = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtLicence1 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(518, 193)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 32)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "-"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(347, 193)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 32)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "-"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(177, 193)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 32)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "-"
        '
        'txtLicence4
        '
        Me.txtLicence4.BackColor = System.Drawing.SystemColors.Window
        Me.txtLicence4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLicence4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicence4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLicence4.Location = New System.Drawing.Point(547, 194)
        Me.txtLicence4.MaxLength = 7
        Me.txtLicence4.Name = "txtLicence4"
        Me.txtLicence4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLicence4.Size = New System.Drawing.Size(130, 30)
        Me.txtLicence4.TabIndex = 16
        Me.txtLicence4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLicence3
        '
        Me.txtLicence3.BackColor = System.Drawing.SystemColors.Window
        Me.txtLicence3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLicence3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicence3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLicence3.Location = New System.Drawing.Point(377, 194)
        Me.txtLicence3.MaxLength = 7
        Me.txtLicence3.Name = "txtLicence3"
        Me.txtLicence3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLicence3.Size = New System.Drawing.Size(130, 30)
        Me.txtLicence3.TabIndex = 15
        Me.txtLicence3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLicence2
        '
        Me.txtLicence2.BackColor = System.Drawing.SystemColors.Window
        Me.txtLicence2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLicence2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicence2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLicence2.Location = New System.Drawing.Point(207, 194)
        Me.txtLicence2.MaxLength = 7
        Me.txtLicence2.Name = "txtLicence2"
        Me.txtLicence2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLicence2.Size = New System.Drawing.Size(130, 30)
        Me.txtLicence2.TabIndex = 14
        Me.txtLicence2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(37, 112)
        Me.txtUserName.MaxLength = 30
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(641, 30)
        Me.txtUserName.TabIndex = 12
        '
        'txtLicence1
        '
        Me.txtLicence1.BackColor = System.Drawing.SystemColors.Window
        Me.txtLicence1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLicence1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicence1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLicence1.Location = New System.Drawing.Point(37, 194)
        Me.txtLicence1.MaxLength = 7
        Me.txtLicence1.Name = "txtLicence1"
        Me.txtLicence1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLicence1.Size = New System.Drawing.Size(130, 30)
        Me.txtLicence1.TabIndex = 13
        Me.txtLicence1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(32, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(157, 25)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Name"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(37, 164)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(640, 25)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Licence Number"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(116, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(467, 25)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Please enter your licence number in the boxes below"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(207, 269)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(130, 60)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(377, 269)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(130, 60)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmRenewLicence
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(719, 368)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtLicence4)
        Me.Controls.Add(Me.txtLicence3)
        Me.Controls.Add(Me.txtLicence2)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.txtLicence1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmRenewLicence"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enter Licence"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents txtLicence4 As System.Windows.Forms.TextBox
    Public WithEvents txtLicence3 As System.Windows.Forms.TextBox
    Public WithEvents txtLicence2 As System.Windows.Forms.TextBox
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Public WithEvents txtLicence1 As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
