Imports System.Reflection

Partial Friend Class frmMain

#Region "Event jobs"

    ''' <summary>
    ''' Empties the event: its data, officials' names, names settings, tabs and name. Only the "+"
    ''' tab is left, for Open Event to add the file's tabs to (New Event adds "Tab 1"). The pads'
    ''' connections, the settings and EventFileName are kept: Open Event sets the file name first.
    ''' </summary>
    Public Sub ClearEvent(ByVal AskToSave As Boolean)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If AskToSave And (GetNumberOfComps(Me, False) > 0 Or GetAllUniqueNames(Me).Count > 0) Then
                If MsgBox("Do you want to save your data?", vbQuestion + vbYesNo, "WelvotixDotNet") = vbYes Then SaveEvent()
            End If
            ClearDatastore()
            For Index As Integer = 1 To MaxNoOfAdj
                SetJudgeDetails(Me, Index, "", "")
                SetJudgeNVC(Me, Index, False)
            Next
            SetUsingNames(False)
            SetNumbersAreUnique(False)
            Do While TabControl1.TabCount > 1
                TabControl1.TabPages(0).Dispose()
            Loop
            LastTabNumber = 1
            txtEventName.Text = "Untitled Event"
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>As Open Event does before it reads a file, then an empty event with "Tab 1".</summary>
    Private Sub NewEventToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewEventToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            DisconnectAllPads(Me)
            ' The recalls folder of the event being closed, named while txtEventName still holds it.
            If GetStreamRecalls() Then
                DeleteFolderFromServer(Me, GetFTPRecallsFolder & "/" & txtEventName.Text, GetFTPRecallsHost, GetFTPRecallsUser, GetFTPRecallsPassword)
            End If
            ClearEvent(True)
            EventFileName = ""
            AddNewTabPage("Tab 1")
            UpdateDataGridViewFromComps()
            Me.Text = ProgName
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>Picks a workbook and runs frmImportEvent on it.</summary>
    Private Sub ImportEventToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportEventToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' frmImportEvent saves the event as it closes, after disposing itself: a Save As dialog
            ' opened from there hangs the program under Mono, so an unsaved event gets its file first.
            If EventFileName = "" Then SaveEvent()
            If EventFileName = "" Then Exit Sub
            Dim Dialog As New OpenFileDialog With {.Title = "Import Event", .Filter = "Microsoft Excel files|*.xlsx;*.xls", .CheckFileExists = True}
            If Dialog.ShowDialog() = DialogResult.OK Then
                frmImportEvent.ExcelFile = Dialog.FileName
                frmImportEvent.ShowDialog()
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

#End Region

End Class
