Option Strict On
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Reflection

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents pbHost1 As System.Windows.Forms.PictureBox
    Public WithEvents pbHost4 As System.Windows.Forms.PictureBox
    Public WithEvents pbHost3 As System.Windows.Forms.PictureBox
    Public WithEvents pbScreen4 As System.Windows.Forms.PictureBox
    Public WithEvents pbScreen3 As System.Windows.Forms.PictureBox
    Public WithEvents pbScreen1 As System.Windows.Forms.PictureBox

#Region "Capture Windows messages"
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The method name taken from this frame labels the entry written by LogError.
        Dim st As New StackFrame()
        Dim sf As MethodBase = st.GetMethod
        Try
            Select Case m.Msg
                ' Any device arrival rescans every drive rather than checking which device
                ' arrived, so a stick that is already present is reported again and each ready
                ' removable drive shows its own message box. When several are ready, the last one
                ' found is the one passed to SetUSBMemoryIsPresent.
                Case WM_DEVICECHANGE
                    Select Case m.WParam.ToInt32
                        Case DBT_DEVICEARRIVAL 'Device inserted
                            Dim drives As DriveInfo() = DriveInfo.GetDrives

                            For Each drive As DriveInfo In drives
                                If drive.IsReady = True And drive.DriveType = DriveType.Removable Then
                                    SetUSBMemoryIsPresent(True, drive.Name)
                                    MsgBox("A USB memory stick has been detected and data backups will be written to it automatically", MsgBoxStyle.Information, "USB memory stick detected")
                                End If
                            Next drive

                        Case DBT_DEVICEREMOVECOMPLETE 'Device removed
                            ' A removal clears the flag only when no removable drive is still ready.
                            Dim remainingDriveName As String = ""
                            For Each remainingDrive As DriveInfo In DriveInfo.GetDrives
                                If remainingDrive.IsReady = True And remainingDrive.DriveType = DriveType.Removable Then
                                    remainingDriveName = remainingDrive.Name
                                End If
                            Next remainingDrive

                            If GetUSBMemoryIsPresent() AndAlso remainingDriveName.Length > 0 Then
                                SetUSBMemoryIsPresent(True, remainingDriveName)
                            ElseIf GetUSBMemoryIsPresent() Then
                                SetUSBMemoryIsPresent(False, "")
                                MsgBox("A USB memory stick has been removed and data backups will no longer be written to it", MsgBoxStyle.Information, "USB memory stick removed")
                            End If
                    End Select

                Case Else
                    'Do nothing but message windows requires
                    'us to return a value, otherwise there 
                    'are problems!
            End Select

            ' Every message, including WM_DEVICECHANGE, must still reach the base form, otherwise
            ' the window stops painting, resizing and closing normally.
            MyBase.WndProc(m)

        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try

    End Sub
