''' <summary>
''' Collects the final placings for one competition, one adjudicator and one dance at a time, and
''' writes each mark into the final sheet through DatastoreRoutines. Two one-row grids pick the
''' current dance and adjudicator; moving either cell updates DanceNumber or Adj, and UpdateScreen
''' rebuilds the placed and unplaced lists from the stored marks. Marks come from typed numbers,
''' clicks on the unplaced list or, in pad mode, from tmrComms, which sends each dance to connected
''' judges through AdjDataToSend, reads replies from AdjDataReceived and moves CompDance on once
''' GotAllJudgesMarks is True. tmrDGV redraws the screen whenever tmrComms sets UpdateRequired. Load
''' must run first, because it sizes the per-judge arrays that are indexed from 1 and fills both
''' grids. Completion sets Result to OK before Close, and FormClosing then notifies the pads,
''' calculates the final and returns Result as DialogResult.
''' </summary>
Public Class frmGetPlace

#Region " Variables declarations "

    ' Constants
    Private Const COMMAND As Integer = 0
    ''' <summary>
    ''' COMMAND, COMP_NUMBER and DANCE_NUMBER are field positions in colon-separated pad messages:
    ''' the command letter, the competition number and, for "F" and "S" messages, the dance number.
    ''' For example "F:5:2:..." splits into "F", "5" and "2" at indexes 0, 1 and 2.
    ''' </summary>
    Private Const COMP_NUMBER As Integer = 1
    Private Const DANCE_NUMBER As Integer = 2

    ''' <summary>
    ''' CreateParams adds this value to the window class style, which is the Win32 style that
    ''' removes the close box. The user then leaves through Done, Cancel or a completion path, and
    ''' each of these sets Result before Close.
    ''' </summary>
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200

    ''' <summary>
    ''' The caller sets CompNumber, NoOfAdjudicators and UsingEasyPad before the form loads. Load
    ''' reads them to size the arrays and grids and to decide whether the monitor form and timers
    ''' start.
    ''' </summary>
    Public Property CompNumber As Integer
    Public Property NoOfAdjudicators As Integer
    Public Property UsingEasyPad As Boolean

    Private LogFile As Integer = 0
    ''' <summary>
    ''' DanceNumber and Adj are the 1-based dance and adjudicator position being entered by hand.
    ''' They are used directly as final sheet indexes and, minus one, as grid column indexes.
    ''' </summary>
    Private DanceNumber As Integer = 1
    ''' <summary>
    ''' CompDance is the 1-based dance currently sent to the pads. tmrComms advances it separately
    ''' from DanceNumber, so the screen and the pads can be on different dances.
    ''' </summary>
    Private CompDance As Integer = 1
    Private Adj As Integer = 1
    Private NoOfDances As Integer = 0
    Private NoOfEntries As Integer = 0
    ''' <summary>
    ''' Loading stays True until the end of Load, so the CurrentCellChanged handlers ignore the cell
    ''' changes caused by filling the grids.
    ''' </summary>
    Private Loading As Boolean = True
    ''' <summary>
    ''' PlaceCouple writes a header line with comp, dance and judge to the log once and then writes
    ''' only entry numbers. The cell-changed handlers reset this flag so the next placing starts a
    ''' new header.
    ''' </summary>
    Private DoneHeader As Boolean = False
    ''' <summary>
    ''' Holds one letter per judge in judge order; judge n is read as Mid(AdjLetters, n, 1). For
    ''' example, with "ABC", judge 2 is "B".
    ''' </summary>
    Private AdjLetters As String = ""
    ''' <summary>
    ''' The outcome handed back to the caller. FormClosing copies it into DialogResult and, when it
    ''' is OK, calculates the final.
    ''' </summary>
    Private Result As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.None
    ''' <summary>
    ''' Maps a judge's position in the comp (from 1; slot 0 unused) to the datastore judge number.
    ''' That number is the key for AdjDataToSend, AdjDataReceived and the monitor rows.
    ''' </summary>
    Private AdjNumbers As Int32() = {0}
    ''' <summary>
    ''' Judge numbers that were flagged NVC and connected when Load ran. They receive copies of
    ''' outgoing pad messages but are not part of GotJudgeMark, so they never hold up a dance.
    ''' </summary>
    Private NVCIndexes As New List(Of Int32)
    ''' <summary>
    ''' tmrComms sets this when pad data arrives, and tmrDGV clears it after calling UpdateScreen,
    ''' so the redraw happens on the display timer.
    ''' </summary>
    Private UpdateRequired As Boolean = False
    ''' <summary>
    ''' Ordinal labels indexed by place minus one, covering places 1 to 9. The Add Number menu is
    ''' enabled only while NoOfEntries is below 9.
    ''' </summary>
    Private strPlacings() As String = {"1st", "2nd", "3rd", "4th", "5th", "6th", "7th", "8th", "9th"}
    ''' <summary>
    ''' Per-judge state for the dance on the pads, indexed by judge position from 1 like AdjNumbers.
    ''' tmrComms resets it to Empty at the start of each dance.
    ''' </summary>
    Private GotJudgeMark() As JudgeMarkType
    Private Enum JudgeMarkType
        Empty
        GotMark
        Disqualify
    End Enum

    ''' <summary>
    ''' A monitor form owned by this form and shown in pad mode. SetMonitorCell colours its
    ''' per-judge columns: 6 turns green when a dance is sent, 7 shows the pad's A or N reply, and 8
    ''' turns green when marks are accepted or the judge is skipped.
    ''' </summary>
    Private MonitorComms As New frmMonitorComms
    ''' <summary>
    ''' Decoded name of CompDance, set at the start of each pad dance. It is shown on the monitor
    ''' and included in disqualification lines.
    ''' </summary>
    Private DanceName As String = ""
    ''' <summary>
    ''' Collected disqualification lines, each ended by ":" so that CreateDisqualifyPDF can split
    ''' them into rows.
    ''' </summary>
    Private strDisqualify As String = ""
    ''' <summary>
    ''' The "F:" message for the current pad dance, kept so that re-send and resume can queue the
    ''' same text again.
    ''' </summary>
    Private DataString As String = ""
    ''' <summary>
    ''' True between Pause and Resume. While it is set, FormClosing sends judges no close message,
    ''' and the context menu disables adding and deleting numbers.
    ''' </summary>
    Private CompIsPaused As Boolean = False
    ''' <summary>
    ''' The last "f" message received from each judge position. On resume it is queued to that judge
    ''' in place of DataString.
    ''' </summary>
    Private IncompleteMarks() As String
    ''' <summary>
    ''' Counts judges accepted or skipped on the current pad dance and is reset at each dance start.
    ''' While it is above zero, the add and delete menu items stay disabled.
    ''' </summary>
    Private JudgesMarkedCount As Integer = 0

    ''' <summary>
    ''' Set on MouseDown so that lvEntries_Click acts only on left-button clicks.
    ''' </summary>
    Private LeftButton As Boolean = False
    ''' <summary>
    ''' The comp's close message, a line feed, then DataString. It is sent to NVC indexes at each
    ''' dance start and on resume.
    ''' </summary>
    Private NVCFinalMessage As String

#End Region

    ' Disable the close button on the form
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' The class style is read when the window handle is created, so the added style
            ' applies from the first show.
            Dim myCp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            myCp.ClassStyle = myCp.ClassStyle Or CP_NOCLOSE_BUTTON
            Return myCp
        End Get
    End Property

