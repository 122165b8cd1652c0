' Turns the judges' final marks into placings and printable reports, both for single competitions
' and for a mixed-style event built from several child dance competitions. Rule5 and Rules6To8
' place couples within each dance, Rule9 totals those dance places, and Rule10 breaks equal
' totals, calling into the Rule11 module when needed. ProduceMixedStyleSummary gathers the child
' competitions into one summary sheet and places couples through TenDanceRule10. The shared
' Position counter carries the next free place between these procedures, and all placement state
' lives in the datastore sheets reached through the Get and Set calls. The PDF writers then read
' those sheets to draw result, championship and ranking reports, and the final-report writers
' store the name of any temporary PDF in a module field for the print step that follows.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Math

Module FinalRoutines

    ''' <summary>
    ''' RecursiveCounter limits how deep Rules6To8 may recurse: Rule5 sets it to zero before each
    ''' top-level call, and Rules6To8 raises it before each nested call and lowers it afterwards.
    ''' Place is shared in the same way. Rule5 uses it as the place level under examination, while
    ''' CreateFinalPDF and CreateTenDancePDF reuse it as a loop counter, so its value does not
    ''' survive those calls.
    ''' </summary>
    Dim RecursiveCounter, Place As Integer
    ''' <summary>
    ''' Holds the name of the latest temporary PDF. CreateFinalPDF or CreateTenDancePDF set it when
    ''' FullPrintout is False, and the print steps read it when results and marks are not to be
    ''' printed, so the temporary file must be written before that print step runs. Example: a short
    ''' printout for competition 7 sets it to TempPDF7.pdf, which is opened from ResultsFolder.
    ''' </summary>
    Dim TempPDFFileName As String = ""

    ''' <summary>
    ''' Builds the final summary for a parent competition made of child dances. It copies each
    ''' child's finalists, results and judges' marks into the ten-dance summary sheet and fills
    ''' missing dance results with an average position. It then sorts and totals the rows and places
    ''' couples by lowest total, handing equal totals to TenDanceRule10. Unless Test is True it then
    ''' writes and prints the PDFs and saves the event. A failed step shows a message and returns
    ''' before any output; exceptions are logged.
    ''' </summary>
    Friend Sub ProduceMixedStyleSummary(ByVal Formname As Form, ByVal ParentNumber As Integer,
        Optional ByVal Test As Boolean = False)

        '-------------------------------------------------------------------------------------------
        ' Procedure:    ProduceMixedStyleSummary()
        ' Description:  Produce a competition final summary for a competition made up of other dance
        '               competitions.
        '-------------------------------------------------------------------------------------------

        Dim ThisMethod As System.Reflection.MethodBase
        ' The running method is captured here so the Catch block can log the exception against
        ' this method's name; every procedure in the module repeats this pattern.
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            Dim JudgeCounter As Integer = 0
            Dim TotalFinalistsFound As Integer = 0
            Dim CoupleNumber As Integer = 0
            Dim DanceCompNumber As Integer = 0
            Dim CoupleMarks(10, 99) As Single
            Dim NoOfCouplesUnplaced As Integer = 0
            Dim LastCount As Integer = 0
            Dim Dance As Integer = 0
            Dim FullPath As String = ""
            Dim Counter As Integer = 0
            Dim DancesArray(), DanceEntriesCount(), DanceJudgesCount() As Integer
            Dim DancesCount() As String
            Dim EventName, Dances As String
            Dim NoOfDances As Integer
            Dim ChampionshipPresent, FoundAllDances As Boolean
            Dim SummaryDanceCount As Integer
            Dim DancesFinalists() As Integer
            Dim FinalistsRead As Boolean
            Dim FinalistCtr, FinalistNumber As Integer
            Dim EntryRowFound As Integer
            Dim DanceResult As Single
            Dim JudgeMark, JudgeNumber, SheetRow As Integer
            Dim EntryFound As Boolean
            Dim NumberOfJudges As Integer
            Dim AveragePosition, TotalMarks, LowestEntriesTotal As Single
            Dim ProcessEntriesArray(), CouplesToBePlaced() As Boolean
            Dim CouplePartners() As Integer

            ' Get the event name and its dances.
            EventName = GetCompName(Formname, ParentNumber)
            ' Dances holds one character per dance, so its length is the dance count; the PDF
            ' writers later draw each code with Mid(Dances, n, 1).
            Dances = GetCompDances(Formname, ParentNumber)
            NoOfDances = Dances.Length

            ' If there is a championship format this.

            ChampionshipPresent = GetCompChampionship(Formname, ParentNumber)

            ' Holds the competition numbers of each of the dances.
            ReDim DancesArray(NoOfDances)
            ' These arrays are sized to NoOfDances and used from index 1, so index 0 stays unused.
            ReDim DanceEntriesCount(NoOfDances), DanceJudgesCount(NoOfDances)
            ReDim DancesCount(NoOfDances)

            FoundAllDances = False

            ' GetTenDanceChildren must find a child competition for every dance. Only then are the
            ' entry and judge counts read for each child; otherwise the whole summary is abandoned
            ' with a message before any sheet is created.
            If GetTenDanceChildren(Formname, ParentNumber, DancesArray) = True Then

                ' Got them all.
                For SummaryDanceCount = 1 To NoOfDances

                    DanceEntriesCount(SummaryDanceCount) = GetCompEntriesCount(Formname, DancesArray(SummaryDanceCount))
                    DanceJudgesCount(SummaryDanceCount) = GetCompJudgesCount(Formname, DancesArray(SummaryDanceCount))

                Next SummaryDanceCount

                FoundAllDances = True

            End If

            ' Everything from here needs the child competition numbers and counts gathered above,
            ' so a missing child stops the procedure in the Else branch.
            If FoundAllDances = True Then

                ' Create the summary worksheet.

                CreateNewTenDanceFinalSummarySheet(Formname, ParentNumber, NoOfDances, DanceJudgesCount)

                ' Each child dance is handled in turn. Its final sheet's entry numbers are read
                ' into DancesFinalists first; then each finalist is matched to a summary row, or
                ' appended as a new one, and given this dance's result and judges' marks.
                For Counter = 1 To NoOfDances

                    ' Resized for each dance to that dance's entry count and filled from index 1,
                    ' so it never holds entries from a previous dance.
                    ReDim DancesFinalists(DanceEntriesCount(Counter))
                    FinalistsRead = True

                    For FinalistCtr = 1 To DanceEntriesCount(Counter)

                        ' Entry numbers come from the child's final sheet, first dance, in row
                        ' order. A value below 1 means the row was not filled; reading stops at
                        ' once and the whole summary is abandoned with a message.
                        DancesFinalists(FinalistCtr) =
                            GetFinalSheetDancesEntryNumber(Formname, DancesArray(Counter), 1, FinalistCtr)

                        If DancesFinalists(FinalistCtr) < 1 Then

                            FinalistsRead = False
                            Exit For

                        End If

                    Next FinalistCtr

                    ' Marks and results are copied only when every finalist of this dance was
                    ' read; a partial list would leave rows without entry numbers.
                    If FinalistsRead = True Then

                        ' Read the summary of final results for each dance.

                        For FinalistNumber = 1 To DanceEntriesCount(Counter)

                            ' Returns -1 when the entry number has no summary row yet. New rows
                            ' are appended, so the new row index equals the running
                            ' TotalFinalistsFound. Example: if dance 1 has finalists 12, 15 and
                            ' 20, they take rows 1 to 3; if dance 2 has 15 and 31, then 15 reuses
                            ' row 2 and 31 becomes row 4.
                            EntryRowFound = EntryExistsInTenDanceFinalSummarySheet(Formname, ParentNumber,
                                DancesFinalists(FinalistNumber))

                            If EntryRowFound = -1 Then

                                TotalFinalistsFound += 1
                                AddEntryToTenDanceFinalSummarySheet(Formname, ParentNumber,
                                    DancesFinalists(FinalistNumber), DanceJudgesCount)
                                EntryRowFound = TotalFinalistsFound

                            End If

                            ' The child's result for this finalist goes into column Counter of the
                            ' couple's row, and the row's finals count rises by one.
                            ' TenDanceRule10 uses that count as a later tie-break, so a couple in
                            ' more child finals is favoured when everything else is equal.
                            DanceResult = GetFinalSheetDancesDanceResult(Formname, DancesArray(Counter), 1, FinalistNumber)
                            SetTenDanceFinalSummarySheetDanceResult(Formname, ParentNumber, EntryRowFound, Counter,
                                DanceResult)
                            IncrementTenDanceFinalSummarySheetFinalsCount(Formname, ParentNumber, EntryRowFound)

                            ' Now get the marks for each judge.

                            JudgeMark = 0

                            ' Each judge's mark for this finalist in the child's final is written
                            ' into the summary. The row is found by a full scan on entry number
                            ' rather than through EntryRowFound, and a scan that finds no row ends
                            ' the whole procedure with a message.
                            For JudgeNumber = 1 To DanceJudgesCount(Counter)

                                JudgeMark = GetFinalSheetDancesMark(Formname, DancesArray(Counter),
                                    FinalistNumber, 1, JudgeNumber)

                                ' get the entry row for this number.

                                EntryFound = False

                                ' The scan covers every row and writes to each one whose entry
                                ' number matches, then sets EntryFound so the check below passes.
                                For SheetRow = 1 To GetTenDanceFinalSummarySheetSize(Formname, ParentNumber)

                                    If GetTenDanceFinalSummarySheetEntryNumber(Formname, ParentNumber, SheetRow) =
                                        DancesFinalists(FinalistNumber) Then

                                        SetTenDanceFinalSummarySheetDanceMark(Formname, ParentNumber, SheetRow, Counter,
                                            JudgeNumber, JudgeMark)
                                        EntryFound = True

                                    End If

                                Next SheetRow

                                If EntryFound = False Then

                                    MsgBox("Could not find a Summary Sheet row for finalist " &
                                        DancesFinalists(FinalistNumber),
                                        MsgBoxStyle.Critical, Nothing)
                                    Return

                                End If

                            Next JudgeNumber

                        Next FinalistNumber

                    Else

                        ' A child whose finalist list could not be read ends the whole summary;
                        ' rows already added for earlier dances remain on the sheet.
                        MsgBox("Did not read the correct number of finalists", MsgBoxStyle.Critical, Nothing)
                        Return

                    End If

                Next Counter

            Else

                MsgBox("Did not read the correct number of children", MsgBoxStyle.Critical, Nothing)
                Return

            End If

            ' With no finalist rows there is nothing to place, so the procedure stops before
            ' totals or rule sheets are created.
            If TotalFinalistsFound = 0 Then

                MsgBox("Internal error. Found no finalists for summary sheet", MsgBoxStyle.Critical, "WelvotixDotNet")
                Return

            End If

            ' Calculate what is necessary now that the summary has been created.

            ' Get the number of judges.

            NumberOfJudges = 0

            ' Sums, over every dance, the judges who gave any summary row a mark above zero. The
            ' total is passed to TenDanceRule10 as PossibleMarks.
            For Counter = 1 To NoOfDances

                For JudgeCounter = 1 To DanceJudgesCount(Counter)

                    For CoupleNumber = 1 To TotalFinalistsFound

                        If GetTenDanceFinalSummarySheetDanceMark(Formname, ParentNumber, CoupleNumber, Counter, JudgeCounter) > 0 Then

                            NumberOfJudges += 1
                            ' Exit For stops at the first couple with a positive mark, so each
                            ' judge of each dance adds at most one. Example: two dances judged by
                            ' 5 and 7 judges, all of whom marked someone, give 12.
                            Exit For

                        End If

                    Next

                Next

            Next

            ' For each dance, calculate the position awarded where a couple has none.

            For CoupleNumber = 1 To TotalFinalistsFound

                ' Each row is checked dance by dance, and a result of 0 means the couple has no
                ' result for that dance. GetAveragePositionForCouple is then asked for a position
                ' in that child competition, using the row's entry number.
                For Counter = 1 To NoOfDances

                    DanceCompNumber = DancesArray(Counter)

                    If GetTenDanceFinalSummarySheetDanceResult(Formname, ParentNumber, CoupleNumber, Counter) = 0 Then

                        AveragePosition = GetAveragePositionForCouple(Formname, DanceCompNumber,
                            GetTenDanceFinalSummarySheetEntryNumber(Formname, ParentNumber, CoupleNumber))

                        ' A zero or negative average counts as failure and ends the procedure
                        ' before sorting. Averages already written for earlier rows stay on the
                        ' sheet.
                        If AveragePosition > 0 Then

                            SetTenDanceFinalSummarySheetDanceResult(Formname, ParentNumber, CoupleNumber,
                                Counter, AveragePosition)

                        Else

                            MsgBox("Fatal error. Could not calculate average position", MsgBoxStyle.OkOnly, Nothing)
                            Return

                        End If

                    End If

                Next

            Next

            ' Now sort the summary sheet.

            SortTenDanceFinalSummarySheet(Formname, ParentNumber)

            ' Calculate totals in each row.

            For CoupleNumber = 1 To TotalFinalistsFound

                ' Totals are summed after the sort so they land on the sorted row indices; the
                ' placement loop below reads only these totals. Example: dance results 1, 3 and
                ' 2.5 give a total of 6.5.
                TotalMarks = 0

                For Counter = 1 To NoOfDances

                    TotalMarks += GetTenDanceFinalSummarySheetDanceResult(Formname, ParentNumber, CoupleNumber, Counter)

                Next

                SetTenDanceFinalSummarySheetTotal(Formname, ParentNumber, CoupleNumber, TotalMarks)

            Next

            ' Copy to an array. Set all entries to true.

            ReDim CouplesToBePlaced(TotalFinalistsFound)
            ' Row indices run from 1 to TotalFinalistsFound; index 0 is unused.
            For CoupleNumber = 1 To TotalFinalistsFound
                CouplesToBePlaced(CoupleNumber) = True
            Next

            ' All the finalists are still to be placed.

            NoOfCouplesUnplaced = TotalFinalistsFound

            ' Initialise the rules outcome file.

            SetCompRule10Applied(Formname, ParentNumber, False)
            ' Both rule flags are cleared and fresh Rule 10 and Rule 11 sheets sized for the
            ' finalists are created before placing, so nothing from an earlier run carries over.
            ' The PDF writer reads these flags to decide whether to print the rule tables.
            SetCompRule11Applied(Formname, ParentNumber, False)

            CreateNewTenDanceRule10Sheet(Formname, ParentNumber, TotalFinalistsFound)
            CreateNewTenDanceRule11Sheet(Formname, ParentNumber, TotalFinalistsFound)

            ' Now place the couples.

            Position = 1

            ' Each pass finds the lowest total among unplaced rows and removes every row with that
            ' total from the unplaced set. One row takes the next Position; several go to
            ' TenDanceRule10, which gives them places and advances Position itself. Example:
            ' totals 5, 7, 7 and 9 give 1st to the 5, send both 7s to Rule 10 for 2nd and 3rd, and
            ' then give 4th to the 9.
            Do

                ' A new array each pass, so no couple from an earlier group stays marked.
                ProcessEntriesArray = New Boolean(TotalFinalistsFound) {}
                LastCount = 0
                ' Starting at Single.MaxValue lets any real total become the lowest on the first
                ' comparison.
                LowestEntriesTotal = Single.MaxValue

                For CoupleNumber = 1 To TotalFinalistsFound

                    If CouplesToBePlaced(CoupleNumber) = True And GetTenDanceFinalSummarySheetTotal(Formname, ParentNumber, CoupleNumber) < LowestEntriesTotal Then

                        LowestEntriesTotal = GetTenDanceFinalSummarySheetTotal(Formname, ParentNumber, CoupleNumber)

                    End If

                Next

                ' Find out how many couples have this value.

                For CoupleNumber = 1 To TotalFinalistsFound

                    ' Couples leave the unplaced count as soon as they join the group, including
                    ' those passed to Rule 10. The loop's stop test therefore counts a tied couple
                    ' as placed once TenDanceRule10 has received it.
                    If CouplesToBePlaced(CoupleNumber) = True And GetTenDanceFinalSummarySheetTotal(Formname, ParentNumber, CoupleNumber) = LowestEntriesTotal Then

                        ProcessEntriesArray(CoupleNumber) = True
                        LastCount += 1
                        CouplesToBePlaced(CoupleNumber) = False
                        NoOfCouplesUnplaced -= 1

                    End If

                Next

                ' A pass that selected nobody would leave the unplaced count unchanged and repeat
                ' forever, so it stops here with a message.
                If LastCount = 0 Then

                    MsgBox("Internal error. Found no couples with lowest total", MsgBoxStyle.Critical, "WelvotixDotNet")
                    Return

                ElseIf LastCount = 1 Then

                    For CoupleNumber = 1 To TotalFinalistsFound

                        If ProcessEntriesArray(CoupleNumber) = True Then

                            ' A single lowest total takes the current Position outright, and
                            ' Position moves on for the next pass.
                            SetTenDanceFinalSummarySheetFinalPosition(Formname, ParentNumber, CoupleNumber, Position)
                            Position += 1
                            ' Clear the processing array.
                            ProcessEntriesArray(CoupleNumber) = False
                            LastCount -= 1
                            ' Exit the inner loop.
                            Exit For

                        End If

                    Next

                Else

                    ' ProcessEntriesArray is passed by reference, and TenDanceRule10 clears the
                    ' flag of each couple it places.
                    Call TenDanceRule10(Formname, ProcessEntriesArray, TotalFinalistsFound, NoOfDances, NumberOfJudges, ParentNumber)

                End If

            Loop Until NoOfCouplesUnplaced = 0

            ' Test runs stop here with the sheets filled, but with no PDF, printing or save.
            If Test = False Then

                ' The full PDF, summary page included, is written on every non-test run.
                ' CreateTenDancePDF also rewrites each listed couple's final position on the sheet
                ' to its printed ordinal, and the championship report below reads those rewritten
                ' positions.
                CreateTenDancePDF(Formname, EventName, NoOfDances, Dances, TotalFinalistsFound,
                    GetCompRule10Applied(Formname, ParentNumber), GetCompRule11Applied(Formname, ParentNumber),
                    ParentNumber, True)

                ' A second, short version goes to the temporary file only when results and marks
                ' are not to be printed, and it is that file the print step below uses.
                If GetPrintResultsAndMarks(Formname) = False Then

                    ' Produce a final output for the laser.

                    CreateTenDancePDF(Formname, EventName, NoOfDances, Dances, TotalFinalistsFound,
                        GetCompRule10Applied(Formname, ParentNumber), GetCompRule11Applied(Formname, ParentNumber),
                        ParentNumber, False)

                End If

                ' Read the status of the host.
                ' Print only if no host is connected, or the host results are to be printed.

                If GetHostConnectedCount(Formname) = 0 Or
                    (GetHostConnectedCount(Formname) > 0 And GetPrintHostResults(Formname) = True) Then

                    ' Selects the file to output: the full final PDF, named from the event and
                    ' parent number exactly as CreateTenDancePDF named it, or the short temporary
                    ' PDF named in TempPDFFileName. Preview opens the file once; otherwise it is
                    ' printed once per requested final copy.
                    If GetPrintResultsAndMarks(Formname) = True Then

                        ' The competition entry details and marks open file have not been deleted. Print them to the laser.

                        FullPath = ResultsFolder & "\" & EventName & " - Final (" & ParentNumber & ").pdf"

                        ' Check to see if printing is being done locally.
                        ' If so use the Acrobat reader, otherwise use Windows to print and hope !

                        If GetResultsPreview() = True Then

                            AcroRead("open", FullPath, 3)

                        Else

                            For FinalCopiesCtr As Integer = 1 To GetFinalCopies()

                                AcroRead("print", FullPath, 6)

                            Next

                        End If

                    Else

                        FullPath = ResultsFolder & "\" & TempPDFFileName

                        ' Check to see if printing is being done locally.
                        ' If so use the Acrobat reader, otherwise use Windows to print and hope !

                        If GetResultsPreview() = True Then

                            AcroRead("open", FullPath, 3)

                        Else

                            For FinalCopiesCtr As Integer = 1 To GetFinalCopies()

                                AcroRead("print", FullPath, 6)

                            Next

                        End If

                    End If

                End If

                ' Now print a championship, if required

                If ChampionshipPresent = True Then

                    ' Entry numbers in summary row order, from index 1. With MixedStyle True,
                    ' CreateChampionshipPDF reads positions and names from the summary sheet
                    ' itself.
                    ReDim CouplePartners(TotalFinalistsFound)

                    For CoupleNumber = 1 To TotalFinalistsFound

                        CouplePartners(CoupleNumber) =
                        GetTenDanceFinalSummarySheetEntryNumber(Formname, ParentNumber, CoupleNumber)

                    Next

                    CreateChampionshipPDF(Formname, EventName, TotalFinalistsFound, CouplePartners, True, ParentNumber)

                    ' Same path that CreateChampionshipPDF writes to, so it must run first.
                    FullPath = ResultsFolder & "\championship\" & EventName & ".PDF"

                    If GetResultsPreview() = True Then

                        AcroRead("open", FullPath, 3)

                    Else

                        For FinalCopiesCtr As Integer = 1 To GetFinalCopies()

                            AcroRead("print", FullPath, 6)

                        Next

                    End If

                End If

                ' The event is saved only after a non-test run has produced its output.
                frmMain.SaveEvent()

            End If

        Catch ex As Exception

            ' Any exception above ends here and is logged with this method's name; as a Sub, it
            ' returns nothing to its caller.
            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Copies each couple's per-dance result from the final sheet into the summary with a running
    ''' total. It then places couples by lowest total, giving a single couple the next Position and
    ''' handing several equal totals to Rule10. Returns False when Rule10 fails or an exception is
    ''' logged, and True once every couple is placed.
    ''' </summary>
    Friend Function Rule9(ByVal Formname As Form, ByVal CompNumber As Integer, ByVal NoOfAdjudicators As Integer) As Boolean

        '-------------------------------------------------------------------------------------------
        ' Function:     Rule9
        ' Description:  First Round Placing where there are two or more dances to be adjudicated.
        ' Also can be used where there is one dance and a progressive final is scrutinised.
        '-------------------------------------------------------------------------------------------

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            ' This subroutine puts all the couple numbers into each dance summary position.
            ' The data for what the adjudicators placed each couple in each dance in final now has to be put together across all adjudicators.

            Dim CouplesToBePlaced(9) As Boolean
            ' Both arrays are fixed at indices 0 to 9 and used from 1, so this procedure handles
            ' at most nine couples.
            Dim ProcessEntriesArray(9) As Boolean
            Dim NoOfCouplesUnplaced As Integer = 0
            Dim LastCount As Integer = 0
            Dim CoupleEntryCenter As Integer = 0

            Dim EntriesCount As Integer = GetCompEntriesCount(Formname, CompNumber)

            Dim EntryCounter As Single = 0
            Dim TotalMarks As Single = 0
            Dim DanceForm As Integer
            Dim LowestEntriesTotal As Single

            ' The total is read, added to and written back one dance at a time, so it relies on
            ' each summary total starting at zero. Example: dance results 1, 2 and 1.5 give 0+1,
            ' then 1+2, then 3+1.5, for a total of 4.5.
            For CoupleEntryCenter = 1 To EntriesCount

                For DanceForm = 1 To GetCompDancesCount(Formname, CompNumber)

                    EntryCounter = GetFinalSheetDancesDanceResult(Formname, CompNumber, DanceForm, CoupleEntryCenter)
                    SetFinalSheetSummaryDanceResult(Formname, CompNumber, CoupleEntryCenter, DanceForm, EntryCounter)
                    TotalMarks = GetFinalSheetSummaryTotal(Formname, CompNumber, CoupleEntryCenter)
                    SetFinalSheetSummaryTotal(Formname, CompNumber, CoupleEntryCenter, TotalMarks + EntryCounter)

                Next DanceForm

            Next CoupleEntryCenter

            ' Create fresh Rule arrays.

            SetCompRule10Applied(Formname, CompNumber, False)
            ' Clearing the flags and creating fresh rule sheets means the report shows only ties
            ' found in this run.
            SetCompRule11Applied(Formname, CompNumber, False)

            CreateNewRule10Sheet(Formname, CompNumber)
            CreateNewRule11Sheet(Formname, CompNumber)

            For CoupleEntryCenter = 1 To EntriesCount

                CouplesToBePlaced(CoupleEntryCenter) = True

            Next

            ' Fill an array with total entries.

            NoOfCouplesUnplaced = EntriesCount

            ' Now place the couples.

            Position = 1

            ' The selection matches the mixed-style loop: find the lowest total among unplaced
            ' couples, and take every couple with that total out of the unplaced set together. One
            ' couple is placed directly; several go to Rule10.
            Do

                ' Cleared at the start of each pass, so only this pass's group is marked.
                For CoupleEntryCenter = 1 To EntriesCount

                    ProcessEntriesArray(CoupleEntryCenter) = False

                Next

                LastCount = 0
                ' Starting at Single.MaxValue lets the first unplaced total become the lowest.
                LowestEntriesTotal = Single.MaxValue

                For CoupleEntryCenter = 1 To EntriesCount

                    If CouplesToBePlaced(CoupleEntryCenter) = True Then

                        If GetFinalSheetSummaryTotal(Formname, CompNumber, CoupleEntryCenter) < LowestEntriesTotal Then

                            LowestEntriesTotal = GetFinalSheetSummaryTotal(Formname, CompNumber, CoupleEntryCenter)

                        End If

                    End If

                Next

                ' Find out how many couples have this value.

                For CoupleEntryCenter = 1 To EntriesCount

                    If CouplesToBePlaced(CoupleEntryCenter) = True Then

                        If GetFinalSheetSummaryTotal(Formname, CompNumber, CoupleEntryCenter) = LowestEntriesTotal Then

                            ProcessEntriesArray(CoupleEntryCenter) = True
                            LastCount += 1
                            CouplesToBePlaced(CoupleEntryCenter) = False
                            NoOfCouplesUnplaced -= 1

                        End If

                    End If

                Next

                ' Example: with totals 4, 6 and 6, the first pass gives the 4 Position 1, and the
                ' second pass sends both 6s to Rule10, which gives them 2 and 3 and leaves
                ' Position at 4.
                If LastCount = 1 Then

                    For CoupleEntryCenter = 1 To EntriesCount

                        If ProcessEntriesArray(CoupleEntryCenter) = True Then

                            ' The couple can be placed.

                            SetFinalSheetSummaryFinalPosition(Formname, CompNumber, CoupleEntryCenter, Position)
                            Position += 1
                            ' Clear the processing array.
                            ProcessEntriesArray(CoupleEntryCenter) = False
                            LastCount -= 1
                            ' Can exit the inner loop.

                            Exit For

                        End If

                    Next

                Else

                    ' A False from Rule10 stops placement and is passed up; couples already placed
                    ' keep their positions on the sheet.
                    If Not Rule10(Formname, ProcessEntriesArray, CompNumber, NoOfAdjudicators) Then

                        Return False

                    End If

                End If

            Loop Until NoOfCouplesUnplaced = 0

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)
            Return False

        End Try

        ' Reached only when the loop has placed everyone and nothing threw an exception.
        Return True

    End Function

    ''' <summary>
    ''' Writes the final result PDF for a single competition, plus championship and ranking reports
    ''' when they are enabled. It then returns focus to an input form and, unless Test is True,
    ''' shows or prints the files. Finalists collects the entries still in the current round with no
    ''' withdrawal round, in the dictionary's order.
    ''' </summary>
    Friend Sub CreateAllFinalPDFs(ByVal Formname As Form, ByVal CompNumber As Integer, ByVal AdjLetters As String,
                                  ByVal Test As Boolean)

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            Dim FullPath As String = ""
            Dim SummaryDanceCount, FinalistsCtr As Integer
            Dim EventName As String
            Dim Dances As String
            Dim Finalists() As Integer
            Dim NoOfFinalists As Integer

            ' NoOfFinalists passed to the writers below is the competition's entry count, not the
            ' number of current-round entries collected into Finalists.
            FinalistsCtr = GetCompEntriesCount(Formname, CompNumber)
            SummaryDanceCount = GetCompDancesCount(Formname, CompNumber)
            EventName = GetCompName(Formname, CompNumber)
            Dances = GetCompDances(Formname, CompNumber)
            ReDim Finalists(FinalistsCtr)
            NoOfFinalists = 0

            ' Read the finalists in order of entry.

            For Each CurrentEntry As KeyValuePair(Of Integer, EntryClass) In GetCompEntries(Formname, CompNumber)

                If (CurrentEntry.Value.Round = GetCompRound(Formname, CompNumber) And CurrentEntry.Value.WithdrawRound = 0) Then

                    NoOfFinalists += 1
                    ' Only indices 1 to 9 are filled; with ten or more current entries
                    ' NoOfFinalists keeps counting but the later keys are not stored.
                    If NoOfFinalists <= 9 Then Finalists(NoOfFinalists) = CurrentEntry.Key

                End If

            Next CurrentEntry

            ' The short temporary PDF is written only when results and marks are not to be
            ' printed; the full PDF is written every time. Both calls read the Rule 10 and Rule 11
            ' flags left by the placement run.
            If GetPrintResultsAndMarks(Formname) = False Then
                CreateFinalPDF(Formname, EventName, SummaryDanceCount, Dances, FinalistsCtr, AdjLetters, GetCompRule10Applied(Formname, CompNumber), GetCompRule11Applied(Formname, CompNumber), CompNumber, False)
            End If

            CreateFinalPDF(Formname, EventName, SummaryDanceCount, Dances, FinalistsCtr, AdjLetters, GetCompRule10Applied(Formname, CompNumber), GetCompRule11Applied(Formname, CompNumber), CompNumber, True)

            ' Create a Championship PDF if asked for.

            If GetCompChampionship(Formname, CompNumber) = True Then

                ' Pass the championship names to an output file.

                CreateChampionshipPDF(Formname, EventName, FinalistsCtr, Finalists, False, CompNumber)

            End If

            ' Create a Ranking PDF if asked for.

            If GetCreateRanking(Formname) = True Then

                ' Pass the ranking names to an output file.

                CreateRankingPDF(Formname, EventName, FinalistsCtr, Finalists, False, CompNumber)

            End If

            ' Reset the focus for the inputs.

            If frmInputFinal.Visible = True Then
                ' Focus goes to the visible input form, with final input taking precedence over
                ' round input; otherwise it goes to the main form.
                frmInputFinal.Activate()
            ElseIf frmInputRound.Visible = True Then
                frmInputRound.Activate()
            Else
                frmMain.Activate()
            End If

            If Test = False Then

                ' Output goes out when no host is connected, or when hosts are connected and host
                ' results are set to print.
                If GetHostConnectedCount(Formname) = 0 Or
                    (GetHostConnectedCount(Formname) > 0 And GetPrintHostResults(Formname) = True) Then

                    If GetPrintResultsAndMarks(Formname) = True Then

                        ' The competition entry details and marks open file have not been deleted. Print them.

                        FullPath = ResultsFolder & "\" & EventName & " - Final (" & CompNumber & ").pdf"

                        If GetResultsPreview() = True Then

                            AcroRead("open", FullPath, 3)

                        Else

                            ' One print request per final copy. The championship below is printed
                            ' once, and the ranking is only opened in preview or announced by a
                            ' message.
                            For FinalCopiesCtr As Integer = 1 To GetFinalCopies()

                                AcroRead("print", FullPath, 6)

                            Next

                        End If

                    Else

                        FullPath = ResultsFolder & "\" & TempPDFFileName

                        If GetResultsPreview() = True Then

                            AcroRead("open", FullPath, 3)

                        Else

                            For FinalCopiesCtr As Integer = 1 To GetFinalCopies()

                                AcroRead("print", FullPath, 6)

                            Next

                        End If

                    End If

                End If

                ' Print out the championship, if created.

                If GetCompChampionship(Formname, CompNumber) = True Then

                    ' Same championship path that CreateChampionshipPDF writes to.
                    FullPath = ResultsFolder & "\championship\" & EventName & ".PDF"

                    If GetResultsPreview() = True Then

                        AcroRead("open", FullPath, 3)

                    Else

                        AcroRead("print", FullPath, 6)

                    End If

                End If

                ' Print out the ranking, if created.

                If GetCreateRanking(Formname) = True Then

                    FullPath = ResultsFolder & "\ranking\" & EventName & ".PDF"

                    If GetResultsPreview() = True Then

                        AcroRead("open", FullPath, 3)

                    Else

                        ' Without preview the ranking is not printed; the user is only told that
                        ' the report exists.
                        MsgBox("A ranking report has been created in the ranking folder for this event", MsgBoxStyle.Information, "WelvotixDotNet")

                    End If

                End If

            End If

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Writes the final result PDF for a single competition. Page 1 lists couples by announced
    ''' position. A full printout with more than one finalist adds a second page with each dance's
    ''' marks and place-or-better counts; with several dances it also shows a summary, the Rule 10
    ''' and 11 tables and the adjudicators. With FullPrintout False only page 1 is written, to
    ''' TempPDF&lt;number&gt;.pdf, whose name is kept in TempPDFFileName. If InitPDFFile fails, the
    ''' procedure returns without writing.
    ''' </summary>
    Private Sub CreateFinalPDF(ByVal Formname As Form, ByVal CompName As String, ByVal NoOfDances As Integer,
                               ByVal Dances As String, ByVal NoOfFinalists As Integer,
                               ByVal AdjLetters As String, ByVal Rule10Invoked As Boolean,
                               ByVal Rule11Invoked As Boolean, ByVal CompNumber As Integer,
                               ByVal FullPrintout As Boolean)

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            Dim PDFPrint As New clsPDFCreator
            Dim JunkString As String = ""
            Dim DanceCount As Integer = 0
            Dim Position As Integer = 0
            Dim FinalistCount As Integer = 0
            Dim BlockHpos As Single = 0
            Dim BlockVpos As Single = 0
            Dim CoupleCount As Integer = 0
            Dim PageCount As Integer = 0
            Dim Placing As Integer = 0
            Dim NumberOfFinalists As Integer = 0
            Dim JudgeCount, EntryNumber As Integer
            Dim GradePoint As Boolean
            Dim CoupleName As String
            Dim Round As Integer
            Dim JunkNumber As Integer
            Dim Rule10Applied, Rule11Applied As Boolean
            Dim JudgeNames() As String
            Dim UnknownJudges As Boolean
            Dim NVCCount As Integer
            Dim NVCArray() As String
            Dim JudgesCounter, NVCCounter As Integer

            ' One letter per judge, so JudgeCount is the number of judges.
            JudgeCount = AdjLetters.Length

            ' Use the standard PDF creator dll.

            With PDFPrint

                .Title = CheckBadBrackets(Formname, CompName)

                'Select units for measurement
                .ScaleMode = clsPDFCreator.pdfScaleMode.pdfmillimetre
            End With

            ' More than 30 judge letters need the wider A4 landscape paper size, and the layout
            ' dimensions are set to match.
            If JudgeCount > 30 Then
                PDFPrint.PaperSize = clsPDFCreator.pdfPaperSize.pdfa4Landscape
                SetUpPDFDimensions(Formname, clsPDFCreator.pdfPaperSize.pdfa4Landscape)
            Else
                PDFPrint.PaperSize = clsPDFCreator.pdfPaperSize.pdfa4
                SetUpPDFDimensions(Formname, clsPDFCreator.pdfPaperSize.pdfa4)
            End If

            PDFPrint.Margin = 0
            PDFPrint.Orientation = clsPDFCreator.pdfPrintOrientation.pdfportrait

            ' The full printout is named "<competition> - Final (<number>).pdf", the same name the
            ' print step builds when results and marks are printed.
            If FullPrintout = True Then

                ' Open the PDF file for output

                If PDFPrint.InitPDFFile(ResultsFolder & "\" & CompName & " - Final (" & CompNumber & ").pdf") = False Then

                    Exit Sub

                End If

            Else

                ' Use the most recent Temp file.

                TempPDFFileName = "TempPDF" & CompNumber.ToString & ".pdf"

                ' The temporary name is stored before the file is opened, so it is recorded even
                ' if opening fails.
                If PDFPrint.InitPDFFile(ResultsFolder & "\" & TempPDFFileName) = False Then

                    Exit Sub

                End If

            End If

            'Register a font name that will be used
            ' Fnt1 = Times New Roman
            PDFPrint.LoadFont("Fnt1", "Times New Roman", clsPDFCreator.pdfFontStyle.pdfNormal)

            'Set up a page
            PDFPrint.StartPage()

            ' BlockVpos is set only at the top of each page; the DrawText calls that pass True
            ' move it down a line, which is how the " " calls produce blank lines.
            BlockVpos = TopMarginPDF

            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Result Sheet", "Fnt1", 10, True)

            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 10, True)

            PageCount = 1
            EntryNumber = 0

            ' For each placing value, every summary row with that announced position is listed
            ' under one heading. PageCount is the ordinal shown, and it rises by the number of
            ' couples listed, so ties share an ordinal and the next one skips. Example: two
            ' couples announced 2nd are both listed under "2nd =>" and the next heading reads "4th
            ' =>".
            For Placing = 1 To NoOfFinalists

                NumberOfFinalists = 0

                For CoupleCount = 1 To GetSizeOfFinalSheetSummary(Formname, CompNumber)

                    If GetFinalSheetSummaryAnnouncedPosition(Formname, CompNumber, CoupleCount) = Placing Then

                        If NumberOfFinalists = 0 Then

                            JunkString = PageCount.ToString

                            ' Only 1, 2 and 3 get their own suffixes; every other number, 21 and
                            ' 22 included, gets "th".
                            Select Case PageCount

                                Case 1

                                    JunkString &= "st => "

                                Case 2

                                    JunkString &= "nd => "

                                Case 3

                                    JunkString &= "rd => "

                                Case Else

                                    JunkString &= "th => "

                            End Select

                            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)

                            GradePoint = False
                            ' GetFinalSheetSummaryGradePoint sets GradePoint through its last
                            ' argument, and "GP" is drawn at the left only on the heading line of
                            ' a placing.
                            GetFinalSheetSummaryGradePoint(Formname, CompNumber, CoupleCount, GradePoint)

                            If GradePoint = True Then

                                Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "GP", "Fnt1", 14, False)

                            End If

                            Call PDFPrint.DrawText(Formname, PDFPrint, 35, BlockVpos, JunkString, "Fnt1", 14, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        End If

                        ' Entry numbers are right-aligned at 45 mm and names start at 50 mm; each
                        ' couple ends its own line.
                        BlockHpos = 45
                        EntryNumber = GetFinalSheetSummaryEntryNumber(Formname, CompNumber, CoupleCount)
                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, EntryNumber.ToString, "Fnt1", 14, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        If GetUsingNames(Formname) = True Then

                            CoupleName = GetCoupleNames(Formname, EntryNumber, CompNumber)

                            ' The withdrawn note is added only when a name was found and the entry
                            ' has a non-zero withdrawal round.
                            If CoupleName.Length > 0 And GetCompEntryWithdrawRound(Formname, CompNumber, EntryNumber) > 0 Then

                                CoupleName &= " (withdrawn)"

                            End If

                            Call PDFPrint.DrawText(Formname, PDFPrint, 50, BlockVpos, CoupleName, "Fnt1", 14, False)

                        End If

                        Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)
                        NumberOfFinalists += 1

                    End If

                Next

                PageCount += NumberOfFinalists

            Next

            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 10, True)

            ' Indicate withdrawals and replacements.

            For Each CurrentEntry As KeyValuePair(Of Integer, EntryClass) In GetCompEntries(Formname, CompNumber)

                ' Withdrawals and replacements are reported only when they happened in the
                ' competition's current round.
                Round = GetCompRound(Formname, CompNumber)

                If CurrentEntry.Value.WithdrawRound = Round Then

                    Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Number " & CurrentEntry.Key & " withdrew", "Fnt1", 14, True)

                End If

                If CurrentEntry.Value.ReplacementRound = Round Then

                    Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Number " & CurrentEntry.Key & " was a replacement following a withdrawal", "Fnt1", 14, True)

                End If

            Next CurrentEntry

            ' The page number uses the page count at this moment, so it is this page's own number;
            ' the total after "of" is drawn in the Footers object at the end.
            PDFPrint.DrawText(Formname, PDFPrint, 190, 15, "page " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            ' Footers is drawn by name here but defined only after all pages are finished, so its
            ' "of N" text can use the final page count.
            PDFPrint.DrawObject("Footers")

            ' Finishes the page.

            PDFPrint.EndPage()

            If FullPrintout = True Then

                ' Starting on the next page, give the more detailed results.

                If NoOfFinalists > 1 Then

                    'Set up a page
                    PDFPrint.StartPage()

                    ' The detail page is produced only for a full printout with more than one
                    ' finalist; a single finalist gets page 1 alone.
                    BlockHpos = 10
                    BlockVpos = TopMarginPDF

                    ' Run the marks obtained by each couple in each dance.

                    For DanceCount = 1 To NoOfDances

                        ' Each dance block starts with the decoded dance name. A header row
                        ' follows: judge letters 4 mm apart from 30 mm, place columns 1 to
                        ' NoOfFinalists 5 mm apart, then "Placing". Example: 5 judges and 6
                        ' finalists put the place columns from 54 mm and "Placing" at 109 mm,
                        ' since 30+6*4=54 and 54+(6+5)*5=109.
                        Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, DecodeDance(Formname, DanceCount, Mid(Dances, DanceCount, 1), CompNumber, False), "Fnt1", 11, True)
                        BlockHpos = 30

                        For Position = 1 To JudgeCount

                            Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, Mid(AdjLetters, Position, 1), "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)
                            BlockHpos += 4

                        Next

                        BlockHpos = (30 + ((JudgeCount + 1) * 4))

                        For FinalistCount = 1 To NoOfFinalists

                            Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, Str(FinalistCount), "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)
                            BlockHpos += 5

                        Next

                        BlockHpos = (30 + ((JudgeCount + 1) * 4) + ((NoOfFinalists + 5) * 5))

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Placing", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        ' One row per summary row: the entry number, each judge's mark (blank when
                        ' 0 or less), the place-or-better count for each place (blank when 0),
                        ' then the dance result. The entry number comes from the summary while
                        ' marks and counts are read from the dance sheet by the same index, so
                        ' both sheets must keep couples in the same order.
                        For CoupleCount = 1 To NoOfFinalists

                            BlockHpos = 20
                            EntryNumber = GetFinalSheetSummaryEntryNumber(Formname, CompNumber, CoupleCount)
                            Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos,
                            EntryNumber.ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)
                            BlockHpos = 30

                            For Position = 1 To JudgeCount

                                If GetFinalSheetDancesMark(Formname, CompNumber, CoupleCount, DanceCount, Position) > 0 Then

                                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetFinalSheetDancesMark(Formname, CompNumber, CoupleCount, DanceCount, Position).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                                Else

                                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, " ", "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                                End If

                                BlockHpos += 4

                            Next

                            BlockHpos = (30 + ((JudgeCount + 1) * 4))

                            For Place = 1 To NoOfFinalists

                                JunkNumber = GetFinalSheetDancesTotalOfPlaceOrBetter(Formname, CompNumber, CoupleCount, DanceCount, Place)

                                If JunkNumber <> 0 Then

                                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, JunkNumber.ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                                End If

                                BlockHpos += 5

                            Next

                            ' The result sits 10 mm left of the "Placing" heading because this
                            ' offset starts from 20, not 30; both are right-aligned.
                            BlockHpos = (20 + ((JudgeCount + 1) * 4) + ((NoOfFinalists + 5) * 5))

                            Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetFinalSheetDancesDanceResult(Formname, CompNumber, DanceCount, CoupleCount).ToString, "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        Next

                        Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)

                    Next

                    ' The cross-dance summary and the Rule 10 and 11 tables are drawn only when
                    ' there is more than one dance.
                    If NoOfDances > 1 Then

                        Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Summary", "Fnt1", 11, True)
                        BlockHpos = 30

                        For DanceCount = 1 To NoOfDances

                            Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, Mid(Dances, DanceCount, 1), "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)
                            BlockHpos += 15

                        Next

                        ' Dance codes sit 15 mm apart from 30 mm, and "Total    Result" starts 10
                        ' mm past the last dance column. Each total is drawn at +15 and the final
                        ' position is centred at +25. Example: 5 dances put totals at 120 mm and
                        ' positions at 130 mm.
                        BlockHpos = (30 + (NoOfDances * 15) + 10)

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Total    Result", "Fnt1", 11, True)

                        For CoupleCount = 1 To NoOfFinalists

                            Call PDFPrint.DrawText(Formname, PDFPrint, 20, BlockVpos, GetFinalSheetSummaryEntryNumber(Formname, CompNumber, CoupleCount).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)
                            BlockHpos = 30

                            For DanceCount = 1 To NoOfDances

                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetFinalSheetDancesDanceResult(Formname, CompNumber, DanceCount, CoupleCount).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)
                                BlockHpos += 15

                            Next

                            BlockHpos = (30 + (NoOfDances * 15) + 15)

                            Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetFinalSheetSummaryTotal(Formname, CompNumber, CoupleCount).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                            BlockHpos = (30 + (NoOfDances * 15) + 25)

                            Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetFinalSheetSummaryFinalPosition(Formname, CompNumber, CoupleCount).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfCenter)

                            Rule10Applied = False
                            Rule11Applied = False

                            ' Both flags come back through the last argument; "Rule 10" is drawn
                            ' 40 mm and "Rule 11" 60 mm past the dance columns.
                            GetFinalSheetSummaryRule10(Formname, CompNumber, CoupleCount, Rule10Applied)
                            GetFinalSheetSummaryRule11(Formname, CompNumber, CoupleCount, Rule11Applied)

                            If Rule10Applied = True Then

                                BlockHpos = (30 + (NoOfDances * 15) + 40)

                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Rule 10", "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft)

                            End If

                            If Rule11Applied = True Then

                                BlockHpos = (30 + (NoOfDances * 15) + 60)

                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Rule 11", "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft)

                            End If

                            Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)

                        Next

                        Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)

                        ' The Rule 10 table appears only when Rule 10 ran for this competition.
                        ' The headers give each place a count column at 10+place*15 mm and a "Tot"
                        ' column 5 mm further right.
                        If Rule10Invoked = True Then

                            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Rule 10 Calculations", "Fnt1", 11, True)

                            For CoupleCount = 1 To NoOfFinalists

                                BlockHpos = (10 + (CoupleCount * 15))
                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, Str(CoupleCount), "Fnt1", 11, False)
                                BlockHpos += 5
                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Tot", "Fnt1", 11, False)

                            Next

                            Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)

                            For CoupleCount = 1 To NoOfFinalists

                                BlockHpos = 20
                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetFinalSheetSummaryEntryNumber(Formname, CompNumber, CoupleCount).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                                For Place = 1 To NoOfFinalists

                                    ' A -1 from the rule sheet means no value for that couple and
                                    ' place, so the cell stays blank; counts and sums are checked
                                    ' separately.
                                    If GetRule10SheetCount(Formname, CompNumber, CoupleCount, Place) <> -1 Then

                                        BlockHpos = (10 + (Place * 15))
                                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetRule10SheetCount(Formname, CompNumber, CoupleCount, Place).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft)

                                    End If

                                    If GetRule10SheetSum(Formname, CompNumber, CoupleCount, Place) <> -1 Then

                                        BlockHpos = (10 + (Place * 15) + 5)
                                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetRule10SheetSum(Formname, CompNumber, CoupleCount, Place).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft)

                                    End If

                                Next

                                Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)

                            Next

                            Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)

                        End If

                        ' The Rule 11 table mirrors the Rule 10 layout but reads the Rule 11
                        ' sheet.
                        If Rule11Invoked = True Then

                            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Rule 11 Calculations", "Fnt1", 11, True)

                            For CoupleCount = 1 To NoOfFinalists

                                BlockHpos = (10 + (CoupleCount * 15))
                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, Str(CoupleCount), "Fnt1", 11, False)
                                BlockHpos += 5
                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Tot", "Fnt1", 11, False)

                            Next

                            Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)

                            For CoupleCount = 1 To NoOfFinalists

                                BlockHpos = 20
                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetFinalSheetSummaryEntryNumber(Formname, CompNumber, CoupleCount).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                                For Place = 1 To NoOfFinalists

                                    If GetRule11SheetCount(Formname, CompNumber, CoupleCount, Place) <> -1 Then

                                        BlockHpos = (10 + (Place * 15))
                                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetRule11SheetCount(Formname, CompNumber, CoupleCount, Place).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft)

                                    End If

                                    If GetRule11SheetSum(Formname, CompNumber, CoupleCount, Place) <> -1 Then

                                        BlockHpos = (10 + (Place * 15) + 5)
                                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetRule11SheetSum(Formname, CompNumber, CoupleCount, Place).ToString, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfalignleft)

                                    End If

                                Next

                                Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)

                            Next

                            Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)

                        End If

                    End If

                    Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Adjudicators", "Fnt1", 11, True)
                    ' The array returned by GetCompJudgesNames replaces the one sized here and is
                    ' printed from index 0, while the NVC names below are printed from index 1.
                    ReDim JudgeNames(AdjLetters.Length)

                    JudgeNames = GetCompJudgesNames(Formname, CompNumber, UnknownJudges)

                    For JudgesCounter = 0 To UBound(JudgeNames)

                        Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, JudgeNames(JudgesCounter), "Fnt1", 11, True)

                    Next

                    ' Print out any unidentified adjudicators.

                    NVCCount = GetNVCCount(Formname)

                    ' Unidentified adjudicators are listed one per line after the named ones.
                    If NVCCount > 0 Then

                        ReDim NVCArray(NVCCount)
                        NVCArray = GetNVCNames(Formname, NVCCount)

                        For NVCCounter = 1 To NVCCount

                            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, NVCArray(NVCCounter), "Fnt1", 11, True)

                        Next

                    End If

                    PDFPrint.DrawText(Formname, PDFPrint, 190, 15, "page " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                    PDFPrint.DrawObject("Footers")

                    ' Finishes the page.

                    PDFPrint.EndPage()

                End If

            End If

            ' The Footers object applies to all pages. It holds the internal-error and unlicensed
            ' warnings, the competition and event names at HeaderVPos, the program line, and the
            ' "of N" page total.
            PDFPrint.StartObject("Footers", clsPDFCreator.pdfObjectType.pdfAllPages)

            ' Rules6To8 sets InternalError when it hits its recursion limit, so results computed
            ' after that carry the warning on every page.
            If InternalError = True Then

                'Create a output the deemed invalid message

                PDFPrint.DrawText(Formname, PDFPrint, 20, 20, "INTERNAL ERROR. RESULTS ARE NOT VALID", "Fnt1", 40, False, , 55)

            End If

            If DemoMode = True Then

                'Create a output the demo mode message

                PDFPrint.DrawText(Formname, PDFPrint, 20, 20, "UNLICENSED SOFTWARE. NOT VALID FOR COMPETITIONS.", "Fnt1", 30, False, , 55)

            End If

            PDFPrint.DrawText(Formname, PDFPrint, 10, HeaderVPos, CompName & " - Final", "Fnt1", 11, False)

            PDFPrint.DrawText(Formname, PDFPrint, 200, HeaderVPos, frmMain.txtEventName.Text, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            PDFPrint.DrawText(Formname, PDFPrint, 10, 15, ProgName & " V" & Version & " " & GetVolumeNumber(Formname) & " " & UserName, "Fnt1", 11, False)
            PDFPrint.DrawText(Formname, PDFPrint, 200, 15, "of " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            PDFPrint.EndObject()

            ' Finally close the PDF file.

            PDFPrint.ClosePDFFile()

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Writes the mixed-style final PDF from the ten-dance summary sheet. Page 1 lists couples by
    ''' final position and stops once more than six places are filled, writing each listed couple's
    ''' printed ordinal back as its final and announced position. A full printout adds a page with
    ''' each couple's dance results, total, position, rule marks and, when invoked, the rule tables.
    ''' With FullPrintout False only page 1 is written, to the temporary file named in
    ''' TempPDFFileName.
    ''' </summary>
    Private Sub CreateTenDancePDF(ByVal Formname As Form, ByVal CompName As String, ByVal NoOfDances As Integer,
                                  ByVal Dances As String, ByVal NoOfFinalists As Integer, ByVal Rule10Invoked As Boolean,
                                  ByVal Rule11Invoked As Boolean, ByVal ParentNumber As Integer, ByVal FullPrintout As Boolean)

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            Dim PDFPrint As New clsPDFCreator
            Dim CoupleEntryNumber, Placing, DanceCtr As Integer
            Dim BlockHpos, BlockVpos As Single
            Dim Output As String
            Dim LowOrderFinalCount, HighOrderFinalCount As Integer
            Dim LowestCount, CountTotal As Integer

            ' Use the standard PDF creator dll.

            With PDFPrint

                .Title = CheckBadBrackets(Formname, CompName)

                'Select units for measurement
                .ScaleMode = clsPDFCreator.pdfScaleMode.pdfmillimetre

                .PaperSize = clsPDFCreator.pdfPaperSize.pdfa4
                SetUpPDFDimensions(Formname, clsPDFCreator.pdfPaperSize.pdfa4)

                ' No margin (well as small as possible).
                .Margin = 0

                .Orientation = clsPDFCreator.pdfPrintOrientation.pdfportrait

            End With

            If FullPrintout = True Then

                ' Open the PDF file for output

                If PDFPrint.InitPDFFile(ResultsFolder & "\" & CompName & " - Final (" & ParentNumber & ").pdf") = False Then

                    Exit Sub

                End If

            Else

                ' Use the most recent Temp file.

                TempPDFFileName = "TempPDF" & ParentNumber.ToString & ".pdf"

                If PDFPrint.InitPDFFile(ResultsFolder & "\" & TempPDFFileName) = False Then

                    Exit Sub

                End If

            End If

            'Register a font name that will be used
            ' Fnt1 = Times New Roman
            PDFPrint.LoadFont("Fnt1", "Times New Roman", clsPDFCreator.pdfFontStyle.pdfNormal)

            'Set up a page
            PDFPrint.StartPage()

            BlockVpos = TopMarginPDF

            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Result Sheet", "Fnt1", 10, True)

            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 10, True)

            HighOrderFinalCount = 1

            ' Int drops any fraction, so a stored position such as 2.5 is listed with placing 2.
            ' Each listed couple gets HighOrderFinalCount as both final and announced position, so
            ' the sheet holds the printed ordinals afterwards. Example: stored positions 1, 2, 2
            ' and 4 print as 1st, 2nd, 2nd and 4th.
            For Placing = 1 To NoOfFinalists

                LowOrderFinalCount = 0

                For CoupleEntryNumber = 1 To NoOfFinalists

                    If Int(GetTenDanceFinalSummarySheetFinalPosition(Formname, ParentNumber, CoupleEntryNumber)) = Placing Then

                        SetTenDanceFinalSummarySheetFinalPosition(Formname, ParentNumber, CoupleEntryNumber, HighOrderFinalCount)

                        If LowOrderFinalCount = 0 Then

                            Output = Str(HighOrderFinalCount)

                            Select Case HighOrderFinalCount

                                Case 1

                                    Output &= "st =>"

                                Case 2

                                    Output &= "nd =>"

                                Case 3

                                    Output &= "rd =>"

                                Case Else

                                    Output &= "th =>"

                            End Select

                            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 10, True)

                            Call PDFPrint.DrawText(Formname, PDFPrint, 30, BlockVpos, Output, "Fnt1", 14, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        End If

                        SetTenDanceFinalSummarySheetAnnouncedPosition(Formname, ParentNumber, CoupleEntryNumber, HighOrderFinalCount)

                        BlockHpos = 40
                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetTenDanceFinalSummarySheetEntryNumber(Formname, ParentNumber, CoupleEntryNumber).ToString, "Fnt1", 14, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        If GetUsingNames(Formname) = True Then

                            Call PDFPrint.DrawText(Formname, PDFPrint, 50, BlockVpos, GetCoupleNames(Formname, GetTenDanceFinalSummarySheetEntryNumber(Formname, ParentNumber, CoupleEntryNumber), ParentNumber), "Fnt1", 14, False)

                        End If

                        Call PDFPrint.DrawText(Formname, PDFPrint, 0, BlockVpos, " ", "Fnt1", 11, True)
                        LowOrderFinalCount += 1

                    End If

                Next

                HighOrderFinalCount += LowOrderFinalCount

                ' Listing stops once the ordinal passes 6, so couples below that are neither
                ' listed nor renumbered. Example: after positions 1, 2, 3, 4, 5 and 5 are listed,
                ' the count reaches 7 and the loop ends.
                If HighOrderFinalCount > 6 Then

                    Exit For

                End If

            Next

            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 10, True)

            PDFPrint.DrawText(Formname, PDFPrint, 190, 15, "page " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            PDFPrint.DrawObject("Footers")

            ' Finishes the page.

            PDFPrint.EndPage()

            If FullPrintout = True Then

                ' Starting on the next page, give the more detailed results.

                PDFPrint.StartPage()

                BlockHpos = 10
                BlockVpos = TopMarginPDF

                ' Dance codes are drawn every 12 mm from 27 mm, followed by total, position and
                ' rule columns. Example: 5 dances put the codes at 27 to 75 mm, the header at 84,
                ' totals at 91, positions at 100, "Rule 10" at 115 and "Rule 11" at 130.
                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Summary", "Fnt1", 10, True)

                BlockHpos = 15

                For DanceCtr = 1 To NoOfDances

                    BlockHpos += 12

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, Mid(Dances, DanceCtr, 1), "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                Next

                BlockHpos += 9

                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Total    Result", "Fnt1", 10, True)

                For CoupleEntryNumber = 1 To NoOfFinalists

                    BlockHpos = 15

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetTenDanceFinalSummarySheetEntryNumber(Formname, ParentNumber, CoupleEntryNumber).ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                    BlockHpos = 15

                    For DanceCtr = 1 To NoOfDances

                        BlockHpos += 12

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetTenDanceFinalSummarySheetDanceResult(Formname, ParentNumber, CoupleEntryNumber, DanceCtr).ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                    Next

                    BlockHpos += 16

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetTenDanceFinalSummarySheetTotal(Formname, ParentNumber, CoupleEntryNumber).ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)
                    BlockHpos += 9

                    ' Positions above 6 show "-", matching the six-place cut-off on page 1.
                    If GetTenDanceFinalSummarySheetFinalPosition(Formname, ParentNumber, CoupleEntryNumber) <= 6 Then

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetTenDanceFinalSummarySheetFinalPosition(Formname, ParentNumber, CoupleEntryNumber).ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                    Else

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "-", "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                    End If

                    BlockHpos += 15

                    If GetTenDanceFinalSummarySheetRule10(Formname, ParentNumber, CoupleEntryNumber) = True Then

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Rule 10", "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                    End If

                    BlockHpos += 15

                    If GetTenDanceFinalSummarySheetRule11(Formname, ParentNumber, CoupleEntryNumber) = True Then

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Rule 11", "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                    End If

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, " ", "Fnt1", 10, True)

                Next

                ' In the Rule 10 table each place gets a count and a "Tot" column, 8 mm apart from
                ' 23 mm; -1 cells stay blank.
                If Rule10Invoked = True Then

                    BlockHpos = 10

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, " ", "Fnt1", 10, True)

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Rule 10 Calculations", "Fnt1", 10, True)

                    BlockHpos = 15

                    For CoupleEntryNumber = 1 To NoOfFinalists

                        BlockHpos += 8

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, Str(CoupleEntryNumber), "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        BlockHpos += 8

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Tot", "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                    Next

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, " ", "Fnt1", 10, True)

                    For CoupleEntryNumber = 1 To NoOfFinalists

                        BlockHpos = 15
                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetTenDanceFinalSummarySheetEntryNumber(Formname, ParentNumber, CoupleEntryNumber).ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        For Place = 1 To NoOfFinalists

                            BlockHpos += 8

                            If GetTenDanceRule10SheetCount(Formname, ParentNumber, CoupleEntryNumber, Place) <> -1 Then

                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetTenDanceRule10SheetCount(Formname, ParentNumber, CoupleEntryNumber, Place).ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                            End If

                            BlockHpos += 8

                            If GetTenDanceRule10SheetSum(Formname, ParentNumber, CoupleEntryNumber, Place) <> -1 Then

                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetTenDanceRule10SheetSum(Formname, ParentNumber, CoupleEntryNumber, Place).ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                            End If

                        Next

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, " ", "Fnt1", 10, True)

                    Next

                End If

                If Rule11Invoked = True Then

                    BlockHpos = 10

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, " ", "Fnt1", 10, True)

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Rule 11 Calculations", "Fnt1", 10, True)

                    BlockHpos = 15

                    For CoupleEntryNumber = 1 To NoOfFinalists

                        BlockHpos += 8

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, Str(CoupleEntryNumber), "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        BlockHpos += 8

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, "Tot", "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                    Next

                    Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, " ", "Fnt1", 10, True)

                    For CoupleEntryNumber = 1 To NoOfFinalists

                        BlockHpos = 15
                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, GetTenDanceFinalSummarySheetEntryNumber(Formname, ParentNumber, CoupleEntryNumber).ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                        ' The same layout for Rule 11, with the count and sum read once into
                        ' locals before drawing.
                        LowestCount = 0
                        CountTotal = 0

                        For Place = 1 To NoOfFinalists

                            BlockHpos += 8

                            LowestCount = GetTenDanceRule11SheetCount(Formname, ParentNumber, CoupleEntryNumber, Place)

                            If LowestCount <> -1 Then

                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, LowestCount.ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                            End If

                            BlockHpos += 8

                            CountTotal = GetTenDanceRule11SheetSum(Formname, ParentNumber, CoupleEntryNumber, Place)

                            If CountTotal <> -1 Then

                                Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, CountTotal.ToString, "Fnt1", 10, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                            End If

                        Next

                        Call PDFPrint.DrawText(Formname, PDFPrint, BlockHpos, BlockVpos, " ", "Fnt1", 10, True)

                    Next

                End If

                PDFPrint.DrawText(Formname, PDFPrint, 190, 15, "page " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

                PDFPrint.DrawObject("Footers")

                ' Finishes the page.

                PDFPrint.EndPage()

            End If

            PDFPrint.StartObject("Footers", clsPDFCreator.pdfObjectType.pdfAllPages)

            If InternalError = True Then

                'Create a output the deemed invalid message

                PDFPrint.DrawText(Formname, PDFPrint, 20, 20, "INTERNAL ERROR. RESULTS ARE NOT VALID", "Fnt1", 40, False, , 55)

            End If

            If DemoMode = True Then

                'Create a output the demo mode message

                PDFPrint.DrawText(Formname, PDFPrint, 20, 20, "UNLICENSED SOFTWARE. NOT VALID FOR COMPETITIONS.", "Fnt1", 30, False, , 55)

            End If

            PDFPrint.DrawText(Formname, PDFPrint, 10, HeaderVPos, CompName, "Fnt1", 11, False)

            PDFPrint.DrawText(Formname, PDFPrint, 200, HeaderVPos, frmMain.txtEventName.Text, "Fnt1", 11, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            PDFPrint.DrawText(Formname, PDFPrint, 10, 15, ProgName & " V" & Version & " " & GetVolumeNumber(Formname) & " " & UserName, "Fnt1", 11, False)

            PDFPrint.DrawText(Formname, PDFPrint, 200, 15, "of " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            PDFPrint.EndObject()

            ' Finally close the PDF file.

            PDFPrint.ClosePDFFile()

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Places couples within each dance by a majority of judges. For each dance it sets the
    ''' majority, then raises Place from 1 until every couple is placed; a couple qualifies when its
    ''' count of marks at Place or better reaches the majority. One qualifying couple takes the next
    ''' Position; several go to Rules6To8. Returns False if Place would pass the entry count, or
    ''' after an exception.
    ''' </summary>
    Friend Function Rule5(ByVal Formname As Form, ByVal CompNumber As Integer, ByVal NoOfAdjudicators As Integer) As Boolean

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            ' The data for what the adjudicators placed each couple in each dance in final has to be put together across all adjudicators.
            ' To do this the program increases the placing number until a majority of judges are satisfied.

            Dim CouplesToBePlaced(9) As Boolean
            ' Fixed at indices 0 to 9 and used from 1, limiting each dance to nine couples.
            Dim ProcessEntriesArray(9) As Boolean
            Dim NoOfCouplesUnplaced As Integer = 0
            Dim LastCount As Integer = 0
            Dim CoupleEntryCenter As Integer = 0
            Dim JudgeNumber As Integer = 0

            Dim EntriesCount As Integer = GetCompEntriesCount(Formname, CompNumber)
            Dim DanceForm, MajorityTotal, CoupleTotal As Integer
            Dim Total As Single

            ' Set the initial array to show that all couples have to be placed in each dance.

            For DanceForm = 1 To GetCompDancesCount(Formname, CompNumber)

                For CoupleEntryCenter = 1 To EntriesCount

                    CouplesToBePlaced(CoupleEntryCenter) = True

                Next

                NoOfCouplesUnplaced = EntriesCount

                ' Total the number of topmost markings.

                Total = 0

                ' Only row 1 is examined, so the judge count is the number of judges who gave the
                ' first couple a positive mark in this dance.
                For JudgeNumber = 1 To NoOfAdjudicators

                    If GetFinalSheetDancesMark(Formname, CompNumber, 1, DanceForm, JudgeNumber) > 0 Then

                        Total += 1

                    End If

                Next JudgeNumber

                ' This will be sufficient to define a majority.

                MajorityTotal = CInt(Int(Total / 2.0) + 1)

                ' The majority is more than half the marking judges: 5 judges give Int(2.5)+1 = 3
                ' and 4 judges give 2+1 = 3. Position and Place restart at 1 for each dance, so
                ' results are per dance.
                Position = 1
                Place = 1

                Do

                    For CoupleEntryCenter = 1 To EntriesCount

                        ProcessEntriesArray(CoupleEntryCenter) = False

                    Next

                    LastCount = 0
                    CoupleTotal = 0

                    ' For each unplaced couple, the count of marks from 1 up to Place is stored as
                    ' its place-or-better total, which Rules6To8 and the PDF read later. Example
                    ' with 5 judges at Place 1: marks 1, 1, 2, 3 and 1 give 3, which is a
                    ' majority.
                    For CoupleEntryCenter = 1 To EntriesCount

                        If CouplesToBePlaced(CoupleEntryCenter) = True Then

                            CoupleTotal = 0

                            For JudgeNumber = 1 To NoOfAdjudicators

                                If GetFinalSheetDancesMark(Formname, CompNumber, CoupleEntryCenter, DanceForm, JudgeNumber) > 0 And GetFinalSheetDancesMark(Formname, CompNumber, CoupleEntryCenter, DanceForm, JudgeNumber) <= Place Then

                                    CoupleTotal += 1

                                End If

                            Next JudgeNumber

                            SetFinalSheetDancesTotalOfPlaceOrBetter(Formname, CompNumber, CoupleEntryCenter, DanceForm, Place, CoupleTotal)

                        End If

                    Next CoupleEntryCenter

                    ' Find those who have a majority here.

                    For CoupleEntryCenter = 1 To EntriesCount

                        If CouplesToBePlaced(CoupleEntryCenter) = True Then

                            ' Majority at this level or better ?

                            If GetFinalSheetDancesTotalOfPlaceOrBetter(Formname, CompNumber, CoupleEntryCenter, DanceForm, Place) >= MajorityTotal Then

                                ' The couple can be placed.

                                CouplesToBePlaced(CoupleEntryCenter) = False
                                NoOfCouplesUnplaced -= 1
                                ProcessEntriesArray(CoupleEntryCenter) = True
                                LastCount += 1

                            End If

                        End If

                    Next CoupleEntryCenter

                    If LastCount > 0 Then

                        ' When nobody reaches the majority at this Place nothing is placed. When
                        ' several do, RecursiveCounter is reset to 0 and Rules6To8 orders them,
                        ' taking ProcessEntriesArray as the tied set.
                        If LastCount = 1 Then

                            For CoupleEntryCenter = 1 To EntriesCount

                                If ProcessEntriesArray(CoupleEntryCenter) = True Then

                                    ' The couple can be placed.

                                    SetFinalSheetDancesDanceResult(Formname, CompNumber, DanceForm, CoupleEntryCenter, Position)
                                    Position += 1
                                    Exit For

                                End If

                            Next

                        Else

                            ' Rules 6 and 7.

                            ' Initialise when entering Rule6to7.

                            RecursiveCounter = 0

                            ' Do rules 6 to 8.

                            Call Rules6To8(Formname, ProcessEntriesArray, Place, NoOfAdjudicators, CompNumber, DanceForm)

                        End If

                    End If

                    ' Has a couple been placed ? No - increase the line place by 1.

                    If NoOfCouplesUnplaced > 0 Then

                        ' Place rises after every pass that leaves couples unplaced, whether or
                        ' not this pass placed someone. Couples still unplaced once Place passes
                        ' the entry count cannot be resolved, and the procedure returns False.
                        Place += 1

                        If Place > EntriesCount Then

                            Return False

                        End If

                    End If

                Loop Until NoOfCouplesUnplaced = 0

            Next DanceForm

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Orders couples that reached the majority at the same Place; CouplesToBePlaced holds the tied
    ''' set and is cleared as couples are taken. Each pass takes the couples with the greatest
    ''' place-or-better count at Place and places a single one outright. Several are compared by the
    ''' sum of their marks at Place or better, and the lowest sum is placed. Couples still tied
    ''' share averaged positions at the last place, or else are re-counted at Place + 1 and passed
    ''' to a recursive call. Places come from the shared Position counter.
    ''' </summary>
    Private Sub Rules6To8(ByVal Formname As Form, ByRef CouplesToBePlaced() As Boolean, ByVal Place As Integer, ByVal NoOfAdjudicators As Integer, ByVal CompNumber As Integer, ByVal Dance As Integer)

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            ' Indices 0 to 9, used from 1, as in Rule5.
            Dim ProcessEntriesArray(9), ProcessEntriesArrayTemp(9) As Boolean
            Dim LastCount As Integer = 0
            Dim TempCount As Integer = 0
            Dim EntryCtr As Integer = 0
            Dim JudgeNumber As Integer = 0

            Dim EntriesCount As Integer = GetCompEntriesCount(Formname, CompNumber)
            Dim JudgesCount As Integer = 0
            Dim TotalMarksLowest, LowestSum, SumOfMarks, PlaceCount As Integer
            Dim PlaceValue As Single

            ' JudgesCount counts the couples in the tied set, and the outer loop ends when it
            ' reaches 0.
            For EntryCtr = 1 To EntriesCount

                If CouplesToBePlaced(EntryCtr) = True Then

                    JudgesCount += 1

                End If

            Next

            Do

                For EntryCtr = 1 To EntriesCount

                    ProcessEntriesArray(EntryCtr) = False

                Next

                LastCount = 0

                ' TotalMarksLowest starts at 0 and ends as the highest place-or-better count among
                ' the remaining couples.
                TotalMarksLowest = 0

                For EntryCtr = 1 To EntriesCount

                    If CouplesToBePlaced(EntryCtr) = True Then

                        If GetFinalSheetDancesTotalOfPlaceOrBetter(Formname, CompNumber, EntryCtr,
                        Dance, Place) > TotalMarksLowest Then

                            TotalMarksLowest = GetFinalSheetDancesTotalOfPlaceOrBetter(Formname, CompNumber,
                            EntryCtr, Dance, Place)

                        End If

                    End If

                Next

                ' Find out how many couples have this value.

                For EntryCtr = 1 To EntriesCount

                    If CouplesToBePlaced(EntryCtr) = True Then

                        If GetFinalSheetDancesTotalOfPlaceOrBetter(Formname, CompNumber, EntryCtr, Dance, Place) =
                        TotalMarksLowest Then

                            ' The couple can be placed. (Although go around the loop at least once more in Rules 6 to 8
                            ' to resolve any conflict).

                            CouplesToBePlaced(EntryCtr) = False
                            ' Every couple with that highest count leaves the tied set together;
                            ' the inner loop below orders them before the outer loop looks at the
                            ' rest.
                            JudgesCount -= 1
                            ProcessEntriesArray(EntryCtr) = True
                            LastCount += 1

                        End If

                    End If

                Next

                If LastCount = 1 Then

                    For EntryCtr = 1 To EntriesCount

                        If ProcessEntriesArray(EntryCtr) = True Then

                            ' The couple can be placed.

                            SetFinalSheetDancesDanceResult(Formname, CompNumber, Dance, EntryCtr, Position)
                            Position += 1
                            Exit For

                        End If

                    Next

                Else

                    ' The inner loop works through the highest-count group. Each pass places the
                    ' lowest-sum couple or subgroup and removes it from ProcessEntriesArray, until
                    ' LastCount reaches 0.
                    Do

                        For EntryCtr = 1 To EntriesCount

                            ProcessEntriesArrayTemp(EntryCtr) = False

                        Next

                        ' This time calculate the sum of these marks.

                        TempCount = 0
                        SumOfMarks = 0

                        ' Only marks from 1 to Place are added. Example at Place 2 with 5 judges:
                        ' marks 1, 2, 2, 4, 5 sum to 5, while marks 1, 1, 2, 5, 3 sum to 4. Both
                        ' have a count of 3, so the second couple is placed first.
                        For EntryCtr = 1 To EntriesCount

                            If ProcessEntriesArray(EntryCtr) = True Then

                                SumOfMarks = 0

                                For JudgeNumber = 1 To NoOfAdjudicators

                                    If GetFinalSheetDancesMark(Formname, CompNumber, EntryCtr, Dance, JudgeNumber) > 0 And GetFinalSheetDancesMark(Formname, CompNumber, EntryCtr, Dance, JudgeNumber) <= Place Then

                                        SumOfMarks += GetFinalSheetDancesMark(Formname, CompNumber, EntryCtr, Dance, JudgeNumber)

                                    End If

                                Next JudgeNumber

                                SetFinalSheetDancesSumOfMarks(Formname, CompNumber, EntryCtr, Dance, SumOfMarks)

                            End If

                        Next EntryCtr

                        ' Find the lowest sum of marks in this section.

                        LowestSum = Integer.MaxValue

                        For EntryCtr = 1 To EntriesCount

                            If ProcessEntriesArray(EntryCtr) = True Then

                                If GetFinalSheetDancesSumOfMarks(Formname, CompNumber, EntryCtr, Dance) < LowestSum Then

                                    LowestSum = GetFinalSheetDancesSumOfMarks(Formname, CompNumber, EntryCtr, Dance)

                                End If

                            End If

                        Next EntryCtr

                        ' Place the couples who have this lowest sum in this section.

                        For EntryCtr = 1 To EntriesCount

                            If ProcessEntriesArray(EntryCtr) = True Then

                                If GetFinalSheetDancesSumOfMarks(Formname, CompNumber, EntryCtr, Dance) = LowestSum Then

                                    ProcessEntriesArray(EntryCtr) = False
                                    LastCount -= 1
                                    ProcessEntriesArrayTemp(EntryCtr) = True
                                    TempCount += 1

                                End If

                            End If

                        Next EntryCtr

                        If TempCount = 1 Then

                            For EntryCtr = 1 To EntriesCount

                                If ProcessEntriesArrayTemp(EntryCtr) = True Then

                                    ' The couple can be placed.

                                    SetFinalSheetDancesDanceResult(Formname, CompNumber, Dance, EntryCtr, Position)
                                    Position += 1
                                    Exit For

                                End If

                            Next

                        Else

                            ' At the last place nothing further can separate the couples, so they
                            ' share the mean of the positions they take together. Example: two
                            ' couples with Position at 5 each get (5+6)/2 = 5.5, and Position
                            ' moves on to 7.
                            If Place = EntriesCount Then

                                ' Can only average the couples for this dance.

                                PlaceValue = 0

                                For EntryCtr = 1 To EntriesCount

                                    If ProcessEntriesArrayTemp(EntryCtr) = True Then

                                        PlaceValue += Position

                                        Position += 1

                                    End If

                                Next

                                PlaceValue = (PlaceValue / TempCount)

                                For EntryCtr = 1 To EntriesCount

                                    If ProcessEntriesArrayTemp(EntryCtr) = True Then

                                        ' The couple can be placed.

                                        SetFinalSheetDancesDanceResult(Formname, CompNumber, Dance, EntryCtr, PlaceValue)

                                    End If

                                Next

                            Else

                                ' Count the marks at the next place down.

                                PlaceCount = 0

                                ' Counts at Place + 1 are stored for the still-tied couples before
                                ' recursing, because the recursive call reads counts at its own
                                ' Place from the sheet.
                                For EntryCtr = 1 To EntriesCount

                                    If ProcessEntriesArrayTemp(EntryCtr) = True Then

                                        PlaceCount = 0

                                        For JudgeNumber = 1 To NoOfAdjudicators

                                            If GetFinalSheetDancesMark(Formname, CompNumber, EntryCtr, Dance, JudgeNumber) > 0 And GetFinalSheetDancesMark(Formname, CompNumber, EntryCtr, Dance, JudgeNumber) <= (Place + 1) Then

                                                PlaceCount += 1

                                            End If

                                        Next JudgeNumber

                                        SetFinalSheetDancesTotalOfPlaceOrBetter(Formname, CompNumber, EntryCtr, Dance, Place + 1, PlaceCount)

                                    End If

                                Next EntryCtr

                                'Call the Rules6To8 recursively.

                                RecursiveCounter += 1
                                ' Depth above 9 stops the recursion and sets InternalError so the
                                ' printed results carry a warning. The procedure then returns
                                ' without placing those couples.
                                If RecursiveCounter <= 9 Then

                                    ' ProcessEntriesArrayTemp is passed by reference and cleared
                                    ' by the recursive call as it places couples.
                                    Call Rules6To8(Formname, ProcessEntriesArrayTemp, Place + 1, NoOfAdjudicators, CompNumber, Dance)

                                    RecursiveCounter -= 1

                                Else

                                    MsgBox("Internal error, recursive Limit reached. RESULTS ARE NOT VALID.", MsgBoxStyle.Exclamation, Nothing)
                                    InternalError = True
                                    Return

                                End If

                            End If

                        End If

                    Loop Until LastCount = 0

                End If

            Loop Until JudgesCount = 0

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Breaks ties between couples with equal summary totals in the mixed-style event, placing them
    ''' from the shared Position onward. Each pass runs up to three checks, and the first that
    ''' leaves one couple decides: most dances placed at Position or better, then the lowest sum of
    ''' those placings, then the most finals danced. Couples still tied after all three go to
    ''' TenDanceRule11 with PossibleMarks. Couples that lose a step rejoin the tie and are compared
    ''' again at the next Position.
    ''' </summary>
    Friend Sub TenDanceRule10(ByVal Formname As Form, ByRef TiedCouples() As Boolean, ByVal NoOfFinalists As Integer,
                              ByVal NoOfDances As Integer, ByVal PossibleMarks As Integer, ByVal CompNumber As Integer)

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            Dim NumberOfTies As Integer = 0
            Dim TempCount As Integer = 0
            Dim LastCount As Integer = 0
            Dim CoupleEntryNumber As Integer = 0
            Dim CouplesMarks(), ProcessEntriesArrayTemp() As Boolean
            Dim CoupleMark, SumOfMarksHighest, DanceNumber, DanceCtr As Integer
            Dim MarkLowest, CoupleSuper As Single
            Dim MostFinals, MostFinalsCount As Integer

            ' Set the Comp Rule 10 applied flag true as soon as it is applied (no matter what the outcome is).

            SetCompRule10Applied(Formname, CompNumber, True)

            ' Step 1 - Calculate the number of couples in a tie.

            LastCount = 0

            ' Each tied row is flagged Rule 10 on the summary sheet for the report, and the
            ' starting tie size is counted.
            For CoupleEntryNumber = 1 To NoOfFinalists

                If TiedCouples(CoupleEntryNumber) = True Then

                    SetTenDanceFinalSummarySheetRule10(Formname, CompNumber, CoupleEntryNumber)
                    LastCount += 1

                End If

            Next CoupleEntryNumber

            ' The loop runs until no tied couples remain; each pass places at least the winner of
            ' one step or hands a group to Rule 11.
            Do

                If LastCount = 1 Then

                    For CoupleEntryNumber = 1 To NoOfFinalists

                        If TiedCouples(CoupleEntryNumber) = True Then

                            ' The couple can be placed.

                            SetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, CoupleEntryNumber, Position)
                            Position += 1
                            TiedCouples(CoupleEntryNumber) = False
                            LastCount -= 1
                            Exit For

                        End If

                    Next

                Else

                    ' Calculate the rule10 array.

                    CoupleMark = 0

                    ' Count step: the number of dances in which the couple's result is at Position
                    ' or better is stored as its Rule 10 count for that Position. Example at
                    ' Position 2: results 1, 3, 2 and 2 give 3.
                    For CoupleEntryNumber = 1 To NoOfFinalists

                        If TiedCouples(CoupleEntryNumber) = True Then

                            CoupleMark = 0

                            For DanceNumber = 1 To NoOfDances

                                If GetTenDanceFinalSummarySheetDanceResult(Formname, CompNumber, CoupleEntryNumber, DanceNumber) <= Position Then

                                    CoupleMark += 1

                                End If

                            Next

                            SetTenDanceRule10SheetCount(Formname, CompNumber, CoupleEntryNumber, Position, CoupleMark)

                        End If

                    Next CoupleEntryNumber

                    ReDim CouplesMarks(NoOfFinalists)
                    NumberOfTies = 0
                    SumOfMarksHighest = 0

                    ' Determine if cards are highest in each dance. If so mark them placed
                    ' in order of high placing.

                    For CoupleEntryNumber = 1 To NoOfFinalists

                        ' SumOfMarksHighest starts at 0, so if every tied couple has a count of 0
                        ' they all form the leading group.
                        If TiedCouples(CoupleEntryNumber) = True And GetTenDanceRule10SheetCount(Formname, CompNumber, CoupleEntryNumber, Position) > SumOfMarksHighest Then

                            SumOfMarksHighest = GetTenDanceRule10SheetCount(Formname, CompNumber, CoupleEntryNumber, Position)

                        End If

                    Next CoupleEntryNumber

                    For CoupleEntryNumber = 1 To NoOfFinalists

                        ' Every couple with the highest count leaves the tie; couples with lower
                        ' counts stay tied for the next Position.
                        If TiedCouples(CoupleEntryNumber) = True And GetTenDanceRule10SheetCount(Formname, CompNumber, CoupleEntryNumber, Position) = SumOfMarksHighest Then

                            CouplesMarks(CoupleEntryNumber) = True
                            NumberOfTies += 1
                            TiedCouples(CoupleEntryNumber) = False
                            LastCount -= 1

                        End If

                    Next CoupleEntryNumber

                    If NumberOfTies = 1 Then

                        For CoupleEntryNumber = 1 To NoOfFinalists

                            If CouplesMarks(CoupleEntryNumber) = True Then

                                SetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, CoupleEntryNumber, Position)
                                Position += 1
                                CouplesMarks(CoupleEntryNumber) = False
                                NumberOfTies -= 1
                                Exit For

                            End If

                        Next

                    Else

                        ' Step 2 - Total the placings up to this position for those couples in the tie.

                        CoupleSuper = 0

                        ' Sum step: results above 0 and at Position or better are added. Example
                        ' at Position 2: results 1, 3, 2 and 2 sum to 5, and results 2, 2, 4 and 1
                        ' also give a count of 3 and a sum of 5, so these two couples are still
                        ' tied.
                        For CoupleEntryNumber = 1 To NoOfFinalists

                            If CouplesMarks(CoupleEntryNumber) = True Then

                                CoupleSuper = 0

                                For DanceCtr = 1 To NoOfDances

                                    If GetTenDanceFinalSummarySheetDanceResult(Formname, CompNumber, CoupleEntryNumber, DanceCtr) > 0 And GetTenDanceFinalSummarySheetDanceResult(Formname, CompNumber, CoupleEntryNumber, DanceCtr) <= Position Then

                                        CoupleSuper += GetTenDanceFinalSummarySheetDanceResult(Formname, CompNumber, CoupleEntryNumber, DanceCtr)

                                    End If

                                Next

                                SetTenDanceRule10SheetSum(Formname, CompNumber, CoupleEntryNumber, Position, CoupleSuper)

                            End If

                        Next CoupleEntryNumber

                        ReDim ProcessEntriesArrayTemp(NoOfFinalists)
                        TempCount = 0
                        MarkLowest = Single.MaxValue

                        For CoupleEntryNumber = 1 To NoOfFinalists

                            If CouplesMarks(CoupleEntryNumber) = True Then

                                If GetTenDanceRule10SheetSum(Formname, CompNumber, CoupleEntryNumber, Position) < MarkLowest Then

                                    MarkLowest = GetTenDanceRule10SheetSum(Formname, CompNumber, CoupleEntryNumber, Position)

                                End If

                            End If

                        Next CoupleEntryNumber

                        For CoupleEntryNumber = 1 To NoOfFinalists

                            If CouplesMarks(CoupleEntryNumber) = True And GetTenDanceRule10SheetSum(Formname, CompNumber, CoupleEntryNumber, Position) = MarkLowest Then

                                ProcessEntriesArrayTemp(CoupleEntryNumber) = True
                                TempCount += 1
                                CouplesMarks(CoupleEntryNumber) = False
                                NumberOfTies -= 1

                            End If

                        Next CoupleEntryNumber

                        If TempCount = 1 Then

                            For CoupleEntryNumber = 1 To NoOfFinalists

                                If ProcessEntriesArrayTemp(CoupleEntryNumber) = True Then

                                    SetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, CoupleEntryNumber, Position)
                                    Position += 1
                                    ProcessEntriesArrayTemp(CoupleEntryNumber) = False
                                    TempCount -= 1
                                    Exit For

                                End If

                            Next

                        Else

                            ' Still tied, so use the number of finals danced.

                            MostFinals = 0

                            ' After equal counts and sums, the couple that danced the most finals,
                            ' counted while the summary was built, takes the place. If several
                            ' share the most, the whole group goes to TenDanceRule11.
                            For CoupleEntryNumber = 1 To NoOfFinalists

                                If ProcessEntriesArrayTemp(CoupleEntryNumber) = True And GetTenDanceFinalSummarySheetNumberOfFinals(Formname, CompNumber, CoupleEntryNumber) > MostFinals Then

                                    MostFinals = GetTenDanceFinalSummarySheetNumberOfFinals(Formname, CompNumber, CoupleEntryNumber)

                                End If

                            Next

                            MostFinalsCount = 0

                            For CoupleEntryNumber = 1 To NoOfFinalists

                                If ProcessEntriesArrayTemp(CoupleEntryNumber) = True And GetTenDanceFinalSummarySheetNumberOfFinals(Formname, CompNumber, CoupleEntryNumber) = MostFinals Then

                                    MostFinalsCount += 1

                                End If

                            Next

                            If MostFinalsCount = 1 Then

                                For CoupleEntryNumber = 1 To NoOfFinalists

                                    If ProcessEntriesArrayTemp(CoupleEntryNumber) = True And GetTenDanceFinalSummarySheetNumberOfFinals(Formname, CompNumber, CoupleEntryNumber) = MostFinals Then

                                        SetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, CoupleEntryNumber, Position)
                                        Position += 1
                                        ProcessEntriesArrayTemp(CoupleEntryNumber) = False
                                        TempCount -= 1
                                        Exit For

                                    End If

                                Next

                            Else

                                ' Call Rule 11.

                                Rule11.TenDanceRule11(Formname, ProcessEntriesArrayTemp, NoOfFinalists, NoOfDances, PossibleMarks, CompNumber)
                                ' Couples handed to TenDanceRule11 are cleared here and never
                                ' rejoin the tie, so this loop treats them as placed by Rule 11.
                                ReDim ProcessEntriesArrayTemp(NoOfFinalists)
                                TempCount = 0

                            End If

                        End If

                        ' Couples not placed in this pass go back into CouplesMarks and then into
                        ' TiedCouples, so the next pass compares them at the new Position.
                        For CoupleEntryNumber = 1 To NoOfFinalists

                            If ProcessEntriesArrayTemp(CoupleEntryNumber) = True Then

                                CouplesMarks(CoupleEntryNumber) = True

                            End If

                        Next

                        NumberOfTies = 0

                        For CoupleEntryNumber = 1 To NoOfFinalists

                            If CouplesMarks(CoupleEntryNumber) = True Then

                                NumberOfTies += 1

                            End If

                        Next

                    End If

                    ' Recalculate the tie status of couples.

                    For CoupleEntryNumber = 1 To NoOfFinalists

                        If CouplesMarks(CoupleEntryNumber) = True Then

                            TiedCouples(CoupleEntryNumber) = True

                        End If

                    Next

                    ' Count how many ties there are now left.

                    LastCount = 0

                    For CoupleEntryNumber = 1 To NoOfFinalists

                        If TiedCouples(CoupleEntryNumber) = True Then

                            LastCount += 1

                        End If

                    Next

                End If

            Loop Until LastCount = 0

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Single-competition version of the Rule 10 tie-break, used by Rule9 for couples with equal
    ''' totals. It uses the same count, then sum, order as TenDanceRule10, and hands any remaining
    ''' tie to Rule11.DoRule11. Counts come from the final sheet's per-dance results and sums from
    ''' the summary's dance results. Returns False when a rule-sheet lookup yields -1, when DoRule11
    ''' fails, or after an exception.
    ''' </summary>
    Friend Function Rule10(ByVal Formname As Form, ByRef TiedCouples() As Boolean, ByVal CompNumber As Integer, ByVal NoOfAdjudicators As Integer) As Boolean

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            ' Fixed at indices 0 to 9 and used from 1, matching Rule9's nine-couple limit.
            Dim CouplesMarks(9), ProcessEntriesArrayTemp(9) As Boolean
            Dim NumberOfTies As Integer = 0
            Dim TempCount As Integer = 0
            Dim LastCount As Integer = 0
            Dim CoupleEntryNumber As Integer = 0
            Dim SumOfMarksHighest As Integer = 0
            Dim RuleMark As Single = 0.0

            Dim EntriesCount As Integer = GetCompEntriesCount(Formname, CompNumber)
            Dim CoupleCount, HighestCount, DanceNumber As Integer
            Dim MarkLowest, CoupleMark As Single

            ' Step 1 - Calculate the number of couples in a tie.

            LastCount = 0

            For CoupleEntryNumber = 1 To EntriesCount

                If TiedCouples(CoupleEntryNumber) = True Then

                    LastCount += 1

                End If

            Next CoupleEntryNumber

            ' Set the Comp Rule 10 applied flag true as soon as it is applied (no matter what the outcome is).

            SetCompRule10Applied(Formname, CompNumber, True)

            ' Each tied couple is flagged Rule 10 on the summary before any placing, so the flag
            ' shows even for a couple that later goes to Rule 11.
            For CoupleEntryNumber = 1 To EntriesCount

                ' Mark each tied couple as having Rule 10 applied.

                If TiedCouples(CoupleEntryNumber) = True Then

                    SetFinalSheetSummaryRule10(Formname, CompNumber, CoupleEntryNumber, True)

                End If

            Next CoupleEntryNumber

            Do

                If LastCount = 1 Then

                    For CoupleEntryNumber = 1 To EntriesCount

                        If TiedCouples(CoupleEntryNumber) = True Then

                            ' The couple can be placed.

                            SetFinalSheetSummaryFinalPosition(Formname, CompNumber, CoupleEntryNumber, Position)
                            Position += 1
                            TiedCouples(CoupleEntryNumber) = False
                            LastCount -= 1

                            Exit For

                        End If

                    Next

                Else

                    ' Calculate the rule10 array.

                    CoupleCount = 0

                    For CoupleEntryNumber = 1 To EntriesCount

                        If TiedCouples(CoupleEntryNumber) = True Then

                            CoupleCount = 0

                            ' This first call is used to get the count for rule 10 purposes.

                            For DanceNumber = 1 To GetCompDancesCount(Formname, CompNumber)

                                ' Example at Position 3: dance results 2, 4 and 3 give a count of
                                ' 2.
                                If GetFinalSheetDancesDanceResult(Formname, CompNumber, DanceNumber, CoupleEntryNumber) <= Position Then

                                    CoupleCount += 1

                                End If

                            Next

                            SetRule10SheetCount(Formname, CompNumber, CoupleEntryNumber, Position, CoupleCount)

                        End If

                    Next CoupleEntryNumber

                    ' CouplesMarks is cleared each pass so only the current leading group is
                    ' marked.
                    For CoupleEntryNumber = 1 To EntriesCount

                        CouplesMarks(CoupleEntryNumber) = False

                    Next

                    NumberOfTies = 0
                    HighestCount = 0

                    ' Determine if cards are highest in each dance. If so mark them placed
                    ' in order of high placing.

                    For CoupleEntryNumber = 1 To EntriesCount

                        If TiedCouples(CoupleEntryNumber) = True Then

                            ' A -1 from GetRule10SheetCount means no stored count;
                            ' ShowInternalError reports it and the whole placement returns False.
                            SumOfMarksHighest = GetRule10SheetCount(Formname, CompNumber, CoupleEntryNumber, Position)

                            If SumOfMarksHighest > -1 Then

                                If SumOfMarksHighest > HighestCount Then

                                    HighestCount = SumOfMarksHighest

                                End If

                            Else

                                ' Data not found. Most likely internal error.

                                ShowInternalError()
                                Return False

                            End If

                        End If

                    Next CoupleEntryNumber

                    For CoupleEntryNumber = 1 To EntriesCount

                        If TiedCouples(CoupleEntryNumber) = True Then

                            SumOfMarksHighest = GetRule10SheetCount(Formname, CompNumber, CoupleEntryNumber, Position)

                            If SumOfMarksHighest > -1 Then

                                If SumOfMarksHighest = HighestCount Then

                                    CouplesMarks(CoupleEntryNumber) = True
                                    NumberOfTies += 1
                                    TiedCouples(CoupleEntryNumber) = False
                                    LastCount -= 1

                                End If

                            Else

                                ShowInternalError()
                                Return False

                            End If

                        End If

                    Next CoupleEntryNumber

                    If NumberOfTies = 1 Then

                        For CoupleEntryNumber = 1 To EntriesCount

                            If CouplesMarks(CoupleEntryNumber) = True Then

                                SetFinalSheetSummaryFinalPosition(Formname, CompNumber, CoupleEntryNumber, Position)
                                Position += 1
                                CouplesMarks(CoupleEntryNumber) = False
                                NumberOfTies -= 1
                                Exit For

                            End If

                        Next

                    Else

                        ' Step 2 - Total the placings up to this position for those couples in the tie.

                        CoupleMark = 0.0

                        For CoupleEntryNumber = 1 To EntriesCount

                            If CouplesMarks(CoupleEntryNumber) = True Then

                                CoupleMark = 0.0

                                For DanceNumber = 1 To GetCompDancesCount(Formname, CompNumber)

                                    If GetFinalSheetDancesDanceResult(Formname, CompNumber, DanceNumber, CoupleEntryNumber) <= Position Then

                                        ' The comparison uses the final sheet's dance result, but
                                        ' the value added is the summary's copy of it. Example at
                                        ' Position 3: results 2, 4 and 3 add 2 and 3 for a sum of
                                        ' 5.
                                        CoupleMark += GetFinalSheetSummaryDanceResult(Formname, CompNumber, CoupleEntryNumber, DanceNumber)

                                    End If

                                Next

                                SetRule10SheetSum(Formname, CompNumber, CoupleEntryNumber, Position, CoupleMark)

                            End If

                        Next CoupleEntryNumber

                        For CoupleEntryNumber = 1 To EntriesCount

                            ProcessEntriesArrayTemp(CoupleEntryNumber) = False

                        Next

                        TempCount = 0

                        ' Starting at Single.MaxValue lets the first stored sum become the lowest.
                        MarkLowest = Single.MaxValue

                        For CoupleEntryNumber = 1 To EntriesCount

                            If CouplesMarks(CoupleEntryNumber) = True Then

                                RuleMark = GetRule10SheetSum(Formname, CompNumber, CoupleEntryNumber, Position)

                                If RuleMark > -1 Then

                                    If RuleMark < MarkLowest Then

                                        MarkLowest = RuleMark

                                    End If

                                Else

                                    ' Data not found. Most likely internal error.

                                    ShowInternalError()
                                    Return False

                                End If

                            End If

                        Next CoupleEntryNumber

                        For CoupleEntryNumber = 1 To EntriesCount

                            If CouplesMarks(CoupleEntryNumber) = True Then

                                RuleMark = GetRule10SheetSum(Formname, CompNumber, CoupleEntryNumber, Position)

                                If RuleMark > -1 Then

                                    If RuleMark = MarkLowest Then

                                        ProcessEntriesArrayTemp(CoupleEntryNumber) = True
                                        TempCount += 1
                                        CouplesMarks(CoupleEntryNumber) = False
                                        NumberOfTies -= 1

                                    End If

                                Else

                                    ' Data not found. Most likely internal error.

                                    ShowInternalError()
                                    Return False

                                End If

                            End If

                        Next CoupleEntryNumber

                        If TempCount = 1 Then

                            ' Can place the couple.

                            For CoupleEntryNumber = 1 To EntriesCount

                                If ProcessEntriesArrayTemp(CoupleEntryNumber) = True Then

                                    SetFinalSheetSummaryFinalPosition(Formname, CompNumber, CoupleEntryNumber, Position)
                                    Position += 1
                                    ProcessEntriesArrayTemp(CoupleEntryNumber) = False
                                    TempCount -= 1
                                    Exit For

                                End If

                            Next

                        Else

                            ' Call Rule 11.

                            If Rule11.DoRule11(Formname, ProcessEntriesArrayTemp, CompNumber, NoOfAdjudicators) = False Then

                                ' A False from DoRule11 is passed straight back to Rule9, ending
                                ' placement.
                                Return False

                            End If

                            ' Then iterate for the next position.

                            For CoupleEntryNumber = 1 To EntriesCount

                                ' Couples handed to Rule 11 are cleared so they do not rejoin the
                                ' tie below.
                                ProcessEntriesArrayTemp(CoupleEntryNumber) = False

                            Next

                            TempCount = 0

                        End If

                        For CoupleEntryNumber = 1 To EntriesCount

                            If ProcessEntriesArrayTemp(CoupleEntryNumber) = True Then

                                CouplesMarks(CoupleEntryNumber) = True

                            End If

                        Next

                        NumberOfTies = 0

                        For CoupleEntryNumber = 1 To EntriesCount

                            If CouplesMarks(CoupleEntryNumber) = True Then

                                NumberOfTies += 1

                            End If

                        Next

                    End If

                    ' Recalculate the tie status of couples.

                    For CoupleEntryNumber = 1 To EntriesCount

                        If CouplesMarks(CoupleEntryNumber) = True Then

                            TiedCouples(CoupleEntryNumber) = True

                        End If

                    Next

                    ' Count how many ties there are now left.

                    LastCount = 0

                    For CoupleEntryNumber = 1 To EntriesCount

                        If TiedCouples(CoupleEntryNumber) = True Then

                            LastCount += 1

                        End If

                    Next

                End If

            Loop Until LastCount = 0

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the championship report into the championship folder: title, date, the results in
    ''' final-position order with each couple's names, then every entry of the competition sorted by
    ''' entry number. With MixedStyle True it reads positions and entries from the ten-dance summary
    ''' sheet and stops after six places. Otherwise it reads the single-competition summary,
    ''' rounding positions with CInt.
    ''' </summary>
    Friend Sub CreateChampionshipPDF(ByVal Formname As Form, ByVal CompName As String, ByVal NoOfFinalists As Integer,
                                     ByRef Finalists() As Integer, ByVal MixedStyle As Boolean, ByVal CompNumber As Integer)

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            Dim PDFPrint As New clsPDFCreator
            Dim JudgeNumber As Integer = 0
            Dim BlockVpos As Single = 0
            Dim CoupleCounter As Integer = 0
            Dim NewNumberOfFinalistsinFinal As Integer = 0
            Dim LineCounter As Integer = 0
            Dim FinalistCounter As Integer = 0
            Dim Entries As Dictionary(Of Integer, EntryClass)
            Dim SortedList As List(Of Integer)

            ' Create the championship folder if needed.

            If Directory.Exists(ResultsFolder & "\championship") = False Then

                ' The folder is created first so that InitPDFFile can open a file inside it.
                Directory.CreateDirectory(ResultsFolder & "\championship")

            End If

            ' Use the standard PDF creator dll.

            With PDFPrint

                .Title = CheckBadBrackets(Formname, CompName)

                'Select units for measurement
                .ScaleMode = clsPDFCreator.pdfScaleMode.pdfmillimetre

                .PaperSize = clsPDFCreator.pdfPaperSize.pdfa4
                SetUpPDFDimensions(Formname, clsPDFCreator.pdfPaperSize.pdfa4)

                ' No margin (well as small as possible).
                .Margin = 0

                .Orientation = clsPDFCreator.pdfPrintOrientation.pdfportrait

                If .InitPDFFile(ResultsFolder & "\championship\" & CompName & ".PDF") = False Then

                    Exit Sub

                End If

                'Register a font name that will be used
                ' Fnt1 = Times New Roman
                .LoadFont("Fnt1", "Times New Roman", clsPDFCreator.pdfFontStyle.pdfNormal)

                'Set up a page
                .StartPage()

            End With

            ' Create the title

            BlockVpos = 280

            ' Layout starts at 280 mm and moves down with each DrawText call that passes True.
            Call PDFPrint.DrawText(Formname, PDFPrint, Subs.CentrePagePDF, BlockVpos, "Championship Report", "Fnt1", 14, True, clsPDFCreator.pdfTextAlign.pdfCenter)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Championship Title: " & CompName, "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Date: " & GetCurrentDate(Formname), "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Results", "Fnt1", 14, True)

            If MixedStyle = True Then

                NewNumberOfFinalistsinFinal = 1

                ' Each LineCounter value lists every row holding that position, and the printed
                ' number rises by the count listed, so ties share a number. Example: stored
                ' positions 1, 2, 2 and 3 print as 1, 2, 2 and then 4.
                For LineCounter = 1 To NoOfFinalists

                    FinalistCounter = 0

                    For CoupleCounter = 1 To NoOfFinalists

                        If GetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, CoupleCounter) = LineCounter Then

                            If FinalistCounter = 0 Then

                                Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, NewNumberOfFinalistsinFinal.ToString, "Fnt1", 11, False)

                            End If

                            Call PDFPrint.DrawText(Formname, PDFPrint, 20, BlockVpos, GetCoupleNames(Formname, GetTenDanceFinalSummarySheetEntryNumber(Formname, CompNumber, CoupleCounter), CompNumber), "Fnt1", 11, True)

                            FinalistCounter += 1

                        End If

                    Next

                    NewNumberOfFinalistsinFinal += FinalistCounter

                    ' Listing stops once more than six places are filled, matching the six-place
                    ' list in CreateTenDancePDF.
                    If NewNumberOfFinalistsinFinal > 6 Then

                        ' Can't have more than 6 finalists.

                        Exit For

                    End If

                Next

            Else

                NewNumberOfFinalistsinFinal = 1

                For LineCounter = 1 To NoOfFinalists

                    FinalistCounter = 0

                    For CoupleCounter = 1 To NoOfFinalists

                        ' Stored positions are rounded to whole numbers with CInt before they are
                        ' compared with the line number.
                        If CInt(DatastoreRoutines.GetFinalSheetSummaryFinalPosition(Formname, CompNumber, CoupleCounter)) = LineCounter Then

                            If FinalistCounter = 0 Then

                                Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, NewNumberOfFinalistsinFinal.ToString, "Fnt1", 11, False)

                            End If

                            Call PDFPrint.DrawText(Formname, PDFPrint, 20, BlockVpos, DatastoreRoutines.GetCoupleNames(Formname, DatastoreRoutines.GetFinalSheetSummaryEntryNumber(Formname, CompNumber, CoupleCounter), CompNumber), "Fnt1", 11, True)

                            FinalistCounter += 1

                        End If

                    Next

                    NewNumberOfFinalistsinFinal += FinalistCounter

                Next

            End If

            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, Subs.CentrePagePDF, BlockVpos, "List of Competitors", "Fnt1", 14, True, clsPDFCreator.pdfTextAlign.pdfCenter)
            Call PDFPrint.DrawText(Formname, PDFPrint, Subs.CentrePagePDF, BlockVpos, "Number of Entries = " & GetSizeOfCompEntries(Formname, CompNumber), "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfCenter)

            ' The keys are copied and sorted, so competitors are listed in ascending entry number
            ' whatever the dictionary's order.
            Entries = GetCompEntries(Formname, CompNumber)
            SortedList = Entries.Keys.ToList
            SortedList.Sort()

            For Each EntrySortedList As Integer In SortedList

                Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, EntrySortedList.ToString, "Fnt1", 11, False)
                ' This converts the couple number to a couple name in a format that can be read by the printer.
                Call PDFPrint.DrawText(Formname, PDFPrint, 20, BlockVpos, GetCoupleNames(Formname, EntrySortedList, CompNumber), "Fnt1", 11, True)

            Next EntrySortedList

            PDFPrint.DrawText(Formname, PDFPrint, 190, 15, "page " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            PDFPrint.DrawObject("Footers")

            ' Finishes the page.

            PDFPrint.EndPage()

            PDFPrint.StartObject("Footers", clsPDFCreator.pdfObjectType.pdfAllPages)

            PDFPrint.DrawText(Formname, PDFPrint, 10, 15, ProgName & " V" & Version & " " & GetVolumeNumber(Formname) & " " & UserName, "Fnt1", 11, False)
            PDFPrint.DrawText(Formname, PDFPrint, 200, 15, "of " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            PDFPrint.EndObject()

            ' Finally close the PDF file.

            PDFPrint.ClosePDFFile()

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Writes the ranking report. The finalists come first in position order; then each earlier
    ''' round, from the round before the final down to round 1, ranks the couples eliminated there
    ''' by MarksCount, highest first. Ranks continue on from the finalists, and equal mark counts
    ''' share a rank.
    ''' </summary>
    Friend Sub CreateRankingPDF(ByVal Formname As Form, ByVal CompName As String, ByVal NoOfFinalists As Integer,
                                ByRef Finalists() As Integer, ByVal MixedStyle As Boolean, ByVal CompNumber As Integer)

        Dim ThisMethod As System.Reflection.MethodBase
        Dim CurrentFrame As New StackFrame
        ThisMethod = CurrentFrame.GetMethod()

        Try

            Dim PDFPrint As New clsPDFCreator
            Dim BlockVpos As Single = 0
            Dim CoupleCounter As Integer = 0
            Dim CumulativePlacing As Integer = 0
            Dim LineCounter As Integer = 0
            Dim HighOrderFinalCount As Integer = 0
            Dim LowOrderFinalCount As Integer
            Dim Entries As Dictionary(Of Integer, EntryClass)
            Dim EntryNumber, FinalEntryNumber, CoupleEntryNumber As Integer
            Dim Placing(), CouplePlaced() As Integer
            Dim NumbersArePresent As Boolean
            Dim JudgeNumber As Integer
            Dim CoupleEntryNumberString As String
            Dim PreviousPlacing, NumberInRound, Round, RoundNumberOfEntries, NumberOfFinalists As Integer
            Dim SortCounter, RankCounter As Integer

            ' Create the ranking folder if needed.

            If Directory.Exists(ResultsFolder & "\ranking") = False Then

                Directory.CreateDirectory(ResultsFolder & "\ranking")

            End If

            ' Use the standard PDF creator dll.

            With PDFPrint

                .Title = CheckBadBrackets(Formname, CompName)

                'Select units for measurement
                .ScaleMode = clsPDFCreator.pdfScaleMode.pdfmillimetre

                .PaperSize = clsPDFCreator.pdfPaperSize.pdfa4

                SetUpPDFDimensions(Formname, clsPDFCreator.pdfPaperSize.pdfa4)

                ' No margin (well as small as possible).
                .Margin = 0

                .Orientation = clsPDFCreator.pdfPrintOrientation.pdfportrait

                If .InitPDFFile(ResultsFolder & "\ranking\" & CompName & ".PDF") = False Then

                    Exit Sub

                End If

                'Register a font name that will be used
                ' Fnt1 = Times New Roman
                .LoadFont("Fnt1", "Times New Roman", clsPDFCreator.pdfFontStyle.pdfNormal)

                'Set up a page
                .StartPage()

            End With

            ' Create the title

            BlockVpos = 280

            Call PDFPrint.DrawText(Formname, PDFPrint, Subs.CentrePagePDF, BlockVpos, "Ranking Report", "Fnt1", 14, True, clsPDFCreator.pdfTextAlign.pdfCenter)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Competition: " & CompName, "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Date: " & GetCurrentDate(Formname), "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)
            Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Final", "Fnt1", 11, True)

            ' The final list uses the same tie numbering as the championship report but adds entry
            ' numbers and has no six-place cut-off.
            If MixedStyle = True Then

                CumulativePlacing = 1

                For LineCounter = 1 To NoOfFinalists

                    HighOrderFinalCount = 0

                    For CoupleCounter = 1 To NoOfFinalists

                        If DatastoreRoutines.GetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, CoupleCounter) = LineCounter Then

                            If HighOrderFinalCount = 0 Then

                                Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, CumulativePlacing.ToString, "Fnt1", 11, False)

                            End If

                            EntryNumber = DatastoreRoutines.GetTenDanceFinalSummarySheetEntryNumber(Formname, CompNumber, CoupleCounter)

                            Call PDFPrint.DrawText(Formname, PDFPrint, 20, BlockVpos, EntryNumber.ToString, "Fnt1", 11, False)
                            Call PDFPrint.DrawText(Formname, PDFPrint, 30, BlockVpos, DatastoreRoutines.GetCoupleNames(Formname, EntryNumber, CompNumber), "Fnt1", 11, True)

                            HighOrderFinalCount += 1

                        End If

                    Next

                    CumulativePlacing += HighOrderFinalCount

                Next

            Else

                CumulativePlacing = 1

                For LineCounter = 1 To NoOfFinalists

                    HighOrderFinalCount = 0

                    For CoupleCounter = 1 To NoOfFinalists

                        If CInt(DatastoreRoutines.GetFinalSheetSummaryFinalPosition(Formname, CompNumber, CoupleCounter)) = LineCounter Then

                            If HighOrderFinalCount = 0 Then

                                Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, CumulativePlacing.ToString, "Fnt1", 11, False)

                            End If

                            FinalEntryNumber = DatastoreRoutines.GetFinalSheetSummaryEntryNumber(Formname, CompNumber, CoupleCounter)

                            Call PDFPrint.DrawText(Formname, PDFPrint, 20, BlockVpos, FinalEntryNumber.ToString, "Fnt1", 11, False)
                            Call PDFPrint.DrawText(Formname, PDFPrint, 30, BlockVpos, DatastoreRoutines.GetCoupleNames(Formname, FinalEntryNumber, CompNumber), "Fnt1", 11, True)

                            HighOrderFinalCount += 1

                        End If

                    Next

                    CumulativePlacing += HighOrderFinalCount

                Next

            End If

            ' Now if round > 1, can do the ranking.

            If GetCompRound(Formname, CompNumber) > 1 Then

                ' Start the ranking count after the couples in the final.

                Entries = GetCompEntries(Formname, CompNumber)
                NumberOfFinalists = NoOfFinalists
                ' PreviousPlacing starts at -1, below any mark count, so the first ranked couple
                ' always opens a new rank; it then carries over between rounds.
                PreviousPlacing = -1
                LowOrderFinalCount = NoOfFinalists

                For Round = GetCompRound(Formname, CompNumber) - 1 To 1 Step -1

                    ' Read the entry file from the start.

                    CumulativePlacing = NumberOfFinalists + 1
                    NumberInRound = 0
                    RoundNumberOfEntries = 0

                    For Each CurrentEntry As KeyValuePair(Of Integer, EntryClass) In Entries

                        ' NumberInRound counts every entry that reached at least this round,
                        ' finalists included; RoundNumberOfEntries counts only those whose last
                        ' round was this one.
                        If CurrentEntry.Value.Round >= Round Then

                            NumberInRound += 1

                        End If

                        If CurrentEntry.Value.Round = Round Then

                            RoundNumberOfEntries += 1

                        End If

                    Next CurrentEntry

                    NumberOfFinalists = NumberInRound

                    Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)

                    Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Round " & Round & ", number in round = " & NumberInRound.ToString, "Fnt1", 11, True)

                    ReDim Placing(RoundNumberOfEntries), CouplePlaced(RoundNumberOfEntries)

                    ' JudgeNumber here is only the next array slot, starting at 1. A couple that
                    ' withdrew in this round is given 0 marks, so it sorts to the end.
                    JudgeNumber = 1

                    For Each CurrentEntry As KeyValuePair(Of Integer, EntryClass) In Entries

                        If CurrentEntry.Value.Round = Round Then

                            Placing(JudgeNumber) = CurrentEntry.Key

                            CouplePlaced(JudgeNumber) =
                                    If(CurrentEntry.Value.WithdrawRound = Round, 0, CurrentEntry.Value.MarksCount)

                            JudgeNumber += 1

                        End If

                    Next CurrentEntry

                    NumbersArePresent = True

                    ' Order the marks using a bubble sort.

                    Do

                        ' Bubble sort into descending mark order. Entry numbers are swapped
                        ' alongside the marks so each pair stays together, and passes repeat until
                        ' one makes no swap.
                        NumbersArePresent = True

                        For SortCounter = 1 To UBound(CouplePlaced) - 1

                            If CouplePlaced(SortCounter) < CouplePlaced(SortCounter + 1) Then

                                ' Swap the marks and the entry numbers.

                                Subs.iSwap(CouplePlaced(SortCounter), CouplePlaced(SortCounter + 1))
                                Subs.iSwap(Placing(SortCounter), Placing(SortCounter + 1))
                                NumbersArePresent = False

                            End If

                        Next SortCounter

                    Loop Until NumbersArePresent = True

                    Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, "Ranking", "Fnt1", 10, False)
                    Call PDFPrint.DrawText(Formname, PDFPrint, 23, BlockVpos, "Marks", "Fnt1", 10, True)

                    ' LowOrderFinalCount counts every ranked couple, starting from NoOfFinalists
                    ' and running across all rounds. The rank changes only when a couple's mark
                    ' count differs from the one before, so a tied group shares its first rank.
                    ' Example after 6 finalists: marks 5, 5 and 3 give ranks 7, 7 and 9.
                    For RankCounter = 1 To UBound(CouplePlaced)

                        LowOrderFinalCount += 1

                        If CouplePlaced(RankCounter) <> PreviousPlacing Then

                            CumulativePlacing = LowOrderFinalCount
                            PreviousPlacing = CouplePlaced(RankCounter)

                        End If

                        Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, CumulativePlacing.ToString, "Fnt1", 11, False)
                        Call PDFPrint.DrawText(Formname, PDFPrint, 23, BlockVpos, CouplePlaced(RankCounter).ToString, "Fnt1", 11, False)

                        CoupleEntryNumber = Placing(RankCounter)
                        CoupleEntryNumberString = String.Empty

                        ' Names come from the unique-name lookup when numbers are unique;
                        ' otherwise they come from the competition's own entries, leaving an empty
                        ' string if the number is not found.
                        If GetNumbersAreUnique(Formname) = True Then

                            CoupleEntryNumber = Placing(RankCounter)
                            CoupleEntryNumberString = GetUniqueName(Formname, CoupleEntryNumber)

                        Else

                            For Each CurrentEntryString As KeyValuePair(Of Integer, EntryClass) In GetCompEntries(Formname, CompNumber)

                                If CurrentEntryString.Key = CoupleEntryNumber Then

                                    CoupleEntryNumberString = GetCompEntryNames(Formname, CompNumber, CurrentEntryString.Key)
                                    Exit For

                                End If

                            Next

                        End If

                        ' The withdrawn note is added only when the withdrawal happened in this
                        ' round.
                        If GetCompEntryWithdrawRound(Formname, CompNumber, CoupleEntryNumber) = Round Then

                            CoupleEntryNumberString &= " (withdrawn)"

                        End If

                        Call PDFPrint.DrawText(Formname, PDFPrint, 33, BlockVpos, CoupleEntryNumber.ToString, "Fnt1", 11, False)
                        Call PDFPrint.DrawText(Formname, PDFPrint, 43, BlockVpos, CoupleEntryNumberString, "Fnt1", 11, False)
                        Call PDFPrint.DrawText(Formname, PDFPrint, 10, BlockVpos, " ", "Fnt1", 11, True)

                    Next RankCounter

                Next Round

            End If

            PDFPrint.DrawText(Formname, PDFPrint, 190, 15, "page " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            PDFPrint.DrawObject("Footers")

            ' Finishes the page.

            PDFPrint.EndPage()

            PDFPrint.StartObject("Footers", clsPDFCreator.pdfObjectType.pdfAllPages)

            PDFPrint.DrawText(Formname, PDFPrint, 10, 15, ProgName & " V" & Version & " " & GetVolumeNumber(Formname) & " " & UserName, "Fnt1", 11, False)
            PDFPrint.DrawText(Formname, PDFPrint, 200, 15, "of " & Trim(PDFPrint.Pages.ToString), "Fnt1", 12, False, clsPDFCreator.pdfTextAlign.pdfAlignRight)

            PDFPrint.EndObject()

            ' Finally close the PDF file.

            PDFPrint.ClosePDFFile()

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the message Rule10 uses when a rule-sheet lookup returns -1; the callers then return
    ''' False.
    ''' </summary>
    Private Sub ShowInternalError()

        ' Most likely internal error
        MsgBox("Internal Error. Could not get highest count from Rule 11 sheet. Cannot produce result.",
                                      MsgBoxStyle.Critical, "WelvotixDotNet")

    End Sub

End Module
