Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents separator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDelEvent As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents separator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAdjNames As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCmpNames As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNames As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewResults As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUploadResults As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuResults As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEasyHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTip As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
End Class
