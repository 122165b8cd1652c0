' Menu and toolbar handlers for the main window. Most of them open a modal dialog and then dispose
' it, save the event, or load an event file and refresh the competitions grid. Nearly every
' handler sits in a Try block that passes its own method name to LogError. The toolbar buttons
' call the same menu handlers, so each action has one code path. EventFileName, ResultsFolder and
' the window title are shared state: opening and saving set them, and the title is rebuilt from
' EventFileName after each change.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

#Region "MenuStrip"
    Public Sub mnuCmpNames_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCmpNames.Click
        ' The method is captured before the Try so the Catch can give LogError the handler's name
        ' instead of a hard-coded string.
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            If GetNumbersAreUnique(Me) = True Then
                'Numbers are unique, we can lookup by number
                frmNames.ShowDialog()
                ' Disposing the default form instance after ShowDialog means the next access
                ' creates a fresh form, so no field values carry over to the next opening.
                frmNames.Dispose()
            Else
                Dim dgvDisplayed As DataGridView = GetDisplayedDataGridView()
                If dgvDisplayed IsNot Nothing Then
                    ' Only the row of the first entry in SelectedCells is used, so with several
                    ' cells selected across rows, one row decides the competition.
                    If dgvDisplayed.SelectedCells.Count = 0 Then
                        MsgBox("Please select a competition", vbInformation + vbOKOnly, "WelvotixDotNet")
                    Else
                        Dim intCurrentRowIndex As Integer = dgvDisplayed.SelectedCells(0).RowIndex
                        ' A RowIndex of -1 would mean a header cell, so the lookup runs only for
                        ' real data rows.
                        If intCurrentRowIndex > -1 Then
                            ' Cell 0 of the selected row holds the competition number. Option
                            ' Strict Off converts it implicitly.
                            Dim intCompNumber As Integer = dgvDisplayed.Rows(intCurrentRowIndex).Cells(COMP_NUMBER).Value
                            'Must lookup by event,year,comp
                            frmNames.CompNumber = intCompNumber
                            frmNames.ShowDialog()
                            frmNames.Dispose()
                            ' The grid is refreshed only on this path, after names were edited for
                            ' one competition.
                            UpdateDataGridViewFromComps()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try

    End Sub

    Public Sub mnuDelEvent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelEvent.Click
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            frmDeleteEvent.ShowDialog()
            frmDeleteEvent.Dispose()
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Sub

    Public Sub mnuEasyHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEasyHelp.Click
        ShowHelp(Me, HelpFile)
    End Sub

    Public Sub mnuSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveAs.Click
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            ' Blanking EventFileName leaves SaveEvent no current file name to reuse. The title is
            ' then rebuilt from whatever name EventFileName holds afterwards.
            EventFileName = ""
            SaveEvent()
            Me.Text = ProgName & ", " & EventFileName
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Sub

    Public Sub mnuTip_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTip.Click
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            frmTipOfDay.ShowDialog()
            frmTipOfDay.Dispose()
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Sub

    Public Sub mnuUploadResults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUploadResults.Click
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            frmUpload.ShowDialog()
            frmUpload.Dispose()
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Sub

    Public Sub mnuViewResults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewResults.Click
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            frmViewResults.ShowDialog()
            frmViewResults.Dispose()
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Sub

#End Region
#Region "Toolbar"
    Private Sub Toolbar1_ButtonClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles OpenEvent.Click, SaveEventButton.Click, WelvotixHelp.Click
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            ' With Option Strict Off, eventSender converts implicitly; a sender that isn't a
            ' ToolStripItem throws and is logged. Dispatch compares the button Name strings, so a
            ' button whose Name matches no branch does nothing.
            Dim tsbButtonPressed As ToolStripItem = eventSender
            If tsbButtonPressed.Name = "OpenEvent" Then
                ' The menu item is passed as the sender so the shared handler runs exactly as if
                ' the menu had been clicked.
                mnuOpen_Click(mnuOpen, New EventArgs)
            ElseIf tsbButtonPressed.Name = "SaveEventButton" Then
                mnuSave_Click(mnuSave, New EventArgs)
            ElseIf tsbButtonPressed.Name = "WelvotixHelp" Then
                ShowHelp(Me, HelpFile)
            End If
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Sub
#End Region

