<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecallDecision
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Grid1 = New System.Windows.Forms.DataGridView
        Me.lblCurrent = New System.Windows.Forms.Label
        Me.BringingBack = New System.Windows.Forms.TextBox
        Me.cmdCurrent = New System.Windows.Forms.Button
        Me.lblLast = New System.Windows.Forms.Label
        Me.LastRecall = New System.Windows.Forms.TextBox
        Me.cmdLast = New System.Windows.Forms.Button
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(396, 66)
        Me.Label1.TabIndex = 0
        '
        'Grid1
        '
        Me.Grid1.AllowUserToAddRows = False
        Me.Grid1.AllowUserToDeleteRows = False
        Me.Grid1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Grid1.Location = New System.Drawing.Point(12, 80)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.RowHeadersVisible = False
        Me.Grid1.Size = New System.Drawing.Size(396, 250)
        Me.Grid1.TabIndex = 1
        '
        'lblCurrent
        '
        Me.lblCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrent.Location = New System.Drawing.Point(12, 345)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(180, 24)
        Me.lblCurrent.TabIndex = 2
        Me.lblCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BringingBack
        '
        Me.BringingBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BringingBack.Location = New System.Drawing.Point(200, 343)
        Me.BringingBack.Name = "BringingBack"
        Me.BringingBack.ReadOnly = True
        Me.BringingBack.Size = New System.Drawing.Size(60, 28)
        Me.BringingBack.TabIndex = 3
        '
        'cmdCurrent
        '
        Me.cmdCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCurrent.Location = New System.Drawing.Point(280, 339)
        Me.cmdCurrent.Name = "cmdCurrent"
        Me.cmdCurrent.Size = New System.Drawing.Size(128, 36)
        Me.cmdCurrent.TabIndex = 4
        Me.cmdCurrent.Text = "Recall these"
        Me.cmdCurrent.UseVisualStyleBackColor = True
        '
        'lblLast
        '
        Me.lblLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLast.Location = New System.Drawing.Point(12, 391)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(180, 24)
        Me.lblLast.TabIndex = 5
        Me.lblLast.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LastRecall
        '
        Me.LastRecall.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LastRecall.Location = New System.Drawing.Point(200, 389)
        Me.LastRecall.Name = "LastRecall"
        Me.LastRecall.ReadOnly = True
        Me.LastRecall.Size = New System.Drawing.Size(60, 28)
        Me.LastRecall.TabIndex = 6
        '
        'cmdLast
        '
        Me.cmdLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLast.Location = New System.Drawing.Point(280, 385)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.Size = New System.Drawing.Size(128, 36)
        Me.cmdLast.TabIndex = 7
        Me.cmdLast.Text = "Recall these"
        Me.cmdLast.UseVisualStyleBackColor = True
        '
        'frmRecallDecision
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 435)
        Me.Controls.Add(Me.cmdLast)
        Me.Controls.Add(Me.LastRecall)
        Me.Controls.Add(Me.lblLast)
        Me.Controls.Add(Me.cmdCurrent)
        Me.Controls.Add(Me.BringingBack)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecallDecision"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Recall decision"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Grid1 As System.Windows.Forms.DataGridView
    Public WithEvents lblCurrent As System.Windows.Forms.Label
    Public WithEvents BringingBack As System.Windows.Forms.TextBox
    Public WithEvents cmdCurrent As System.Windows.Forms.Button
    Public WithEvents lblLast As System.Windows.Forms.Label
    Public WithEvents LastRecall As System.Windows.Forms.TextBox
    Public WithEvents cmdLast As System.Windows.Forms.Button
End Class
