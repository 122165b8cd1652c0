' A status grid that watches each judge's pad during one competition. Load reads AdjIndexes,
' NVCIndexes and CompNumber, so these must be set before the form is shown; it builds one row per
' adjudicator and then one per NVC entry. The timer calls UpdateGUI for each row unless Paused is
' set. Context-menu items only add a request, keyed by CompNumber, to a shared FromEasypad
' collection for other code to act on. The window's position and size are saved on closing and
' restored on the next load.
Imports System.Reflection

Public Class frmMonitorComms

    ''' <summary>
    ''' Percentage thresholds used by UpdateGUI: a battery above 25 shows green, 18–25 shows yellow,
    ''' and 17 or below shows red. For wifi, above 35 is green, 21–35 is yellow, and 20 or below is
    ''' red.
    ''' </summary>
    Const BATTERY_WARNING = 25
    Const BATTERY_CRITICAL = 17
    Const WIFI_WARNING = 35
    Const WIFI_CRITICAL = 20

    Public Property AdjIndexes As String
    Public Property NVCIndexes As List(Of Integer)
    Public Property Paused As Boolean = False
    ''' <summary>
    ''' Holds 1-based judge numbers, so index 0 is never used; adjudicator i is shown in grid row i
    ''' - 1.
    ''' </summary>
    Private AdjNumbers() As Integer
    Private NoOfAdj As Integer = 0
    ''' <summary>
    ''' Flipped on every timer tick so that a live heart alternates between green and blank.
    ''' </summary>
    Private ShowGreen As Boolean = True
    Public Property CompNumber As Integer

    Private Sub frmMonitorComms_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim adjSplit() As String
        Dim i, J As Integer
        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        Try

            ' make the table that will be used to display the data.
            ' first one for the adjudicators - straightforward because the adjudicator numbers are in the one string.

            adjSplit = AdjIndexes.Split(" "c)
            NoOfAdj = UBound(adjSplit) + 1
            ' ReDim gives indexes 0..NoOfAdj, which leaves room for the 1-based loop below.
            ReDim AdjNumbers(NoOfAdj)

            For i = 1 To NoOfAdj
                ' Val reads the leading number and does not throw, so a non-numeric entry becomes
                ' 0 rather than an error.
                AdjNumbers(i) = CInt(Val(adjSplit(i - 1)))
            Next i

            For i = 1 To NoOfAdj
                ' Columns: 0 is the judge number read by the menu handlers, 1 is the heart image,
                ' 2 is the letter, 3 is the name, 4 is battery, 5 is wifi, and 8 is the marked and
                ' ping counts.
                dgvMonitor.Rows.Add(AdjNumbers(i), Nothing, GetJudgeLetter(Me, AdjNumbers(i)), GetJudgeName(Me, AdjNumbers(i)), "", "", "", "", "")
            Next i

            ' NVC rows come after all adjudicator rows, and the tick handler depends on that order
            ' when it counts rows from NoOfAdj.
            For Each J In NVCIndexes
                dgvMonitor.Rows.Add(J, Nothing, GetJudgeLetter(Me, J), GetJudgeName(Me, J) + " (NVC)", "", "", "", "", "")
            Next

            ' Clears the default selection so that no row appears targeted until the user
            ' right-clicks.
            dgvMonitor.CurrentCell = Nothing
            tmrGUI_Update.Enabled = True
            Location = GetMonitorCommsPosition()
            ' No size is stored until the form has closed once: the designer's size stands till then
            If Not GetMonitorCommsSize().IsEmpty Then Size = GetMonitorCommsSize()
            Text = "EasyPad monitor - " + GetCompName(Me, CompNumber)

        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try


    End Sub

    Private Sub frmMonitorComms_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        tmrGUI_Update.Enabled = False
        ' The saved values are read back by GetMonitorCommsPosition and GetMonitorCommsSize in the
        ' Load handler.
        SetMonitorCommsPositionAndSize(Location, Size)
    End Sub

    Private Sub ContextMenuStrip_DGV_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip_DGV.Opening

        Dim RowNumber As Integer
        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        Try
            If dgvMonitor.SelectedCells.Count > 0 Then RowNumber = dgvMonitor.SelectedCells(0).RowIndex
            ResendLastToolStripMenuItem.Enabled = dgvMonitor.SelectedCells.Count > 0
            ' Skip and grab are disabled when the row's column-8 cell is light gray. The row index
            ' is only read when a cell is selected, because AndAlso stops the check otherwise.
            SkipJudgeToolStripMenuItem.Enabled = (dgvMonitor.SelectedCells.Count > 0 AndAlso dgvMonitor.Rows(RowNumber).Cells(8).Style.BackColor <> Color.LightGray)
            GrabTheMarksToolStripMenuItem.Enabled = SkipJudgeToolStripMenuItem.Enabled
            ResendDanceToolStripMenuItem.Enabled = dgvMonitor.SelectedCells.Count > 0
        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub dgvMonitor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvMonitor.MouseDown

        Dim Row, Column As Integer
        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        'Lets use this to move the current selected cell;  therefore the context menu targets this comp.

        Try
            'Get the clicked cell and its associated comp number
            If e.Button = MouseButtons.Right Then
                Row = dgvMonitor.HitTest(e.X, e.Y).RowIndex
                Column = dgvMonitor.HitTest(e.X, e.Y).ColumnIndex
                ' Moves the current cell to column 1 of the clicked row, so that SelectedCells(0)
                ' in the menu handlers refers to the row under the mouse. Clicks on headers or
                ' empty space give -1 and change nothing.
                If Row > -1 And Column > -1 Then dgvMonitor.CurrentCell = dgvMonitor(1, Row)
            End If

        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub ResendLastToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ResendLastToolStripMenuItem.Click

        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        Try
            ' Sends the judge number from column 0 of the selected row. With no selection,
            ' SelectedCells(0) throws and the error is logged.
            FromEasypadGetLastMessage.TryAdd(CompNumber, CInt(dgvMonitor.Rows(dgvMonitor.SelectedCells(0).RowIndex).Cells(0).Value))
        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub SkipJudgeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SkipJudgeToolStripMenuItem.Click

        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        Try
            ' Unlike the other menu handlers, this sends the 1-based row position rather than the
            ' column-0 judge number: the first row sends 1.
            FromEasypadSkipJudge.TryAdd(CompNumber, dgvMonitor.SelectedCells(0).RowIndex + 1)
        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub ResendDanceToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ResendDanceToolStripMenuItem.Click

        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        Try
            FromEasypadReSendDance.TryAdd(CompNumber, CInt(dgvMonitor.Rows(dgvMonitor.SelectedCells(0).RowIndex).Cells(0).Value))
        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes every status cell of one row. The NVC flag only changes the text in column 8.
    ''' </summary>
    Private Sub UpdateGUI(RowIndex As Integer, JudgeNumber As Integer, Optional NVC As Boolean = False)

        Dim Battery As Integer
        Dim Wifi As Integer
        Dim Marked As Integer
        Dim Seconds As Integer
        Dim TimeOut As Integer
        Dim Marked2 As String
        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        Try

            TimeOut = GetEasyPadPingTimeout(Me)
            ' This is the number of whole seconds since the judge's last pulse. If it exceeds the
            ' ping timeout, the heart goes red; otherwise it blinks with ShowGreen.
            Seconds = CInt(DateDiff(DateInterval.Second, GetJudgePulse(Me, JudgeNumber), Date.Now))

            If Seconds > TimeOut Then
                dgvMonitor.Rows(RowIndex).Cells(1).Value = My.Resources.Resource1.Red_Heart
            Else
                dgvMonitor.Rows(RowIndex).Cells(1).Value = If(ShowGreen, My.Resources.Resource1.Green_Heart, My.Resources.Resource1.Blank_Heart)
            End If

            Battery = GetJudgeBatteryLevel(Me, JudgeNumber)
            dgvMonitor.Rows(RowIndex).Cells(4).Value = CStr(Battery) + "%"

            ' Select Case takes the first matching branch, so a value of 25 fails "> 25", passes
            ' "> 17" and shows yellow.
            Select Case Battery
                Case Is > BATTERY_WARNING
                    dgvMonitor.Rows(RowIndex).Cells(4).Style.BackColor = Color.LightGreen
                Case Is > BATTERY_CRITICAL
                    dgvMonitor.Rows(RowIndex).Cells(4).Style.BackColor = Color.Yellow
                Case Else
                    dgvMonitor.Rows(RowIndex).Cells(4).Style.BackColor = Color.Red
            End Select

            Wifi = GetJudgeWifiLevel(Me, JudgeNumber)
            dgvMonitor.Rows(RowIndex).Cells(5).Value = CStr(Wifi) + "%"

            Select Case Wifi
                Case Is > WIFI_WARNING
                    dgvMonitor.Rows(RowIndex).Cells(5).Style.BackColor = Color.LightGreen
                Case Is > WIFI_CRITICAL
                    dgvMonitor.Rows(RowIndex).Cells(5).Style.BackColor = Color.Yellow
                Case Else
                    dgvMonitor.Rows(RowIndex).Cells(5).Style.BackColor = Color.Red
            End Select

            Marked = GetJudgeMarkedCount(Me, JudgeNumber, CompNumber)
            ' A result of -1 for this competition falls back to the count for competition 0.
            If Marked = -1 Then Marked = GetJudgeMarkedCount(Me, JudgeNumber, 0)

            Marked2 = ""
            If NVC Then
                Marked2 = GetJudgePingCount(Me, JudgeNumber).ToString
            Else
                ' Adjudicator rows show "marked: pings", e.g. "3: 12", while NVC rows show only
                ' the ping count.
                Marked2 = Marked.ToString + ": " + GetJudgePingCount(Me, JudgeNumber).ToString
            End If

            dgvMonitor.Rows(RowIndex).Cells(8).Value = Marked2

        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub tmrGUI_Update_Tick(sender As Object, e As System.EventArgs) Handles tmrGUI_Update.Tick

        ' While paused, no rows change and the heart stops blinking, because ShowGreen is not
        ' flipped.
        If Paused Then Exit Sub
        Dim i, Row As Integer
        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        Try

            ShowGreen = Not ShowGreen

            For i = 1 To NoOfAdj
                ' A disconnected adjudicator is skipped, so its row keeps whatever it last showed;
                ' NVC rows below are refreshed without this check.
                If GetJudgeConnected(Me, AdjNumbers(i)) Then UpdateGUI(i - 1, AdjNumbers(i), False)
            Next

            ' The first NVC row sits directly below the last adjudicator row, at index NoOfAdj.
            Row = NoOfAdj
            For Each i In NVCIndexes
                UpdateGUI(Row, i, True)
                Row += 1
            Next

        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub VibrateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VibrateToolStripMenuItem.Click

        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        Try
            ' Queues a vibrate request for the selected row's judge number in this competition.
            FromEasypadVibrate.TryAdd(CompNumber, CInt(dgvMonitor.Rows(dgvMonitor.SelectedCells(0).RowIndex).Cells(0).Value))
        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub GrabTheMarksToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GrabTheMarksToolStripMenuItem.Click

        Dim a As StackFrame = New StackFrame()
        Dim CurrentMethod As MethodBase = a.GetMethod()

        Try
            ' This menu item is enabled only under the same conditions as Skip judge (see the
            ' Opening handler).
            FromEasypadGrabMarks.TryAdd(CompNumber, CInt(dgvMonitor.Rows(dgvMonitor.SelectedCells(0).RowIndex).Cells(0).Value))
        Catch ex As Exception
            LogError(Me, CurrentMethod.Name, ex, True)
        End Try


    End Sub

End Class
