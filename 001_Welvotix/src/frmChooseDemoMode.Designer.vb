<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseDemoMode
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
        Me.btnBasic = New System.Windows.Forms.Button
        Me.btnPro = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnBasic
        '
        Me.btnBasic.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBasic.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBasic.Location = New System.Drawing.Point(69, 66)
        Me.btnBasic.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBasic.Name = "btnBasic"
        Me.btnBasic.Size = New System.Drawing.Size(113, 50)
        Me.btnBasic.TabIndex = 0
        Me.btnBasic.Text = "Basic"
        Me.btnBasic.UseVisualStyleBackColor = True
        '
        'btnPro
        '
        Me.btnPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPro.Location = New System.Drawing.Point(248, 66)
        Me.btnPro.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPro.Name = "btnPro"
        Me.btnPro.Size = New System.Drawing.Size(113, 50)
        Me.btnPro.TabIndex = 1
        Me.btnPro.Text = "Pro"
        Me.btnPro.UseVisualStyleBackColor = True
        '
        'frmChooseDemoMode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(452, 173)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnPro)
        Me.Controls.Add(Me.btnBasic)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmChooseDemoMode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Which version of Welvotix do you want to try?"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBasic As System.Windows.Forms.Button
    Friend WithEvents btnPro As System.Windows.Forms.Button
End Class
