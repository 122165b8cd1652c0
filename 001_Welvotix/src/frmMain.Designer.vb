<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents OpenEvent As System.Windows.Forms.ToolStripButton
    Public WithEvents SaveEventButton As System.Windows.Forms.ToolStripButton
    Public WithEvents WelvotixHelp As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar1 As System.Windows.Forms.ToolStrip
    Public dlgFileSaveOpen As System.Windows.Forms.OpenFileDialog
    Public dlgFileSaveSave As System.Windows.Forms.SaveFileDialog
    Public dlgFileSaveFont As System.Windows.Forms.FontDialog
    Public dlgFileSaveColor As System.Windows.Forms.ColorDialog
    Public dlgFileSavePrint As System.Windows.Forms.PrintDialog
    Public dlgFileOpenOpen As System.Windows.Forms.OpenFileDialog
    Public dlgFileOpenSave As System.Windows.Forms.SaveFileDialog
    Public WithEvents txtEventName As System.Windows.Forms.TextBox
    Public WithEvents btnDeleteComp As System.Windows.Forms.Button
    Public WithEvents imlToolbarIcons As System.Windows.Forms.ImageList
    Public WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblNoOfComps As System.Windows.Forms.Label
    Friend WithEvents mnuLicence As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewLicence As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTryOther As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRenew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEntries As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelNumber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents splitEventName As System.Windows.Forms.SplitContainer
    Friend WithEvents splitCompsList As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents AddTab As System.Windows.Forms.TabPage
    Friend WithEvents ContextMenuStrip_Tabs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RenameTabToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteTabToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip_DGV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoLastRecallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoLastRecallUsingLastMarksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoFinalUsingLastMarksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstOther As System.Windows.Forms.ListBox
    Friend WithEvents ImportEventToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewEventToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErrorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DoTest1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportBallroomEventToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DoTest2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DoTest3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkShowFinished As System.Windows.Forms.CheckBox
    Friend WithEvents DoTest4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoFinalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNumbersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DoTest5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DoTest6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DoTest7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeactivateLicenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindANumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdjServerTimer As System.Windows.Forms.Timer
    Friend WithEvents DoTest8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResultsReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintEntryReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeAnEntryNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnUpdateHost As System.Windows.Forms.Button
    Friend WithEvents UpdateHostTimer As System.Windows.Forms.Timer
    Friend WithEvents HostServerTimer As System.Windows.Forms.Timer
    Friend WithEvents pbHost2 As System.Windows.Forms.PictureBox
    Friend WithEvents scRightPanel As System.Windows.Forms.SplitContainer
    Friend WithEvents mnuLostLives As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClickTimer As System.Windows.Forms.Timer
    Friend WithEvents TimetableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WiFiScannerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckLatestVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScreenServerTimer As System.Windows.Forms.Timer
    Friend WithEvents UpdateScreenTimer As System.Windows.Forms.Timer
    Friend WithEvents pbScreen2 As System.Windows.Forms.PictureBox
    Friend WithEvents cmsSynchroniseES As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UpdateEasyScreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportEventToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbGlobe As System.Windows.Forms.PictureBox
    Friend WithEvents cmsRefreshRecalls As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RefreshWebsite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DoTest9ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Const WM_ACTIVATEAPP As UShort = 28
    Private Const WM_DEVICECHANGE As UShort = 537
    Private Const DBT_DEVICEARRIVAL As Integer = 32768
    Private Const DBT_DEVICEREMOVECOMPLETE As Integer = 32772
    Public Const COMP_NUMBER As Integer = 0
    Public Const ROW_NUMBER As Integer = 1
    Public Const COMP_NAME As Integer = 2
    Public Const DANCES As Integer = 3
    Public Const ENTRIES As Integer = 4
    Public Const ROUND As Integer = 5
    Private Const MINIMUM_TO_LOSE_LIFE As Integer = 7
    Private Const CR As String = vbCr
    Private Const LF As String = vbLf
    Private Const NAK As String = Chr(21)
    Private Const TEST1_COMP_NUMBER As Integer = 1
    Private Const TEST2_COMP_NUMBER As Integer = 3
    Private Const TEST3_COMP_NUMBER As Integer = 14
    Private Const TEST4_COMP_NUMBER As Integer = 20
    Private Const TEST5_COMP_NUMBER As Integer = 22
    Private Const TEST6_COMP_NUMBER As Integer = 30
    Private Const TEST7_COMP_NUMBER As Integer = 31
    Private Const TEST8_COMP_NUMBER As Integer = 33
    Private Const TEST9_COMP_NUMBER As Integer = 44
    Private Const Test1_DANCES As String = "CSRPJ"
    Private Const Test2_DANCES As String = "WTVFQCSRPJ"
    Private Const Test3_DANCES As String = "CSJWTQ"
    Private Const Test4_DANCES As String = "WQ"
    Private Const Test5_DANCES As String = "WTFQCSRJ"
    Private Const Test6_DANCES As String = "WQ"
    Private Const Test7_DANCES As String = "WTFQV"
    Private Const Test8_DANCES As String = "WTVFQCSRPJ"
    Private Const Test9_DANCES As String = "WTFCSR"

    Private MessageToHost As String = String.Empty
    Private MessageToScreen As String = String.Empty
    Private DragRow As Integer = -1
    Private DragLabel As System.Windows.Forms.Label = Nothing
    Private FromIndex As Integer = -1
    Private LastClick As Date
    Private FirstClick As Boolean = True
    Private DoubleClickMaxTime As TimeSpan
    Private FirstClickRow As Integer = -1
    Private DGVCompSerialNumber As Integer = 0
    Private LastTabNumber As Integer = 1
    Private MovedCompNumber As Integer = 0
    Private CopiedCompNumber As Integer = 0
    Private TabPageCutFrom As Integer = -1
    Private Eventname As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
