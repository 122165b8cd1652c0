<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputFinal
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
        Me.lblComp = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtNoOfAdj = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLetters = New System.Windows.Forms.TextBox
        Me.chkPads = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblComp
        '
        Me.lblComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComp.Location = New System.Drawing.Point(12, 12)
        Me.lblComp.Name = "lblComp"
        Me.lblComp.Size = New System.Drawing.Size(456, 28)
        Me.lblComp.TabIndex = 0
        Me.lblComp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(380, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Number of adjudicators, or a panel letter"
        '
        'txtNoOfAdj
        '
        Me.txtNoOfAdj.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNoOfAdj.Location = New System.Drawing.Point(408, 55)
        Me.txtNoOfAdj.MaxLength = 2
        Me.txtNoOfAdj.Name = "txtNoOfAdj"
        Me.txtNoOfAdj.Size = New System.Drawing.Size(60, 22)
        Me.txtNoOfAdj.TabIndex = 2
        Me.txtNoOfAdj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Their letters"
        '
        'txtLetters
        '
        Me.txtLetters.Location = New System.Drawing.Point(158, 95)
        Me.txtLetters.Name = "txtLetters"
        Me.txtLetters.Size = New System.Drawing.Size(310, 22)
        Me.txtLetters.TabIndex = 4
        '
        'chkPads
        '
        Me.chkPads.Checked = True
        Me.chkPads.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPads.Enabled = False
        Me.chkPads.Location = New System.Drawing.Point(15, 136)
        Me.chkPads.Name = "chkPads"
        Me.chkPads.Size = New System.Drawing.Size(453, 24)
        Me.chkPads.TabIndex = 5
        Me.chkPads.Text = "Send this final to the adjudicators' pads"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(252, 178)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(105, 36)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.CausesValidation = False
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(363, 178)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(105, 36)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        '
        'frmInputFinal
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(480, 226)
        Me.Controls.Add(Me.lblComp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtNoOfAdj)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLetters)
        Me.Controls.Add(Me.chkPads)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInputFinal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Final"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblComp As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNoOfAdj As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLetters As System.Windows.Forms.TextBox
    Friend WithEvents chkPads As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