#Region "TupMenuStrip"


    Private Sub mnuTryOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTryOther.Click
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            ' Switching edition is allowed only while no competitions exist. The chooser's result
            ' isn't read here, so the demo identity and flags are set however the dialog closes.
            ' SetupEdition runs before SetupDemoMode, and the officials are then reset for
            ' MaxNoOfAdj judges.
            If GetNumberOfComps(Me, False) = 0 Then
                frmChooseDemoMode.ShowDialog()
                UserName = "Guest"
                LicenceNumber = "Demonstration Mode"
                DemoMode = True
                SetupEdition()
                SetupDemoMode()
                InitialiseOfficials(Me, MaxNoOfAdj)
                Me.Text = ProgName
            Else
                MsgBox("You can only try another edition when there are no competitions entered", vbInformation + vbOKOnly)
            End If
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Sub

    Private Sub mnuUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenew.Click
        frmRenewLicence.ShowDialog()
    End Sub

    Private Sub mnuViewLicence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewLicence.Click
        frmViewLicence.ShowDialog()
        frmViewLicence.Dispose()
    End Sub

    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        frmAbout.ShowDialog()
        frmAbout.Dispose()
    End Sub
    Public Sub mnuAdjNames_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAdjNames.Click
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            frmAdjNames.ShowDialog()
            frmAdjNames.Dispose()
            ' The judge list is sent only when at least one host is connected, so the string isn't
            ' built otherwise.
            If GetHostConnectedCount(Me) > 0 Then
                ' The message starts with "J:" and gets one "number/letter/name/panel;" entry per
                ' judge with a name. For example, judge 2 with letter B, name Name and panel 1,
                ' flagged, gives "J:2/B/Name (NVC)/1;". Judges with empty names are skipped, so
                ' numbers in the list can have gaps.
                Dim strList As String = "J:"
                For i As Integer = 1 To MaxNoOfAdj
                    Dim strLetter As String = GetJudgeLetter(Me, i)
                    Dim strName As String = GetJudgeName(Me, i)
                    Dim strPanel As String = GetJudgePanel(Me, i)
                    If strName.Length > 0 Then
                        ' blnNVC is reset to False for each judge, so it stays False unless
                        ' GetJudgeNVC changes it.
                        Dim blnNVC As Boolean = False
                        GetJudgeNVC(Me, i, blnNVC)
                        If blnNVC = True Then
                            strName = strName & " (NVC)"
                        End If
                        strList = strList & CStr(i) & "/" & strLetter & "/" & strName & "/" & strPanel & ";"
                    End If
                Next
                strList.Trim(CChar(";"))
                SendMessageToHost(strList)
            End If
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Sub
    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub
    Public Sub mnuOpen_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpen.Click
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            ' The save prompt appears if there is at least one competition or at least one unique
            ' name. An empty event opens without asking.
            Dim AllNames As Dictionary(Of Integer, String) = GetAllUniqueNames(Me)
            If GetNumberOfComps(Me, False) > 0 Or AllNames.Count > 0 Then
                If MsgBox("Do you want to save your data?", vbQuestion + vbYesNo, "WelvotixDotNet") = vbYes Then
                    SaveEvent()
                End If
            End If
            ' Pads are disconnected before the file dialog opens, so they stay disconnected even
            ' if the user cancels.
            DisconnectAllPads(Me)
            dlgFileOpenOpen.InitialDirectory = EventsPath
            dlgFileOpenOpen.Title = "Open Event File"
            dlgFileOpenOpen.FileName = ""
            dlgFileOpenOpen.Filter = "Welvotix data files (*.ecx)|*.ecx"
            dlgFileOpenOpen.CheckFileExists = True
            dlgFileOpenOpen.CheckPathExists = True
            If dlgFileOpenOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The extension check is case-insensitive through ToUpper, so "final.Ecx" is
                ' accepted and "final.txt" is rejected with no change to the current event.
                If Path.GetExtension(dlgFileOpenOpen.FileName).ToUpper <> ".ECX" Then
                    MsgBox("That file is not an event file (*.ecx)", MsgBoxStyle.Critical, "Invalid file")
                    Exit Sub
                End If
                EventFileName = dlgFileOpenOpen.FileName
                ' When recalls are streamed, the server folder named after txtEventName.Text is
                ' deleted. That text is read before ClearEvent and ReadEventFile run.
                If GetStreamRecalls() = True Then
                    DeleteFolderFromServer(Me, GetFTPRecallsFolder & "/" & txtEventName.Text, GetFTPRecallsHost, GetFTPRecallsUser, GetFTPRecallsPassword)
                End If
                ClearEvent(False)
                ' The results folder is named after the event file. For example, EventFileName
                ' "D:\Events\Open.ecx" gives ResultsPath & "\Open".
                ResultsFolder = ResultsPath & "\" & Path.GetFileNameWithoutExtension(EventFileName)
                If My.Computer.FileSystem.DirectoryExists(ResultsFolder) = False Then
                    My.Computer.FileSystem.CreateDirectory(ResultsFolder)
                    ' Existence is checked again after the create, and WelvotixPath is used when
                    ' the folder still does not exist.
                    If My.Computer.FileSystem.DirectoryExists(ResultsFolder) = False Then
                        MsgBox("Unable to create folder to hold results PDF files. Will attempt to use " & WelvotixPath & " instead", MsgBoxStyle.Critical, "WelvotixDotNet")
                        ResultsFolder = WelvotixPath
                    End If
                End If
                ' A failed read still refreshes the grid and sets the title, so whatever was
                ' loaded is shown for the user to check. The cursor is reset first so the message
                ' isn't shown under a busy cursor.
                If ReadEventFile(EventFileName) = False Then
                    Me.Cursor = Cursors.Default
                    MsgBox("Could not read the file correctly. Check the competitions for errors.", MsgBoxStyle.Critical, "WelvotixDotNet")
                End If
                UpdateDataGridViewFromComps()
                Me.Text = ProgName & ", " & EventFileName
            End If
        Catch ex As Exception
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Sub


    Public Sub mnuOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptions.Click
        frmOptions.ShowDialog()
        frmOptions.Dispose()
    End Sub
    Public Sub mnuSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSave.Click
        SaveEvent()
    End Sub
    Private Function ConfirmExit() As Boolean
        Dim myMethodBase As MethodBase = (New StackFrame).GetMethod
        Try
            ' GetSetting reads the application's registry settings. A non-empty DeactivationCode
            ' skips the question and confirms exit at once.
            If GetSetting("WelvotixDotNet", "System", "DeactivationCode", "").Length > 0 Then
                'then this is a forced close of this program
                'to allow the next program to run
                Return True
            Else
                ' vbDefaultButton2 makes No the default, so pressing Enter cancels the exit.
                If MsgBox("Are you sure you want to exit?", vbYesNo + vbQuestion + vbDefaultButton2, "WelvotixDotNet") = MsgBoxResult.Yes Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            ' After a logged exception the function reaches its end without a Return and yields
            ' False, the Boolean default, so the exit is not confirmed.
            LogError(Me, myMethodBase.Name, ex, True)
        End Try
    End Function
#End Region


End Class
