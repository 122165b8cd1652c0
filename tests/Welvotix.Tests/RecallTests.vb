Imports System.IO
Imports System.Windows.Forms
Imports Welvotix.DatastoreRoutines
Imports Xunit

''' <summary>Recall rounds: from the Recall button to the PDF, and the rules the recall rests on.</summary>
Public Class RecallTests

    ' Round 1 of 12 couples, adjudicators A B C, dances W and T. Couples 1-4 get all 6 marks,
    ' 5-7 get 5, 8 gets 3, 9-11 get 1, 12 none: recalling 6 ties at 5 marks (7 or 4).
    Private Shared ReadOnly Round1Marks As String(,) = {{"1 2 3 4 6 7 8", "1 2 3 4 5 6 7 9"},
                                                      {"1 2 3 4 5 7 8", "1 2 3 4 5 6 7 10"},
                                                      {"1 2 3 4 5 6 8", "1 2 3 4 5 6 7 11"}}

    ''' <summary>
    ''' The full user path is exercised: the Recall button opens frmInputRound, then frmGetMarks,
    ''' then frmRecallDecision on a tie, and each is filled in by Driver.
    ''' </summary>
    <Fact>
    Public Sub RecallButtonDecidesATieWritesTheRecallPdfAndUndoRedoUseTheArchiveAndLastMarks()
        Dim Comp As Integer = NewCompetition(12)
        Dim Main As Welvotix.frmMain = SelectComp(Comp)
        ' Three adjudicators and a target of 6: couples 1 to 4 have 6 marks and couples 5 to 7
        ' have 5, so the offers are 4 or 7, and "current" clicks cmdCurrent, which gives 7 here.
        Using New Driver("3", "6", Round1Marks, "current")
            Main.btnRecall.PerformClick()
            ' The recall counts as done only once the competition's round reads 2, since the
            ' dialogs are driven by timer ticks.
            WaitFor(Function() GetCompRound(Nothing, Comp) = 2)
        End Using

        Assert.Equal({1, 2, 3, 4, 5, 6, 7}, InRound(Comp, 2))
        ' Cell 4 of the first grid row shows the number recalled, 7.
        Assert.Equal("7", Main.GetDisplayedDataGridView().Rows(0).Cells(4).Value.ToString)
        ' The PDF name is the competition name, the round, and the competition number in brackets,
        ' inside ResultsFolder.
        Dim Pdf As String = PdfText(Path.Combine(Welvotix.Subs.ResultsFolder, "Juvenile Ballroom - Round 1 (" & Comp & ").pdf"))
        Assert.Contains("Number recalled = 7. Number of heats = 1", Pdf)
        Assert.Contains("Number Recalled = 7", Pdf)

        ' Round 2 recalls 3 of the 7 without a tie.
        Using New Driver("3", "3", {{"1 2 3", "1 2 3"}, {"1 2 3", "1 2 3"}, {"1 2 4", "1 2 3"}}, "")
            ' Couples 1 and 2 get 6 marks, couple 3 gets 5 (C leaves it out in W), and couple 4
            ' gets 1; a threshold of 5 gives exactly 3, so no decision form opens.
            Main.btnRecall.PerformClick()
        End Using
        Assert.Equal({1, 2, 3}, InRound(Comp, 3))

        ' Undo puts the competition back in round 2 with the earlier 7 couples.
        Main.UndoLastRecallToolStripMenuItem.PerformClick()
        Assert.Equal(2, GetCompRound(Nothing, Comp))
        Assert.Equal({1, 2, 3, 4, 5, 6, 7}, InRound(Comp, 2))

        ' The same marks, recalling 4: couple 4's single mark now counts.
        Using New Driver("3", "4", Nothing, "")
            ' Marks is Nothing because the redo reuses the last marks and no mark sheet is
            ' expected; with a target of 4, a threshold of 1 takes 1, 2, 3 and 4 exactly.
            Main.RedoLastRecallUsingLastMarksToolStripMenuItem.PerformClick()
        End Using
        Assert.Equal({1, 2, 3, 4}, InRound(Comp, 3))
    End Sub

    ''' <summary>
    ''' Called directly with no owner, letters "ABC" and two flags; with these flags, only the
    ''' sheet's recalled flags are set and no entry changes round.
    ''' </summary>
    <Fact>
    Public Sub DoRecall_Part1RecallsTheCouplesAtTheTargetThatGivesTheCount()
        Dim Comp As Integer = NewCompetition(12)
        MarkSheet(Comp, Round1Marks)
        ' Target 7: couples with at least 5 marks are 1 to 7, exactly 7, so there is no tie.
        Welvotix.RecallRoutines.DoRecall_Part1(Nothing, Comp, "ABC", 7, False, True)
        Assert.Equal({1, 2, 3, 4, 5, 6, 7}, Recalled(Comp))
        ' The same sheet is reused with target 4: threshold 6 gives couples 1 to 4, and 5 to 7
        ' lose their flags instead of keeping them.
        Welvotix.RecallRoutines.DoRecall_Part1(Nothing, Comp, "ABC", 4, False, True)
        Assert.Equal({1, 2, 3, 4}, Recalled(Comp))
        Assert.Empty(Application.OpenForms.OfType(Of Welvotix.frmRecallDecision))
        ' Neither call moved an entry, so the competition is still in round 1.
        Assert.Equal(1, GetCompRound(Nothing, Comp))
    End Sub

    <Fact>
    Public Sub DoRecall_Part1AsksOnATieAndTheLastTargetRecallsTheFewer()
        Dim Comp As Integer = NewCompetition(12)
        MarkSheet(Comp, Round1Marks)
        ' More than the sheet holds: all 12, or the 11 with a mark, are offered.
        Welvotix.RecallRoutines.DoRecall_Part1(Nothing, Comp, "ABC", 13, True)
        ' Single requires exactly one decision form, so it is closed before the next call opens
        ' another.
        Dim Decision As Welvotix.frmRecallDecision = Application.OpenForms.OfType(Of Welvotix.frmRecallDecision).Single
        Assert.Equal({"12", "11"}, {Decision.BringingBack.Text, Decision.LastRecall.Text})
        Decision.Close()
        ' Target 6: a threshold of 5 brings back 7, and 6 brings back 4.
        Welvotix.RecallRoutines.DoRecall_Part1(Nothing, Comp, "ABC", 6, True)
        Decision = Application.OpenForms.OfType(Of Welvotix.frmRecallDecision).Single
        Assert.Equal("7", Decision.BringingBack.Text)
        Assert.Equal("4", Decision.LastRecall.Text)
        ' Seven rows, matching the larger offer.
        Assert.Equal(7, Decision.Grid1.RowCount)
        Assert.Contains("cannot recall 6 from 12", Decision.Label1.Text)
        ' Nothing moves while the decision is still open.
        Assert.Equal(1, GetCompRound(Nothing, Comp))
        ' cmdLast takes the smaller offer, which moves couples 1 to 4 into round 2 and hides the
        ' form.
        Decision.cmdLast.PerformClick()
        Assert.Equal({1, 2, 3, 4}, InRound(Comp, 2))
        Assert.False(Decision.Visible)
    End Sub

    <Fact>
    Public Sub EliminateEntriesMovesRecalledCouplesUpAndByesStayInTheNextRound()
        Dim Comp As Integer = NewCompetition(5)
        ' Entry 5 is put in round 2 before any recall.
        SetCompEntryRound(Nothing, Comp, 5, 2)         ' 5 has a bye into round 2
        ' One adjudicator and the full entry count; sheet lines are indexed from 0.
        CreateNewRecallSheet(Nothing, Comp, 1, GetCompEntriesCount(Nothing, Comp))
        For Line As Integer = 0 To GetSizeOfRecallSheet(Nothing, Comp) - 1
            Dim Number As Integer = GetRecallSheetCoupleNumber(Nothing, Comp, Line)
            ' Only numbers 1 and 2 are flagged; 3 and 4 are not.
            SetRecallSheetCoupleRecalled(Nothing, Comp, Line, Number <= 2)
        Next
        ' Returns True when the elimination goes through, and the round advances.
        Assert.True(EliminateEntries(Nothing, Comp))
        Assert.Equal(2, GetCompRound(Nothing, Comp))
        ' The bye stays in round 2 even though it was not flagged on the sheet.
        Assert.Equal({1, 2, 5}, InRound(Comp, 2))
        Assert.Equal({3, 4}, InRound(Comp, 1))
        ' Three, the same as the couples now in round 2 (1, 2 and 5).
        Assert.Equal(3, GetCompEntriesCountNoByes(Nothing, Comp))
    End Sub

    <Fact>
    Public Sub PutEntriesIntoHeatsDealsTheNumbersInAscendingBlocks()
        ' No entries of its own, so the numbers added below are the only ones.
        Dim Comp As Integer = NewCompetition(0)
        ' Added out of order, to show that heats follow number order rather than entry order.
        For Each Number As Integer In {31, 4, 17, 9, 22, 5, 13, 40, 8, 11, 2}
            AddEntry(Nothing, Comp, Number.ToString, "", False)
        Next
        AddEntry(Nothing, Comp, "50", "", False)
        ' Number 50 is withdrawn in round 1, so only the other 11 numbers are dealt.
        SetCompEntryWithdrawRound(Nothing, Comp, 50, 1)
        ' The default instance's method is called without showing the form.
        Welvotix.My.MyProject.Forms.frmGetMarks.PutEntriesIntoHeats(Comp, 3)
        Dim Heats = {2, 4, 5, 8, 9, 11, 13, 17, 22, 31, 40}.Select(Function(n) GetCompEntryHeat(Nothing, Comp, n))
        ' Eleven couples in 3 heats split 4, 4, 3: the lowest four go to heat 1, the next four to
        ' heat 2, the rest to heat 3.
        Assert.Equal({1, 1, 1, 1, 2, 2, 2, 2, 3, 3, 3}, Heats)
        ' With 0 heats, a sample of low, middle and high numbers all land in heat 1.
        Welvotix.My.MyProject.Forms.frmGetMarks.PutEntriesIntoHeats(Comp, 0)
        Assert.True({2, 4, 40}.All(Function(n) GetCompEntryHeat(Nothing, Comp, n) = 1))
    End Sub

    <Fact>
    Public Sub MarksOfANumberNotDancingAreRefusedAndNothingIsRecalled()
        Dim Comp As Integer = NewCompetition(4)
        ' Entry 4 has a bye, so it does not dance in round 1.
        SetCompEntryRound(Nothing, Comp, 4, 2)         ' a bye does not dance
        Dim Main As Welvotix.frmMain = SelectComp(Comp)
        ' One adjudicator and two dances; adjudicator A's Waltz marks name 4.
        Using New Driver("1", "2", {{"1 4", "1 2"}}, "")
            Main.btnRecall.PerformClick()
        End Using
        ' The message names the number, the adjudicator letter and the dance.
        Assert.Contains(TestSetup.Messages, Function(m) m.Contains("4 (adjudicator A, Waltz) is not a number dancing in this round"))
        ' No recall sheet is kept after the refused marks.
        Assert.False(RecallSheetExistsInDictionary(Nothing, Comp))
        Assert.Equal(1, GetCompRound(Nothing, Comp))
        TestSetup.Messages.Clear()
        ' With no recall done, undo only reports that there is nothing to undo.
        Main.UndoLastRecallToolStripMenuItem.PerformClick()
        Assert.Contains(TestSetup.Messages, Function(m) m.Contains("There is no recall of Juvenile Ballroom to undo"))
    End Sub

    ' ---- helpers ----

    Private Shared Function NewCompetition(ByVal Entries As Integer) As Integer
        TestSetup.StartDemo()
        SaveSetting("WelvotixDotNet", "Options", "TipOfDay", "False")
        ' Each test works in an event file named Recalls.ecx under EventsPath.
        Welvotix.Subs.EventFileName = Path.Combine(Welvotix.Subs.EventsPath, "Recalls.ecx")
        ' ToList takes a copy first, because closing a form removes it from OpenForms during the
        ' loop.
        For Each Open As Form In Application.OpenForms.OfType(Of Welvotix.frmRecallDecision).ToList
            Open.Close()
        Next
        Dim Name As String = "Juvenile Ballroom"
        ' Two dances, W and T, matching the second dimension of the mark arrays.
        Dim Comp As Integer = AddNewCompetition(Nothing, Name, 0, 0, "WT")
        For Number As Integer = 1 To Entries
            ' Entries are numbered 1 to Entries with empty names.
            AddEntry(Nothing, Comp, Number.ToString, "", False)
        Next
        Return Comp
    End Function

    Private Shared Function SelectComp(ByVal Comp As Integer) As Welvotix.frmMain
        Dim Main As Welvotix.frmMain = CType(TestSetup.MainWindow(), Welvotix.frmMain)
        ' The grid is rebuilt from the competitions first, so the newly added one has a row.
        Main.UpdateDataGridViewFromComps()
        Dim Grid As DataGridView = Main.GetDisplayedDataGridView()
        Grid.ClearSelection()
        ' Single throws if no row, or more than one, has this number in its first cell; the later
        ' button clicks act on this row.
        Grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells(0).Value) = Comp).Selected = True
        Return Main
    End Function

    ''' <summary>Marks as frmGetMarks writes them: Marks(adjudicator, dance) holds numbers.</summary>
    Private Shared Sub MarkSheet(ByVal Comp As Integer, ByVal Marks As String(,))
        ' The sheet is sized by the adjudicator count, the first dimension of the array, and by
        ' the entry count.
        CreateNewRecallSheet(Nothing, Comp, Marks.GetLength(0), GetCompEntriesCount(Nothing, Comp))
        For Adj As Integer = 1 To Marks.GetLength(0)
            For Dance As Integer = 1 To Marks.GetLength(1)
                ' Adjudicator and dance are 1-based for SetRecallSheetCoupleMark, so array indices
                ' are shifted by one; a double space would give an empty item, which CInt would
                ' reject.
                For Each Number As String In Marks(Adj - 1, Dance - 1).Split(" "c)
                    SetRecallSheetCoupleMark(Nothing, Comp, CInt(Number), Dance, Adj, True)
                Next
            Next
        Next
    End Sub

    Private Shared Function InRound(ByVal Comp As Integer, ByVal Round As Integer) As Integer()
        ' Entries are keyed by number; sorting makes the asserts independent of dictionary order.
        Return GetCompEntries(Nothing, Comp).Where(Function(e) e.Value.Round = Round).Select(Function(e) e.Key).OrderBy(Function(n) n).ToArray
    End Function

    Private Shared Function Recalled(ByVal Comp As Integer) As Integer()
        Return Enumerable.Range(0, GetSizeOfRecallSheet(Nothing, Comp)).Where(Function(i) GetRecallSheetCoupleRecalled(Nothing, Comp, i)) _
            .Select(Function(i) GetRecallSheetCoupleNumber(Nothing, Comp, i)).OrderBy(Function(n) n).ToArray
    End Function

    ''' <summary>
    ''' Fills the recall dialogs as a user does while a job runs: frmInputRound (adjudicators,
    ''' number to recall), frmGetMarks (Marks(adjudicator, dance)) and frmRecallDecision.
    ''' </summary>
    Private Class Driver
        Implements IDisposable
        ''' <summary>
        ''' A Windows Forms timer, so each tick runs on the UI thread every 100 ms.
        ''' </summary>
        Private ReadOnly Clicker As New Timer With {.Interval = 100}
        ''' <summary>
        ''' Each form is acted on only once, since it stays open across several ticks.
        ''' </summary>
        Private ReadOnly Done As New HashSet(Of Form)

        Public Sub New(ByVal Adjudicators As String, ByVal Recall As String, ByVal Marks As String(,), ByVal Decision As String)
            AddHandler Clicker.Tick, Sub()
                                         For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList
                                             If Not Open.Visible OrElse Done.Contains(Open) Then Continue For
                                             If TypeOf Open Is Welvotix.frmInputRound Then
                                                 Done.Add(Open)
                                                 With CType(Open, Welvotix.frmInputRound)
                                                     ' Typing into the adjudicator count and then moving
                                                     ' focus on runs that box's validation before the
                                                     ' recall count is filled.
                                                     .txtNoOfAdj.Focus()
                                                     .txtNoOfAdj.Text = Adjudicators
                                                     .txtLetters.Focus()           ' leaving the box validates it
                                                     .txtNoToBeRecalled.Focus()
                                                     .txtNoToBeRecalled.Text = Recall
                                                     .cmdOK.PerformClick()
                                                 End With
                                             ElseIf TypeOf Open Is Welvotix.frmGetMarks Then
                                                 Done.Add(Open)
                                                 With CType(Open, Welvotix.frmGetMarks)
                                                     For Adj As Integer = 0 To Marks.GetLength(0) - 1
                                                         For Dance As Integer = 0 To Marks.GetLength(1) - 1
                                                             ' Column 0 is left alone: dance d goes to column d+1
                                                             ' and adjudicator a to row a.
                                                             .grdMarks(Dance + 1, Adj).Value = Marks(Adj, Dance)
                                                         Next
                                                     Next
                                                     .cmdOK.PerformClick()
                                                     ' If OK leaves the form open because marks were
                                                     ' refused, Cancel closes it so the job can end.
                                                     If .Visible Then .cmdCancel.PerformClick()
                                                 End With
                                             ElseIf TypeOf Open Is Welvotix.frmRecallDecision Then
                                                 Done.Add(Open)
                                                 With CType(Open, Welvotix.frmRecallDecision)
                                                     ' Any value other than "current" clicks cmdLast.
                                                     If Decision = "current" Then .cmdCurrent.PerformClick() Else .cmdLast.PerformClick()
                                                 End With
                                             End If
                                         Next
                                     End Sub
            Clicker.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Clicker.Stop()
        End Sub
    End Class

End Class
