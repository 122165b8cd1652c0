<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompInfo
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
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblDances = New System.Windows.Forms.Label
        Me.txtDances = New System.Windows.Forms.TextBox
        Me.lblEntries = New System.Windows.Forms.Label
        Me.txtEntries = New System.Windows.Forms.TextBox
        Me.chkChampionship = New System.Windows.Forms.CheckBox
        Me.chkQualifier = New System.Windows.Forms.CheckBox
        Me.chkMixedStyle = New System.Windows.Forms.CheckBox
        Me.chkGradePoints = New System.Windows.Forms.CheckBox
        Me.chkPublishRecall = New System.Windows.Forms.CheckBox
        Me.lblRound = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(20, 20)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(45, 17)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(20, 40)
        Me.txtName.MaxLength = 40
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(460, 22)
        Me.txtName.TabIndex = 1
        '
        'lblDances
        '
        Me.lblDances.AutoSize = True
        Me.lblDances.Location = New System.Drawing.Point(20, 75)
        Me.lblDances.Name = "lblDances"
        Me.lblDances.Size = New System.Drawing.Size(400, 17)
        Me.lblDances.TabIndex = 2
        Me.lblDances.Text = "Dances, one letter each: W T V F Q C S R P J, or O for its own"
        '
        'txtDances
        '
        Me.txtDances.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDances.Location = New System.Drawing.Point(20, 95)
        Me.txtDances.MaxLength = 10
        Me.txtDances.Name = "txtDances"
        Me.txtDances.Size = New System.Drawing.Size(160, 22)
        Me.txtDances.TabIndex = 3
        '
        'lblEntries
        '
        Me.lblEntries.AutoSize = True
        Me.lblEntries.Location = New System.Drawing.Point(20, 130)
        Me.lblEntries.Name = "lblEntries"
        Me.lblEntries.Size = New System.Drawing.Size(300, 17)
        Me.lblEntries.TabIndex = 4
        Me.lblEntries.Text = "Entries: numbers separated by commas"
        '
        'txtEntries
        '
        Me.txtEntries.Location = New System.Drawing.Point(20, 150)
        Me.txtEntries.Multiline = True
        Me.txtEntries.Name = "txtEntries"
        Me.txtEntries.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEntries.Size = New System.Drawing.Size(460, 60)
        Me.txtEntries.TabIndex = 5
        '
        'chkChampionship
        '
        Me.chkChampionship.AutoSize = True
        Me.chkChampionship.Location = New System.Drawing.Point(20, 225)
        Me.chkChampionship.Name = "chkChampionship"
        Me.chkChampionship.Size = New System.Drawing.Size(120, 21)
        Me.chkChampionship.TabIndex = 6
        Me.chkChampionship.Text = "Championship"
        '
        'chkQualifier
        '
        Me.chkQualifier.AutoSize = True
        Me.chkQualifier.Location = New System.Drawing.Point(20, 250)
        Me.chkQualifier.Name = "chkQualifier"
        Me.chkQualifier.Size = New System.Drawing.Size(90, 21)
        Me.chkQualifier.TabIndex = 7
        Me.chkQualifier.Text = "Qualifier"
        '
        'chkMixedStyle
        '
        Me.chkMixedStyle.AutoSize = True
        Me.chkMixedStyle.Location = New System.Drawing.Point(20, 275)
        Me.chkMixedStyle.Name = "chkMixedStyle"
        Me.chkMixedStyle.Size = New System.Drawing.Size(300, 21)
        Me.chkMixedStyle.TabIndex = 8
        Me.chkMixedStyle.Text = "Mixed style: a competition for each dance"
        '
        'chkGradePoints
        '
        Me.chkGradePoints.AutoSize = True
        Me.chkGradePoints.Location = New System.Drawing.Point(20, 300)
        Me.chkGradePoints.Name = "chkGradePoints"
        Me.chkGradePoints.Size = New System.Drawing.Size(110, 21)
        Me.chkGradePoints.TabIndex = 9
        Me.chkGradePoints.Text = "Grade points"
        '
        'chkPublishRecall
        '
        Me.chkPublishRecall.AutoSize = True
        Me.chkPublishRecall.Location = New System.Drawing.Point(20, 325)
        Me.chkPublishRecall.Name = "chkPublishRecall"
        Me.chkPublishRecall.Size = New System.Drawing.Size(250, 21)
        Me.chkPublishRecall.TabIndex = 10
        Me.chkPublishRecall.Text = "Publish its recalls on the web site"
        '
        'lblRound
        '
        Me.lblRound.AutoSize = True
        Me.lblRound.Location = New System.Drawing.Point(20, 360)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(60, 17)
        Me.lblRound.TabIndex = 11
        Me.lblRound.Text = "Round 1"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(270, 390)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 32)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(380, 390)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 32)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmCompInfo
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(500, 470)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblDances)
        Me.Controls.Add(Me.txtDances)
        Me.Controls.Add(Me.lblEntries)
        Me.Controls.Add(Me.txtEntries)
        Me.Controls.Add(Me.chkChampionship)
        Me.Controls.Add(Me.chkQualifier)
        Me.Controls.Add(Me.chkMixedStyle)
        Me.Controls.Add(Me.chkGradePoints)
        Me.Controls.Add(Me.chkPublishRecall)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmCompInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Competition"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblDances As System.Windows.Forms.Label
    Friend WithEvents txtDances As System.Windows.Forms.TextBox
    Friend WithEvents lblEntries As System.Windows.Forms.Label
    Friend WithEvents txtEntries As System.Windows.Forms.TextBox
    Friend WithEvents chkChampionship As System.Windows.Forms.CheckBox
    Friend WithEvents chkQualifier As System.Windows.Forms.CheckBox
    Friend WithEvents chkMixedStyle As System.Windows.Forms.CheckBox
    Friend WithEvents chkGradePoints As System.Windows.Forms.CheckBox
    Friend WithEvents chkPublishRecall As System.Windows.Forms.CheckBox
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