#End Region

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim st As New StackFrame()
        Dim sf As MethodBase = st.GetMethod

        Try
            'We list these actions missed from the form load.
            mnuLicence.Enabled = Not DemoMode

            TimetableToolStripMenuItem.Visible = Edition = 7

            txtEventName.MaxLength = 50

            If GetTipOfDay() Then
                frmTipOfDay.ShowDialog()
                frmTipOfDay.Dispose()
            End If

            AddNewTabPage("Tab 1")

            UpdateDataGridViewFromComps()
            ' Both values follow the system double-click setting, so a change in Windows settings
            ' is picked up at the next start.
            DoubleClickMaxTime = TimeSpan.FromMilliseconds(SystemInformation.DoubleClickTime)
            ClickTimer.Interval = SystemInformation.DoubleClickTime

            'Recalls rand toegevoegd! Eerst altijd uitzetten
            SetStreamRecalls(False)

            pbGlobe.Visible = ((Edition = 7) And InternetConnectionIsAvailable)
            pbGlobe.BackgroundImage = My.Resources.Resource1.Globe_black_disabled
            ' Only the left edge is moved to the middle of the panel. CInt rounds halves to even,
            ' so a width of 301 gives 150.5 and then 150.
            pbGlobe.Location = New Point(CInt(splitCompsList.Panel2.Width / 2), pbGlobe.Location.Y)

            'The event handler for a USB being plugged in only fires when a change is detected
            'so if one is already present, set the flags accordingly
            'The event handler for a USB being plugged in only fires when a change is detected
            'so if one is already present, set the flags accordingly
            Dim drives As DriveInfo() = DriveInfo.GetDrives

            For Each drive As DriveInfo In drives
                If drive.IsReady = True And drive.DriveType = DriveType.Removable Then
                    SetUSBMemoryIsPresent(True, drive.Name)
                    MsgBox("A USB memory stick has been detected and data backups will be written to it automatically", MsgBoxStyle.Information, "USB memory stick detected")
                End If
            Next drive

        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim st As New StackFrame()
        Dim sf As MethodBase = st.GetMethod

        Try

            ' A refused exit returns before anything is saved or disconnected.
            If Not ConfirmExit() Then
                e.Cancel = True
                Exit Sub
            End If

            ' An event with no file name has never been saved, so there is nowhere to save it to.
            If EventFileName.Length > 0 Then
                SaveEvent()
            End If

            'Disconnect All Pads
            DisconnectAllPads(Me)

            ' Cleanup failures are swallowed here so that a missing folder or an unreachable
            ' server cannot stop the program closing.
            Try
                'Delete any temporary PDF files.
                Dim MyListofPDFFileNames() As String = System.IO.Directory.GetFiles(ResultsFolder & "\", "*.pdf")
                For Each PdfFile As String In MyListofPDFFileNames
                    ' Only files whose name starts with "TempPDF" are removed. The match is
                    ' case-sensitive, and other PDFs in the results folder are kept.
                    If System.IO.Path.GetFileNameWithoutExtension(PdfFile).StartsWith("TempPDF") Then
                        File.Delete(PdfFile)
                    End If
                Next PdfFile
                'Toegevoegd. Indien de Stream Recalls aan staan, verwijderd  de map uit de FTP map
                If GetStreamRecalls() Then
                    ' The path uses the event name as it stands now, so a name edited after
                    ' publishing points to a different folder.
                    DeleteFolderFromServer(Me, GetFTPRecallsFolder() & "/" & txtEventName.Text, GetFTPRecallsHost, GetFTPRecallsUser, GetFTPRecallsPassword)
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try

    End Sub

    Private Sub frmMain_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        'Key press 112 is F1
        If KeyCode = Keys.F1 Then ShowHelp(Me, HelpFile)
    End Sub


#Region "Processing keyboard input - adding, deleting, recalls and finals"

    Private Sub frmMain_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim st As New StackFrame()
        Dim sf As MethodBase = st.GetMethod
        Dim KeyChar As String
        Dim KeyCode As Integer
        Dim DGV As DataGridView
        Try
            KeyCode = Asc(eventArgs.KeyChar)
            ' Keys typed into the event name must not act as commands, so they return here before
            ' the command letters are checked.
            If txtEventName.Focused Then
                'Prevent ampersands being displayed as underlined letters
                If CStr(eventArgs.KeyChar) = "&" Then
                    eventArgs.KeyChar = ChrW(0)
                    eventArgs.Handled = True
                Else
                    eventArgs.Handled = False
                End If
                Exit Sub
            End If

            If KeyCode = 27 Then
                'Esc key was pressed
                'Deselect everything in the datagrid, disable recalls button
                DGV = GetDisplayedDataGridView()
                DGV.ClearSelection()
                btnRecall.Enabled = False
                btnFinal.Enabled = False
            End If

            ' UCase makes the command letters work in either case.
            KeyChar = UCase(Chr(KeyCode))

            Select Case KeyChar
                Case "A"
                    UserWantsToAddComp()
                Case "R"
                    UserWantsToDoRecall()
                Case "F"
                    UserWantsToDoFinal()
                Case "D"
                    UserWantsToDeleteComp()
            End Select

            'Mark the key as handled to suppress the beep when A, R, F or D is pressed
            KeyCode = 0

            ' Every key that reaches here is marked handled, not only A, R, F and D.
            eventArgs.Handled = True

        Catch ex As Exception
            LogError(Me, sf.Name, ex, True)
        End Try

    End Sub
#End Region

End Class
