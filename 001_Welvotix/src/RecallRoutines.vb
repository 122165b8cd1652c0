' Decides which couples go through to the next round of a competition, prints a recall sheet as a
' PDF, moves the entries on and tells the connected host, screens and website about the result.
' DoRecall_Part1 totals each couple's marks and lowers a mark target until the recall count fits;
' when no target fits, it hands the choice to a decision form, whose UserHasDecided event runs
' RecallDecisionFormClosed. Either route ends in DoRecall_Part2, which prints, eliminates, saves
' and publishes. DoADFPRecall is a separate majority-based route that does the same closing steps
' in one method. CreateRecallPDF and CreateBlockPDF draw the sheet, and the module-level
' TempPDFFileName carries the name of the anonymous copy from CreateRecallPDF back to its callers.
Imports System.IO
Imports System.Math

Module RecallRoutines
    ''' <summary>
    ''' Holds the bare file name of the anonymous recall PDF. CreateRecallPDF sets it only on a call
    ''' with FullPrintout False, and DoRecall_Part2 and DoADFPRecall read it right after that call,
    ''' so the two calls have to stay in that order.
    ''' </summary>
    Private TempPDFFileName As String = ""
    ''' <summary>
    ''' Recounts every couple's marks, then searches downward from full marks for a target that
    ''' recalls exactly Recalling couples. With UnitTest set and a clean fit, it only marks the
    ''' recalled couples and stops before printing or eliminating. With no clean fit, it returns as
    ''' soon as the decision form is shown, and the rest of the recall runs later from the form's
    ''' event.
    ''' </summary>
    Sub DoRecall_Part1(ByVal Formname As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal AdjLetters As String, ByVal Recalling As Integer, Optional ByVal Test As Boolean = False, Optional ByVal UnitTest As Boolean = False)

        ' The stack frame gives the method name that is passed to LogError if anything below
        ' throws.
        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Dim Target As Integer, LastTarget As Integer, LastRecall As Integer
        Dim i As Integer, NumberOfJA As Integer, m As Boolean
        Dim NoInComp As Integer, NoOfAdj As Integer
        Dim StillGoing As Boolean
        Dim DecisionForm As frmRecallDecision, j As Integer
        Try

            ' NoInComp is the number of dances here, not the number of couples, so NoInComp *
            ' NoOfAdj is the most marks one couple can hold.
            NoInComp = GetCompDancesCount(Formname, CompNumber)
            NumberOfJA = GetCompEntriesCount(Formname, CompNumber)
            Dim CompName As String = GetCompName(Formname, CompNumber)
            Dim CompRound As Integer = GetCompRound(Formname, CompNumber)
            ' One character of AdjLetters per adjudicator, so its length is the adjudicator count.
            NoOfAdj = AdjLetters.Length

            'Clear out previous recall marks
            For i = 0 To GetSizeOfRecallSheet(Formname, CompNumber) - 1
                ' Although the comment above says clear, this loop rebuilds each couple's total
                ' from the stored marks over every dance and adjudicator, and any later step that
                ' reads the totals depends on it.
                Dim MarksForThisRecall As Integer = 0
                For j = 1 To NoInComp
                    For k = 1 To NoOfAdj
                        ' GetRecallSheetMarkByIndex returns False when it cannot read the mark and
                        ' hands the mark back through m. A failed read stops the whole recall
                        ' before any couple is marked as recalled.
                        If GetRecallSheetMarkByIndex(Formname, CompNumber, i, j, k, m) = True Then
                            If m = True Then
                                MarksForThisRecall += 1
                            End If
                        Else
                            MsgBox("Internal Error. Could not get mark from RecallSheet. Recall is not valid.", MsgBoxStyle.Critical, "WelvotixDotNet")
                            Exit Sub
                        End If
                    Next
                Next
                ' The total is written both to the recall sheet row and, by couple number, to the
                ' competition entry, so both hold the same count.
                SetRecallSheetCoupleTotal(Formname, CompNumber, i, MarksForThisRecall)
                Dim CoupleNumber = GetRecallSheetCoupleNumber(Formname, CompNumber, i)
                SetCompEntryMarksCount(Formname, CompNumber, CoupleNumber, MarksForThisRecall)
            Next

            'Calculate number of marks for full recall
            Target = NoInComp * NoOfAdj
            ' StillGoing ends up True only when the search below finds no target that fits, and
            ' that sends control to the decision form instead of straight to part 2.
            StillGoing = False


            ' After the loop this holds how many couples reached the last target tried. It becomes
            ' the first choice offered on the form, or the recall count passed to part 2.
            Dim NumberOfRechecksValue As Integer = 0
            Do
                ' Reset on each pass because the count is redone from scratch for every target
                ' value.
                NumberOfRechecksValue = 0

                'Loop through all recalled couples and check if they have enough marks to recall them.
                For i = 0 To GetSizeOfRecallSheet(Formname, CompNumber) - 1
                    ' A couple counts if its total is at or above the target, so each lower target
                    ' can only keep or add couples, never lose them.
                    If GetRecallSheetCoupleTotal(Formname, CompNumber, i) >= Target Then
                        NumberOfRechecksValue += 1
                    End If
                Next

                ' The first pass uses full marks as the target. If more couples than Recalling
                ' have every possible mark they cannot be separated, so all of them go through
                ' without asking. A surplus at any lower target goes to the operator instead, and
                ' so does a shortfall once the target is down to 0 marks.
                If NumberOfRechecksValue = Recalling Or (NumberOfRechecksValue > Recalling And Target = NoInComp * NoOfAdj) Then

                    'We have a recall of a given number of couples the first time.So recall them
                    For i = 0 To GetSizeOfRecallSheet(Formname, CompNumber) - 1
                        ' Couples below the target are set to not recalled as well, so marks left
                        ' by an earlier recall of this sheet do not survive. Example: 3 dances and
                        ' 5 adjudicators give a target of 15, and if Recalling is 6 and 6 couples
                        ' have 15 marks, those 6 are marked.
                        SetRecallSheetCoupleRecalled(Formname, CompNumber, i, GetRecallSheetCoupleTotal(Formname, CompNumber, i) >= Target)
                    Next

                    Exit Do
                ElseIf NumberOfRechecksValue > Recalling Or Target <= 0 Then
                    ' Example: Recalling 6, with 5 couples at 10 or more marks and 8 at 9 or more.
                    ' The pass at 10 saves LastRecall 5 and LastTarget 10, then the pass at 9
                    ' finds 8 and stops here, so the form offers 8 or 5.
                    StillGoing = True
                    Exit Do
                Else
                    ' These record the last target that recalled too few couples. They are shown
                    ' on the form as the smaller option.
                    LastRecall = NumberOfRechecksValue
                    ' The form gets LastTarget so it can go back to this target if the operator
                    ' chooses the smaller recall.
                    LastTarget = Target
                    'If not, recheck everything with a lower number of marks
                    If Not Target <= 0 Then Target -= 1
                End If
            Loop While True

            ' Target is still the value that failed, and NumberOfRechecksValue is the number of
            ' couples it reaches.
            If StillGoing Then
                'Either too many were recalled at first pass, or all of them had to be recalled (<Recall). Ask for new recall

                DecisionForm = New frmRecallDecision
                ' The form keeps these values so that its UserHasDecided event can give
                ' RecallDecisionFormClosed the competition, adjudicator letters, Test flag and
                ' chosen target mark.
                DecisionForm.AdjLetters = AdjLetters
                DecisionForm.CompNumber = CompNumber
                DecisionForm.CurrentTarget = Target
                DecisionForm.LastTarget = LastTarget
                DecisionForm.FormName = Formname
                DecisionForm.Test = Test

                ' These two labels show the larger and smaller recall choices side by side.
                DecisionForm.BringingBack.Text = NumberOfRechecksValue.ToString
                DecisionForm.LastRecall.Text = LastRecall.ToString

                ' In round 1 a non-zero first-round entry count replaces the current entry count
                ' as the number recalled from in the message.
                Dim RecallNumber As Integer = GetCompFirstRoundEntryCount(Formname, CompNumber)
                Dim CheckNumber As Integer = GetCompEntriesCount(Formname, CompNumber)
                If CompRound = 1 And RecallNumber > 0 Then CheckNumber = RecallNumber

                ' Example text: "Open cannot recall 6 from 20. Bring back 8 or 5?".
                DecisionForm.Label1.Text = CompName & " cannot recall " & Recalling & " from " & CheckNumber & "." & vbCrLf & "Bring back " & NumberOfRechecksValue & " or " & LastRecall & "?"

                ' For disco events in round 1 the message adds two thirds of the first-round
                ' entries, rounded up, so 20 entries shows "(2/3 = 14)".
                If GetDiscoEvent(Formname) And CompRound = 1 And RecallNumber > 0 Then
                    'Disco competition + round 1
                    DecisionForm.Label1.Text += " (2/3 = " & Ceiling(RecallNumber * 2 / 3) & ")"
                End If

                'Set up a datatable for the number of votes each couple has

                Dim TempDataTable As New DataTable
                ' The three columns give couple number, mark total and a "*" flag for a majority
                ' of all possible marks.
                TempDataTable.Columns.Add(New System.Data.DataColumn("Number", GetType(Short)))
                TempDataTable.Columns.Add(New System.Data.DataColumn("Marks", GetType(Short)))
                TempDataTable.Columns.Add(New System.Data.DataColumn("Majority", GetType(String)))
                Dim TempMark As Integer = 0
                ' A majority is more than half the possible marks. With 3 dances and 5
                ' adjudicators that is Int(15 / 2) + 1 = 8.
                Dim Majority As Integer = Int((NoInComp * NoOfAdj) / 2) + 1
                Dim TempDataRow As DataRow
                'Loops through all combinations of numbers and marks until we find enough marks to recall all seeded couples and rejects down to LastRecall couples.
                For TempMarks = NoInComp * NoOfAdj To 1 Step -1
                    'Loop through all the recalls sheets for this number of marks
                    For i = 0 To GetSizeOfRecallSheet(Formname, CompNumber) - 1
                        ' Rows are added from the highest total downward, so the grid lists the
                        ' couples most likely to be recalled first.
                        If GetRecallSheetCoupleTotal(Formname, CompNumber, i) = TempMarks Then
                            TempMark += 1
                            TempDataRow = TempDataTable.NewRow
                            TempDataRow.Item("Number") = (GetRecallSheetCoupleNumber(Formname, CompNumber, i)).ToString
                            TempDataRow.Item("Marks") = TempMarks
                            ' Stored as text so the grid shows a star or an empty cell, not a
                            ' boolean.
                            TempDataRow.Item("Majority") = If(TempMarks >= Majority, "*", "")


                            TempDataTable.Rows.Add(TempDataRow)
                        End If

                        ' TempMark counts rows added so far. Once it reaches the number of couples
                        ' at the failing target, the rest of the sheet is not needed.
                        If TempMark = NumberOfRechecksValue Then Exit For      'If we have found all the couples who need to dance-off then no need to look at this number of marks further
                    Next
                    ' Both loops stop at the same count, so the grid holds exactly the couples at
                    ' or above the failing target, provided that many exist.
                    If TempMark = NumberOfRechecksValue Then Exit For    'If we have found all the couples who need to dance-off then no need to look at lower numbers of marks
                Next
                ' The table is bound to the form's grid, so it stays in use after the local
                ' reference is dropped below.
                DecisionForm.Grid1.DataSource = TempDataTable            'Put the grid on the popup form
                ' The handler is attached before Show so that no decision can be missed; part 2
                ' then runs only from RecallDecisionFormClosed.
                AddHandler DecisionForm.UserHasDecided, AddressOf RecallDecisionFormClosed
                ' Show does not wait, so this method returns while the operator decides and makes
                ' no recall itself on this path.
                DecisionForm.Show()

                ' Setting these to Nothing only drops the local references; the open form and its
                ' grid keep their own.
                TempDataRow = Nothing
                TempDataTable = Nothing
                DecisionForm = Nothing

            Else
                If Not UnitTest Then
                    ' NumberOfJA, the entry count, goes into the parameter part 2 calls NoInComp.
                    ' The Test flag goes into the one it calls UnitTest.
                    DoRecall_Part2(Formname, CompNumber, NumberOfJA, CompName, CompRound, NumberOfRechecksValue, NoOfAdj, AdjLetters, Test)
                End If
            End If




        Catch ex As Exception
            ' Any exception is logged under this method's name, and nothing already marked on the
            ' recall sheet is rolled back.
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the decision form raises UserHasDecided. It marks every couple at or above the
    ''' chosen TargetMark as recalled and every other couple as not recalled, then continues with
    ''' part 2 using the form's BringingBack count.
    ''' </summary>
    Private Sub RecallDecisionFormClosed(ByVal TargetMark As Integer, ByVal CompNumber As Integer, ByVal FormName As Form, ByVal BringingBack As Integer, ByVal AdjLetters As String, ByVal Test As Boolean)
        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Try

            'Takes the results from the recall decision form and does the correct part 2

            Dim CompName As String = GetCompName(FormName, CompNumber)
            ' The entry count is read again here, because DoRecall_Part1 has already returned by
            ' the time the operator decides.
            Dim NumberOfJA = GetCompEntriesCount(FormName, CompNumber)
            Dim NoOfAdj As Integer = AdjLetters.Length
            Dim CompRound As Integer = GetCompRound(FormName, CompNumber)

            For i = 0 To GetSizeOfRecallSheet(FormName, CompNumber) - 1
                ' Same rule as in DoRecall_Part1: total at or above the chosen mark means
                ' recalled. This overwrites any earlier flags on the whole sheet.
                SetRecallSheetCoupleRecalled(FormName, CompNumber, i, GetRecallSheetCoupleTotal(FormName, CompNumber, i) >= TargetMark)
            Next
            ' Part 2 receives the form's Test value, so a test decision still skips printing and
            ' publishing but still eliminates entries.
            DoRecall_Part2(FormName, CompNumber, NumberOfJA, CompName, CompRound, BringingBack, NoOfAdj, AdjLetters, Test)
        Catch ex As Exception
            LogError(FormName, CurrentMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Finishes a recall after the recalled flags are set. It sorts the sheet, builds and prints
    ''' the PDF, stores the heat count, eliminates entries, splits round-2 qualifiers, saves the
    ''' event and publishes the result. When UnitTest is set, only the sort and EliminateEntries
    ''' run.
    ''' </summary>
    Private Sub DoRecall_Part2(ByVal Formname As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal NoInComp As Integer, ByVal CompName As String, ByVal Round As Integer, ByVal BringingBack As Integer, ByVal NumberOfAdjudicators As Integer, ByVal AdjLetters As String, ByVal UnitTest As Boolean)

        'Move the competition round on one, print the recall sheet and save the event

        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Try
            ' Starts at 0 so that the first CreateRecallPDF call asks the operator for a heat
            ' count if the recall is split. The second call sees the stored value and does not ask
            ' again.
            Dim NumberOfHeats As Integer = 0
            Dim PDFFileName As String = String.Empty
            ' NoInComp holds the entry count here, so the sort is skipped when there is only one
            ' entry.
            If NoInComp > 1 Then SortRecallSheet(Formname, CompNumber)

            'If we are calling this from a unit test, we will jsut do the bare bones and not print, send emails or anything like that
            If Not UnitTest Then

                ' Example path: ResultsFolder\Open - Round 2 (Repechage) (7).pdf, with the
                ' repechage part added only for repechage competitions.
                PDFFileName = ResultsFolder & "\" & CompName & " - Round " & Round

                If GetCompRepechage(Formname, CompNumber) <> 0 Then PDFFileName &= " (Repechage)"
                PDFFileName &= " (" & CompNumber & ").pdf"

                ' BringingBack is replaced by the number recalled plus byes, or by -1 if
                ' CreateRecallPDF fails, and that value then chooses how many copies to print.
                BringingBack = CreateRecallPDF(Formname, PDFFileName, GetCompRound(Formname, CompNumber), GetCompRepechage(Formname, CompNumber),
                GetCompDancesCount(Formname, CompNumber), GetCompEntriesCount(Formname, CompNumber),
                GetCompName(Formname, CompNumber), GetCompDances(Formname, CompNumber), NumberOfAdjudicators, AdjLetters, CompNumber, True, NumberOfHeats)


                'If we are printing anonymously, recreate the file without numbers 
                If Not GetPrintRecallNumbersAndMarks(Formname) Then
                    ' Builds the anonymous version in ResultsFolder under TempPDFFileName, leaving
                    ' the full file in place.
                    CreateRecallPDF(Formname, PDFFileName, GetCompRound(Formname, CompNumber), GetCompRepechage(Formname, CompNumber),
                    GetCompDancesCount(Formname, CompNumber), GetCompEntriesCount(Formname, CompNumber),
                    GetCompName(Formname, CompNumber), GetCompDances(Formname, CompNumber), NumberOfAdjudicators, AdjLetters, CompNumber, False, NumberOfHeats)

                    ' From here on, the anonymous file is the one opened or printed.
                    PDFFileName = ResultsFolder & "\" & TempPDFFileName
                End If

                ' The heat count set by the operator inside CreateRecallPDF is stored on the
                ' competition.
                SetCompHeatsCount(Formname, CompNumber, NumberOfHeats)

                ' Prints locally when no host is connected, or when a host is connected and
                ' printing of host recalls is turned on.
                If GetHostConnectedCount(Formname) = 0 Or (GetHostConnectedCount(Formname) > 0 And GetPrintHostRecalls(Formname)) Then
                    ' Preview opens the file for viewing only. Otherwise the file is printed as
                    ' many times as the settings ask.
                    If GetRecallPreview() Then
                        AcroRead("open", PDFFileName, 3)
                    Else
                        ' Recalls of 9 or fewer use the semi-to-final copy count, so a small
                        ' recall can print a different number of copies from a large one.
                        Dim Copies As Integer = If(BringingBack <= 9, GetRecallSemiToFinalCopies(), GetRecallCopies())
                        For i As Integer = 1 To Copies
                            AcroRead("print", PDFFileName, 6) 'Sends to the default windows printer first
                        Next
                    End If
                End If
            End If

            ' Runs in unit tests too, so tests see the same entry changes as a live recall.
            EliminateEntries(Formname, CompNumber)

            If Not UnitTest Then
                'Now do the part we wouldn't do in a unit test.

                'If it's a qualifier competition and it's round 2, we need to split the comp
                If GetCompQualifier(Formname, CompNumber) And GetCompRound(Formname, CompNumber) = 2 Then
                    ' The round checked here is read after EliminateEntries has run. Splitting
                    ' builds new competitions, so the competitions list is refreshed straight
                    ' after.
                    SplitQualifierComp(Formname, CompNumber)
                    frmMain.UpdateDataGridViewFromComps() 'Refresh the competitions listview
                End If

                ' The event is saved before anything is sent out.
                frmMain.SaveEvent()
                SendRecallToEasyHost(Formname, CompNumber)
                ' NumberOfHeats has been set by CreateRecallPDF by this point, so the screen
                ' message carries the heat count the operator chose.
                SendRecallToEasyScreen(Formname, CompNumber, NumberOfHeats)

                ' With streaming on, each recall is either uploaded or, if the competition is not
                ' to be published, its file is removed from the server.
                If GetStreamRecalls() Then
                    If GetCompPublishRecall(Formname, CompNumber) Then
                        SendRecallToWebsite(Formname, CompNumber, NumberOfHeats)
                    Else
                        'Get rid of the recall from the website
                        Dim Result As Boolean = DeleteFileFromServer(Formname, GetFTPRecallsFolder() & "/" & frmMain.txtEventName.Text, GetCompName(Formname, CompNumber) & ".txt", GetFTPRecallsHost,
                        GetFTPRecallsUser, GetFTPRecallsPassword)
                        ' The globe icon turns green when the delete succeeds and red when it
                        ' fails.
                        frmMain.pbGlobe.BackgroundImage = If(Result, My.Resources.Resource1.Globe_green, My.Resources.Resource1.Globe_red)
                    End If
                End If

            End If

        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Makes two single-round, non-qualifier copies of a two-round qualifier, named with " A" and "
    ''' B". Entries still at the current round go to A, entries one round behind go to B, and
    ''' withdrawn entries go to neither.
    ''' </summary>
    Private Sub SplitQualifierComp(ByVal Formname As System.Windows.Forms.Form, ByVal CompNumber As Integer)
        'Splits a two round qualifer competition into two single round competitions after recall and move all the entries to the correct comps
        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Try
            Dim CompNumberList As List(Of Integer)
            'First create two competitions, one for each heat
            Dim FirstCompNumber As Integer = 0
            ' FirstCompNumber starts at 0, and every following call uses it as the number of the
            ' new competition.
            CreateDuplicateCompetition(Formname, CompNumber, frmMain.TabControl1.SelectedIndex, FirstCompNumber)
            SetCompName(Formname, FirstCompNumber, GetCompName(Formname, CompNumber) & " A")
            SetCompRound(Formname, FirstCompNumber, 1)
            ' The copy starts with no entries, so the loop below decides everyone who ends up in
            ' it.
            DeleteCompAllEntries(Formname, FirstCompNumber, False)
            SetCompQualifier(Formname, FirstCompNumber, False)

            Dim SecondCompNumber As Integer = 0
            CreateDuplicateCompetition(Formname, CompNumber, frmMain.TabControl1.SelectedIndex, SecondCompNumber)
            SetCompName(Formname, SecondCompNumber, GetCompName(Formname, CompNumber) & " B")
            SetCompRound(Formname, SecondCompNumber, 1)
            DeleteCompAllEntries(Formname, SecondCompNumber, False)
            SetCompQualifier(Formname, SecondCompNumber, False)

            ' Read once before the loop, so every entry is compared with the same round.
            Dim CompRound As Integer = GetCompRound(Formname, CompNumber)


            Dim Entries As Dictionary(Of Integer, EntryClass) = GetCompEntries(Formname, CompNumber)

            For Each entry In Entries
                'Add everyone who wasn't withdrawn to their comps
                If entry.Value.WithdrawRound = 0 Then
                    ' Example: with the source at round 2, an entry at round 2 joins A and an
                    ' entry at round 1 joins B. Entries at any other round are not added to
                    ' either.
                    If entry.Value.Round = CompRound Then
                        ' Each entry joins its new competition at round 1 under the same number
                        ' and name.
                        AddEntryToComp(Formname, FirstCompNumber, entry.Key, entry.Value.EntryName, 0, 1, 0, 0)
                    ElseIf entry.Value.Round = CompRound - 1 Then
                        AddEntryToComp(Formname, SecondCompNumber, entry.Key, entry.Value.EntryName, 0, 1, 0, 0)
                    End If
                End If
            Next

            'Finally, send the new comps to the host
            If GetHostConnectedCount(Formname) > 0 Then
                ' Only the two new competitions are sent to the host, not the original.
                CompNumberList = New List(Of Integer)
                CompNumberList.Add(FirstCompNumber)
                CompNumberList.Add(SecondCompNumber)
                frmMain.SendCompsToEasyHost(CompNumberList)
            End If

        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the recall PDF and returns how many couples go through, counting byes. It returns -1
    ''' if an exception is caught, and 0 if the file cannot be opened. With FullPrintout True it
    ''' writes FileName with a second page of marks and adjudicators; with False it writes only the
    ''' first page into TempPDFFileName. NumberOfHeats is ByRef: a value below 1 makes it ask the
    ''' operator when the recall is split, and it always comes back set.
    ''' </summary>
    Private Function CreateRecallPDF(ByVal FormName As Form, ByVal FileName As String, ByVal Round As Integer, ByVal Repechage As Integer, ByVal NoOfDances As Integer, ByVal NoOfEntries As Integer,
    ByVal CompName As String, ByVal Dances As String, ByVal NoOfAdj As Integer, ByVal AdjLetters As String, ByVal CompNumber As Integer,
    ByVal FullPrintout As Boolean, ByRef NumberOfHeats As Integer) As Integer
        'Outputs the recall sheet back to the hotel to be copied.

        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Try
            Dim PDF As New clsPDFCreator
            ' Counts recalled couples in this round first, then adds couples already one round
            ' ahead.
            Dim Recalling As Integer = 0
            Dim i As Integer, j As Integer, Bye As Integer
            Dim VPos As Single

            'How many couples have been recalled?
            Recalling = 0
            For i = 0 To GetSizeOfRecallSheet(FormName, CompNumber) - 1
                ' Only couples recorded at this round count, so a recalled flag left on a row from
                ' another round is ignored here.
                If GetRecallSheetCoupleRecalled(FormName, CompNumber, i) And GetRecallSheetCoupleRound(FormName, CompNumber, i) = Round Then
                    Recalling += 1
                End If
            Next

            'Plus how many byes there were
            Bye = 0
            For i = 0 To GetSizeOfRecallSheet(FormName, CompNumber) - 1
                ' A row one round ahead of the sheet's round is a bye: that couple goes through
                ' without dancing this round.
                If GetRecallSheetCoupleRound(FormName, CompNumber, i) - Round = 1 Then
                    Bye += 1
                End If
            Next

            Recalling += Bye

            ' Heats are asked for only when split recalls are on and more than 9 go through;
            ' otherwise the recall is one heat.
            If GetSplitRecalls(FormName) And Recalling > 9 Then
                If NumberOfHeats < 1 Then
                    'Ask how many heats
                    Dim Valid As Boolean = False, Answer As String = ""

                    Do Until Valid
                        Answer = InputBox("Recalling " & Recalling & ". How many heats?", "Please enter the number of heats", "1")
                        ' Text that is not a number, or a number below 1, is refused and the
                        ' question is asked again, so the loop ends only with a positive number.
                        If Not IsNumeric(Answer) Or IsNumeric(Answer) And Val(Answer) < 1 Then
                            MsgBox("Please enter a positive number")
                        Else
                            Valid = True
                        End If
                    Loop

                    ' Val reads the number out of the text, and the result is stored in the ByRef
                    ' heat count the caller keeps.
                    NumberOfHeats = Val(Answer)
                End If
            Else
                NumberOfHeats = 1
            End If


            With PDF
                .Title = CheckBadBrackets(FormName, CompName)
                ' All positions below are in millimetres.
                .ScaleMode = clsPDFCreator.pdfScaleMode.pdfmillimetre

                'If more than 52 adjudicators, print the recall in a landscape format
                If NoOfAdj > 52 Then
                    .PaperSize = clsPDFCreator.pdfPaperSize.pdfa4Landscape
                    ' The page size is also passed to SetUpPDFDimensions so that values such as
                    ' TopMarginPDF and HeaderVPos match the orientation.
                    SetUpPDFDimensions(FormName, clsPDFCreator.pdfPaperSize.pdfa4Landscape)
                Else
                    .PaperSize = clsPDFCreator.pdfPaperSize.pdfa4
                    SetUpPDFDimensions(FormName, clsPDFCreator.pdfPaperSize.pdfa4)
                End If
                .Margin = 0

                If FullPrintout Then
                    ' If the file cannot be opened the function leaves early and returns 0, with
                    ' no exception logged.
                    If Not .InitPDFFile(FileName) Then Exit Function
                Else
                    ' The anonymous file is named by competition number, for example TempPDF7.pdf.
                    TempPDFFileName = "TempPDF" & CompNumber.ToString & ".pdf"
                    If Not .InitPDFFile(ResultsFolder & "\" & TempPDFFileName) Then Exit Function
                End If

                .LoadFont("Fnt1", "Times New Roman", clsPDFCreator.pdfFontStyle.pdfNormal)

                .StartPage()

                ' VPos is passed into each DrawText call. The calls with a blank string and True
                ' act as spacer lines that move it down the page.
                VPos = TopMarginPDF
                For i = 1 To NoOfDances
                    ' The dance letters in Dances are turned one at a time into dance names, one
                    ' name per line.
                    .DrawText(FormName, PDF, 10, VPos, DecodeDance(FormName, i, Mid(Dances, i, 1), CompNumber, False), "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                Next

                '--------------------------------------------
                'NEW SECTION HERE
                'Do numbers of couples per heat
                '--------------------------------------------
                Dim HeatSizes(NumberOfHeats) As Integer
                ' Spreads the recalled couples across heats in turn, so the first heats get any
                ' extra. Example: 11 recalled in 3 heats gives heat sizes 4, 4 and 3. Index 0 of
                ' HeatSizes is never used.
                Dim CurrentHeat As Integer = 1
                For j = Recalling To 1 Step -1
                    HeatSizes(CurrentHeat) += 1
                    CurrentHeat += 1
                    If CurrentHeat > NumberOfHeats Then CurrentHeat = 1
                Next
                '---------------------------------------------

                '--------------------------------------------
                'NEW SECTION HERE
                'Print numbers of recalls and heats
                '--------------------------------------------
                .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                ' Recalling includes byes, so this number matches the list printed below.
                .DrawText(FormName, PDF, 10, VPos, "Number recalled = " & Recalling & ". Number of heats = " & NumberOfHeats, "Fnt1", 14, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)

                ' The first heat heading is printed before the list; the later headings are
                ' printed inside the list as each heat fills.
                If NumberOfHeats > 1 Then
                    CurrentHeat = 1
                    .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                    .DrawText(FormName, PDF, 10, VPos, "Heat " & CurrentHeat & " has " & HeatSizes(CurrentHeat) & " competitors.", "Fnt1", 14, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                End If
                '--------------------------------------------

                'Print numbers recalled
                For i = 0 To GetSizeOfRecallSheet(FormName, CompNumber) - 1
                    ' Byes are printed along with the recalled couples, since both go on to the
                    ' next round.
                    If GetRecallSheetCoupleRecalled(FormName, CompNumber, i) Or (Bye > 0 And GetRecallSheetCoupleRound(FormName, CompNumber, i) - Round = 1) Then
                        .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                        .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                        .DrawText(FormName, PDF, 20, VPos, GetRecallSheetCoupleNumber(FormName, CompNumber, i).ToString, "Fnt1", 14, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)
                        ' Names are added only when names are in use, and then only in every round
                        ' if that option is on, or when 9 or fewer are recalled.
                        If GetUsingNames(FormName) And (GetAllRoundsNames(FormName) Or Recalling <= 9) Then .DrawText(FormName, PDF, 30, VPos, GetCoupleNames(FormName, GetRecallSheetCoupleNumber(FormName, CompNumber, i), CompNumber), "Fnt1", 14, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)


                        If NumberOfHeats > 1 Then
                            ' Each printed couple takes one place from the current heat. When the
                            ' heat is full the next heading is printed, but not after the last
                            ' heat.
                            HeatSizes(CurrentHeat) -= 1
                            If HeatSizes(CurrentHeat) = 0 Then
                                CurrentHeat += 1
                                If CurrentHeat <= NumberOfHeats Then
                                    .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                                    .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                                    .DrawText(FormName, PDF, 10, VPos, "Heat " & CurrentHeat & " has " & HeatSizes(CurrentHeat) & " competitors.", "Fnt1", 14, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                                End If
                            End If
                        End If
                    End If

                Next

                .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)


                Dim EntryCollection As Dictionary(Of Integer, EntryClass)
                EntryCollection = GetCompEntries(FormName, CompNumber)

                For Each Entry In EntryCollection
                    ' Withdrawals and replacements are listed only for the round being recalled
                    ' from.
                    If Entry.Value.WithdrawRound = Round Then
                        .DrawText(FormName, PDF, 10, VPos, "Number " & Entry.Key & " withdrew", "Fnt1", 14, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                    End If

                    If Entry.Value.ReplacementRound = Round Then
                        .DrawText(FormName, PDF, 10, VPos, "Number " & Entry.Key & " was a replacement as a result of a withdrawal", "Fnt1", 14, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                    End If
                Next

                ' Writes the page number on the right. The matching total is added by the Footers
                ' object below.
                .DrawText(FormName, PDF, 190, 15, "page " & Trim(.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)


                ' Footers is drawn here and again on the second page but defined only at the end
                ' of the method, after every page exists, so its "of" total reads the final page
                ' count.
                .DrawObject("Footers")


                .EndPage()

                ' Only the full printout has the second page with the marks grid and the
                ' adjudicators.
                If FullPrintout Then
                    .StartPage()
                    VPos = TopMarginPDF

                    ' With up to 26 adjudicators, two dances fit side by side, so dances are drawn
                    ' in pairs and the last block runs to the final dance. Example: 5 dances gives
                    ' case 4 and blocks 1-2, 3-4 and 5-5. The cases cover one to ten dances.
                    If NoOfAdj <= 26 Then
                        Select Case NoOfDances - 1
                            Case 0 To 1
                                CreateBlockPDF(FormName, PDF, VPos, 1, NoOfDances, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                            Case 2 To 3
                                CreateBlockPDF(FormName, PDF, VPos, 1, 2, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 3, NoOfDances, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                            Case 4 To 5
                                CreateBlockPDF(FormName, PDF, VPos, 1, 2, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 3, 4, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 5, NoOfDances, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                            Case 6 To 7
                                CreateBlockPDF(FormName, PDF, VPos, 1, 2, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 3, 4, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 5, 6, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 7, NoOfDances, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                            Case 8 To 9
                                CreateBlockPDF(FormName, PDF, VPos, 1, 2, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 3, 4, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 5, 6, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 7, 8, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                                CreateBlockPDF(FormName, PDF, VPos, 9, NoOfDances, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                        End Select
                    Else
                        ' With more than 26 adjudicators a single dance fills the width, so each
                        ' block holds one dance.
                        For i = 1 To NoOfDances
                            CreateBlockPDF(FormName, PDF, VPos, i, i, Recalling, NoOfEntries, NoOfDances, Dances, NoOfAdj, AdjLetters, Round, Repechage, CompNumber)
                        Next
                    End If


                    .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                    .DrawText(FormName, PDF, 10, VPos, "Adjudicators", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)


                    ' The array is replaced by whatever GetCompJudgesNames returns, and every
                    ' entry of that array is printed, starting from index 0.
                    Dim Adjs(AdjLetters.Length) As String
                    Dim Judging As Boolean
                    Adjs = GetCompJudgesNames(FormName, CompNumber, Judging)
                    For i = 0 To UBound(Adjs)
                        .DrawText(FormName, PDF, 10, VPos, Adjs(i), "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                    Next

                    'Output NVC list - note if marks entry is being done by NVCs, they must be listed as adjudicators.
                    Dim NVCCount As Integer = GetNVCCount(FormName)
                    ' NVC names are printed from index 1 to NVCCount, so index 0 of that array is
                    ' not printed.
                    If NVCCount > 0 Then
                        Dim NVCNames(NVCCount) As String
                        NVCNames = GetNVCNames(FormName, NVCCount)
                        For i = 1 To NVCCount
                            .DrawText(FormName, PDF, 10, VPos, NVCNames(i), "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                        Next
                    End If

                    .DrawText(FormName, PDF, 0, VPos, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                    .DrawText(FormName, PDF, 190, 15, "page " & Trim(.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)

                    .DrawObject("Footers")

                    .EndPage()
                End If

                ' Defined after the pages so that the repeated footer can show the total page
                ' count.
                .StartObject("Footers", clsPDFCreator.pdfObjectType.pdfAllPages)
                If DemoMode Then
                    ' The last argument is an angle, so in demo mode the warning is drawn at an
                    ' angle across each page.
                    .DrawText(FormName, PDF, 20, 20, "UNLICENSED SOFTWARE. NOT VALID FOR COMPETITIONS.", "Fnt1", 30, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 55)
                End If
                .DrawText(FormName, PDF, 10, HeaderVPos, CompName & " recall from round " & Round, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                .DrawText(FormName, PDF, 200, HeaderVPos, frmMain.txtEventName.Text, "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)

                ' Footer line with program name, version, volume number and user name.
                .DrawText(FormName, PDF, 10, 15, ProgName & " V" & Version & " " & GetVolumeNumber(FormName) & " " & UserName, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                .DrawText(FormName, PDF, 200, 15, "of " & Trim(.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)

                .EndObject()


                .ClosePDFFile()
            End With
            ' The caller uses this count, which includes byes, to choose the number of printed
            ' copies.
            Return Recalling
        Catch ex As Exception
            LogError(FormName, CurrentMethod.Name, ex, True)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Draws one block of the marks grid for dances FirstDance to LastDance. It writes a dance-name
    ''' row, an adjudicator-letter row, then one row per couple of this round with an X for each
    ''' mark. V is ByRef, so the next block or section starts below this one. The totals column, the
    ''' recall dash, the bye list and the recall count appear only in the block that ends with the
    ''' last dance.
    ''' </summary>
    Private Sub CreateBlockPDF(ByVal Formname As Form, ByRef PDFref As clsPDFCreator, ByRef V As Single, ByVal FirstDance As Integer, ByVal LastDance As Integer, ByVal NoRecalled As Integer,
    ByVal NoOfCouples As Integer, ByVal NoOfDances As Integer, ByVal Dances As String, ByVal NoOfAdj As Integer, ByVal AdjLetters As String, ByVal Round As Integer, ByVal Repechage As Integer,
    ByVal CompIndexNumber As Integer)
        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Try
            Dim i As Integer, j As Integer
            Dim LocalMark As Boolean = False
            Dim DanceCount As Integer = 0
            Dim LetterString As String
            Dim Horiz As Single

            With PDFref
                For i = FirstDance To LastDance
                    LetterString = DecodeDance(Formname, i, Mid(Dances, i, 1), CompIndexNumber, False)
                    ' Each dance column is NoOfAdj + 6 cells wide at 2.6 mm per cell, starting 23
                    ' mm from the left. With 5 adjudicators a column is 28.6 mm, so the second
                    ' dance starts at 51.6 mm.
                    Horiz = 23 + (DanceCount * (NoOfAdj + 6)) * 2.6F
                    .DrawText(Formname, PDFref, Horiz, V, LetterString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                    DanceCount += 1
                Next

                .DrawText(Formname, PDFref, 0, V, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)

                DanceCount = 0
                For i = FirstDance To LastDance
                    Horiz = 23 + (DanceCount * (NoOfAdj + 6)) * 2.6F
                    For j = 1 To NoOfAdj
                        ' One adjudicator letter per 2.6 mm cell, in the same cells the X marks
                        ' use below.
                        .DrawText(Formname, PDFref, Horiz, V, Mid(AdjLetters, j, 1), "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                        Horiz += 2.6F
                    Next
                    DanceCount += 1
                Next

                If LastDance = NoOfDances Then
                    ' The heading starts one cell after the last dance column, based on a 10 mm
                    ' offset, and comes before the couple totals.
                    Horiz = 10 + (DanceCount * (NoOfAdj + 6)) * 2.6F + 2.6F
                    .DrawText(Formname, PDFref, Horiz, V, "Total   Recall", "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                End If

                .DrawText(Formname, PDFref, 0, V, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)

                For i = 0 To GetSizeOfRecallSheet(Formname, CompIndexNumber) - 1
                    ' Only couples of this round get a grid row; bye couples are listed separately
                    ' below.
                    If GetRecallSheetCoupleRound(Formname, CompIndexNumber, i) = Round Then
                        ' In round 1 of a disco event, couples with no marks are left out of the
                        ' grid.
                        If GetDiscoEvent(Formname) And GetCompRound(Formname, CompIndexNumber) = 1 And GetRecallSheetCoupleTotal(Formname, CompIndexNumber, i) = 0 Then
                            'Disco competition
                        Else
                            DanceCount = 0
                            For j = FirstDance To LastDance
                                ' The couple number is right-aligned at 17.8 mm before each
                                ' dance's marks, so it is repeated for every dance in the block.
                                Horiz = 17.8F + (DanceCount * (NoOfAdj + 6)) * 2.6F
                                .DrawText(Formname, PDFref, Horiz, V, GetRecallSheetCoupleNumber(Formname, CompIndexNumber, i).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)
                                Horiz = 23 + (DanceCount * (NoOfAdj + 6)) * 2.6F
                                For k = 1 To NoOfAdj
                                    ' j is the dance and k the adjudicator. A failed read ends the
                                    ' whole block and leaves the page part drawn.
                                    If GetRecallSheetMarkByIndex(Formname, CompIndexNumber, i, j, k, LocalMark) Then
                                        If LocalMark Then .DrawText(Formname, PDFref, Horiz, V, "X", "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                                    Else
                                        MsgBox("Internal Error. Could not get mark from RecallSheet", MsgBoxStyle.Critical, "WelvotixDotNet")
                                        Exit Sub
                                    End If
                                    Horiz += 2.6F
                                Next
                                DanceCount += 1
                            Next

                            If LastDance = NoOfDances Then
                                ' The total sits three cells past the heading start, and the
                                ' recall dash below sits seven cells past it, under the words
                                ' Total and Recall.
                                Horiz = 10 + (DanceCount * (NoOfAdj + 6)) * 2.6F + 2.6F * 3
                                .DrawText(Formname, PDFref, Horiz, V, GetRecallSheetCoupleTotal(Formname, CompIndexNumber, i).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)

                                ' The dash shows which couples are recalled.
                                If GetRecallSheetCoupleRecalled(Formname, CompIndexNumber, i) Then
                                    Horiz = 10 + (DanceCount * (NoOfAdj + 6)) * 2.6F + 2.6F * 7
                                    .DrawText(Formname, PDFref, Horiz, V, "-", "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfCenter, 0)
                                End If
                            End If
                            .DrawText(Formname, PDFref, 0, V, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                        End If
                    End If
                Next

                .DrawText(Formname, PDFref, 0, V, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)

                If LastDance = NoOfDances Then
                    ' Byes are listed only for competitions that are not repechages.
                    If Repechage = 0 Then
                        Dim Repechees As Integer = 0
                        For i = 0 To GetSizeOfRecallSheet(Formname, CompIndexNumber) - 1
                            ' Same bye test as in CreateRecallPDF: a row one round ahead of the
                            ' sheet's round.
                            If GetRecallSheetCoupleRound(Formname, CompIndexNumber, i) - Round = 1 Then
                                Repechees += 1
                            End If
                        Next
                        If Repechees > 0 Then
                            .DrawText(Formname, PDFref, 0, V, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                            .DrawText(Formname, PDFref, 10, V, "The following couples had a bye in this round and will also dance in the next round.", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)

                            For i = 0 To GetSizeOfRecallSheet(Formname, CompIndexNumber) - 1
                                If GetRecallSheetCoupleRound(Formname, CompIndexNumber, i) - Round = 1 Then
                                    .DrawText(Formname, PDFref, 18, V, GetRecallSheetCoupleNumber(Formname, CompIndexNumber, i).ToString, "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfAlignRight, 0)
                                End If
                            Next

                            .DrawText(Formname, PDFref, 0, V, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                        End If
                    End If

                    ' NoRecalled is the count that CreateRecallPDF passed in, byes included.
                    .DrawText(Formname, PDFref, 10, V, "Number Recalled = " & NoRecalled, "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)

                End If

            End With
        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Recalls each couple whose mark total reaches a majority, with no target search and no
    ''' operator choice, then prints, eliminates, saves and publishes the same way part 2 does. With
    ''' UnitTest set, it only recalls, sorts and eliminates.
    ''' </summary>
    Sub DoADFPRecall(ByVal Formname As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal AdjLetters As String, ByVal UnitTest As Boolean)
        'Recalls all couples who have a mark over 50% of the total marks

        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Dim i As Integer, NumberOfJA As Integer, m As Boolean
        Dim NoInComp As Integer, NoOfAdj As Integer, NoRecalled As Integer
        ' Passed as the ByRef heat count to CreateRecallPDF. It starts at 0, so it comes back
        ' holding the number of heats, not a couple count, and it is then sent to the screen and
        ' website as the heat count.
        Dim BringingBack As Integer

        Try

            NoInComp = GetCompDancesCount(Formname, CompNumber)
            NumberOfJA = GetCompEntriesCount(Formname, CompNumber)
            Dim CompName As String = GetCompName(Formname, CompNumber)
            Dim CompRound As Integer = GetCompRound(Formname, CompNumber)
            Dim CompRepechage As Integer = GetCompRepechage(Formname, CompNumber)
            NoOfAdj = AdjLetters.Length
            BringingBack = 0
            NoRecalled = 0

            Dim PDFFileName As String = String.Empty

            'Clear out previous recall marks
            For i = 0 To GetSizeOfRecallSheet(Formname, CompNumber) - 1
                ' Same mark recount as in DoRecall_Part1, except that the total is not copied to
                ' the competition entry.
                Dim MarksForThisRecall As Integer = 0
                For j As Integer = 1 To NoInComp
                    For k As Integer = 1 To NoOfAdj
                        If GetRecallSheetMarkByIndex(Formname, CompNumber, i, j, k, m) = True Then
                            If m = True Then
                                MarksForThisRecall += 1
                            End If
                        Else
                            MsgBox("Internal Error. Could not get mark from RecallSheet. Recall is not valid.", MsgBoxStyle.Critical, "WelvotixDotNet")
                            Exit Sub
                        End If
                    Next
                Next
                SetRecallSheetCoupleTotal(Formname, CompNumber, i, MarksForThisRecall)
            Next

            'Calc total marks for highest number
            Dim Majority As Integer = 0
            ' Counts adjudicators who gave at least one mark in the first dance across all
            ' couples. The jump to NextJudge stops the scan at that adjudicator's first mark, so
            ' each adjudicator adds at most 1.
            For j As Integer = 1 To NoOfAdj
                For i = 0 To GetSizeOfRecallSheet(Formname, CompNumber) - 1
                    If GetRecallSheetMarkByIndex(Formname, CompNumber, i, 1, j, m) = True Then
                        If m = True Then
                            Majority += 1
                            GoTo NextJudge
                        End If
                    Else
                        MsgBox("Internal Error. Could not get mark from RecallSheet. Recall is not valid.", MsgBoxStyle.Critical, "WelvotixDotNet")
                        Exit Sub
                    End If
                Next
' The label sits on the outer Next, so the jump moves on to the next adjudicator.
NextJudge:
            Next
            ' Example: 7 adjudicators who each marked someone give Int(7 / 2) + 1 = 4, so a couple
            ' needs 4 marks in total.
            Majority = Int(Majority / 2) + 1

            'Clear all the couples who didn't make it before sorting
            For i = 0 To GetSizeOfRecallSheet(Formname, CompNumber) - 1
                ' Every row is set both ways, so recalled flags from an earlier run are replaced.
                If GetRecallSheetCoupleTotal(Formname, CompNumber, i) >= Majority Then
                    SetRecallSheetCoupleRecalled(Formname, CompNumber, i, True)
                    NoRecalled += 1
                Else
                    SetRecallSheetCoupleRecalled(Formname, CompNumber, i, False)
                End If
            Next

            ' Sorts even when there is a single entry, unlike part 2.
            SortRecallSheet(Formname, CompNumber)
            If Not UnitTest Then
                PDFFileName = ResultsFolder & "\" & CompName & " - Round " & CompRound

                If GetCompRepechage(Formname, CompNumber) <> 0 Then PDFFileName &= " (Repechage)"
                PDFFileName &= " (" & CompNumber & ").pdf"

                ' BringingBack is 0 here, so a split recall asks the operator for heats. The
                ' second call below reuses the answer without asking again.
                CreateRecallPDF(Formname, PDFFileName, GetCompRound(Formname, CompNumber), GetCompRepechage(Formname, CompNumber),
                GetCompDancesCount(Formname, CompNumber), GetCompEntriesCount(Formname, CompNumber),
                GetCompName(Formname, CompNumber), GetCompDances(Formname, CompNumber), NoOfAdj, AdjLetters, CompNumber, True, BringingBack)

                'If we are printing anonymously, recreate the file without numbers
                If Not GetPrintRecallNumbersAndMarks(Formname) Then
                    CreateRecallPDF(Formname, PDFFileName, GetCompRound(Formname, CompNumber), GetCompRepechage(Formname, CompNumber),
                    GetCompDancesCount(Formname, CompNumber), GetCompEntriesCount(Formname, CompNumber),
                    GetCompName(Formname, CompNumber), GetCompDances(Formname, CompNumber), NoOfAdj, AdjLetters, CompNumber, False, BringingBack)

                    ' Same switch to the anonymous file as in part 2, relying on TempPDFFileName
                    ' set by the call just above.
                    PDFFileName = ResultsFolder & "\" & TempPDFFileName
                End If

                If GetHostConnectedCount(Formname) = 0 Or (GetHostConnectedCount(Formname) > 0 And GetPrintHostRecalls(Formname)) Then
                    If GetRecallPreview() Then
                        AcroRead("open", PDFFileName, 3)
                    Else
                        ' Always uses the standard copy count; the count for small recalls is not
                        ' used on this route.
                        For i = 1 To GetRecallCopies()
                            AcroRead("print", PDFFileName, 6) 'Sends to the default windows printer first
                        Next
                    End If
                End If
            End If

            ' Runs whether or not this is a unit test.
            EliminateEntries(Formname, CompNumber)


            If Not UnitTest Then
                frmMain.SaveEvent()
                SendRecallToEasyHost(Formname, CompNumber)
                ' BringingBack now holds the number of heats set by CreateRecallPDF.
                SendRecallToEasyScreen(Formname, CompNumber, BringingBack)

                If GetStreamRecalls() Then
                    If GetCompPublishRecall(Formname, CompNumber) Then
                        SendRecallToWebsite(Formname, CompNumber, BringingBack)
                    Else
                        'Get rid of the recall from the website
                        Dim Result As Boolean = DeleteFileFromServer(Formname, GetFTPRecallsFolder() & "/" & frmMain.txtEventName.Text, GetCompName(Formname, CompNumber) & ".txt", GetFTPRecallsHost,
                        GetFTPRecallsUser, GetFTPRecallsPassword)
                        ' Green when the file was deleted from the server, red when the delete
                        ' failed.
                        frmMain.pbGlobe.BackgroundImage = If(Result, My.Resources.Resource1.Globe_green, My.Resources.Resource1.Globe_red)
                    End If
                End If
            End If

        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Sends the recall to the connected host as one colon-separated text message. Nothing is sent
    ''' when no host is connected.
    ''' </summary>
    Sub SendRecallToEasyHost(ByVal Formname As System.Windows.Forms.Form, ByVal CompNumber As Integer)
        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Try
            If GetHostConnectedCount(Formname) > 0 Then 'Send the recall over the wire

                Dim Entries As Integer = GetCompEntriesCountNoByes(Formname, CompNumber), MessageToCompere As String = String.Empty
                ' When host recommendations are on, the operator can add a message. Cancelling the
                ' box leaves an empty message.
                If GetHostRecommendations(Formname) Then MessageToCompere = InputBox("Recalled " & Entries & ". Enter an optional message to the compere", "Message to Compere")

                Dim CurrentRound As Integer = GetCompRound(Formname, CompNumber)

                ' The header fields in order are competition number, name, dance letters, entry
                ' count without byes, current round, finished state and the message. A name or
                ' message that contains a colon will add extra fields.
                Dim o As String = "R:" & CompNumber & ":" & GetCompName(Formname, CompNumber) & ":" & GetCompDances(Formname, CompNumber) & ":" & Entries & ":" _
                & CurrentRound & ":" & GetCompFinished(Formname, CompNumber) & ":" & MessageToCompere

                'Only send entries which are in this round.
                If Entries > 0 Then
                    ' The colon opens the entry list. Each entry after the first is preceded by
                    ' "!", which the EndsWith test manages, so a list reads like
                    ' "12~names!15~names".
                    o &= ":"
                    Dim C As Dictionary(Of Integer, EntryClass) = GetCompEntries(Formname, CompNumber)
                    Dim Keys As List(Of Integer) = C.Keys.ToList
                    ' Sorted by couple number so the host gets the entries in number order.
                    Keys.Sort()
                    For Each Key As Integer In Keys
                        Dim X As EntryClass = C(Key)
                        ' Only entries in the current round that have not withdrawn are listed.
                        If X.Round = CurrentRound And X.WithdrawRound = 0 Then
                            If Not o.EndsWith(":") Then o &= "!"

                            o &= Key & "~" & Subs.GetEntryNames(Formname, CompNumber, Key)
                        End If
                    Next
                End If

                frmMain.SendMessageToHost(o)
            End If
        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a plain-text recall and uploads it to the recalls folder for this event on the FTP
    ''' server, as "competition name.txt". It returns True only when the file was written and an
    ''' upload was tried; the upload result shows only in the globe icon. It returns False in round
    ''' 1, when publishing is off, when no entries remain, or on an exception.
    ''' </summary>
    Function SendRecallToWebsite(ByVal Formname As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal NumberOfHeats As Integer) As Boolean
        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Dim PDFFileName As String
        Try
            If GetCompRound(Formname, CompNumber) > 1 And GetCompPublishRecall(Formname, CompNumber) Then
                ' Despite its name, this variable holds a scratch text file in ResultsFolder that
                ' is deleted after the upload.
                PDFFileName = ResultsFolder & "/temp.txt"
                ' Sets each entry's heat first, so that the Heat values read below are filled in.
                frmGetMarks.PutEntriesIntoHeats(CompNumber, NumberOfHeats)
                Dim Entries As Integer = GetCompEntriesCountNoByes(Formname, CompNumber)
                If Entries > 0 Then 'Send the recall over the wire
                    Dim objStreamWriter As StreamWriter
                    ' False means any earlier scratch file is overwritten, not appended to.
                    objStreamWriter = My.Computer.FileSystem.OpenTextFileWriter(PDFFileName, False)
                    objStreamWriter.WriteLine(GetCompName(Formname, CompNumber))
                    Dim CurrentRound As Integer = GetCompRound(Formname, CompNumber)
                    Dim HeatText As String = If(NumberOfHeats = 1, " heat", " heats")
                    objStreamWriter.WriteLine("Recall into round " & CurrentRound & ", in " & NumberOfHeats & HeatText)
                    Dim C As Dictionary(Of Integer, EntryClass) = GetCompEntries(Formname, CompNumber)
                    Dim Keys As List(Of Integer) = C.Keys.ToList
                    Keys.Sort()
                    Dim CurrentHeat As Integer = 0, TempText As String = String.Empty
                    For Each Key As Integer In Keys
                        Dim X As EntryClass = C(Key)
                        If X.Round = CurrentRound And X.WithdrawRound = 0 Then
                            ' Entries are read in number order. A new heat block starts when an
                            ' entry's Heat is above the counter, and the counter goes up by one
                            ' each time. Example: entries 3, 5 and 8 in heats 1, 1 and 2 give
                            ' "Heat 1" with "3 5 " and "Heat 2" with "8 ".
                            If X.Heat > CurrentHeat Then
                                ' The line for the previous heat is written only when a new heat
                                ' begins; the last heat's line is written after the loop.
                                If TempText.Length > 0 Then objStreamWriter.WriteLine(TempText)
                                CurrentHeat += 1
                                objStreamWriter.WriteLine("")
                                objStreamWriter.WriteLine("Heat " & CurrentHeat.ToString)
                                TempText = Key.ToString & " "
                            Else
                                TempText &= Key.ToString & " "
                            End If
                        End If
                    Next
                    objStreamWriter.WriteLine(TempText)
                    objStreamWriter.Close()
                    'Now send the file to the Web host
                    Dim FTPFoldername As String = GetFTPRecallsFolder() & "/" & frmMain.txtEventName.Text
                    Dim TargetFilename As String = GetCompName(Formname, CompNumber) & ".txt"
                    ' The upload uses the same folder and name that the delete in part 2 and
                    ' DoADFPRecall removes.
                    Dim SendOK As Boolean = UploadFileToServer(Formname, PDFFileName, FTPFoldername, TargetFilename, GetFTPRecallsHost, GetFTPRecallsUser, GetFTPRecallsPassword)
                    frmMain.pbGlobe.BackgroundImage = If(SendOK, My.Resources.Resource1.Globe_green, My.Resources.Resource1.Globe_red)
                    ' The scratch file is deleted whatever the upload result was.
                    My.Computer.FileSystem.DeleteFile(PDFFileName)
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends the recall to connected screens and keeps a copy of the message for the competition.
    ''' When no screen is connected or publishing is off, it sends a removal message and deletes the
    ''' stored copy.
    ''' </summary>
    Sub SendRecallToEasyScreen(ByVal Formname As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal NumberOfHeats As Integer)
        Dim Frame As New System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase = Frame.GetMethod
        Try
            If GetScreenConnectedCount(Formname) > 0 And GetCompPublishRecall(Formname, CompNumber) Then 'Send the recall over the wire
                ' Sets the heats first, so that GetCompEntryHeat below returns the current heat
                ' for each entry.
                frmGetMarks.PutEntriesIntoHeats(CompNumber, NumberOfHeats)
                Dim Entries As Integer = GetCompEntriesCountNoByes(Formname, CompNumber)
                Dim CurrentRound As Integer = GetCompRound(Formname, CompNumber)

                ' The message is slash-separated: number, round, name and heat count, then a
                ' number and heat pair for each listed entry. Example: "R:7/2/Open/2/12/1/15/2".
                Dim o As String = "R:" & CompNumber & "/" & CurrentRound & "/" & GetCompName(Formname, CompNumber) & "/" & NumberOfHeats

                'Only send entries which are in this round.
                If Entries > 0 Then
                    Dim C As Dictionary(Of Integer, EntryClass) = GetCompEntries(Formname, CompNumber)
                    Dim Keys As List(Of Integer) = C.Keys.ToList
                    Keys.Sort()
                    For Each Key As Integer In Keys
                        Dim X As EntryClass = C(Key)
                        If X.Round = CurrentRound And X.WithdrawRound = 0 Then
                            o &= "/" & Key & "/" & GetCompEntryHeat(Formname, CompNumber, Key)
                        End If
                    Next
                End If

                ' The stored copy below drops the first two characters, the "R:" prefix, so only
                ' the message body is kept.
                frmMain.SendMessageToScreen(o)
                o = o.Substring(2)
                AddEasyScreenMessage(Formname, CompNumber, o)
            Else
                ' This removal goes to the screen link even when no screen is connected, and the
                ' stored message is deleted in both cases.
                frmMain.SendMessageToScreen("D:" & CompNumber) 'Send message to screen to remove the comp from the display
                DeleteEasyScreenMessage(Formname, CompNumber)
            End If
        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try
    End Sub


End Module