#Region " Form Events "

    Private Sub frmGetPlace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try

            ' In pad mode both timers are stopped first, so no tick can queue messages or touch
            ' the monitor during teardown.
            If UsingEasyPad Then
                ' Tell easypad that event has finished
                tmrDGV.Enabled = False
                tmrComms.Enabled = False

                ' Each connected judge of the comp is handled here. Unless paused, the judge gets
                ' "C:<comp>", is marked not busy and has its marked count deleted. Any pending
                ' reply for this comp is also discarded.
                Dim Judges() As String = DatastoreRoutines.GetCompJudgesNumbers(Me, CompNumber).Split(" ")
                Dim x As String = "C:" & CompNumber

                For i As Integer = 0 To Judges.Length - 1
                    Dim Adj As Int32 = Val(Judges(i))
                    If DatastoreRoutines.GetJudgeConnected(Me, Adj) Then
                        If Not CompIsPaused Then
                            ' AddOrUpdate replaces any message still waiting for this judge, so
                            ' the close message takes the place of an unsent one.
                            AdjDataToSend.AddOrUpdate(Adj, x, Function(key, value) x)
                            DatastoreRoutines.SetJudgeBusy(Me, Adj, False)
                            ' Delete MonitorCount
                            DatastoreRoutines.DeleteJudgeMarkedCount(Me, Adj, CompNumber)
                        End If
                        ' A reply is removed only when its comp field matches, so data this judge
                        ' sent for another competition stays queued.
                        If AdjDataReceived.ContainsKey(Adj) Then
                            Dim sp() As String = AdjDataReceived(Adj).Split(CChar(":"))
                            If Val(sp(COMP_NUMBER)) = CompNumber Then
                                '               Remove Data received
                                Dim Dat As String = ""
                                AdjDataReceived.TryRemove(Adj, Dat)
                            End If
                        End If
                    End If
                Next
                ' NVC indexes get the close message whether or not the comp is paused.
                For Each Index As Int32 In NVCIndexes
                    AdjDataToSend.AddOrUpdate(Index, x, Function(key, value) x)
                Next
                '           Close monitor form
                If frmAdjNames.Visible Then
                    frmAdjNames.Close()
                    frmAdjNames.Dispose()
                End If
                MonitorComms.Close()
                MonitorComms.Dispose()

                ' Runs after the messages are queued and the monitor form is disposed.
                ClearEasypadDictionaries(Me, CompNumber)
            End If

            ' Only an OK result removes the comp from the archive and runs CalculateFinal with the
            ' judge letters; Cancel skips both calls.
            If Result = System.Windows.Forms.DialogResult.OK Then
                ' Get rid of Archived competitors so that the printouts don't appear
                DatastoreRoutines.DeleteCompetitionFromArchive(Me, CompNumber)
                frmMain.CalculateFinal(CompNumber, AdjLetters, False)
            End If
            ' The in-work flag is cleared and the main grid refreshed for both OK and Cancel. If
            ' an earlier step throws, these calls are skipped, but DialogResult is still set
            ' below.
            Me.Dispose()
            DatastoreRoutines.SetCompInWork(Me, CompNumber, False)
            frmMain.UpdateDataGridViewFromComps()

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

        '    Return result to calling sub
        Me.DialogResult = Result

    End Sub

    Private Sub frmGetPlace_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            ' Limits typing to the digit count of HighestNumber; for example, 250 allows three
            ' characters.
            txtPlace.MaxLength = HighestNumber.ToString.Length

            '       Get judges numbers for this comp
            Dim AdjString As String = DatastoreRoutines.GetCompJudgesNumbers(Me, CompNumber)
            ' Judge numbers are space-separated. For example, "3 7 12" gives AdjCount 3, arrays of
            ' 4 with slot 0 unused, and AdjNumbers {0, 3, 7, 12}.
            Dim Adjudicators() As String = AdjString.Split(" ")
            Dim AdjCount As Integer = UBound(Adjudicators) + 1
            ReDim AdjNumbers(AdjCount)
            ReDim GotJudgeMark(AdjCount)
            ReDim IncompleteMarks(AdjCount)
            For Adjudicator As Integer = 1 To AdjCount
                AdjNumbers(Adjudicator) = Val(Adjudicators(Adjudicator - 1))
                ' Appends one letter per judge in list order, building the string that the grid
                ' and error messages read by position.
                AdjLetters &= DatastoreRoutines.GetJudgeLetter(Me, AdjNumbers(Adjudicator))
                GotJudgeMark(Adjudicator) = JudgeMarkType.Empty
                IncompleteMarks(Adjudicator) = String.Empty
            Next
            ' Scans every judge slot up to MaxNoOfAdj, not just this comp's judges, and keeps
            ' those that are NVC and connected.
            If UsingEasyPad Then
                '       Assess if any NVCs
                Dim haveNVC As Boolean = False
                For i As Integer = 1 To MaxNoOfAdj
                    DatastoreRoutines.GetJudgeNVC(Me, i, haveNVC)
                    If haveNVC And DatastoreRoutines.GetJudgeConnected(Me, i) Then NVCIndexes.Add(i)
                Next
            End If

            '       Change to screen title
            Me.Text = "Enter placings for " & DatastoreRoutines.GetCompName(Me, CompNumber)

            '       Load dances from file to dance datagridview
            NoOfDances = DatastoreRoutines.GetCompDancesCount(Me, CompNumber)
            ' NoOfEntries sets when a judge's placing is complete (place number equals
            ' NoOfEntries) and how far CheckAllOK and UpdateScreen look.
            NoOfEntries = DatastoreRoutines.GetCompEntriesCount(Me, CompNumber)

            Dim Dances() As String
            ReDim Dances(NoOfDances)
            ' Dance codes are one character each in the comp's dance string. Dance n is decoded
            ' from character n into grid column n-1.
            For Dance As Integer = 0 To NoOfDances - 1
                dgvDance.Columns.Add(Dance.ToString, "")
                Dances(Dance) = DecodeDance(Me, Dance + 1, Mid(DatastoreRoutines.GetCompDances(Me, CompNumber), Dance + 1, 1), CompNumber, False)
            Next
            dgvDance.Rows.Add(Dances)
            dgvDance.Rows(0).HeaderCell.Value = "Dance"
            ' The height is exactly the visible rows plus top and bottom borders, so the grid
            ' shows no empty space. SplitterDistance later adds the two grid heights.
            dgvDance.Height = dgvDance.Rows.GetRowsHeight(DataGridViewElementStates.Visible) + 2 * SystemInformation.BorderSize.Height
            '       If disco event, no dances
            dgvDance.Visible = Not DatastoreRoutines.GetDiscoEvent(Me)

            '       Load adjudicators into datagridview
            ReDim Dances(NoOfAdjudicators)
            For Adjudicator As Integer = 0 To NoOfAdjudicators - 1
                dgvJudge.Columns.Add(Adjudicator.ToString, "")
                Dances(Adjudicator) = Mid(AdjLetters, Adjudicator + 1, 1)
            Next
            dgvJudge.Rows.Add(Dances)
            dgvJudge.Rows(0).HeaderCell.Value = "Judge"
            dgvJudge.Height = dgvJudge.Rows.GetRowsHeight(DataGridViewElementStates.Visible) + 2 * SystemInformation.BorderSize.Height
            ' Places the judge grid directly beneath the dance grid.
            dgvJudge.Location = New Point(dgvDance.Location.X, dgvDance.Location.Y + dgvDance.Size.Height)


            '       clear LsvEntries box
            lstMarks.Items.Clear()

            '       Fill entries box
            FillEntries(CompNumber)

            '       Set focus to placing box
            UpdateScreen()

            '       Show current Judge letter
            lblAdjLetter.Text = dgvJudge.CurrentCell.Value.ToString

            '       Paint Places box with background colour as form
            lstPlaces.BackColor = Me.BackColor

            ' The form is shown before Focus, because a control that is not visible cannot take
            ' focus.
            Me.Show()

            txtPlace.Focus()

            '       Mark as being processed
            DatastoreRoutines.SetCompInWork(Me, CompNumber, True)

            '       Disable 'add a dance' button if 10 dances have been created
            btnAddDance.Enabled = DatastoreRoutines.GetCompDancesCount(Me, CompNumber) < 10 And DatastoreRoutines.GetCompParent(Me, CompNumber) = 0 And Not DatastoreRoutines.GetDiscoEvent(Me)

            SplitContainer2.SplitterDistance = dgvDance.Height + dgvJudge.Height

            ' The monitor receives the judge numbers and NVC list and is shown. This form is then
            ' placed at its right edge, level with its top.
            If UsingEasyPad Then

                '       Set condition of pause button
                MonitorComms.AdjIndexes = AdjString
                MonitorComms.NVCIndexes = NVCIndexes
                MonitorComms.CompNumber = CompNumber
                MonitorComms.Show()
                Me.Left = MonitorComms.Location.X + MonitorComms.Width
                Me.Top = MonitorComms.Location.Y

                '       Start timers
                tmrDGV.Enabled = True
                tmrComms.Enabled = True

                btnPause.Visible = UsingEasyPad
            End If

            ' Cleared last so the cell-changed handlers start acting only after both grids are set
            ' up; if an exception occurs above, it stays True.
            Loading = False

        Catch Ex As Exception
            LogError(Me, MethodName.Name, Ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' For row header cells (column -1), paints every part except ContentBackground and sets
    ''' Handled, so the default header painting does not run.
    ''' </summary>
    Private Sub dgv_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvDance.CellPainting, dgvJudge.CellPainting
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            If e.ColumnIndex = -1 Then
                e.Paint(e.CellBounds, DataGridViewPaintParts.All And (Not DataGridViewPaintParts.ContentBackground))
                e.Handled = True
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ' Handles keys typed into the place box
    ' X skips the current adjudicator
    ' Enter places the number typed
    '       If the number is not in the final then display error
    Private Sub txtPlace_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPlace.KeyPress
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            ' Upper-casing lets both x and X select the skip branch.
            Dim KeyAscii As Int32 = Asc(e.KeyChar)
            Dim StrKeyAscii As String = UCase(Chr(KeyAscii))

            Select Case StrKeyAscii
                ' X zeroes this judge's marks for the current dance and advances to the next
                ' judge. After the last judge it wraps to judge 1 of the next dance; after the
                ' last dance it returns to dance 1 and closes with OK if CheckAllOK passes. For
                ' example, with 3 judges and 2 dances, judge 3 in dance 2 goes to judge 1 in dance
                ' 1 and then runs the check.
                Case "X"
                    KeyAscii = 0
                    '               Adjudicator or dance being skipped
                    UnplaceFinalists(Adj, DanceNumber)
                    Adj += 1
                    If Adj > NoOfAdjudicators Then
                        Adj = 1
                        DanceNumber += 1
                        If DanceNumber > NoOfDances Then
                            DanceNumber = 1
                            If CheckAllOK() Then
                                Result = System.Windows.Forms.DialogResult.OK
                                Me.Close()
                                Exit Sub
                            End If
                        End If
                    End If

                ' Enter places the typed number as the next place for the current judge and dance.
                Case vbCr
                    KeyAscii = 0

                    '           Get place as value, and as string - must Then be four figures wide
                    Dim Place As Int32 = Val(txtPlace.Text)
                    If Place > 0 Then
                        ' Right-aligns the number in width 4, so 7 becomes "   7" and 123 becomes
                        ' " 123". lvEntries and lstMarks hold numbers in this form, so these text
                        ' lookups match.
                        Dim PlaceString As String = String.Format("{0,4:####}", Place)
                        ' A number already in lstMarks has been placed by this judge in this
                        ' dance.
                        If lstMarks.Items.Contains(PlaceString) Then
                            msgboxAccept("Number " & Place.ToString & " has already been placed")
                        Else
                            '                   If number in the listview box, then place it
                            Dim lvi As ListViewItem
                            lvi = lvEntries.FindItemWithText(PlaceString)
                            If lvi IsNot Nothing Then
                                ' The next place is the count already placed plus one; for
                                ' example, two placed makes this the 3rd.
                                Dim PString As Int32 = lstMarks.Items.Count + 1
                                If PlaceCouple(Place, PString, DanceNumber, Adj) Then
                                    ' When the place reaches NoOfEntries, the last couple for this
                                    ' judge is placed, so the code advances as X does but keeps
                                    ' the marks.
                                    If PString = NoOfEntries Then
                                        '                               Last place done, then move to next adjudicator
                                        Adj += 1
                                        If Adj > NoOfAdjudicators Then
                                            Adj = 1
                                            DanceNumber += 1
                                            If DanceNumber > NoOfDances Then
                                                DanceNumber = 1
                                                If CheckAllOK() Then
                                                    Result = System.Windows.Forms.DialogResult.OK
                                                    Me.Close()
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Shows the next ordinal. After three placings,
                                        ' strPlacings(3) is "4th".
                                        lblPlace.Text = strPlacings(lstMarks.Items.Count)
                                    End If
                                Else
                                    MsgBox("Internal Error. Couple " & Str(Place) & " not in FinalSheet. Couple not placed.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "WelvotixDotNet")
                                    InternalError = True
                                End If
                            Else
                                ' Number not in the final, then show message and clear display
                                msgboxAccept("Number " & Place.ToString & " is not in the final")
                                txtPlace.Text = ""
                            End If
                        End If
                    Else
                        msgboxAccept("Please enter a number greater than zero")
                    End If

                ' Backspace passes through unchanged so the text box can delete.
                Case vbBack

                ' Characters outside "0" to "9" are turned into a backspace (8) rather than
                ' suppressed; digits match no case and are typed as entered.
                Case Is < "0", Is > "9"
                    KeyAscii = 8

            End Select
            '       Set current cell to relevant place
            dgvDance.CurrentCell = dgvDance.Rows(0).Cells(DanceNumber - 1)
            dgvJudge.CurrentCell = dgvJudge.Rows(0).Cells(Adj - 1)

            '       Need ot display key
            e.KeyChar = Chr(KeyAscii)
            ' Setting KeyChar to Chr(0) and Handled stops the text box from inserting anything for
            ' X and Enter.
            If KeyAscii = 0 Then e.Handled = True

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    Private Sub dgvDance_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDance.CurrentCellChanged
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            If Not Loading Then

                ' The clicked column decides the dance: column index plus one.
                DanceNumber = dgvDance.CurrentCell.ColumnIndex + 1

                ' Redraws the placed and unplaced lists for the new dance and the current judge.
                UpdateScreen()

                ' clear flag so that header is written to log file
                DoneHeader = False

                txtPlace.Focus()
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try


    End Sub

    Private Sub dgvJudge_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvJudge.CurrentCellChanged
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            If Not Loading Then
                ' The clicked column decides the judge position, and its cell text is the judge
                ' letter.
                Adj = dgvJudge.CurrentCell.ColumnIndex + 1
                lblAdjLetter.Text = dgvJudge.CurrentCell.Value.ToString

                UpdateScreen()

                ' clear flag so that header is written to log file
                DoneHeader = False

                ' The background alternates between Khaki and Gold on each judge change, and
                ' lstPlaces follows. The first change from the designer colour goes to Khaki.
                If Me.BackColor = Color.Khaki Then
                    Me.BackColor = Color.Gold
                Else
                    Me.BackColor = Color.Khaki
                End If
                lstPlaces.BackColor = Me.BackColor

                txtPlace.Focus()
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ' Clear button clicked
    ' Clear the current adjudicator's placings
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        ' Clears the judge and dance currently selected in the grids.
        ClearPlacings(Adj, DanceNumber)

    End Sub

    ' Cancel button clicked
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            ' Check if they really meant it
            If MsgBox("Are you sure you want to cancel?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "WelvotixDotNet") = MsgBoxResult.Yes Then
                WriteLogString(Me, DatastoreRoutines.GetCompName(Me, CompNumber) & " aborted")
                Result = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
            Else
                txtPlace.Focus()
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ' Done pressed so check everything's all right
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            ' Check to see If they have forgotten Single entry
            ' If So add it And close the form
            If CheckNoMarks() And NoOfEntries = 1 And NoOfAdjudicators = 1 And DatastoreRoutines.GetCompRound(Me, CompNumber) = 1 Then
                Dim Entries As Dictionary(Of Int32, DatastoreRoutines.EntryClass) = DatastoreRoutines.GetCompEntries(Me, CompNumber)
                For ThisDance As Int32 = 1 To NoOfDances
                    DatastoreRoutines.SetFinalSheetDancesMark(Me, CompNumber, 1, ThisDance, 1, 1)
                Next
                Result = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                ' Otherwise the full check decides whether the form can close with OK.
                If CheckAllOK() Then
                    Result = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ' checks current round
    ' returns true if no dance and no judge has any mark
    Private Function CheckNoMarks() As Boolean
        ' Scans dances, then judges, then finalist rows up to the final sheet summary size, and
        ' stops at the first mark above zero. If an exception is caught, the function ends without
        ' a Return, giving the Boolean default False.
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            For Dance As Int32 = 1 To NoOfDances
                For Judge As Int32 = 1 To NoOfAdjudicators
                    For Entry As Int32 = 1 To DatastoreRoutines.GetSizeOfFinalSheetSummary(Me, CompNumber)
                        '                   If any mark then return false
                        If DatastoreRoutines.GetFinalSheetDancesMark(Me, CompNumber, Entry, Dance, Judge) > 0 Then
                            Return False
                        End If
                    Next Entry
                Next Judge
            Next Dance
            Return True

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Function

    '************************************************
    '  clear placings box, unmark finals then refill entries
    Private Sub ClearPlacings(ByVal Adj As Integer, ByVal Dance As Integer)
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            '           Clear the places
            lstMarks.Items.Clear()

            '           Remove places from final
            UnplaceFinalists(Adj, Dance)

            ' log 'er
            WriteLogString(Me, DatastoreRoutines.GetCompName(Me, CompNumber) & ", Final , " & dgvDance.CurrentCell.Value.ToString & ", " & dgvJudge.CurrentCell.Value.ToString & " marks cleared")

            '      Put everything back!     
            FillEntries(CompNumber)
            ' Resets the entry controls to the first place, and re-enables the text box that
            ' UpdateScreen disables once all places are filled.
            lstPlaces.Items.Clear()
            lblPlace.Text = "1st"
            txtPlace.Text = ""
            txtPlace.Enabled = True

            ' Change the focus back to place text box
            txtPlace.Focus()


        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ' Populates the entry number list box
    Private Sub FillEntries(ByVal CompNumber As Int32)
        ' Lists entries whose Round equals the comp's current round and whose WithdrawRound is 0,
        ' in padded width-4 text, in the order the dictionary enumerates them.
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try

            '       Clear
            lvEntries.Items.Clear()

            '       add from entries
            Dim Entries As Dictionary(Of Int32, DatastoreRoutines.EntryClass) = DatastoreRoutines.GetCompEntries(Me, CompNumber)
            For Each item As KeyValuePair(Of Int32, DatastoreRoutines.EntryClass) In Entries
                If item.Value.Round = DatastoreRoutines.GetCompRound(Me, CompNumber) And item.Value.WithdrawRound = 0 Then
                    lvEntries.Items.Add(String.Format("{0,4:####}", item.Key))
                End If
            Next
            ' Column width follows the header text.
            lvEntries.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

        Catch Ex As Exception
            LogError(Me, MethodName.Name, Ex, True)
        End Try

    End Sub

    ' Checks if all placings are OK
    '       If any dance has no marks at all then show message and fail
    '       If any adjudicator has incomplete placings then show message and fail
    '       If any adjudicator has no placings then ask whether to continue and log it
    Private Function CheckAllOK() As Boolean
        ' Three stages, each of which can stop the close: any dance with no marks at all fails
        ' outright, a judge with partial marks in any dance fails, and a judge with no marks in a
        ' dance asks the user whether to continue.
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            ' CountSkippedDances returns -1 after an exception, and any nonzero value takes the
            ' failure branch.
            Dim SkippedDances As Integer = CountSkippedDances()
            If SkippedDances = 0 Then

                Dim ErrorMsg As String = ""
                Dim Adj As Integer = 0
                Dim ThisDance As Integer = 0, Entry As Integer = 0

                ' find if all marks present
                For Adj = 1 To NoOfAdjudicators
                    For ThisDance = 1 To NoOfDances
                        Dim MarkCount As Integer = 0
                        For Entry = 1 To NoOfEntries
                            If DatastoreRoutines.GetFinalSheetDancesMark(Me, CompNumber, Entry, ThisDance, Adj) > 0 Then
                                MarkCount += 1
                            End If
                        Next
                        If MarkCount > 0 And MarkCount < NoOfEntries Then
                            ErrorMsg &= " " & Mid$(AdjLetters, Adj, 1)
                        End If
                    Next ThisDance
                Next Adj
                Dim msg As String = "Adjudicator"
                ' Each failing pair adds a space and a letter, so a length above 2 means at least
                ' two pairs and the plural form. The same judge failing in two dances is listed
                ' twice.
                If ErrorMsg.Length > 2 Then msg += "s"

                If ErrorMsg.Length > 0 Then
                    msg = msg & ErrorMsg & " - incomplete placings"
                    MsgBox(msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "WelvotixDotNet")
                    Return False
                End If

                '       Check for adjudicators with no marks in a dance
                ErrorMsg = ""
                For Adj = 1 To NoOfAdjudicators
                    For ThisDance = 1 To NoOfDances
                        Dim MarkCount As Integer = 0
                        For Entry = 1 To NoOfEntries
                            If DatastoreRoutines.GetFinalSheetDancesMark(Me, CompNumber, Entry, ThisDance, Adj) > 0 Then
                                MarkCount += 1
                            End If
                        Next
                        If MarkCount = 0 Then
                            ErrorMsg &= " " & Mid$(AdjLetters, Adj, 1)
                        End If
                    Next ThisDance
                Next Adj
                msg = "No places entered for adjudicator"

                If ErrorMsg.Length > 2 Then msg += "s"

                If ErrorMsg.Length > 0 Then
                    msg = msg & ErrorMsg & ". Continue?"
                    ' Answering No keeps the form open. Answering Yes logs the skipped judges and
                    ' falls through to True.
                    If msgboxYesNo(msg) = System.Windows.Forms.DialogResult.No Then Return False
                    WriteLogString(Me, "Skipped adjudicator " & ErrorMsg)
                End If
            Else
                Dim msg As String = SkippedDances.ToString
                If SkippedDances = 1 Then
                    msg = msg & " dance has "
                Else
                    msg = msg & " dances have "
                End If
                msg = msg & "no adjudicator marks"
                msgboxAccept(msg)
                Return False
            End If

        Catch Ex As Exception
            LogError(Me, MethodName.Name, Ex, True)
        End Try
        ' Also reached after a caught exception, so an error here lets the caller close with OK.
        Return True

    End Function

    ''' <summary>
    ''' Counts the dances in which no judge has any mark above zero.
    ''' </summary>
    Private Function CountSkippedDances() As Int32
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            Dim Count As Int32 = 0
            Dim Found As Boolean = False
            For ThisDance As Int32 = 1 To NoOfDances
                Found = False
                For Adj As Int32 = 1 To NoOfAdjudicators
                    For Entry As Int32 = 1 To NoOfEntries
                        If DatastoreRoutines.GetFinalSheetDancesMark(Me, CompNumber, Entry, ThisDance, Adj) > 0 Then
                            Found = True
                            ' Exit For leaves only the entry loop; the judge loop keeps running,
                            ' but Found stays True.
                            Exit For
                        End If
                    Next Entry
                Next Adj
                If Not Found Then
                    Count += 1
                End If
            Next ThisDance
            Return Count
        Catch Ex As Exception
            LogError(Me, MethodName.Name, Ex, True)
        End Try

        ' Reached only after a caught exception; CheckAllOK treats this as a nonzero count.
        Return -1
    End Function

    ' Places Couple on screen
    Public Function PlaceCouple(ByVal Entry As Integer, ByVal Place As Integer, ByVal Dance As Integer, ByVal Adj As Integer) As Boolean
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            Dim s As String = String.Format("{0,4:####}", Entry)
            Dim i As Int32

            ' Finalist rows run from 1 to the number of finalists, and the entry number is read
            ' per dance.
            For i = 1 To DatastoreRoutines.GetFinalSheetNumberOfFinalists(Me, CompNumber)
                If DatastoreRoutines.GetFinalSheetDancesEntryNumber(Me, CompNumber, Dance, i) = Entry Then
                    DatastoreRoutines.SetFinalSheetDancesMark(Me, CompNumber, i, Dance, Adj, Place)
                    If Not DoneHeader Then
                        WriteLogString(Me, DatastoreRoutines.GetCompName(Me, CompNumber) & ", Final, " & dgvDance.CurrentCell.Value.ToString & ", " & dgvJudge.CurrentCell.Value.ToString)
                        DoneHeader = True
                    End If
                    WriteLogString(Me, Entry.ToString)

                    ' remove from list of entries not done
                    lstMarks.Items.Add(s)
                    Dim lvi As ListViewItem = lvEntries.FindItemWithText(s)
                    lvEntries.Items.Remove(lvi)

                    ' Place is 1-based, so its ordinal is at Place-1; for example, place 1 shows
                    ' "1st".
                    lstPlaces.Items.Add(strPlacings(Place - 1))
                    txtPlace.Text = ""

                    Return True
                End If
            Next i
            ' Reached when the entry is not a finalist in this dance; callers report an internal
            ' error or do nothing.
            Return False

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Function

    ' Removes placings for particular adjudicator in final sheet
    ' Loops through all finalists
    '       sets the adjudicator's mark to 0
    Private Function UnplaceFinalists(ByVal Adj As Integer, ByVal Dance As Integer) As Boolean
        ' Writing 0 for every finalist row removes the judge's placings for the dance, because all
        ' counting code treats only marks above zero as present.
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            Dim i As Int32
            For i = 1 To DatastoreRoutines.GetFinalSheetNumberOfFinalists(Me, CompNumber)
                DatastoreRoutines.SetFinalSheetDancesMark(Me, CompNumber, i, Dance, Adj, 0)
            Next i

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Function

    Private Sub UpdateScreen()
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try

            '       Fill entries listview
            FillEntries(CompNumber)

            '       Clear places listview
            lstMarks.Items.Clear()
            lstPlaces.Items.Clear()

            '       Fill places and remove entries from entries listview
            Dim PlaceString As String = ""
            ' The outer loop runs over place values 1 to NoOfEntries and the inner loop over
            ' finalist rows, so lstMarks is built in place order. For example, with row 1 holding
            ' mark 2 and row 2 holding mark 1, row 2's entry is listed first.
            For Entry As Integer = 1 To NoOfEntries
                For Place As Integer = 1 To DatastoreRoutines.GetFinalSheetNumberOfFinalists(Me, CompNumber)
                    If DatastoreRoutines.GetFinalSheetDancesMark(Me, CompNumber, Place, DanceNumber, Adj) = Entry Then
                        PlaceString = String.Format("{0,4:####}", DatastoreRoutines.GetFinalSheetDancesEntryNumber(Me, CompNumber, DanceNumber, Place))
                        lstMarks.Items.Add(PlaceString)
                        Dim lvi As ListViewItem = lvEntries.FindItemWithText(PlaceString)
                        ' The entry is removed only if it is listed, because a placed entry may no
                        ' longer be eligible in FillEntries.
                        If lvi IsNot Nothing Then lvEntries.Items.Remove(lvi)
                        lstPlaces.Items.Add(strPlacings(Entry - 1))
                    End If
                Next Place
            Next Entry

            Dim NoOfPlaces As Integer = lstMarks.Items.Count
            '       Set placings box and place text box
            txtPlace.Enabled = NoOfPlaces < NoOfEntries
            If NoOfPlaces < NoOfEntries Then
                lblPlace.Text = strPlacings(NoOfPlaces)
            Else
                lblPlace.Text = ""
            End If
            lblUnplaced.Text = SetUnplacedText()

        Catch Ex As Exception
            LogError(Me, MethodName.Name, Ex, True)
        End Try

    End Sub

    Private Sub lvEntries_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvEntries.MouseDown
        ' The Click event carries no button, so MouseDown records whether it was the left one.
        LeftButton = (e.Button = Windows.Forms.MouseButtons.Left)
    End Sub

    Private Sub lvEntries_Click(sender As Object, e As System.EventArgs) Handles lvEntries.Click
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            If LeftButton And lvEntries.SelectedItems.Count > 0 Then
                Dim Entry As Int32 = Val(lvEntries.SelectedItems(0).Text)
                ' Check to see if the entry has been withdrawn. If so ignore
                If DatastoreRoutines.GetCompEntryWithdrawRound(Me, CompNumber, Entry) = 0 Then
                    ' The clicked entry takes the next place, and the code advances exactly as on
                    ' Enter.
                    Dim PString As Int32 = lstMarks.Items.Count + 1
                    If PlaceCouple(Entry, PString, DanceNumber, Adj) Then
                        lblUnplaced.Text = SetUnplacedText()
                        If PString = NoOfEntries Then
                            '                   Last place done, so move on to next adjudicator
                            Adj += 1
                            If Adj > NoOfAdjudicators Then
                                Adj = 1
                                DanceNumber += 1
                                If DanceNumber > NoOfDances Then
                                    DanceNumber = 1
                                    If CheckAllOK() Then
                                        Result = System.Windows.Forms.DialogResult.OK
                                        Me.Close()
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Else
                            lblPlace.Text = strPlacings(lstMarks.Items.Count)
                        End If
                    End If

                    '               Need to reset current cell to active at end of method in this instance only. Not sure why it needs to be at end!
                    dgvDance.CurrentCell = dgvDance.Rows(0).Cells(DanceNumber - 1)
                    dgvJudge.CurrentCell = dgvJudge.Rows(0).Cells(Adj - 1)
                End If
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    Private Sub btnAddDance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDance.Click
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            frmAddDance.CompNumber = CompNumber
            If frmAddDance.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                ' The new dance is taken as the last character of the comp's dance string once
                ' frmAddDance returns OK.
                Dim DanceChar As String = Mid$(DatastoreRoutines.GetCompDances(Me, CompNumber), DatastoreRoutines.GetCompDancesCount(Me, CompNumber), 1)
                NoOfDances = DatastoreRoutines.GetCompDancesCount(Me, CompNumber)

                ' Add the dance to the screen
                dgvDance.Columns.Add((NoOfDances - 1).ToString, "")
                ' Its column index and decoded name use the new count, so the fourth dance goes
                ' into column 3.
                dgvDance.Rows(0).Cells(NoOfDances - 1).Value = DecodeDance(Me, NoOfDances, DanceChar, CompNumber, False)

                '      Add to final Sheet file
                DatastoreRoutines.FinalSheetAddDance(Me, CompNumber, NoOfDances, NoOfEntries, NoOfAdjudicators)

            End If
            ' The default instance is disposed after either result, so the next open starts with a
            ' fresh form.
            frmAddDance.Dispose()

            ' Disable 'add a dance' button if 10 dances have been created
            btnAddDance.Enabled = DatastoreRoutines.GetCompDancesCount(Me, CompNumber) < 10 And DatastoreRoutines.GetCompParent(Me, CompNumber) = 0

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ' Timer tick to update datagridviews
    ' Only update if boolean set accordingly
    Private Sub tmrDGV_Tick(sender As Object, e As System.EventArgs) Handles tmrDGV.Tick
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            ' Does nothing until tmrComms flags new data, which avoids redrawing on every tick.
            If UpdateRequired Then
                UpdateScreen()
                If Not DatastoreRoutines.GetDiscoEvent(Me) Then
                    MonitorComms.lblDance.Text = DanceName
                Else
                    MonitorComms.lblDance.Text = ""
                End If
                UpdateRequired = False
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Finds monitor rows whose first cell equals the judge number and sets the given column's text
    ''' and colour. The default Text of "" blanks the cell, and every matching row is updated.
    ''' </summary>
    Public Sub SetMonitorCell(ByVal AdjNumber As Int32, ByVal Column As Int32, ByVal Colour As Color, Optional ByVal Text As String = "")
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            For i As Int32 = 0 To MonitorComms.dgvMonitor.RowCount - 1
                If CInt(MonitorComms.dgvMonitor.Rows(i).Cells(0).Value) = AdjNumber Then
                    MonitorComms.dgvMonitor.Rows(i).Cells(Column).Value = Text
                    MonitorComms.dgvMonitor.Rows(i).Cells(Column).Style.BackColor = Colour
                End If
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' True only when each judge position from 1 to NoOfAdjudicators holds GotMark. With zero
    ''' judges the loop is empty and the result is True.
    ''' </summary>
    Public Function GotAllJudgesMarks() As Boolean
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            For Judge As Int32 = 1 To NoOfAdjudicators
                If Not GotJudgeMark(Judge) = JudgeMarkType.GotMark Then Return False
            Next
            Return True
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    Private Sub tmrComms_Tick(sender As Object, e As System.EventArgs) Handles tmrComms.Tick
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            ' Static, so it keeps its value between ticks. It starts True and is set True again
            ' after each finished dance, so the next tick starts sending that dance.
            Static RunConstructor As Boolean = True

            If RunConstructor Then
                RunConstructor = False
                ' Starting a dance: decode its name, flag a redraw, reset each judge to Empty and
                ' whiten monitor columns 6 to 8.
                DanceName = DecodeDance(Me, CompDance, Mid(DatastoreRoutines.GetCompDances(Me, CompNumber), CompDance, 1), CompNumber, False)
                UpdateRequired = True
                '       and reset Monitor screen
                For i As Int32 = 1 To NoOfAdjudicators
                    GotJudgeMark(i) = JudgeMarkType.Empty
                    IncompleteMarks(i) = String.Empty
                    SetMonitorCell(AdjNumbers(i), 6, Color.White)
                    SetMonitorCell(AdjNumbers(i), 7, Color.White)
                    SetMonitorCell(AdjNumbers(i), 8, Color.White)
                Next
                '   work out string to send
                DataString = "F:" & CompNumber & ":" & DatastoreRoutines.GetCompName(Me, CompNumber) & ":" & CompDance & ":" & dgvDance.Rows(0).Cells(CompDance - 1).Value.ToString
                Dim EntryList As New List(Of Int32)

                '   add from entries
                Dim Entries As Dictionary(Of Int32, DatastoreRoutines.EntryClass) = DatastoreRoutines.GetCompEntries(Me, CompNumber)
                For Each item As KeyValuePair(Of Int32, DatastoreRoutines.EntryClass) In Entries
                    If item.Value.Round = DatastoreRoutines.GetCompRound(Me, CompNumber) And item.Value.WithdrawRound = 0 Then
                        EntryList.Add(item.Key)
                    End If
                Next
                EntryList.Sort()
                For Each Num As Int32 In EntryList
                    DataString &= ":" & Num.ToString & ":0"
                Next

                '   Send initial data
                For i As Int32 = 1 To NoOfAdjudicators

                    ' Only connected judges are sent the dance and marked busy. The others stay
                    ' Empty, so the dance cannot advance until they are marked or skipped.
                    If DatastoreRoutines.GetJudgeConnected(Me, AdjNumbers(i)) Then
                        AdjDataToSend.AddOrUpdate(AdjNumbers(i), DataString, Function(key, value) DataString)
                        SetMonitorCell(AdjNumbers(i), 6, Color.LightGreen)
                        DatastoreRoutines.SetJudgeBusy(Me, AdjNumbers(i), True)
                    End If
                Next

                Dim CloseMessage As String = "C:" & CompNumber
                ' NVC indexes get the close message first and then the new dance, in one queued
                ' string.
                NVCFinalMessage = CloseMessage & vbLf & DataString
                For Each Index As Int32 In NVCIndexes
                    AdjDataToSend.AddOrUpdate(Index, NVCFinalMessage, Function(key, value) NVCFinalMessage)
                    SetMonitorCell(Index, 6, Color.LightGreen)
                Next

                JudgesMarkedCount = 0

            End If

            ' While any judge is still outstanding, each tick processes pad replies and the
            ' pending pad requests below.
            If Not GotAllJudgesMarks() Then

                For Adjudicator As Int32 = 1 To NoOfAdjudicators
                    ' is there a response from that judge?
                    If AdjDataReceived.ContainsKey(AdjNumbers(Adjudicator)) Then
                        ' acknowledgement?
                        If AdjDataReceived(AdjNumbers(Adjudicator)) = "ACK" Or AdjDataReceived(AdjNumbers(Adjudicator)) = "NAK" Then
                            ' Don't do anything
                        Else
                            '                           not ack so do something
                            Dim sp() As String = AdjDataReceived(AdjNumbers(Adjudicator)).Split(CChar(":"))
                            '   Check that it is data relevant to this competition.
                            If Val(sp(COMP_NUMBER)) = CompNumber Then
                                Dim Criterion As String = sp(COMMAND)
                                Select Case Criterion
                                    ' An "F" message carries entry and mark pairs from field 3
                                    ' onward. For example, "F:5:2:12:1:4:2" gives entry 12 mark 1
                                    ' and entry 4 mark 2 in dance 2. An "S" message stores no
                                    ' marks but takes the same acknowledge path.
                                    Case "F", "S"
                                        Dim Dance As Int32 = Val(sp(DANCE_NUMBER))
                                        If sp(COMMAND) = "F" Then
                                            '           enter the marks for each entry into the final sheet
                                            For i As Int32 = 3 To UBound(sp) Step 2
                                                '       get entry number
                                                Dim Entry As Int32 = Val(sp(i))
                                                ' An entry field ending in "D" adds a
                                                ' disqualification line for this judge, and, unless
                                                ' this is a disco event, names the dance.
                                                If sp(i).EndsWith("D") Then
                                                    strDisqualify = strDisqualify & "Adjudicator " & DatastoreRoutines.GetJudgeLetter(Me, AdjNumbers(Adjudicator)) & " disqualified entry " & Entry
                                                    If Not DatastoreRoutines.GetDiscoEvent(Me) Then strDisqualify = strDisqualify & " in the " & DanceName
                                                    strDisqualify &= ":"
                                                End If
                                                '       if corresponding entry number and mark then enter into final sheet
                                                For Place As Int32 = 1 To DatastoreRoutines.GetFinalSheetNumberOfFinalists(Me, CompNumber)
                                                    If DatastoreRoutines.GetFinalSheetDancesEntryNumber(Me, CompNumber, Dance, Place) = Entry Then
                                                        ' The mark is stored under the judge's position
                                                        ' (Adjudicator), the same index the manual path uses
                                                        ' as Adj, not under the judge number.
                                                        DatastoreRoutines.SetFinalSheetDancesMark(Me, CompNumber, Place, Dance, Adjudicator, Val(sp(i + 1)))
                                                    End If
                                                Next
                                            Next
                                        End If

                                        UpdateRequired = True
                                        '                   send ACK if correct dance
                                        If Dance = CompDance Then
                                            Dim Response As String = "A:" & CompNumber
                                            AdjDataToSend.AddOrUpdate(AdjNumbers(Adjudicator), Response, Function(key, value) Response)
                                            DatastoreRoutines.SetJudgeBusy(Me, AdjNumbers(Adjudicator), False)
                                            GotJudgeMark(Adjudicator) = JudgeMarkType.GotMark
                                            SetMonitorCell(AdjNumbers(Adjudicator), 8, Color.LightGreen)
                                            JudgesMarkedCount += 1
                                        End If

                                    ' The pad's A or N reply is shown in monitor column 7, green
                                    ' or yellow.
                                    Case "A"
                                        SetMonitorCell(AdjNumbers(Adjudicator), 7, Color.LightGreen)
                                    Case "N"
                                        SetMonitorCell(AdjNumbers(Adjudicator), 7, Color.Yellow)
                                    ' A partial "f" message is stored for use on resume and
                                    ' acknowledged, but the judge is not counted as marked.
                                    Case "f"
                                        Dim Resp2 As String = "A:" & CompNumber
                                        IncompleteMarks(Adjudicator) = AdjDataReceived(AdjNumbers(Adjudicator))
                                        AdjDataToSend.AddOrUpdate(AdjNumbers(Adjudicator), Resp2, Function(key, value) Resp2)
                                End Select
                                '                           remove data received
                                Dim Dat As String = ""
                                ' A processed reply is removed whatever its command, including
                                ' letters no case handles.
                                AdjDataReceived.TryRemove(AdjNumbers(Adjudicator), Dat)
                            End If
                        End If
                    End If
                Next
                '       Now check the NVCs
                For Each Index As Int32 In NVCIndexes
                    If AdjDataReceived.ContainsKey(Index) Then
                        Dim parts() As String = AdjDataReceived(Index).Split(CChar(":"))
                        If Val(parts(COMP_NUMBER)) = CompNumber Then
                            If parts(COMMAND) = "A" Then
                                SetMonitorCell(Index, 7, Color.LightGreen)
                                SetMonitorCell(Index, 8, Color.LightGray)
                                Dim Dat As String = ""
                                AdjDataReceived.TryRemove(Index, Dat)
                            End If
                        End If
                    End If
                Next

                ' Have they used the pad to remove an error?
                If FromEasypadGetLastMessage.ContainsKey(CompNumber) Then
                    Dim Adj As Int32 = FromEasypadGetLastMessage(CompNumber)
                    AdjDataToSend.AddOrUpdate(Adj, "L", Function(key, value) "L")
                    FromEasypadGetLastMessage.TryRemove(CompNumber, Adj)
                End If

                ' Have they used the pad to skip a judge
                If FromEasypadSkipJudge.ContainsKey(CompNumber) Then
                    ' The skip value is a judge position: it indexes GotJudgeMark and
                    ' Judges(SkipJudge-1). The skipped judge counts as marked and is sent the
                    ' close message.
                    Dim SkipJudge As Int32 = FromEasypadSkipJudge(CompNumber)
                    GotJudgeMark(SkipJudge) = JudgeMarkType.GotMark
                    Dim Judges() As String = DatastoreRoutines.GetCompJudgesNumbers(Me, CompNumber).Split(" ")
                    Dim Adj As Int32 = 0
                    If SkipJudge <= Judges.Length Then
                        Adj = CInt(Judges(SkipJudge - 1))
                        SetMonitorCell(Adj, 8, Color.LightGreen)
                        JudgesMarkedCount += 1
                        Dim Response As String = "C:" & CompNumber
                        AdjDataToSend.AddOrUpdate(Adj, Response, Function(key, value) Response)
                    End If
                    FromEasypadSkipJudge.TryRemove(CompNumber, Adj)
                End If

                '       Have they used the pad to re-send a dance?
                If FromEasypadReSendDance.ContainsKey(CompNumber) Then
                    ' The re-send value is a judge number. The monitor is reset, DataString is
                    ' queued again, and the judge's position is found in AdjNumbers starting at
                    ' index 1, skipping the unused slot 0.
                    Dim Adj As Int32 = FromEasypadReSendDance(CompNumber)
                    SetMonitorCell(Adj, 7, Color.White)
                    SetMonitorCell(Adj, 6, Color.LightGreen)
                    SetMonitorCell(Adj, 8, Color.White)
                    AdjDataToSend.AddOrUpdate(Adj, DataString, Function(key, value) DataString)
                    FromEasypadReSendDance.TryRemove(CompNumber, Adj)
                    Dim Pos As Int32 = Array.IndexOf(AdjNumbers, Adj, 1)
                    If Pos > 0 Then
                        ' That judge's marks for CompDance are zeroed and the judge is set back to
                        ' Empty, so the dance waits for fresh marks.
                        ClearPlacings(Pos, CompDance)
                        GotJudgeMark(Pos) = JudgeMarkType.Empty
                    End If
                End If

                '       Have they used the pad to vibrate it?
                If FromEasypadVibrate.ContainsKey(CompNumber) Then
                    Dim Adj As Int32 = FromEasypadVibrate(CompNumber)
                    AdjDataToSend.AddOrUpdate(Adj, "V", Function(key, value) "V")
                    FromEasypadVibrate.TryRemove(CompNumber, Adj)
                End If

                ' Grab marks
                If FromEasypadGrabMarks.ContainsKey(CompNumber) Then
                    ' Asks the named judge's pad for its marks with "G:<comp>".
                    Dim GotMarks As Int32 = FromEasypadGrabMarks(CompNumber)
                    Dim Response As String = "G:" & CompNumber
                    AdjDataToSend.AddOrUpdate(GotMarks, Response, Function(key, value) Response)
                    FromEasypadGrabMarks.TryRemove(CompNumber, GotMarks)
                End If


            Else
                '           All judges done this dance, so move onto next dance
                CompDance += 1
                If CompDance > NoOfDances Then
                    '   Clear the timers
                    tmrComms.Enabled = False
                    tmrDGV.Enabled = False

                    ' Have disqualify message?
                    If strDisqualify.Length > 0 Then
                        Dim CompName As String = DatastoreRoutines.GetCompName(Me, CompNumber)
                        Dim CompRound As Int32 = DatastoreRoutines.GetCompRound(Me, CompNumber)
                        ' The report is saved in ResultsFolder as "<comp name> - Final (<comp>)
                        ' Disqualification Report.pdf".
                        Dim FileName As String = ResultsFolder & "\" & CompName & " - Final (" & CompNumber & ") Disqualification Report.pdf"
                        CreateDisqualifyPDF(FileName, CompName, strDisqualify)
                        ' The preview setting decides whether the report is opened or printed.
                        If DatastoreRoutines.GetRecallPreview Then
                            AcroRead("open", FileName, 3)
                        Else
                            AcroRead("print", FileName, 6)
                        End If
                    End If

                    Result = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    RunConstructor = True
                End If
            End If

        Catch Ex As Exception
            LogError(Me, MethodName.Name, Ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a single A4 page in millimetres: a heading, a blank line, then one line per
    ''' ":"-separated part of Message. The trailing ":" yields an empty last part.
    ''' </summary>
    Private Sub CreateDisqualifyPDF(ByVal FileName As String, ByVal CompName As String, ByVal Message As String)
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            Dim NewPDFFile As New clsPDFCreator
            Dim Ypos As Single = 0

            With NewPDFFile
                '   InitPDF Settings
                .Title = CheckBadBrackets(Me, CompName)
                .ScaleMode = clsPDFCreator.pdfScaleMode.pdfmillimetre
                .PaperSize = clsPDFCreator.pdfPaperSize.pdfa4
                SetUpPDFDimensions(Me, clsPDFCreator.pdfPaperSize.pdfa4)
                .Margin = 0

                ' If the file cannot be started, nothing is written and no error is logged.
                If Not .InitPDFFile(FileName) Then Exit Sub

                '               Set Fonts
                .LoadFont("Fnt1", "Times New Roman", clsPDFCreator.pdfFontStyle.pdfNormal)

                '           Draw Heading
                .StartPage()
                Ypos = TopMarginPDF
                .DrawText(Me, NewPDFFile, 10, Ypos, "DISQUALIFICATION REPORT", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                .DrawText(Me, NewPDFFile, 0, Ypos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)

                Dim sp() As String = Message.Split(CChar(":"))
                For index As Int32 = 0 To UBound(sp)
                    .DrawText(Me, NewPDFFile, 10, Ypos, sp(index), "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                Next

                ' The page draws "page N" and references the Footers object. Its content (comp
                ' title, event name, program line and "of N") is defined after EndPage and before
                ' ClosePDFFile.
                .DrawText(Me, NewPDFFile, 190, 15, "page " & Trim(.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)

                .DrawObject("Footers")

                .EndPage()

                ' Setup footer of file
                .StartObject("Footers", clsPDFCreator.pdfObjectType.pdfAllPages)
                .DrawText(Me, NewPDFFile, 10, HeaderVPos, CompName & " final disqualification report", "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                .DrawText(Me, NewPDFFile, 200, HeaderVPos, frmMain.txtEventName.Text, "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)
                .DrawText(Me, NewPDFFile, 10, 15, ProgName & " V" & Version & " " & GetVolumeNumber(Me) & " " & UserName, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                .DrawText(Me, NewPDFFile, 200, 15, "of " & Trim(.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)
                .EndObject()

                .ClosePDFFile()
            End With

        Catch Ex As Exception
            LogError(Me, MethodName.Name, Ex, True)
        End Try

    End Sub

    Private Sub btnPause_Click(sender As System.Object, e As System.EventArgs) Handles btnPause.Click
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try

            ' Every judge's monitor cells are whitened first, in both the pause and the resume
            ' branch.
            For Idx As Int32 = 1 To NoOfAdjudicators
                SetMonitorCell(AdjNumbers(Idx), 6, Color.White)
                SetMonitorCell(AdjNumbers(Idx), 7, Color.White)
                SetMonitorCell(AdjNumbers(Idx), 8, Color.White)
            Next


            ' The button text selects the branch. Pause queues "P:<comp>" to connected judges and
            ' NVC indexes and marks the judges not busy.
            If btnPause.Text = "Pause" Then
                '   Send all screens idle image
                Dim Text As String = "P:" & CompNumber
                For Idx As Int32 = 1 To NoOfAdjudicators
                    If DatastoreRoutines.GetJudgeConnected(Me, AdjNumbers(Idx)) Then
                        AdjDataToSend.AddOrUpdate(AdjNumbers(Idx), Text, Function(key, value) Text)
                        DatastoreRoutines.SetJudgeBusy(Me, AdjNumbers(Idx), False)
                    End If
                Next

                For Each Index As Int32 In NVCIndexes
                    AdjDataToSend.AddOrUpdate(Index, Text, Function(key, value) Text)
                Next

                '           set appropriate flags and change text on screen
                CompIsPaused = True
                MonitorComms.Paused = True
                MonitorComms.lblDance.Text = DanceName & " PAUSED"
                btnPause.Text = "Resume"
                btnPause.BackColor = Color.Firebrick
                btnPause.ForeColor = Color.White

            ElseIf AllSelectedJudgesAreIdle(Me, DatastoreRoutines.GetCompJudgesNumbers(Me, CompNumber)) Then
                For Idx As Int32 = 1 To NoOfAdjudicators
                    If DatastoreRoutines.GetJudgeConnected(Me, AdjNumbers(Idx)) Then
                        ' Judges already marked get all three cells green. The others are sent
                        ' their stored "f" message if there is one, else DataString, and are
                        ' marked busy.
                        If GotJudgeMark(Idx) = JudgeMarkType.GotMark Then
                            SetMonitorCell(AdjNumbers(Idx), 6, Color.LightGreen)
                            SetMonitorCell(AdjNumbers(Idx), 7, Color.LightGreen)
                            SetMonitorCell(AdjNumbers(Idx), 8, Color.LightGreen)
                            GotJudgeMark(Idx) = JudgeMarkType.GotMark
                            JudgesMarkedCount += 1
                        Else
                            '                   Resend final if reqd
                            Dim Resend As String = If(IncompleteMarks(Idx) = String.Empty, DataString, IncompleteMarks(Idx))
                            AdjDataToSend.AddOrUpdate(AdjNumbers(Idx), Resend, Function(key, value) Resend)
                            DatastoreRoutines.SetJudgeBusy(Me, AdjNumbers(Idx), True)
                            SetMonitorCell(AdjNumbers(Idx), 6, Color.LightGreen)
                        End If
                    End If
                Next

                ' NVC indexes are sent the close message and current dance again.
                For Each Index As Int32 In NVCIndexes
                    AdjDataToSend.AddOrUpdate(Index, NVCFinalMessage, Function(key, value) NVCFinalMessage)
                Next

                '           set appropriate flags and change text on screen
                CompIsPaused = False
                MonitorComms.Paused = False
                MonitorComms.lblDance.Text = DanceName
                btnPause.Text = "Pause"
                btnPause.BackColor = SystemColors.Control
                btnPause.ForeColor = Color.Black

            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            Dim Round As Int32 = DatastoreRoutines.GetCompRound(Me, CompNumber)
            ' Adding and deleting are allowed only in round 1 and before marking has begun. In pad
            ' mode that means the first dance, not paused and no judge marked; by hand it means
            ' dance 1 is selected. Adding needs fewer than 9 entries; deleting needs more than one
            ' entry and a selection.
            AddNumberToolStripMenuItem.Enabled = Round = 1 And NoOfEntries < 9 And ((UsingEasyPad And CompDance = 1 And Not CompIsPaused And JudgesMarkedCount = 0) Or (Not UsingEasyPad And DanceNumber = 1))
            DeleteNumberToolStripMenuItem.Enabled = Round = 1 And NoOfEntries > 1 And lvEntries.SelectedItems.Count > 0 And ((UsingEasyPad And CompDance = 1 And Not CompIsPaused And JudgesMarkedCount = 0) Or (Not UsingEasyPad And DanceNumber = 1))

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub DeleteNumberToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteNumberToolStripMenuItem.Click
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            If lvEntries.SelectedItems.Count > 0 Then
                Dim Item As ListViewItem = lvEntries.SelectedItems(0)
                Dim Entry As Int32 = Val(Item.Text)
                ' The entry is deleted and the final sheet rebuilt through CreateNewFinalSheet
                ' before the current judge's placings are cleared and redrawn.
                DatastoreRoutines.DeleteCompEntry(Me, CompNumber, Entry)
                DatastoreRoutines.CreateNewFinalSheet(Me, CompNumber, NoOfAdjudicators)
                lvEntries.SelectedItems(0).Remove()
                ClearPlacings(Adj, DanceNumber)
                NoOfEntries = NoOfEntries - 1
                lblUnplaced.Text = SetUnplacedText()

                '       Send change to easypad if connected
                If UsingEasyPad Then
                    ' Set up datastring
                    Dim DataString As String = "E:" & CompNumber & ":" & (Entry * -1).ToString
                    Dim Judges() As String = DatastoreRoutines.GetCompJudgesNumbers(Me, CompNumber).Split(" ")
                    For i As Integer = 0 To Judges.Length - 1
                        Dim Adj As Int32 = Val(Judges(i))
                        If DatastoreRoutines.GetJudgeConnected(Me, Adj) Then AdjDataToSend.AddOrUpdate(Adj, DataString, Function(key, value) DataString)
                    Next

                    For Each Index As Int32 In NVCIndexes
                        AdjDataToSend.AddOrUpdate(Index, DataString, Function(key, value) DataString)
                    Next

                End If

                ' Pushes the changed comp to connected hosts after the pad messages are queued.
                UpdateEasyHost(CompNumber)

            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub AddNumberToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddNumberToolStripMenuItem.Click
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            Dim NewNumber As String = InputBox("Enter number to be added", "Add a Number")
            ' An empty reply, including Cancel, does nothing.
            If NewNumber.Length > 0 Then
                If IsNumeric(NewNumber) Then
                    ' A return value of 1 is the case handled as success. Any other value leaves
                    ' the screen and final sheet unchanged.
                    If AddEntry(Me, CompNumber, NewNumber, "", True) = 1 Then
                        DatastoreRoutines.CreateNewFinalSheet(Me, CompNumber, NoOfAdjudicators)
                        ' The raw typed text is added here. ClearPlacings right after refills
                        ' lvEntries from the store in padded width-4 form.
                        lvEntries.Items.Add(NewNumber)
                        lvEntries.Sort()
                        ClearPlacings(Adj, DanceNumber)
                        NoOfEntries = NoOfEntries + 1
                        lblUnplaced.Text = SetUnplacedText()

                        '       Send change to easypad if connected
                        If UsingEasyPad Then
                            Dim DataString As String = "E:" & CompNumber & ":" & NewNumber
                            Dim Judges() As String = DatastoreRoutines.GetCompJudgesNumbers(Me, CompNumber).Split(" ")
                            For i As Integer = 0 To Judges.Length - 1
                                Dim Adj As Int32 = Val(Judges(i))
                                If DatastoreRoutines.GetJudgeConnected(Me, Adj) Then AdjDataToSend.AddOrUpdate(Adj, DataString, Function(key, value) DataString)
                            Next

                            For Each Index As Int32 In NVCIndexes
                                AdjDataToSend.AddOrUpdate(Index, DataString, Function(key, value) DataString)
                            Next


                        End If

                        UpdateEasyHost(CompNumber)
                    End If
                Else
                    msgboxAccept("Invalid entry number")
                End If
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    Private Sub UpdateEasyHost(ByVal Comp As Int32)
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            ' Sends a one-item comp list to SendCompsToEasyHost, and only when at least one host
            ' is connected.
            If DatastoreRoutines.GetHostConnectedCount(Me) > 0 Then
                Dim CompNumbers As New List(Of Int32)
                CompNumbers.Add(Comp)
                frmMain.SendCompsToEasyHost(CompNumbers)
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

#End Region

    Private Function SetUnplacedText() As String
        ' Reports how many entries remain unplaced for the current judge and dance; for example,
        ' three left gives "Unplaced (3)".
        Return "Unplaced (" & lvEntries.Items.Count & ")"
    End Function

End Class
