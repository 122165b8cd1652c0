' Builds, edits, prints and exports a competition timetable shown in a grid. CreateTimetable turns
' each unfinished competition with entries into one row per round: it sizes each round by doubling
' from a six-entry target, splits large fields into heats, orders rows by field size and priority
' text, and passes them through ResolveConflicts before stamping clock times. All rows live in
' FullTimetable, which is bound to the grid through bs. Menu and drag edits change that list, then
' call UpdateTimes to recompute times and item numbers and CheckForConflictingRows to recolour
' clashes. MakeTimetableBackup, called before an edit, gives one level of undo, and option values
' are stored by the Validating handlers and read back through the GetTimetable calls.
Imports System.Collections.Concurrent
Imports System.Drawing.Printing
Imports System.Math

Public Class frmTimetable

#Region "Declarations and constants"

    ''' <summary>
    ''' First rung of the round-size ladder. CreateTimetable doubles it (6, 12, 24, …) until it
    ''' covers a field, the Delete handler builds the same series, and txtMaxFinal_Validating uses
    ''' it as the lowest allowed maximum in a final.
    ''' </summary>
    Private Const TARGET_FOR_FINAL As Integer = 6
    ''' <summary>
    ''' Sets of one-letter dance codes. CreateTimetable splits a mixed-style competition's Dances by
    ''' testing each letter with Contains against these two strings, so a letter found in neither
    ''' set goes to neither line.
    ''' </summary>
    Private Const BALLROOM_DANCES As String = "WTVFQ"
    Private Const LATIN_DANCES As String = "CSRPJ"
    ''' <summary>
    ''' Working list for one tab inside CreateTimetable: cleared at the start of each tab, filled
    ''' with round rows, sorted, prioritised and resolved, then appended to FullTimetable.
    ''' </summary>
    Private TabTimetable As New List(Of TimetableClass)    'Each tab
    ''' <summary>
    ''' The list that bs is bound to. Undo and Open refill this same object with Clear and Add
    ''' rather than replacing it, so the binding stays valid; CheckForConflictingRows and the mouse
    ''' handlers treat grid row i as FullTimetable(i).
    ''' </summary>
    Private FullTimetable As New List(Of TimetableClass)   'The complete timetable
    ''' <summary>
    ''' One level of undo: MakeTimetableBackup overwrites it with copies of the rows, and
    ''' RestoreTimetableFromBackup puts them back and disables the Undo button.
    ''' </summary>
    Private BackupTimetable As New List(Of TimetableClass) 'Backup for undo
    ''' <summary>
    ''' Running clock. SetUpOptions resets it to the start time and CreateTimetable advances it row
    ''' by row without resetting it between tabs, so a later tab starts where the earlier one ended.
    ''' Inserted rows take its current value as a placeholder until UpdateTimes retimes them.
    ''' </summary>
    Private RoundTime As Date 'this is the current time for the lines of the tables
    ''' <summary>
    ''' Index into FullTimetable of the row that the context menu acts on; -1 means none, and the
    ''' menu then cancels itself. It is set by a right-click and by a row-header click.
    ''' </summary>
    Private SelectedRow As Integer = -1
    ''' <summary>
    ''' Stays True until the first CreateTimetable in Load has finished, so radio-button events
    ''' raised while the form sets up do not start another build.
    ''' </summary>
    Private Initialising As Boolean = True
    Private StartTime As String = "" 'Start time is stored as a string
    Private SecondsPerDance As Integer = 0
    Private SecondsPerFinalDance As Integer = 0
    ''' <summary>
    ''' Largest field danced as a final. A row with more entries is timed as a recall and gets a
    ''' further round. txtMaxFinal_Validating limits it to TARGET_FOR_FINAL through 9.
    ''' </summary>
    Public MaxInFinal As Integer = 0
    ''' <summary>
    ''' Largest field in one heat. CreateTimetable splits bigger fields into Ceiling(entries /
    ''' MaxInHeat) heats, and txtMaxHeat_Validating keeps this value at least MaxInFinal.
    ''' </summary>
    Private MaxInHeat As Integer = 0
    Private MinutesPerDance As Double = 0 'After read in
    Private MinutesPerFinalDance As Double = 0
    ''' <summary>
    ''' RecallFrom13 and Priority hold the values last read by SetUpOptions. btnUpdate_Click
    ''' compares them with the boxes to decide whether to rebuild, while CreateTimetable itself
    ''' reads the saved settings through GetTimetableRecallFrom13 and GetTimetablePriorityText.
    ''' </summary>
    Private RecallFrom13 As Integer = 0
    Private Priority As String = String.Empty
    ''' <summary>
    ''' Drag state: DragRow is the grid row picked up by a row-header press (-1 when none), and
    ''' DragLabel is the floating name label that follows the cursor until the drop.
    ''' </summary>
    Private DragRow As Integer = -1
    Private DragLabel As Label = Nothing

    ''' <summary>
    ''' Sits between FullTimetable and the grid. ResetBindings(True) after a list change makes the
    ''' grid re-read both the rows and their values.
    ''' </summary>
    Private bs As New BindingSource 'Holds timetable

#End Region

    Private Sub frmTimetable_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The boxes are filled from saved settings first, because SetUpOptions, which
        ' CreateTimetable also calls, takes its option values from these boxes.
        txtStartTime.Text = GetTimetableStartTime()
        txtMaxFinal.Text = GetTimetableMaxInFinal.ToString
        txtMaxHeat.Text = GetTimetableMaxInHeat.ToString
        txtSecondsDance.Text = GetTimetableDanceTime.ToString
        txtSecondsFinalDance.Text = GetTimetableFinalDanceTime.ToString
        txtRecallFrom13.Text = GetTimetableRecallFrom13.ToString
        txtPriority.Text = GetTimetablePriorityText()

        'Set up timetable
        SetUpOptions()
        ' Runs while Initialising is still True, so any radio CheckedChanged raised during setup
        ' does not start a second build.
        CreateTimetable()
        Initialising = False 'select all tabs etc now not repeat create timetable

        'Set print margins
        PrintTimetable.DefaultPageSettings.Margins = GetTimetableMargins()
        ' Margins and orientation are applied to the print document's defaults from saved
        ' settings, so preview and printing use them without Page Setup being opened first.
        PrintTimetable.DefaultPageSettings.Landscape = GetTimetableIsLandscape()

        'Move the priority text 
        txtPriority.Location =
            New Point(lblPriority.Left + lblPriority.Width, txtPriority.Location.Y)

    End Sub

    ''' <summary>
    ''' Copies the option boxes into the fields used for timing and round sizing. Val reads leading
    ''' digits and gives 0 for text, so a blank box gives a zero setting. If the start time cannot
    ''' be parsed, CDate throws and the error is logged, and the fields after it keep their old
    ''' values.
    ''' </summary>
    Public Sub SetUpOptions()
        Dim thisMethod As System.Reflection.MethodBase
        ' Captures the current method's name for LogError; most handlers below open with the same
        ' pattern.
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            StartTime = txtStartTime.Text
            ' The fixed date prefix makes CDate produce a full Date whose time of day is the start
            ' time; every row time is then this value plus the accumulated minutes.
            RoundTime = CDate("1/1/00 " & StartTime)
            MaxInFinal = Val(txtMaxFinal.Text)
            MaxInHeat = Val(txtMaxHeat.Text)
            SecondsPerDance = Val(txtSecondsDance.Text)
            ' Stored as fractional minutes so AddMinutes can use it directly; for example, 90
            ' seconds gives 1.5.
            MinutesPerDance = SecondsPerDance / 60
            SecondsPerFinalDance = Val(txtSecondsFinalDance.Text)
            MinutesPerFinalDance = SecondsPerFinalDance / 60
            RecallFrom13 = Val(txtRecallFrom13.Text)

            Priority = txtPriority.Text

        Catch ex As Exception
            ' The error is logged and not rethrown, so callers carry on with whatever fields were
            ' set before the failure.
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes every row's time from the saved start time in the current row order, then
    ''' renumbers items and refreshes the grid. It follows the same rules as CreateTimetable's
    ''' timing loop: a numeric Dances value is a break length in minutes. Otherwise, entries above
    ''' MaxInFinal use MinutesPerDance and the rest use MinutesPerFinalDance, multiplied by the
    ''' number of dances and heats.
    ''' </summary>
    Public Sub UpdateTimes()
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            'Resets the times according to the saved start time
            'and number of minutes per dance (dances and final dances)
            Dim ThisTime As Date = CDate(StartTime)
            For i = 0 To FullTimetable.Count - 1
                With FullTimetable(i)
                    ' Only hours and minutes are kept in the row, while ThisTime keeps the exact
                    ' sum, so rounding does not build up. For example, with rows lasting 1.5
                    ' minutes each from 10:00, the next two rows show 10:01 and 10:03.
                    .LongTime = CDate(ThisTime.ToString("HH:mm"))
                    Dim thisLineMinutes As Single = 0
                    'Number of minutes depends on whether it is recall or final
                    If IsNumeric(.Dances) Then
                        'This is a presentation etc
                        thisLineMinutes = Val(.Dances)
                    Else
                        ' Example: MaxInFinal 6, 90-second dances, three dances, two heats and 12
                        ' entries give 1.5 × 3 × 2 = 9 minutes. The same row with 6 entries would
                        ' use MinutesPerFinalDance instead.
                        If Val(.Entries) > MaxInFinal Then
                            'It's a recall
                            thisLineMinutes = MinutesPerDance * .Dances.Length
                        Else
                            'It's a final
                            thisLineMinutes = MinutesPerFinalDance * .Dances.Length
                        End If
                        ' Rows with zero heats keep the single-heat length; the END OF SECTION
                        ' marker's empty Dances already gives 0 minutes.
                        If .iHeats > 0 Then thisLineMinutes *= .iHeats
                    End If
                    ThisTime = ThisTime.AddMinutes(thisLineMinutes)
                End With
            Next

            'Add in the (1) etc for sections
            NumberTheRows()
            ' ResetBindings(True) makes the grid re-read values as well as the row list, because
            ' times and item numbers changed inside existing rows.
            bs.ResetBindings(True)
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether two rows may not run back to back, testing rules in order so the first match
    ''' wins. Rows numbered -1 never clash, the same competition always clashes, a child beside its
    ''' own parent clashes, and two children of one parent do not. Two single-dance competitions do
    ''' not clash, and neither do two multi-heat rows. Otherwise the entry lists are compared, using
    ''' the parent's list for a child.
    ''' </summary>
    Public Function CompetitionsConflict(Comp1 As Integer, Comp2 As Integer, Parent1 As Integer, Parent2 As Integer, Heats1 As Integer, Heats2 As Integer) As Boolean
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            'Check competitor number first
            If Comp1 = -1 Or Comp2 = -1 Then Return False
            If Comp1 = Comp2 Then Return True
            'Then competitors
            If Parent1 = Comp2 Or Parent2 = Comp1 Then Return True
            ' Tested only after the parent checks, so two sections sharing a parent never flag
            ' each other even though their entries come from the same list.
            If Parent1 > 0 And Parent2 > 0 And Parent1 = Parent2 Then Return False
            'Then dances
            If GetCompDancesCount(Me, Comp1) = 1 And GetCompDancesCount(Me, Comp2) = 1 Then Return False
            'Then possibility that both are in different in multi heats
            If Heats1 > 1 And Heats2 > 1 Then Return False

            'OK, now check individual competitors
            Dim Entries1 As New Dictionary(Of Integer, EntryClass)
            Dim Entries2 As New Dictionary(Of Integer, EntryClass)
            ' A child row uses its parent's entry list; for example, the A and B sections made for
            ' a qualifier are both compared using the qualifier's full entry list.
            Entries1 = If(Parent1 = 0, GetCompEntries(Me, Comp1), GetCompEntries(Me, Parent1))
            Entries2 = If(Parent2 = 0, GetCompEntries(Me, Comp2), GetCompEntries(Me, Parent2))

            ' Only keys are compared, and a single shared key is enough for a clash.
            For Each PerformerNo In Entries1.Keys
                If Entries2.ContainsKey(PerformerNo) Then Return True
            Next
            Return False

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
        ' Reached only after a logged error, so a check that fails counts as no clash.
        Return False
    End Function


    ''' <summary>
    ''' Recolours the grid: every row is set to white first, then each adjacent pair that
    ''' CompetitionsConflict flags is painted. Grid row i is taken to show FullTimetable(i), which
    ''' holds while the grid is bound through bs.
    ''' </summary>
    Public Sub CheckForConflictingRows()
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        'Go through the table looking for consecutive 'clashing' clashing rows
        'and mark them
        Try
            For i = 0 To dgvTimetable.Rows.Count - 1
                ' Clearing first matters because a row that has moved would otherwise keep its old
                ' colour.
                dgvTimetable.Rows(i).DefaultCellStyle.BackColor = Color.White
            Next
            For i = 0 To FullTimetable.Count - 2
                Dim comp1 As Integer = FullTimetable(i).Number
                Dim comp2 As Integer = FullTimetable(i + 1).Number
                If CompetitionsConflict(comp1, comp2,
                                        FullTimetable(i).Parent,
                                        FullTimetable(i + 1).Parent,
                                        FullTimetable(i).iHeats,
                                        FullTimetable(i + 1).iHeats) Then
                    'Del with competitors etc (same number) in last round
                    If comp1 = comp2 Or FullTimetable(i).iRound = 1 And FullTimetable(i + 1).iRound = 1 Then
                        dgvTimetable.Rows(i).DefaultCellStyle.BackColor = Color.Red
                        dgvTimetable.Rows(i + 1).DefaultCellStyle.BackColor = Color.Red
                    Else
                        dgvTimetable.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
                        dgvTimetable.Rows(i + 1).DefaultCellStyle.BackColor = Color.Yellow
                    End If
                End If
            Next

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Reorders the given list so fewer adjacent rows clash, then puts the rounds of each
    ''' competition in ascending order. For each clashing pair at i and i+1 it tries three fixes in
    ''' order. First, it pulls up the first later unlocked competition row that does not clash with
    ''' row i. Second, it moves row i itself up into a gap. Third, it inserts a three-minute General
    ''' Dancing break between the pair.
    ''' </summary>
    Public Sub ResolveConflicts(Timetable As List(Of TimetableClass))
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try

            'Resequence items with clashing rows (yellow)
            'that can be moved up (ie compete before this row) to fit in
            'here
            Dim i As Integer = 0
            ' Count is read on every pass, so rows inserted or moved inside the loop are included.
            ' After any fix the scan moves on to the next pair.
            Do While i < Timetable.Count - 1
                If CompetitionsConflict(Timetable(i).Number,
                                        Timetable(i + 1).Number,
                                        Timetable(i).Parent,
                                        Timetable(i + 1).Parent,
                                        Timetable(i).iHeats,
                                        Timetable(i + 1).iHeats) Then
                    Dim insertDownTo As Boolean = False
                    'First try inserting the entry in after this one
                    For j = i + 1 To Timetable.Count - 1
                        If Not Timetable(j).Locked And Timetable(j).Number > -1 AndAlso Not CompetitionsConflict(Timetable(i).Number,
                            Timetable(j).Number,
                            Timetable(i).Parent,
                            Timetable(j).Parent,
                            Timetable(i).iHeats,
                            Timetable(j).iHeats) Then
                            'Move down to directly below clashing item
                            Dim temp As TimetableClass = Timetable(j)
                            ' Insert before RemoveAt shifts the candidate from j to j+1, so j+1 is
                            ' removed. For example, with A, B, C where A clashes with B, inserting
                            ' C at 1 gives A, C, B, C, and removing index 3 leaves A, C, B.
                            Timetable.Insert(i + 1, temp)
                            Timetable.RemoveAt(j + 1)
                            insertDownTo = True
                            Exit For
                        End If
                    Next
                    'If we couldn't insert a later item after the clashing one
                    'the try to move one up from before
                    If Not insertDownTo Then
                        Dim insertUpTo As Integer = -1
                        If Not Timetable(i).Locked And Timetable(i).Number > -1 Then
                            ' Walks back from the row above. Position j is taken only if row i
                            ' clashes with neither row j nor row j-1, since row i will sit between
                            ' them; at j = 0 only the first row is checked.
                            For j = i - 1 To 0 Step -1
                                If Not CompetitionsConflict(Timetable(i).Number,
                                    Timetable(j).Number,
                                    Timetable(i).Parent,
                                    Timetable(j).Parent,
                                    Timetable(i).iHeats,
                                    Timetable(j).iHeats) Then
                                    If j > 0 Then
                                        If Not CompetitionsConflict(Timetable(i).Number,
                                            Timetable(j - 1).Number,
                                            Timetable(i).Parent,
                                            Timetable(j - 1).Parent,
                                            Timetable(i).iHeats,
                                            Timetable(j - 1).iHeats) Then
                                            insertUpTo = j
                                            Exit For
                                        End If
                                    Else
                                        insertUpTo = j
                                        Exit For
                                    End If
                                End If
                            Next
                            If insertUpTo > -1 Then
                                Dim temp As TimetableClass = Timetable(i)
                                ' Inserting at insertUpTo pushes the original row i to i+1, which
                                ' is then removed. For example, rows P, Q, R, S with S moved to 1
                                ' give P, S, Q, R, S and then P, S, Q, R.
                                Timetable.Insert(insertUpTo, temp)
                                Timetable.RemoveAt(i + 1)
                                insertDownTo = True
                            End If
                        End If
                    End If
                    ' A break row with Number -1 never clashes, so inserting it between the pair
                    ' always separates them. Its numeric Dances value "3" makes the timing code
                    ' count it as 3 minutes.
                    If Not insertDownTo Then
                        'line must go immediately after this one
                        Dim Newtimetable As New TimetableClass(False, 0,
                                            RoundTime, -1, "General Dancing", "3", "3",
                                            0, 0, 0, 0, False, 0, False)
                        Timetable.Insert(i + 1, Newtimetable)
                    End If
                End If
                i += 1
            Loop
            'Now ensure that al the timetable item and those emerging from sections followed by their
            'subsequent rounds are clumped together
            Dim changed As Boolean 'If I move items need to check again
            ' Swaps happen only between rows with the same Number, so each slot keeps the same
            ' competition and the layout above is unchanged; only the order of that competition's
            ' rounds is corrected. The loop repeats until a full pass swaps nothing; for example,
            ' rounds found as 2, 1, 3 become 1, 2, 3.
            Do
                changed = False
                For i = 0 To Timetable.Count - 2
                    For j = i + 1 To Timetable.Count - 1
                        'Is there a later parent item ?
                        If Timetable(i).Number = Timetable(j).Number Then
                            If Timetable(i).Round > Timetable(j).Round Then
                                Dim temp As TimetableClass = Timetable(i)
                                Timetable(i) = Timetable(j)
                                Timetable(j) = temp
                                changed = True
                            End If
                        End If
                    Next
                Next
            Loop While changed

            bs.ResetBindings(True)

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the timetable from scratch, for all tabs or only the selected tab, and replaces
    ''' FullTimetable. For each tab it makes one base line per competition, expands each base line
    ''' into its rounds, sorts by field size and moves priority matches to the front. It then
    ''' resolves clashes, appends an END OF SECTION row and stamps times. Finally it binds the
    ''' result to the grid and hides the working columns.
    ''' </summary>
    Public Sub CreateTimetable()
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try

            Dim NewAllTabs As New List(Of TimetableClass)
            Dim AllComps As ConcurrentDictionary(Of Integer, CompClass) = GetAllComps(Me)
            ' NextItem starts one below GetNextCompSerialNumber and is increased before each use,
            ' so the first section row takes that serial number and each later section row takes
            ' the next one.
            Dim NextItem As Integer = GetNextCompSerialNumber(Me) - 1
            Dim TabStart As Integer = If(rbAllTabs.Checked, 0, frmMain.TabControl1.SelectedIndex)
            ' With all tabs selected the range stops at TabCount - 2, so the last tab of frmMain's
            ' control is not scheduled; with one tab selected the range is just that index.
            Dim TabEnd As Integer = If(rbAllTabs.Checked, frmMain.TabControl1.TabCount - 2, frmMain.TabControl1.SelectedIndex)

            'Get the updated screen options from saved values
            FullTimetable.Clear()
            ' SetUpOptions also resets RoundTime to the start time, so every rebuild restarts the
            ' clock.
            SetUpOptions()

            'Only use comps which have entries and are not finished
            For ThisTabPage = TabStart To TabEnd
                TabTimetable.Clear()
                ' NewAllTabs holds only this tab's base lines; the loop further down expands them
                ' into rounds.
                NewAllTabs.Clear()

                For Each ThisComp In AllComps
                    ' Only unfinished competitions on this tab with at least one entry are used.
                    ' Entries.Count is tested here, but the rows are sized with
                    ' GetCompEntriesCountNoByes.
                    If Not ThisComp.Value.Finished And
                        ThisComp.Value.TabPage = ThisTabPage And
                        ThisComp.Value.Entries.Count > 0 Then
                        Dim ThisCompNumber As Integer = ThisComp.Key
                        With ThisComp.Value
                            ' Only top-level competitions (Parent = 0) start lines. Children are
                            ' reached through their parent, either in the mixed-style search or as
                            ' section rows.
                            If .Parent = 0 Then
                                'If this rule is not matched then this is the item and the first heat (1)
                                'The round depends on the ROund stored and the number of entries in the
                                'competition
                                'Number of participants is now the no of entries on the day for aggregates etc as it depends on
                                'the number of participants on the day.
                                Dim NextLine As New TimetableClass(False, 0,
                                        RoundTime, ThisCompNumber, .CompName, .Dances,
                                        .FinalDances, GetCompEntriesCountNoByes(Me, ThisCompNumber),
                                        .Round, 0, 1, ThisComp.Value.Qualifier, 0, False)

                                ' A mixed-style competition becomes two lines instead of one. Its
                                ' dance letters are split into a ballroom string and a latin
                                ' string, and each line takes the highest Round and the largest
                                ' no-bye entry count among the children whose dances all belong to
                                ' that style.
                                If ThisComp.Value.MixedStyle Then
                                    'Special case for mixed style and latin, e.g. may have details of a manual comp
                                    'where both mixed style and final dancing is allowed.
                                    Dim Dances As String = String.Empty
                                    For dance = 0 To .Dances.Length - 1
                                        Dim thisdance = .Dances.Substring(dance, 1)
                                        If BALLROOM_DANCES.Contains(thisdance) Then Dances &= thisdance
                                    Next

                                    'Find max round reached by ballroom dances in this competition
                                    Dim MixedRound As Integer = 0
                                    Dim MixedHeats As Integer = 0
                                    For Each ChildComp In AllComps
                                        ' A child counts when it has dances and every one of them
                                        ' is ballroom, in any order, so "TW" counts and an empty
                                        ' string counts for neither style.
                                        If ChildComp.Value.Parent = ThisCompNumber And ChildComp.Value.Dances.Length > 0 AndAlso ChildComp.Value.Dances.All(Function(d) BALLROOM_DANCES.Contains(d)) Then
                                            If ChildComp.Value.Round > MixedRound Then MixedRound = ChildComp.Value.Round
                                            Dim theseHeats As Integer = GetCompEntriesCountNoByes(Me, ChildComp.Key)
                                            If theseHeats > MixedHeats Then MixedHeats = theseHeats
                                        End If
                                    Next

                                    ' MixedHeats is passed in the entries position, so the line's
                                    ' field size is the largest child's no-bye entry count. The
                                    ' split string is used as both dances and final dances, and
                                    ' with no matching child MixedRound and MixedHeats stay 0.
                                    Dim NextlineMixed As New TimetableClass(False, 0,
                                        RoundTime, ThisCompNumber, .CompName & " Ballroom", Dances,
                                        Dances, MixedHeats, MixedRound, 1, 1, False, 0, False)
                                    NewAllTabs.Add(NextlineMixed)

                                    Dances = String.Empty

                                    For dance = 0 To .Dances.Length - 1
                                        Dim thisdance = .Dances.Substring(dance, 1)
                                        If LATIN_DANCES.Contains(thisdance) Then Dances &= thisdance
                                    Next

                                    'Find max round reached by latin dances in this competition
                                    MixedRound = 0
                                    MixedHeats = 0
                                    For Each ChildComp In AllComps
                                        If ChildComp.Value.Parent = ThisCompNumber And ChildComp.Value.Dances.Length > 0 AndAlso ChildComp.Value.Dances.All(Function(d) LATIN_DANCES.Contains(d)) Then
                                            If ChildComp.Value.Round > MixedRound Then MixedRound = ChildComp.Value.Round
                                            Dim theseHeats As Integer = GetCompEntriesCountNoByes(Me, ChildComp.Key)
                                            If theseHeats > MixedHeats Then MixedHeats = theseHeats
                                        End If
                                    Next

                                    Dim NextlineLatin As New TimetableClass(False, 0,
                                        RoundTime, ThisCompNumber, .CompName & " Latin", Dances,
                                        Dances, MixedHeats, MixedRound, 1, 1, False, 0, False)
                                    NewAllTabs.Add(NextlineLatin)
                                Else
                                    NewAllTabs.Add(NextLine)
                                End If

                                'If this comp is a qualifier and the number of entries
                                'is over max in final the add 2 rows, one for section A and one for section B
                                'these are aggregates
                                If NextLine.Qualifier And NextLine.iEntries > MaxInFinal Then
                                    ' A qualifier larger than a final gets two extra section lines
                                    ' that point back to it through Parent. Ceiling gives A the
                                    ' extra entry when the count is odd; for example, 15 entries
                                    ' split into 8 and 7. NextLine is tested even for mixed style,
                                    ' because it is built before the split.
                                    NextItem += 1
                                    'Number in A should be at least 1 more than number in
                                    'section b (13/2 = 6 and 7)
                                    Dim EntriesA As Integer = Ceiling(NextLine.iEntries / 2)
                                    Dim NextLineA As New TimetableClass(False, 0,
                                            RoundTime, NextItem, NextLine.Name & " A", NextLine.Dances,
                                            NextLine.FinalDances, EntriesA, NextLine.iRound,
                                            0, 1, False, NextLine.Number, False)
                                    NewAllTabs.Add(NextLineA)
                                    NextItem += 1
                                    Dim NextLineB As New TimetableClass(False, 0,
                                            RoundTime, NextItem, NextLine.Name & " B", NextLine.Dances,
                                            NextLine.FinalDances, NextLine.iEntries - EntriesA,
                                            NextLine.iRound, 0, 1, False, NextLine.Number, False)
                                    NewAllTabs.Add(NextLineB)

                                End If
                            End If
                        End With
                    End If
                Next

                'So now some heats will be longer than ClassEntryCount()

                'A loop to deal with mid sections because these consist of more than 1 round and must be
                'slotted in as they appear, i.e. inserted as a block.  They cannot be moved
                'past other rounds of the original competition
                For Each ThisDance As TimetableClass In NewAllTabs

                    'First get the level of the final for this line
                    Dim finaltarget As Integer = TARGET_FOR_FINAL
                    ' Makes finaltarget the smallest TARGET_FOR_FINAL × 2^k that is not below the
                    ' field; for example, 20 entries give 6, 12, 24, stopping at 24. Each later
                    ' round halves it, so the round sizes follow 24, 12, 6.
                    While finaltarget < ThisDance.iEntries
                        finaltarget *= 2
                    End While
                    'Get the level of the first final in 2 stages
                    'The final will make the subsequent finals up to iEntries again
                    '13/2 = 6 = recallEntries the second final will be recallEntries*2 = 12
                    'Then it doubles for each round to make the final up to iEntries
                    'Check for half final first then stop when entry = recallEntries
                    Dim Halffinal As Boolean = (ThisDance.iEntries = 13)
                    ' Each pass makes one round row. The first pass is the base line with its full
                    ' entries, and later passes (i > 1) are the following rounds; a qualifier
                    ' stops after its first row. Worked case with MaxInFinal 6 and 20 entries:
                    ' rows of 20 (recall 12), 12 (recall 6) and 6 (recall 3), the last using the
                    ' final dances.
                    Dim i As Integer = 1
                    Do
                        Dim Nextline As New TimetableClass(False, 0,
                                   RoundTime, ThisDance.Number, ThisDance.Name, ThisDance.Dances,
                                   ThisDance.FinalDances, ThisDance.iEntries, ThisDance.iRound, 0, 1, ThisDance.Qualifier, ThisDance.Parent, False)

                        If i > 1 Then
                            'First is the parent line
                            If ThisDance.Qualifier Then
                                Exit Do
                            Else
                                'not a qualifier - prepare entries for next recall or next final
                                finaltarget = Int(finaltarget / 2)
                                ' With exactly 13 entries, the second round takes the saved
                                ' recall-from-13 value instead of the halved target. For example,
                                ' a setting of 7 with MaxInFinal 6 gives rows of 13, 7 and 6,
                                ' while a setting of 6 or less makes that round the final.
                                If Halffinal Then
                                    Nextline.iEntries = GetTimetableRecallFrom13()
                                    Halffinal = False
                                Else
                                    Nextline.iEntries = finaltarget
                                End If
                                ' ThisDance.iRound is advanced in place, so each new row takes the
                                ' next round number.
                                ThisDance.iRound += 1
                                Nextline.iRound = ThisDance.iRound
                            End If
                        End If
                        If Nextline.iEntries <= MaxInFinal Then
                            'Dances for final (dance and final dances may be different)
                            Dim fd As String = ThisDance.FinalDances
                            ' Rows sized as finals switch to FinalDances when it is set, since a
                            ' final may use a different set of dances; an empty FinalDances keeps
                            ' the normal dances.
                            Nextline.Dances = If(fd.Length > 0, fd, ThisDance.Dances)
                        End If
                        'Deal with heats
                        'Calculate the heats depending on max in heat
                        'And then
                        'Number invited to recall = dancing level divided by 2
                        'Ceiling is always integer above the input value
                        Nextline.iHeats = If(Nextline.iEntries <= MaxInHeat,
                                                            1,
                                                            Ceiling(Nextline.iEntries / MaxInHeat))
                        ' Heats were set just above; for example, 20 entries with MaxInHeat 8 give
                        ' Ceiling(2.5) = 3 heats. A qualifier recalls half its field rounded up,
                        ' so 15 entries recall 8.
                        If Nextline.Qualifier Then
                            'Just recall as in handbook
                            Nextline.iRecall = Ceiling(Nextline.iEntries / 2)
                        Else
                            If Halffinal Then
                                Nextline.iRecall = GetTimetableRecallFrom13
                            Else
                                ' Otherwise the recall is half the current target, which matches
                                ' the entries given to the following row; for example, a 20-entry
                                ' first round with target 24 recalls 12.
                                Nextline.iRecall = finaltarget / 2
                            End If
                            'Recall will be a multiple of the heat number
                            'For multi heat competitions
                            If chkMultiple.Checked AndAlso (Not IsNothing(Nextline.iHeats)) AndAlso Nextline.iRecall Mod Nextline.iHeats > 0 Then
                                'Must be a whole number of heats
                                Dim iNumberPerHeat As Integer = Ceiling(Nextline.iRecall / Nextline.iHeats)
                                Nextline.iRecall = Nextline.iHeats * iNumberPerHeat
                            End If

                        End If
                        TabTimetable.Add(Nextline)
                        i += 1
                        ' The loop ends once a row is small enough to be a final, so a field
                        ' already at or below MaxInFinal produces a single row.
                        If Nextline.iEntries <= MaxInFinal Then Exit Do
                    Loop
                Next

                ' Sorts largest fields first, so a competition's earlier rounds sort ahead of its
                ' later, smaller ones. List.Sort is not stable, so rows with equal entries may
                ' come out in any order; the round-ordering pass in ResolveConflicts restores each
                ' competition's round sequence.
                TabTimetable.Sort(Function(x, y) y.iEntries.CompareTo(x.iEntries))

                'if there is any text in the priority box then some competitions should be prioritised
                'these should be place before other competitions
                Dim PriorityWording As String = GetTimetablePriorityText()
                ' The saved priority text is used here, not the box. Matching rows move to the
                ' front in the order found, with moved as the next free slot. Removing row i and
                ' reinserting it at or before i leaves later rows in place, so the scan still
                ' visits each of them once.
                If PriorityWording.Length > 0 Then
                    Dim moved As Integer = 0
                    For i = 0 To TabTimetable.Count - 1
                        If TabTimetable(i).Name.ToLower.Contains(PriorityWording) Then
                            Dim swapEntry As TimetableClass = TabTimetable(i)
                            TabTimetable.RemoveAt(i)
                            TabTimetable.Insert(moved, swapEntry)
                            moved += 1
                        End If
                    Next
                End If


                'Check that competitions which cannot run together don't
                ResolveConflicts(TabTimetable)

                ' Only a tab that produced base lines gets an END OF SECTION row. With Number -1
                ' and empty Dances, that row is never numbered and takes no time.
                If NewAllTabs.Count > 0 Then
                    'Put the end of section heading here
                    Dim addSectionRow As New TimetableClass(False, 0,
                                RoundTime, -1, "END OF SECTION", "",
                                "", 0, 0, 0, 0, False, 0, False)
                    TabTimetable.Add(addSectionRow)
                End If

                'Now can add timed to whole list
                For i = 0 To TabTimetable.Count - 1
                    Dim addline As TimetableClass = TabTimetable(i)
                    ' Each row gets the clock before its own length is added, so the stored time
                    ' is the row's start time.
                    addline.LongTime = RoundTime
                    TabTimetable(i) = addline
                    ' As in UpdateTimes, numeric Dances (a break such as General Dancing) are
                    ' minutes, and otherwise Entries is compared with MaxInFinal to choose recall
                    ' or final timing.
                    If IsNumeric(addline.Dances) Then
                        RoundTime = RoundTime.AddMinutes(Val(addline.Dances))
                    ElseIf CInt(Val(addline.Entries)) > MaxInFinal Then
                        ' Example: 1.5-minute dances, five dances and 3 heats move the clock on by
                        ' 22.5 minutes.
                        RoundTime = RoundTime.AddMinutes(MinutesPerDance * addline.Dances.Length * addline.iHeats)
                    Else
                        RoundTime = RoundTime.AddMinutes(MinutesPerFinalDance * addline.Dances.Length * addline.iHeats)
                    End If

                Next

                'Add to the full timetable
                For i = 0 To TabTimetable.Count - 1
                    FullTimetable.Add(TabTimetable(i))
                Next

            Next

            'Now can load timetable into datagrid
            bs.DataSource = FullTimetable
            bs.ResetBindings(True)
            dgvTimetable.DataSource = bs
            ' The working fields stay in the list for timing, saving and conflict checks but are
            ' hidden; printing, PDF export and spreadsheet export walk the grid's visible columns.
            dgvTimetable.Columns("iItem").Visible = False
            dgvTimetable.Columns("LongTime").Visible = False
            dgvTimetable.Columns("Number").Visible = False
            dgvTimetable.Columns("FinalDances").Visible = False
            dgvTimetable.Columns("Qualifier").Visible = False
            dgvTimetable.Columns("Parent").Visible = False
            dgvTimetable.Columns("iEntries").Visible = False
            dgvTimetable.Columns("iRound").Visible = False
            dgvTimetable.Columns("iRecall").Visible = False
            dgvTimetable.Columns("iHeats").Visible = False
            dgvTimetable.Columns("AllBackRound").Visible = False
            For i = 0 To dgvTimetable.Columns.Count - 1
                dgvTimetable.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                dgvTimetable.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next

            dgvTimetable.Columns("Name").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            'Add in the (1) etc for sections
            NumberTheRows()

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Gives competition rows consecutive item numbers in list order and skips rows with Number -1.
    ''' For example, competition, break, competition get 1, unchanged, 2.
    ''' </summary>
    Public Sub NumberTheRows()
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            Dim lineno As Integer = 0
            For i = 0 To FullTimetable.Count - 1
                If FullTimetable(i).Number > -1 Then
                    'Only number it if it's a competition
                    lineno += 1
                    FullTimetable(i).iItem = lineno
                End If
            Next
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Snapshots FullTimetable for Undo and enables the Undo button; the drag drop and Delete call
    ''' it before they change the list. Each call replaces the previous snapshot, so only the most
    ''' recent step can be undone.
    ''' </summary>
    Public Sub MakeTimetableBackup()
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        'Can't set backup list equal to timetable list - makes them the same
        'which defeats the object
        Try
            ' Each row is copied, because the edits change rows in place.
            BackupTimetable.Clear()
            For Each Row In FullTimetable
                BackupTimetable.Add(New TimetableClass(Row.Locked, Row.iItem, Row.LongTime, Row.Number, Row.Name, Row.Dances, Row.FinalDances,
                                                       Row.iEntries, Row.iRound, Row.iRecall, Row.iHeats, Row.Qualifier, Row.Parent, Row.AllBackRound))
            Next
            bs.ResetBindings(True)
            btnUndo.Enabled = True
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the snapshot back by refilling the same FullTimetable object, so bs and the grid stay
    ''' bound to it. The restored rows are the backup's own objects, and Undo stays disabled until
    ''' the next MakeTimetableBackup makes fresh copies.
    ''' </summary>
    Public Sub RestoreTimetableFromBackup()
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            ' An empty backup gives a zero-length array here, so restoring it empties the
            ' timetable.
            Dim temp(0 To BackupTimetable.Count - 1) As TimetableClass
            BackupTimetable.CopyTo(temp)
            FullTimetable.Clear()
            FullTimetable.AddRange(temp)
            bs.ResetBindings(True)
            btnUndo.Enabled = False
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

#Region "DragDrop"

    ''' <summary>
    ''' Handles three kinds of press on the grid. A right-click records SelectedRow and moves the
    ''' current cell there for the context menu. A press in column 6 shades every row whose column 5
    ''' value matches the clicked row's. A press on a row header starts a drag by recording DragRow
    ''' and showing DragLabel; a press anywhere else clears DragRow.
    ''' </summary>
    Private Sub dgvTimetable_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgvTimetable.MouseDown
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            'Any other type of mouse (e.g. right to open context menu)
            'still selects the appropiate cell etc.
            'Also checks to see if this row is selected already
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim thisrow As Integer = dgvTimetable.HitTest(e.X, e.Y).RowIndex
                Dim thiscolumn As Integer = dgvTimetable.HitTest(e.X, e.Y).ColumnIndex
                ' Set even when the hit is outside any row (-1), which makes the context menu
                ' cancel itself.
                SelectedRow = thisrow
                If thisrow > -1 And thiscolumn > -1 Then
                    dgvTimetable.CurrentCell = dgvTimetable(thiscolumn, thisrow)
                End If
            End If

            Dim MouseRow As Integer = dgvTimetable.HitTest(e.X, e.Y).RowIndex

            'Check for row click in consecutive rounds column (col 6)
            'Highlight all subsequent rounds of this competition
            If dgvTimetable.HitTest(e.X, e.Y).ColumnIndex = 6 And MouseRow > -1 Then
                Dim CompNo As Integer = CType(dgvTimetable.Rows(MouseRow).Cells(5).Value, Integer)
                For i = 0 To dgvTimetable.RowCount - 1
                    Dim rw As DataGridViewRow = dgvTimetable.Rows(i)
                    ' Matching rows get light grey in column 6 and the rest take column 4's cell
                    ' colour, so the previous highlight is cleared on the next click.
                    rw.Cells(6).Style.BackColor = If(CompNo = CInt(rw.Cells(5).Value), Color.LightGray, rw.Cells(4).Style.BackColor)
                    rw = Nothing
                Next
            End If

            'Check for row click in row header
            If dgvTimetable.HitTest(e.X, e.Y).ColumnIndex = -1 Then
                Dim MouseDownRow As Integer = dgvTimetable.HitTest(e.X, e.Y).RowIndex
                If MouseDownRow > -1 Then
                    DragRow = MouseDownRow
                    ' The label is created once and reused until the drop or DeleteDragLabel
                    ' disposes it.
                    If IsNothing(DragLabel) Then
                        DragLabel = New Label
                        DragLabel.AutoSize = True
                    End If
                    DragLabel.Text = dgvTimetable.Rows(MouseDownRow).Cells("Name").Value.ToString
                    ' Parenting the label to the grid lets e.Location, which is in grid
                    ' coordinates, place the label under the cursor.
                    DragLabel.Parent = DirectCast(dgvTimetable, Control)
                    DragLabel.Location = e.Location
                End If
            Else
                DragRow = -1
            End If

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' While the left button is held during a drag, moves the label with the cursor and selects the
    ''' row under it. Over a different row, the row above is selected as well, marking the gap the
    ''' row will fall into, because the drop places it just above the target row.
    ''' </summary>
    Private Sub dgvTimetable_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgvTimetable.MouseMove
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If ((e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left) And Not IsNothing(DragLabel) Then
                DragLabel.Location = e.Location
                dgvTimetable.ClearSelection()
                Dim MouseOverRow As Integer = dgvTimetable.HitTest(e.X, e.Y).RowIndex
                If MouseOverRow > -1 Then
                    dgvTimetable.Rows(MouseOverRow).Selected = True
                End If
                'Prevent selection changing to row above when moving down
                'and vice versa
                If DragRow > -1 And DragRow <> MouseOverRow And MouseOverRow > 0 Then
                    dgvTimetable.MultiSelect = True
                    dgvTimetable.Rows(MouseOverRow - 1).Selected = True
                End If
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Finishes a row-header drag on left release: it backs up the list, moves the row, retimes and
    ''' recolours. MultiSelect is switched off after the Try, so the two-row highlight from
    ''' MouseMove does not outlast the drag.
    ''' </summary>
    Private Sub dgvTimetable_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgvTimetable.MouseUp
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            'Drag row only gets set if left button clicks in row header
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If DragRow > -1 Then
                    Dim DropRow As Integer = dgvTimetable.HitTest(e.X, e.Y).RowIndex
                    If DropRow > -1 Then
                        If DropRow <> DragRow Then
                            MakeTimetableBackup()
                            ' Insert then remove leaves the row just above the row it was dropped
                            ' on. Dropping row 0 of a, b, c, d on row 2 gives a, b, a, c, d, then
                            ' removing index 0 leaves b, a, c, d. Dropping row 3 on row 1 gives a,
                            ' d, b, c, d, and removing the original at 4 leaves a, d, b, c.
                            Dim temp As TimetableClass = FullTimetable(DragRow)
                            FullTimetable.Insert(DropRow, temp)
                            If DropRow < DragRow Then
                                FullTimetable.RemoveAt(DragRow + 1)
                            Else
                                FullTimetable.RemoveAt(DragRow)
                            End If

                            dgvTimetable.ClearSelection()
                            UpdateTimes()
                            CheckForConflictingRows()
                        End If
                    End If
                    ' The label is removed on any left release after a drag started, including a
                    ' drop outside the rows or onto the same row.
                    If Not IsNothing(DragLabel) Then
                        DragLabel.Dispose()
                        DragLabel = Nothing
                    End If
                End If
            End If


        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

        dgvTimetable.MultiSelect = False

    End Sub

#End Region

#Region "Insert rows"

    ''' <summary>
    ''' Adds a non-competition row below RowIndex whose Dances holds the duration, so the timing
    ''' code reads it as minutes. Number -1 keeps it out of item numbering and conflict checks, and
    ''' a RowIndex of -1 adds nothing.
    ''' </summary>
    Public Sub InsertSpecialRow(
        RowIndex As Integer,
        RowText As String, Duration As Integer)

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If RowIndex > -1 Then
                Dim NewPresentation As New TimetableClass(False, 0,
                                            RoundTime, -1, RowText, Duration.ToString, "",
                                            0, 0, 0, 0, False, 0, False)
                FullTimetable.Insert(RowIndex + 1, NewPresentation)
                UpdateTimes()
                bs.ResetBindings(True)
                DeleteDragLabel()
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    Private Sub InsertPresentationBelowToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertPresentationBelowToolStripMenuItem.Click
        ' A presentation is given 10 minutes and general dancing 3, passed as the duration.
        InsertSpecialRow(SelectedRow, "Presentation", 10)
    End Sub

    Private Sub InsertGeneralDanceBelowToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertGeneralDanceBelowToolStripMenuItem.Click
        InsertSpecialRow(SelectedRow, "General Dancing", 3)
    End Sub

#End Region


    ''' <summary>
    ''' Disposes the floating drag label if there is one. The menu handlers call this because a
    ''' right-click on a row header also creates the label in MouseDown, and MouseUp disposes it
    ''' only after a left release.
    ''' </summary>
    Public Sub DeleteDragLabel()

        If Not IsNothing(DragLabel) Then
            DragLabel.Dispose()
            DragLabel = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected row after a backup, keeping neighbouring rounds of the same competition
    ''' consistent. Breaks, markers and all-back rounds are removed outright. A competition round
    ''' after the first is removed after its neighbours' recall link is fixed, while a first round
    ''' that is not all-back is left in place.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If SelectedRow > -1 Then
                MakeTimetableBackup()
                With FullTimetable(SelectedRow)
                    'Don't delete all backs' recall numbers,
                    'they're all backs!
                    'Don't delete multi recalls' original numbers - delete the association
                    'instead
                    Dim DeleteOK As Boolean = False
                    Dim DeleteNo As Integer = .Number
                    If .AllBackRound Or DeleteNo = -1 Then
                        DeleteOK = True
                    ElseIf DeleteNo > -1 And .iRound > 1 Then
                        'If there's a recalling number then it may be necessary to change the another lines
                        'iEntries number (in the next line)
                        DeleteOK = True
                        'Check to see if this is a number of people to be recalled
                        Dim SplitRecallList As New List(Of Integer)
                        ' The list holds 6, 12, 24, … up to the row's own iEntries (24 entries
                        ' give 6, 12, 24), so the test asks whether this row's size is one of the
                        ' standard halving targets.
                        Dim SplitRecall As Integer = 6  'Starts with 3 9 ... 
                        While SplitRecall <= .iEntries
                            SplitRecallList.Add(SplitRecall)
                            SplitRecall *= 2
                        End While
                        ' For a standard-sized round, the next round takes what the previous round
                        ' recalled. For example, if the previous Recall is 12 and a 12-entry row
                        ' is deleted, the next row of 6 becomes 12 entries; if no earlier row of
                        ' the competition exists, thisRecall stays 0 and nothing changes.
                        If SplitRecallList.Contains(CType(.Entries, Integer)) Then
                            'Is it possible to move forward a recall line and its subsequent line
                            Dim thisRecall As Integer = 0
                            ' thisRecall is the Recall of the nearest earlier row of this
                            ' competition, the round before the deleted one.
                            For i = SelectedRow - 1 To 0 Step -1
                                If CType(FullTimetable(i).Number, Integer) = DeleteNo Then
                                    thisRecall = CType(FullTimetable(i).Recall, Integer)
                                    Exit For
                                End If
                            Next

                            If thisRecall > 0 Then
                                For i = SelectedRow + 1 To FullTimetable.Count - 1
                                    If CType(FullTimetable(i).Number, Integer) = DeleteNo Then
                                        FullTimetable(i).iEntries = thisRecall
                                        Exit For
                                    End If
                                Next
                            End If
                        Else
                            'Finals - do the recalled numbers change
                            Dim thisEntries As Integer = 0
                            ' For a non-standard round, such as one made by recall-from-13 or an
                            ' extra round, the previous round's recall is set to the next round's
                            ' entries instead. For example, when a 7-entry row is deleted and the
                            ' next round has 6, the previous round now recalls 6.
                            For i = SelectedRow + 1 To FullTimetable.Count - 1
                                If CType(FullTimetable(i).Number, Integer) = DeleteNo Then
                                    thisEntries = CType(FullTimetable(i).iEntries, Integer)
                                    Exit For
                                End If
                            Next
                            If thisEntries > 0 Then
                                For i = SelectedRow - 1 To 0 Step -1
                                    If CType(FullTimetable(i).Number, Integer) = DeleteNo Then
                                        FullTimetable(i).iRecall = thisEntries
                                        Exit For
                                    End If

                                Next
                            End If

                        End If

                    End If
                    If DeleteOK Then
                        'reduce all subsequent rounds by 1
                        If DeleteNo > -1 Then
                            For i = SelectedRow + 1 To FullTimetable.Count - 1
                                If CType(FullTimetable(i).Number, Integer) = DeleteNo Then
                                    FullTimetable(i).iRound -= 1
                                End If
                            Next
                        End If
                        ' The row is removed only after the fixes above, because those scans index
                        ' outward from SelectedRow.
                        FullTimetable.RemoveAt(SelectedRow)
                        UpdateTimes()
                        CheckForConflictingRows()
                    End If
                End With
            End If
            DeleteDragLabel()

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub btnUndo_Click(sender As System.Object, e As System.EventArgs) Handles btnUndo.Click
        RestoreTimetableFromBackup()
    End Sub

    ''' <summary>
    ''' Inserts an all-back copy of the selected row above it, with recall equal to entries so
    ''' everyone returns and AllBackRound set so Delete will remove it. The original and every later
    ''' row of the competition move up one round, while the new row keeps the original round. For
    ''' example, selecting round 1 gives an all-back round 1, and the original becomes round 2.
    ''' </summary>
    Private Sub InsertAllBackRoundToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertAllBackRoundToolStripMenuItem.Click

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If SelectedRow > -1 Then

                Dim row = FullTimetable(SelectedRow)

                'Create an all back round row - may occur after 2nd round or
                'subsequent round.  If previous rounds had the same number then
                'increment all subsequent rounds by 1

                Dim newline As New TimetableClass(False, 0, CDate(row.Time), row.Number, row.Name, row.Dances, row.FinalDances,
                                          row.iEntries, row.iRound, row.iEntries, row.iHeats, row.Qualifier, row.Parent, True)
                FullTimetable.Insert(SelectedRow, newline)
                ' Scanning from SelectedRow + 1 includes the original row, which the insert pushed
                ' down by one.
                For i = SelectedRow + 1 To FullTimetable.Count - 1
                    If FullTimetable(i).Number = FullTimetable(SelectedRow).Number Then
                        'If number the same as this one increment the round (for this and subsequent)
                        FullTimetable(i).iRound += 1
                    End If
                Next

                'Number the rows - needs to be done again to place (1) etc in name
                dgvTimetable.ClearSelection()
                UpdateTimes()
                bs.ResetBindings(True)
                CheckForConflictingRows()
                DeleteDragLabel()
            End If

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Applies edited options. A change to the final size, heat size, recall-from-13 or priority
    ''' text alters which rounds exist, so the timetable is rebuilt and manual edits are lost. A
    ''' change to only the start time or dance lengths retimes the current rows and keeps the edits.
    ''' The fields are compared before SetUpOptions overwrites them.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try

            'If the max in finals or max in heats changes then the whole
            'timetable needs to be recalculated to reallocates items to
            'sections and consecutive rounds 
            If MaxInFinal <> Val(txtMaxFinal.Text) Or
                MaxInHeat <> Val(txtMaxHeat.Text) Or
                RecallFrom13 <> Val(txtRecallFrom13.Text) _
                Or Priority <> txtPriority.Text Then
                SetUpOptions()
                CreateTimetable()
            Else
                SetUpOptions()
                UpdateTimes()
                CheckForConflictingRows()
            End If

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    Private Sub btnResolve_Click(sender As System.Object, e As System.EventArgs) Handles btnResolve.Click
        ' Resolves across the whole list rather than one tab, so a competition row can be pulled
        ' past an END OF SECTION row; UpdateTimes then retimes and renumbers.
        ResolveConflicts(FullTimetable)
        UpdateTimes()
    End Sub

#Region "Print a timetable"

    ''' <summary>
    ''' This runs once per page. The Static counters hold the page number and next row between calls
    ''' and reset after the last row, or after an error, so the next print starts again at page 1.
    ''' </summary>
    Private Sub PrintTimetable_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintTimetable.PrintPage

        Static intLoop As Integer = 1
        Static intRow As Integer = 0
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try

            Dim fHeader As Font = New Font("Arial", 10, FontStyle.Regular)
            Dim fTitle As Font = New Font("Arial", 14, FontStyle.Regular)
            Dim sb As SolidBrush = New SolidBrush(Color.Black)
            Dim p As Pen = New Pen(Brushes.Black, 0.25)

            ' Drawing is in millimetres. Margins and page bounds come in hundredths of an inch, so
            ' multiplying by 0.254 converts them; for example, a margin of 100 becomes 25.4 mm.
            e.Graphics.PageUnit = GraphicsUnit.Millimeter

            Dim strLine As String = ""
            Dim textwidth As Single = 0
            Dim textheight As Single = 0

            'Get margin from user settings
            Dim Margins As Margins = GetTimetableMargins()
            Dim OTx As Single = Margins.Left * 0.254
            Dim OTy As Single = Margins.Top * 0.254
            ' Row height is one line of the header font plus 1 mm of padding.
            Dim DrawHeight As Single = e.Graphics.MeasureString("0", fHeader).Height + 1
            'This is the width of the paper in mm
            Dim pageWidth As Integer = e.PageBounds.Width * 0.254

            'Checks if end of document and adds footer with page number
            If intLoop = 1 Then
                'Adds in {Name of event]
                strLine = frmMain.txtEventName.Text
                textwidth = (pageWidth - e.Graphics.MeasureString(strLine, fTitle).Width) / 2
                e.Graphics.DrawString(strLine, fTitle, sb, textwidth, OTy)
                OTy = OTy + (e.Graphics.MeasureString(strLine, fTitle).Height * 0.254) + 10
            End If

            'Adds in footer
            strLine = "Page " & intLoop
            textwidth = (pageWidth - e.Graphics.MeasureString(strLine, fTitle).Width) / 2
            e.Graphics.DrawString(strLine, fTitle, sb, textwidth, e.MarginBounds.Bottom * 0.254)

            'Column headings
            For i = 0 To dgvTimetable.Columns.Count - 1
                ' Only visible columns holding strings are printed, so hidden working fields and
                ' non-string columns are left out of both headings and rows.
                If dgvTimetable.Columns(i).Visible And dgvTimetable.Columns(i).ValueType Is GetType(System.String) Then
                    Dim thisColWidth As Single = dgvTimetable.Columns(i).Width * 0.254
                    e.Graphics.DrawRectangle(p, OTx, OTy, thisColWidth, DrawHeight)
                    strLine = dgvTimetable.Columns(i).HeaderText
                    textwidth = OTx + (thisColWidth - e.Graphics.MeasureString(strLine, fHeader).Width) / 2
                    textheight = OTy + (DrawHeight - e.Graphics.MeasureString(strLine, fHeader).Height) / 2
                    e.Graphics.DrawString(strLine, fHeader, sb, textwidth, textheight)
                    OTx = OTx + thisColWidth
                End If
            Next

            'Reset co-ordinates for text to one line down
            OTx = Margins.Left * 0.254
            OTy = OTy + DrawHeight

            ' Rows continue from intRow, where the previous page stopped, until the list ends or
            ' the next row would cross the bottom margin.
            While True    'Loop - don't know how many rows need to be inserted so check for eos in loop
                For col = 0 To dgvTimetable.Columns.Count - 1
                    If dgvTimetable.Columns(col).Visible And dgvTimetable.Columns(col).ValueType Is GetType(System.String) Then
                        Dim thisColWidth As Single = dgvTimetable.Columns(col).Width * 0.254
                        e.Graphics.DrawRectangle(p, OTx, OTy, thisColWidth, DrawHeight)
                        strLine = dgvTimetable(col, intRow).Value.ToString
                        If dgvTimetable.Columns(col).HeaderText = "Name" Then
                            textwidth = OTx
                        Else
                            textwidth = OTx + (thisColWidth - e.Graphics.MeasureString(strLine, fHeader).Width) / 2
                        End If
                        textheight = OTy + (DrawHeight - e.Graphics.MeasureString(strLine, fHeader).Height) / 2
                        e.Graphics.DrawString(strLine, fHeader, sb, textwidth, textheight)
                        OTx = OTx + thisColWidth
                    End If
                Next

                'End if either end of printing or datagridview
                'Increment row counters
                If intRow >= FullTimetable.Count - 1 Then
                    e.HasMorePages = False
                    intLoop = 1
                    intRow = 0
                    Exit While
                Else
                    intRow += 1

                    OTy = OTy + DrawHeight
                    ' A page breaks when one more row would pass the bottom margin minus one row
                    ' height, which keeps the rows clear of the page footer drawn at the margin.
                    If OTy > e.MarginBounds.Bottom * 0.254 - DrawHeight Then
                        e.HasMorePages = True
                        intLoop += 1
                        Exit While
                    End If
                    OTx = Margins.Left * 0.254

                End If
            End While

            fHeader.Dispose()
            fTitle.Dispose()
            sb.Dispose()
            p.Dispose()
        Catch ex As Exception
            intLoop = 1
            intRow = 0
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shows page setup with the saved margins and, on OK, saves the new margins and orientation.
    ''' Because the dialog's Document is the print document, its PageSettings are that document's
    ''' defaults, so the choice also applies to the current print document.
    ''' </summary>
    Private Sub PageSetupToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PageSetupToolStripMenuItem.Click

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            PageSetupDialog1.Document = PrintTimetable
            PageSetupDialog1.EnableMetric = True
            Dim Margins As Margins = GetTimetableMargins()
            If Not IsNothing(Margins) Then
                PageSetupDialog1.PageSettings.Margins = Margins
            End If

            Dim OKpressed = PageSetupDialog1.ShowDialog()
            If OKpressed = Windows.Forms.DialogResult.OK Then
                SetTimetableMargins(Me, PageSetupDialog1.PageSettings.Margins)
                SetTimetableIsLandscape(Me, PageSetupDialog1.PageSettings.Landscape)
            End If

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            ' Preview runs the same PrintPage handler, whose static counters restart at page 1
            ' after each complete run.
            PrintPreviewDialog1.Document = PrintTimetable
            PrintPreviewDialog1.ShowDialog()

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub PrintToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintToolStripMenuItem.Click

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            PrintDialog1.Document = PrintTimetable
            PrintDialog1.PrinterSettings = PrintTimetable.PrinterSettings
            PrintDialog1.AllowSomePages = True
            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintTimetable.PrinterSettings = PrintDialog1.PrinterSettings
                ' Orientation is re-read from the saved setting just before printing, so the Page
                ' Setup choice applies whatever the printer dialog returned.
                PrintTimetable.DefaultPageSettings.Landscape = GetTimetableIsLandscape()
                PrintTimetable.Print()
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

#End Region

    Private Sub rbAllTabs_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbAllTabs.CheckedChanged, rbCurrentTab.CheckedChanged
        'Select whether to sequence all tabs and create one timetable
        'or do it per tab

        'Don't do this on initialisaion or no dancers
        'This routine is called before initialisation
        'Add a static variable to see if initial
        'load has been performed
        If Not Initialising Then
            ' Each rebuild reads rbAllTabs.Checked, so the schedule follows whichever option
            ' button is checked.
            CreateTimetable()
        End If

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try

            'Disabled options if not needed
            If SelectedRow = -1 Then
                ' SelectedRow comes from MouseDown's hit test, so a right-click below the last row
                ' cancels the menu.
                e.Cancel = True
            Else
                'Can only insert all backs if round is 1
                InsertAllBackRoundToolStripMenuItem.Enabled = FullTimetable(SelectedRow).iRound = 1
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Stores a positive seconds value through SetTimetableDanceTime; otherwise Cancel keeps focus
    ''' in the box. Timing changes on the next Update, when SetUpOptions reads the box.
    ''' </summary>
    Private Sub txtSecondsDance_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtSecondsDance.Validating
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If IsNumeric(txtSecondsDance.Text) AndAlso Val(txtSecondsDance.Text) > 0 Then
                SetTimetableDanceTime(Me, Val(txtSecondsDance.Text))
            Else
                MsgBox("Please enter a positive number")
                e.Cancel = True
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same check as the dance time, storing the final-dance length through
    ''' SetTimetableFinalDanceTime.
    ''' </summary>
    Private Sub txtSecondsFinalDance_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtSecondsFinalDance.Validating
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If IsNumeric(txtSecondsFinalDance.Text) AndAlso Val(txtSecondsFinalDance.Text) > 0 Then
                SetTimetableFinalDanceTime(Me, Val(txtSecondsFinalDance.Text))
            Else
                MsgBox("Please enter a positive number")
                e.Cancel = True
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The stored value is what CreateTimetable reads for 13-entry fields, so a rebuild uses it
    ''' only after it has been accepted here.
    ''' </summary>
    Private Sub txtRecallFrom13_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtRecallFrom13.Validating
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If IsNumeric(txtRecallFrom13.Text) AndAlso Val(txtRecallFrom13.Text) > 0 Then
                SetTimetableRecallFrom13(Me, Val(txtRecallFrom13.Text))
            Else
                MsgBox("Please enter a positive number")
                e.Cancel = True
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts H:MM or HH:MM with hours 0–23 and minutes 0–59, then stores it. For example, "9:05"
    ''' and "9:5" pass, while "24:00", "9.05" and "9:05:00" are refused because exactly two parts
    ''' are needed.
    ''' </summary>
    Private Sub txtStartTime_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtStartTime.Validating

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            Dim times() = txtStartTime.Text.Split(":"c)
            If times.Length = 2 AndAlso (IsNumeric(times(0)) And IsNumeric(times(1))) Then
                Dim hours As Integer = Val(times(0))
                Dim minutes As Integer = Val(times(1))
                If hours >= 0 And hours <= 23 And minutes >= 0 And minutes <= 59 Then
                    SetTimetableStartTime(Me, txtStartTime.Text)
                Else
                    MsgBox("Please enter a valid time in HH:MM format")
                    e.Cancel = True
                End If
            Else
                MsgBox("Please enter a valid time in HH:MM format")
                e.Cancel = True
            End If

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts 6 to 9, that is TARGET_FOR_FINAL to 9. When the new value exceeds the heat maximum,
    ''' the heat box and saved heat maximum are raised to match, so a heat is never smaller than a
    ''' final.
    ''' </summary>
    Private Sub txtMaxFinal_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtMaxFinal.Validating

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If IsNumeric(txtMaxFinal.Text) Then
                Dim newMaxInFinal As Integer = Val(txtMaxFinal.Text)
                'Limit to between 6 and 9
                If newMaxInFinal >= TARGET_FOR_FINAL And newMaxInFinal <= 9 Then
                    SetTimetableMaxInFinal(Me, newMaxInFinal)
                    'if new max in final is bigger than max in heat then
                    'also increase the number in heat
                    If newMaxInFinal > Val(txtMaxHeat.Text) Then
                        txtMaxHeat.Text = newMaxInFinal.ToString
                        SetTimetableMaxInHeat(Me, newMaxInFinal)
                    End If

                Else
                    MsgBox("Please enter a positive number between " & TARGET_FOR_FINAL & " and " & 9)
                    e.Cancel = True
                End If
            Else
                MsgBox("Please enter a positive number between " & TARGET_FOR_FINAL & " and " & 9)
                e.Cancel = True
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Refuses a heat maximum below the final maximum currently in the box, since a heat only
    ''' splits the dancing and a final must fit in one heat.
    ''' </summary>
    Private Sub txtMaxHeat_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtMaxHeat.Validating
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If IsNumeric(txtMaxHeat.Text) Then
                Dim newMaxInHeat As Integer = Val(txtMaxHeat.Text)
                If newMaxInHeat >= Val(txtMaxFinal.Text) Then
                    'No of sections depends on final so heat must be bigger as it only
                    'divides up dancing
                    SetTimetableMaxInHeat(Me, newMaxInHeat)
                Else
                    MsgBox("Maximum in a heat cannot be less than maximum in a final")
                    e.Cancel = True
                End If
            Else
                MsgBox("Please enter a positive number")
                e.Cancel = True
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid's visible string columns to an A4 PDF through clsPDFCreator: the title, a
    ''' header row and the data rows, then the page number and the Footers object. Column widths are
    ''' pixel widths × 0.2413, placed from 10 mm on the left.
    ''' </summary>
    Private Sub SaveAsPDFToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveAsPDFToolStripMenuItem.Click
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            Dim myPDF As New clsPDFCreator
            Dim FileName As String = String.Empty
            Dim TopHpos As Single = 0
            Dim BottomHpos As Single = 0
            Dim Linespace As Single = 0
            Dim notFirstPage As Boolean = False
            Dim xPos As Single = 0

            ' Set saveas name
            dlgSaveFile.Title = "Save Timetable As"
            dlgSaveFile.FileName = ""
            ' Set the file filters
            dlgSaveFile.Filter = "PDF files (*.pdf)|*.pdf"
            dlgSaveFile.OverwritePrompt = True 'ask if exists
            ' Cancelling the dialog leaves before any PDF is created.
            If dlgSaveFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
            'If no folder selected then this never occurs as a default is used
            FileName = dlgSaveFile.FileName

            With myPDF
                .Title = CheckBadBrackets(Me, frmMain.txtEventName.Text)
                .ScaleMode = clsPDFCreator.pdfScaleMode.pdfmillimetre
                .PaperSize = clsPDFCreator.pdfPaperSize.pdfa4
                SetUpPDFDimensions(Me, clsPDFCreator.pdfPaperSize.pdfa4)
                .Margin = 0

                ' Initialise the document
                If Not .InitPDFFile(FileName) Then Exit Sub
                ' Add the font
                .LoadFont("Fnt1", "Arial", clsPDFCreator.pdfFontStyle.pdfNormal)
                ' Start a new page
                .StartPage()
                'Print heading
                TopHpos = TopMarginPDF
                .DrawText(Me, myPDF, CentrePagePDF, TopHpos, frmMain.txtEventName.Text, "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfCenter, 0)
                Linespace = TopMarginPDF - TopHpos + 2
                'Now the table
                TopHpos -= 5
                ' notFirstPage is False at the start and after a page restart, which makes the
                ' next pass draw the header row before the data.
                For i = 0 To dgvTimetable.Rows.Count - 1
                    If Not notFirstPage Then
                        BottomHpos = TopHpos
                        xPos = 10
                        For col = 0 To dgvTimetable.Columns.Count - 1
                            If dgvTimetable.Columns(col).Visible And dgvTimetable.Columns(col).ValueType Is GetType(System.String) Then
                                Dim ColWidth As Single = dgvTimetable.Columns(col).Width * 0.2413
                                .Rectangle(xPos, TopHpos, ColWidth, Linespace, clsPDFCreator.pdfPathOptions.Stroked, 0)
                                .DrawText(Me, myPDF, xPos + 1, TopHpos + 1, dgvTimetable.Columns(col).HeaderText, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                                xPos += ColWidth
                            End If
                        Next
                        TopHpos = BottomHpos - Linespace
                        notFirstPage = True
                    End If

                    xPos = 10
                    For col = 0 To dgvTimetable.Columns.Count - 1
                        If dgvTimetable.Columns(col).Visible And dgvTimetable.Columns(col).ValueType Is GetType(String) Then
                            Dim ColWidth As Single = dgvTimetable.Columns(col).Width * 0.2413
                            .Rectangle(xPos, TopHpos, ColWidth, Linespace, clsPDFCreator.pdfPathOptions.Stroked, 0)
                            .DrawText(Me, myPDF, xPos + 1, TopHpos + 1, dgvTimetable.Rows(i).Cells(col).Value.ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                            xPos += ColWidth
                        End If
                    Next
                    BottomHpos = TopHpos
                    .DrawText(Me, myPDF, xPos, TopHpos, "", "Fnt1", 10, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)  'Positions cursor at end of line
                    ' If TopHpos ends above BottomHpos, the value saved before the end-of-line
                    ' call, the position restarts at TopMarginPDF and the header is drawn again;
                    ' otherwise the next row goes one Linespace lower.
                    If TopHpos > BottomHpos Then
                        TopHpos = TopMarginPDF
                        notFirstPage = False ' reset flag at top of each page
                    Else
                        TopHpos = BottomHpos - Linespace
                    End If

                Next

                ' Draw the pagenumber
                .DrawText(Me, myPDF, 190, 15, "page " & Trim(.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)
                ' Draw the footer
                .DrawObject("Footers")
                ' Stop the page
                .EndPage()

                ' The Footers object, with the ProgName credit and the page total, is defined
                ' after the page that draws it.
                .StartObject("Footers", clsPDFCreator.pdfObjectType.pdfAllPages)

                .DrawText(Me, myPDF, 10, 15, "Created by " & ProgName, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                .DrawText(Me, myPDF, 200, 15, "of " & Trim(.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)

                .EndObject()

                ' end the pdf file
                .ClosePDFFile()

            End With

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Adds an extra round after the selected one. The selected row now recalls the number typed,
    ''' and a new row below dances that many, recalls what the next round of the competition
    ''' expected, and takes the next round number. For example, 24 entries recalling 12 with the
    ''' answer 16: the selected row recalls 16, and the new row has 16 entries recalling 12.
    ''' </summary>
    Private Sub InsertExtraRoundBelowToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertExtraRoundBelowToolStripMenuItem.Click
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If SelectedRow > -1 Then
                Dim RecallIn As Boolean = False
                Dim RecallNumbers As String = String.Empty
                Dim MultiRecallLine As TimetableClass
                Dim newLine As TimetableClass
                'get the number of people to appear in the recall

                Do
                    RecallNumbers = InputBox("How many to recall to extra round?",
                                     "Please enter the number to recall to the extra round")
                    If RecallNumbers.Length = 0 Then Exit Sub
                    ' The answer must be between the row's current recall and its entries,
                    ' inclusive. A blank answer or Cancel makes InputBox return an empty string,
                    ' and the method leaves.
                    If Not IsNumeric(RecallNumbers) Or (IsNumeric(RecallNumbers) And
                                                        (Val(RecallNumbers) < FullTimetable(SelectedRow).iRecall Or
                                                         Val(RecallNumbers) > FullTimetable(SelectedRow).iEntries)) Then
                        MsgBox("Please enter a number between " & FullTimetable(SelectedRow).iRecall & " and " & FullTimetable(SelectedRow).iEntries)
                    Else
                        RecallIn = True
                    End If
                Loop While Not RecallIn

                'Add an extra line
                'get entries for next round to input into recalling line
                '
                Dim NextRoundEntries As Integer = 0

                ' NextRoundEntries stays 0 when no later row of this competition exists.
                For i = SelectedRow + 1 To FullTimetable.Count - 1
                    If FullTimetable(i).Number = FullTimetable(SelectedRow).Number Then
                        NextRoundEntries = FullTimetable(i).iEntries
                        Exit For
                    End If

                Next

                ' The list row itself is changed, so the new recall shows on the selected row.
                MultiRecallLine = FullTimetable(SelectedRow)
                MultiRecallLine.iRecall = Val(RecallNumbers)
                newLine = New TimetableClass(False, 0,
                    CDate(MultiRecallLine.Time), MultiRecallLine.Number, MultiRecallLine.Name,
                    MultiRecallLine.Dances, MultiRecallLine.FinalDances,
                    MultiRecallLine.iRecall, MultiRecallLine.iRound, NextRoundEntries,
                                              MultiRecallLine.iHeats, MultiRecallLine.Qualifier, MultiRecallLine.Parent, False)

                FullTimetable.Insert(SelectedRow + 1, newLine)

                'Number the rows - need to do it again to place (1) in "b" name
                For i = SelectedRow + 1 To FullTimetable.Count - 1
                    ' The new row is included in this scan, so it gets the next round number and
                    ' every later round of the competition moves up one.
                    If FullTimetable(i).Number = FullTimetable(SelectedRow).Number Then
                        'If number the same as this one increment the round (for this and subsequent)
                        FullTimetable(i).iRound += 1
                    End If
                Next


                dgvTimetable.ClearSelection()
                UpdateTimes()
                bs.ResetBindings(True)
                CheckForConflictingRows()
                DeleteDragLabel()
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Changes how many the selected round recalls and makes the next round of the competition
    ''' dance that many. The value must be more than the next round's own recall and less than this
    ''' round's entries; for example, 24 entries with the next round recalling 6 allow 7 to 23.
    ''' </summary>
    Private Sub ChangeRecallingNumberToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ChangeRecallingNumberToolStripMenuItem.Click
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If SelectedRow > -1 Then
                With FullTimetable(SelectedRow)
                    Dim nextIndex As Integer = 0
                    Dim lastRecall As Integer = 0

                    ' If no later row matches, the For leaves nextIndex at FullTimetable.Count,
                    ' which the guard below tests. For the last row the body never runs, and
                    ' nextIndex already holds that value.
                    For nextIndex = SelectedRow + 1 To FullTimetable.Count - 1
                        If FullTimetable(nextIndex).Number = .Number Then
                            lastRecall = FullTimetable(nextIndex).iRecall
                            Exit For
                        End If
                    Next

                    'Increasing or decreasing the number recalled has to meet certain criteria
                    'You can't increase the number recalled past the number of entries
                    'In the heat
                    Dim RecallNumbers As String = String.Empty
                    Dim RecallIn As Boolean = False

                    Do
                        RecallNumbers = InputBox("How many to recall?",
                                         "Please enter the number to bring back")
                        If RecallNumbers.Length = 0 Then Exit Sub
                        If Not IsNumeric(RecallNumbers) Or (IsNumeric(RecallNumbers) And
                                                            (Val(RecallNumbers) < (lastRecall + 1) Or
                                                             Val(RecallNumbers) >= .iEntries)) Then
                            MsgBox("Please enter a number between " & lastRecall + 1 & " and " & .iEntries - 1)
                        Else
                            RecallIn = True
                        End If

                    Loop While Not RecallIn

                    ' The text is converted to Integer on assignment; the loop above has already
                    ' checked that it is numeric.
                    .iRecall = RecallNumbers
                    'also need to change the next one's 
                    If nextIndex < FullTimetable.Count Then
                        FullTimetable(nextIndex).iEntries = .iRecall
                    End If


                    dgvTimetable.ClearSelection()
                    bs.ResetBindings(True)
                    DeleteDragLabel()
                End With
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the visible grid into a new Excel workbook and saves it as .xlsx. Row 0 of the array
    ''' holds the headers and each grid row goes one row below, so 10 rows over 4 visible columns
    ''' make an 11 × 4 block written to A1 in one Range assignment. The inner Finally quits Excel
    ''' and releases the COM objects on every exit, including Cancel.
    ''' </summary>
    Private Sub ExportToSpreadsheetToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportToSpreadsheetToolStripMenuItem.Click

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            Cursor = Cursors.WaitCursor
            Dim ExcelApp As New Microsoft.Office.Interop.Excel.Application
            Dim ExcelWorkBook As Microsoft.Office.Interop.Excel.Workbook = ExcelApp.Workbooks.Add
            Dim ExcelWorkSheet As Microsoft.Office.Interop.Excel.Worksheet =
                CType(ExcelWorkBook.Sheets(1), Microsoft.Office.Interop.Excel.Worksheet)
            Try
                If Not ExcelIsInstalled() Then
                    MessageBox.Show("You can't export to a spreadsheet because Excel is not installed on this computer",
                                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                Dim ColumnCount As Integer = 0
                Dim VisibleColumnCount As Integer = 0
                For i = 0 To dgvTimetable.Columns.Count - 1
                    If dgvTimetable.Columns(i).Visible Then
                        VisibleColumnCount += 1
                    End If
                Next
                Dim mydata(0 To dgvTimetable.Rows.Count, 0 To VisibleColumnCount - 1) As String
                ColumnCount = 0

                For cell = 0 To dgvTimetable.Columns.Count - 1
                    If dgvTimetable.Rows(0).Cells(cell).Visible Then
                        mydata(0, ColumnCount) = dgvTimetable.Columns(cell).HeaderText
                        ColumnCount += 1
                    End If
                Next
                For row = 0 To dgvTimetable.Rows.Count - 1
                    ColumnCount = 0
                    For cell = 0 To dgvTimetable.Columns.Count - 1
                        If dgvTimetable.Rows(row).Cells(cell).Visible Then
                            mydata(row + 1, ColumnCount) = dgvTimetable.Rows(row).Cells(cell).Value.ToString
                            ColumnCount += 1
                        End If
                    Next
                Next
                'Put the data in starting at A1
                ExcelWorkSheet.Range("A1").Resize(UBound(mydata, 1) + 1, UBound(mydata, 2) + 1).Value = mydata
                Cursor = Cursors.Default
                Dim SaveDialog As New SaveFileDialog()
                SaveDialog.Title = "Save export file"
                SaveDialog.FileName = String.Empty
                SaveDialog.Filter = "Microsoft Excel files|*.xlsx;*.xls"
                If SaveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Any existing file is deleted first, so SaveAs writes a new file; the dialog
                    ' has already asked about overwriting.
                    If My.Computer.FileSystem.FileExists(SaveDialog.FileName) Then
                        My.Computer.FileSystem.DeleteFile(SaveDialog.FileName)
                    End If
                    ExcelWorkBook.SaveAs(SaveDialog.FileName,
                                         FileFormat:=Microsoft.Office.Interop.Excel.XlFileFormat.xlOpenXMLWorkbook,
                                         CreateBackup:=False)
                    MsgBox("Timetable export is complete", MsgBoxStyle.Information, "Finished")
                End If

            Catch ex As Exception
                LogError(Me, thisMethod.Name, ex, True)
            Finally
                Try
                    ExcelApp.Quit()
                    ReleaseObject(Me, ExcelWorkSheet)
                    ReleaseObject(Me, ExcelWorkBook)
                    ReleaseObject(Me, ExcelApp)
                Catch ex As Exception
                    LogError(Me, thisMethod.Name, ex, True)
                End Try
            End Try

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Writes FullTimetable as indented XML under DATA, one TIMETABLE_LINE per row in list order,
    ''' with each field as a named child element. The names must match those read by
    ''' OpenTimetableToolStripMenuItem_Click, and values are written with ToString. An empty
    ''' timetable writes no file.
    ''' </summary>
    Private Sub SaveTimetableToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveTimetableToolStripMenuItem.Click

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Dim FileName As String = String.Empty

        Try

            ' Set saveas name
            Dim dlgSaveFile As New SaveFileDialog()
            dlgSaveFile.Title = "Save Timetable"
            dlgSaveFile.FileName = String.Empty
            ' Set the file filters for timetable file (*.ect)
            dlgSaveFile.Filter = "Timetable files (*.ect)|*.ect"
            dlgSaveFile.OverwritePrompt = True 'ask if exists
            If dlgSaveFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
            'If no folder selected then this never occurs as a default is used
            FileName = dlgSaveFile.FileName
            dlgSaveFile = Nothing 'Remove it from memory

            'Errors can occur when file is being used
            If FullTimetable.Count > 0 Then
                Dim writer As System.Xml.XmlTextWriter =
                        New System.Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)
                ' The Finally closes the writer even when a write fails, releasing the file.
                Try
                    'Structure (getting it right first time!)
                    writer.WriteStartDocument(True)
                    writer.Formatting = System.Xml.Formatting.Indented
                    writer.Indentation = 2

                    'Write opening <DATA> tag for whole file
                    writer.WriteStartElement("DATA")
                    'Go through each item in the timetable and write it to file
                    For Each NextLine In FullTimetable

                        writer.WriteStartElement("TIMETABLE_LINE")

                        WriteNode(Me, writer, "ALL_BACK_ROUND", NextLine.AllBackRound.ToString)
                        WriteNode(Me, writer, "DANCES", NextLine.Dances.ToString)
                        WriteNode(Me, writer, "FINAL_DANCES", NextLine.FinalDances.ToString)
                        WriteNode(Me, writer, "iENTRIES", NextLine.iEntries.ToString)
                        WriteNode(Me, writer, "iHEATS", NextLine.iHeats.ToString)
                        WriteNode(Me, writer, "iITEM", NextLine.iItem.ToString)
                        WriteNode(Me, writer, "iRECALL", NextLine.iRecall.ToString)
                        WriteNode(Me, writer, "iROUND", NextLine.iRound.ToString)
                        WriteNode(Me, writer, "LOCKED", NextLine.Locked.ToString)
                        WriteNode(Me, writer, "LONG_TIME", NextLine.LongTime.ToString)
                        WriteNode(Me, writer, "NAME", NextLine.Name.ToString)
                        WriteNode(Me, writer, "NUMBER", NextLine.Number.ToString)
                        WriteNode(Me, writer, "PARENT", NextLine.Parent.ToString)
                        WriteNode(Me, writer, "QUALIFIER", NextLine.Qualifier.ToString)
                        writer.WriteEndElement() 'Close element tag

                    Next
                    MsgBox("Done")
                    writer.WriteEndElement() 'Close outer element tag
                    writer.WriteEndDocument()

                Catch ex As Exception
                    LogError(Me, thisMethod.Name, ex, True)

                Finally
                    'Close the file
                    writer.Close()
                End Try
            End If
        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces FullTimetable with the rows in a saved .ect file, in file order, then refreshes and
    ''' recolours the grid. Times, item numbers and rounds come straight from the file and are not
    ''' recalculated.
    ''' </summary>
    Private Sub OpenTimetableToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenTimetableToolStripMenuItem.Click

        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            'Open the timetable dialog and see if this file name is correct
            Dim dlgOpenfile As New OpenFileDialog

            dlgOpenfile.Title = "Open Timetable File"
            dlgOpenfile.FileName = ""
            dlgOpenfile.Filter = "Welvotix timetable files (*.ect)|*.ect"
            dlgOpenfile.CheckFileExists = True
            dlgOpenfile.CheckPathExists = True
            If dlgOpenfile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
            'If no folder selected then this never occurs as a default is used
            Dim FileName As String = dlgOpenfile.FileName
            dlgOpenfile = Nothing 'Remove it from memory

            ' The extension test is case-insensitive through ToUpper and runs before the XML is
            ' loaded.
            If Not System.IO.Path.GetExtension(FileName).ToUpper = ".ECT" Then
                MsgBox("That file is not a timetable file (*.ect)", MsgBoxStyle.Critical, "Invalid file")
                Exit Sub
            End If

            'Setup the XMLDocument Object
            Dim xmlfile As New System.Xml.XmlDocument()
            ' With no resolver set, loading does not fetch external DTDs or entities.
            xmlfile.XmlResolver = Nothing
            xmlfile.PreserveWhitespace = True

            'Load the XMLDocument Object
            xmlfile.Load(FileName)
            Cursor = Cursors.WaitCursor

            'Now process the data read
            Dim ThisLine As TimetableClass
            Dim AllBackRound As Boolean
            Dim Dances As String
            Dim FinalDances As String
            Dim iEntries As Integer
            Dim iHeats As Integer
            Dim iItem As Integer
            Dim iRecall As Integer
            Dim iRound As Integer
            Dim Locked As Boolean
            Dim LongTime As Date
            Dim Name As String
            Dim Number As Integer
            Dim Parent As Integer
            Dim Qualifier As Boolean

            FullTimetable.Clear()

            For Each Datanode As System.Xml.XmlNode In
                xmlfile.DocumentElement.SelectNodes("/DATA/TIMETABLE_LINE")

                ' Missing elements fall back to defaults: False for flags, empty text for strings,
                ' 0 for entries, heats and item, and -1 for Number, Parent, recall and round. A
                ' line without NUMBER is therefore treated as a non-competition row.
                AllBackRound = If(IsNothing(Datanode.SelectSingleNode("ALL_BACK_ROUND")), False,
                                        CType(Datanode.SelectSingleNode("ALL_BACK_ROUND").InnerText, Boolean))
                Dances = If(IsNothing(Datanode.SelectSingleNode("DANCES")), "",
                                        Datanode.SelectSingleNode("DANCES").InnerText.ToString)
                iEntries = If(IsNothing(Datanode.SelectSingleNode("iENTRIES")), 0,
                                        CType(Datanode.SelectSingleNode("iENTRIES").InnerText, Integer))
                FinalDances = If(IsNothing(Datanode.SelectSingleNode("FINAL_DANCES")), "",
                                        Datanode.SelectSingleNode("FINAL_DANCES").InnerText.ToString)
                iHeats = If(IsNothing(Datanode.SelectSingleNode("iHEATS")), 0,
                                        CType(Datanode.SelectSingleNode("iHEATS").InnerText, Integer))
                iItem = If(IsNothing(Datanode.SelectSingleNode("iITEM")), 0,
                                        CType(Datanode.SelectSingleNode("iITEM").InnerText, Integer))
                Locked = If(IsNothing(Datanode.SelectSingleNode("LOCKED")), False,
                                        CType(Datanode.SelectSingleNode("LOCKED").InnerText, Boolean))
                LongTime = If(IsNothing(Datanode.SelectSingleNode("LONG_TIME")), Nothing,
                                        CType(Datanode.SelectSingleNode("LONG_TIME").InnerText, Date))
                Name = If(IsNothing(Datanode.SelectSingleNode("NAME")), "",
                                        Datanode.SelectSingleNode("NAME").InnerText.ToString)
                Number = If(IsNothing(Datanode.SelectSingleNode("NUMBER")), -1,
                                        CType(Datanode.SelectSingleNode("NUMBER").InnerText, Integer))
                Parent = If(IsNothing(Datanode.SelectSingleNode("PARENT")), -1,
                                        CType(Datanode.SelectSingleNode("PARENT").InnerText, Integer))
                Qualifier = If(IsNothing(Datanode.SelectSingleNode("QUALIFIER")), False,
                                        CType(Datanode.SelectSingleNode("QUALIFIER").InnerText, Boolean))
                iRecall = If(IsNothing(Datanode.SelectSingleNode("iRECALL")), -1,
                                        CType(Datanode.SelectSingleNode("iRECALL").InnerText, Integer))
                iRound = If(IsNothing(Datanode.SelectSingleNode("iROUND")), -1,
                                        CType(Datanode.SelectSingleNode("iROUND").InnerText, Integer))

                ThisLine = New TimetableClass(Locked, iItem, LongTime, Number,
                                              Name, Dances, FinalDances, iEntries, iRound,
                                              iRecall, iHeats, Qualifier, Parent, AllBackRound)
                'Add to list of items
                FullTimetable.Add(ThisLine)

            Next

            'Update the datagridview
            bs.ResetBindings(True)
            CheckForConflictingRows()

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves the selected row to the top as a fresh copy. The copy is unlocked and no longer marked
    ''' all-back, and it has item 0 until UpdateTimes renumbers it.
    ''' </summary>
    Private Sub MenuItemMoveToTop_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemMoveToTop.Click
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If SelectedRow > -1 Then
                Dim temp As TimetableClass = FullTimetable(SelectedRow)
                Dim newline As New TimetableClass(False, 0, CDate(temp.Time), temp.Number, temp.Name, temp.Dances, temp.FinalDances,
                                          temp.iEntries, temp.iRound, temp.iRecall, temp.iHeats, temp.Qualifier, temp.Parent, False)

                FullTimetable.RemoveAt(SelectedRow)
                FullTimetable.Insert(0, newline)
                temp = Nothing

                dgvTimetable.ClearSelection()
                UpdateTimes()
                bs.ResetBindings(True)
                CheckForConflictingRows()
                DeleteDragLabel()
            End If

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected row and reinserts a fresh copy at RowCount - 2, which is just above the
    ''' last row when the grid's rows match the list. The copy is unlocked and not marked all-back,
    ''' and with only one row nothing moves.
    ''' </summary>
    Private Sub MenuItemMoveToBottom_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemMoveToBottom.Click
        Dim thisMethod As System.Reflection.MethodBase
        thisMethod = New System.Diagnostics.StackFrame().GetMethod

        Try
            If SelectedRow > -1 Then
                Dim temp As TimetableClass = FullTimetable(SelectedRow)
                Dim newline As New TimetableClass(False, 0, CDate(temp.Time), temp.Number, temp.Name, temp.Dances, temp.FinalDances,
                                          temp.iEntries, temp.iRound, temp.iRecall, temp.iHeats, temp.Qualifier, temp.Parent, False)

                If dgvTimetable.RowCount > 1 Then
                    FullTimetable.RemoveAt(SelectedRow)
                    FullTimetable.Insert(dgvTimetable.RowCount - 2, newline)
                End If
                temp = Nothing

                dgvTimetable.ClearSelection()
                UpdateTimes()
                bs.ResetBindings(True)
                CheckForConflictingRows()
                DeleteDragLabel()
            End If

        Catch ex As Exception
            LogError(Me, thisMethod.Name, ex, True)
        End Try

    End Sub

    Private Sub dgvTimetable_RowHeaderMouseClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvTimetable.RowHeaderMouseClick
        ' A left click on a row header also sets SelectedRow, so the menu commands act on the last
        ' row clicked by either button.
        SelectedRow = e.RowIndex
    End Sub

    Private Sub txtPriority_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtPriority.Validating
        ' Stored as typed with no check; CreateTimetable reads it back for its priority match.
        SetTimetablePriorityText(Me, txtPriority.Text)
    End Sub

End Class
