Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Welvotix
Imports Welvotix.DatastoreRoutines
Imports Xunit

''' <summary>
''' Finals: a final run through frmInputFinal and frmGetPlace into CalculateFinal, the skating rules
''' on marks whose result was worked out by hand, the ten-dance summary, undo and redo.
''' </summary>
Public Class FinalTests

#Region "Marks worked out by hand"

    ' Six couples 11 to 16, judges A to E, each string one couple's marks from A to E.
    ' Waltz: 11 has three 1sts (rule 5); 12 and 13 both have a majority of 2nds, 12 four to 13's
    ' three (rule 6); 16, 14, 15 take 4th to 6th by majority. Result 11 12 13 16 14 15 = 1 2 3 5 6 4.
    Private Shared ReadOnly Waltz As String() = {"11133", "22312", "33221", "55564", "66656", "44445"}
    ' Tango: no majority of 1sts; 16 and 11 both have four 2nds or better, summing 6 (rule 7 ties),
    ' and 16 has five 3rds or better to 11's four (rule 8): 16 1st, 11 2nd. 13 and 12 both have three
    ' 3rds or better, summing 7 and 8 (rule 7): 13 3rd, 12 4th. 15 then 14 by majority.
    Private Shared ReadOnly Tango As String() = {"21214", "44332", "33441", "65665", "56556", "12123"}
    ' Totals (rule 9): 11 3, 16 5, 12 and 13 6, 14 and 15 11. For 3rd, 13 has two places of 3rd or
    ' better to 12's one (rule 10). For 5th, 14 and 15 each have one 5th or better summing 5, so rule
    ' 11 counts all ten marks: 14 has six of 5th or better, a majority, to 15's four.
    Private Shared ReadOnly Placed As Single() = {1, 4, 3, 5, 6, 2}

#End Region

    <Fact>
    Public Sub FinalPlacedThroughFrmGetPlaceGivesTheFinalChampionshipAndRankingPdfs()
        Dim Main As frmMain = StartFinals()
        SetCreateRanking(True)
        Dim Comp As Integer = AddFinal(Main, "Open Ballroom", "WT", 11, 6)
        SetCompChampionship(Main, Comp, True)
        Main.UpdateDataGridViewFromComps()
        Main.GetDisplayedDataGridView().Rows(0).Selected = True

        ' The grid enables the button for a selected competition.
        Main.btnFinal.Enabled = True
        Dim Filler As Timer = WhenOpen(Of frmInputFinal)(Sub(Setup)
                                                              Setup.txtLetters.Text = "ABCDE"
                                                              Setup.cmdOK.PerformClick()
                                                          End Sub)
        Main.btnFinal.PerformClick()
        Filler.Stop()

        Dim Places As frmGetPlace = Application.OpenForms.OfType(Of frmGetPlace)().Single()
        Assert.True(GetCompInWork(Main, Comp))
        Assert.Equal("1 2 3 4 5", GetCompJudgesNumbers(Main, Comp))
        ' Dance by dance and judge by judge, the couples are typed in place order, each with Enter;
        ' the last Enter closes the form into CalculateFinal.
        Dim OnKeyPress As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each Dance As String() In {Waltz, Tango}
            For Judge As Integer = 0 To 4
                For Place As Integer = 1 To 6
                    Places.txtPlace.Text = (11 + Array.FindIndex(Dance, Function(m) Val(m(Judge)) = Place)).ToString
                    OnKeyPress.Invoke(Places.txtPlace, {New KeyPressEventArgs(ChrW(13))})
                Next
            Next
        Next
        Application.DoEvents()

        Assert.Empty(Application.OpenForms.OfType(Of frmGetPlace)())
        Assert.False(GetCompInWork(Main, Comp))
        Assert.True(GetCompFinished(Main, Comp))
        Assert.Equal(Placed, FinalPositions(Main, Comp))

        Dim Final As String = PdfText("Open Ballroom - Final (" & Comp & ").pdf")
        ' The demo watermark is drawn across the lines, so pdftotext may put its letters between them.
        Assert.Matches(InOrder("1st => 11 Couple 11", "2nd => 16 Couple 16", "3rd => 13 Couple 13", "4th => 12 Couple 12",
                               "5th => 14 Couple 14", "6th => 15 Couple 15", "14 5 6 11 5 Rule 10 Rule 11", "Rule 11 Calculations"), Final)
        Assert.Matches(InOrder("Championship Report", "1 Couple 11", "2 Couple 16", "3 Couple 13", "4 Couple 12", "5 Couple 14", "6 Couple 15"),
                       PdfText("championship\Open Ballroom.PDF"))
        Assert.Matches(InOrder("Ranking Report", "1 11 Couple 11", "2 16 Couple 16", "3 13 Couple 13", "4 12 Couple 12"), PdfText("ranking\Open Ballroom.PDF"))
    End Sub

    <Fact>
    Public Sub SkatingRulesPlaceEachDanceAndTheFinalAsWorkedOutByHand()
        Dim Main As frmMain = StartFinals()
        Dim Comp As Integer = AddFinal(Main, "Open Ballroom", "WT", 11, 6)
        SetMarks(Main, Comp, Waltz, Tango)

        Main.CalculateFinal(Comp, "ABCDE", True)

        Assert.Equal(New Single() {1, 2, 3, 5, 6, 4}, DanceResults(Main, Comp, 1))
        Assert.Equal(New Single() {2, 4, 3, 6, 5, 1}, DanceResults(Main, Comp, 2))
        Assert.Equal(Placed, FinalPositions(Main, Comp))
        Assert.Equal(New Integer() {1, 4, 3, 5, 6, 2}, Enumerable.Range(1, 6).Select(Function(i) GetFinalSheetSummaryAnnouncedPosition(Main, Comp, i)))
        ' Rule 10 at 3rd: 12 has one place of 3rd or better, 13 two; at 5th 14 and 15 one each, sum 5.
        Assert.Equal({1, 2}, {GetRule10SheetCount(Main, Comp, 2, 3), GetRule10SheetCount(Main, Comp, 3, 3)})
        Assert.Equal({5.0F, 5.0F}, {GetRule10SheetSum(Main, Comp, 4, 5), GetRule10SheetSum(Main, Comp, 5, 5)})
        ' Rule 11 at 5th: six marks of 5th or better for 14, four for 15.
        Assert.Equal({6, 4}, {GetRule11SheetCount(Main, Comp, 4, 5), GetRule11SheetCount(Main, Comp, 5, 5)})
        Dim Rule11 As Boolean
        Assert.Equal({False, False, False, True, True, False}, Enumerable.Range(1, 6).Select(Function(i) GetFinalSheetSummaryRule11(Main, Comp, i, Rule11) AndAlso Rule11))
        Assert.True(GetCompFinished(Main, Comp))
    End Sub

    <Fact>
    Public Sub TenDanceSummaryIsMadeWhenTheLastOfTwoFinalsIsPlaced()
        Dim Main As frmMain = StartFinals()
        Dim Parent As Integer = AddNewCompetition(Main, "Ten Dance", 0, 0, "WT")
        SetCompMixedStyle(Main, Parent, True)
        For Entry As Integer = 21 To 24
            AddEntry(Main, Parent, Entry.ToString, "Couple " & Entry, False)
        Next
        Dim Waltz As Integer = CreateChildCompetition(Main, "Ten Dance - W", Parent, "W", 2)
        Dim Tango As Integer = CreateChildCompetition(Main, "Ten Dance - T", Parent, "T", 3)
        ' Waltz 21 22 23 24, tango 24 22 21 23: totals 21 4, 22 4, 23 7, 24 5. For 1st, 21 has a
        ' 1st and 22 none (rule 10), so 21 22 24 23.
        For Each Child As Integer In {Waltz, Tango}
            SetCompJudgesCount(Main, Child, 3)
            SetCompJudgesNumbers(Main, Child, "1 2 3")
            CreateNewFinalSheet(Main, Child, 3)
        Next
        SetMarks(Main, Waltz, {"111", "222", "333", "444"})
        SetMarks(Main, Tango, {"333", "222", "444", "111"})

        Main.CalculateFinal(Waltz, "ABC", True)
        Assert.False(GetCompFinished(Main, Parent))
        Assert.Equal(-1, GetTenDanceFinalSummarySheetSize(Main, Parent))

        Main.CalculateFinal(Tango, "ABC", True)
        Assert.True(GetCompFinished(Main, Parent))
        Dim Positions As New Dictionary(Of Integer, Single)
        For Row As Integer = 1 To GetTenDanceFinalSummarySheetSize(Main, Parent)
            Positions(GetTenDanceFinalSummarySheetEntryNumber(Main, Parent, Row)) = GetTenDanceFinalSummarySheetFinalPosition(Main, Parent, Row)
        Next
        Assert.Equal(New Single() {1, 2, 4, 3}, {21, 22, 23, 24}.Select(Function(e) Positions(e)))
        Assert.True(GetCompRule10Applied(Main, Parent))
    End Sub

    <Fact>
    Public Sub UndoFinalPutsItBackAndRedoPlacesItAgainFromTheLastMarks()
        Dim Main As frmMain = StartFinals()
        Dim Comp As Integer = AddFinal(Main, "Open Ballroom", "WT", 11, 6)
        SetMarks(Main, Comp, Waltz, Tango)
        Main.CalculateFinal(Comp, "ABCDE", True)
        Main.chkShowFinished.Checked = True
        SelectComp(Main, Comp)

        Main.UndoFinalToolStripMenuItem.PerformClick()
        Assert.Contains("WelvotixDotNet: Undo the final of Open Ballroom?", TestSetup.Messages)
        Assert.False(GetCompFinished(Main, Comp))
        Assert.Equal(6, GetFinalSheetDancesMark(Main, Comp, 5, 1, 1))

        Main.chkShowFinished.Checked = False
        SelectComp(Main, Comp)
        Main.RedoFinalUsingLastMarksToolStripMenuItem.PerformClick()
        Assert.True(GetCompFinished(Main, Comp))
        Assert.Equal(Placed, FinalPositions(Main, Comp))
        ' The last calculation is not added to: totals are as placed once.
        Assert.Equal(11.0F, GetFinalSheetSummaryTotal(Main, Comp, 4))
    End Sub

    <Fact>
    Public Sub FinalIsRefusedForMoreThanNineCouplesAndForAFinishedCompetition()
        Dim Main As frmMain = StartFinals()
        Dim Comp As Integer = AddFinal(Main, "Big Latin", "CR", 11, 10)
        SelectComp(Main, Comp)
        Main.btnFinal.Enabled = True
        Main.btnFinal.PerformClick()
        Assert.Contains("WelvotixDotNet: A final needs 1 to 9 couples, and this competition has 10", TestSetup.Messages)

        SetCompFinished(Main, Comp, True)
        Main.btnFinal.PerformClick()
        Assert.Contains("WelvotixDotNet: This competition has finished", TestSetup.Messages)
        Assert.Empty(Application.OpenForms.OfType(Of frmInputFinal)())
    End Sub

    <Fact>
    Public Sub FinalSetupTakesJudgesByNumberOrPanelAndRefusesAnNvc()
        Dim Main As frmMain = StartFinals()
        Dim Comp As Integer = AddFinal(Main, "Open Ballroom", "WT", 11, 6)
        SetJudgeNVC(Main, 2, True)
        SetJudgeDetails(Main, 4, "Judge D", "X")
        SetJudgeDetails(Main, 6, "Judge F", "X")
        Dim Letters As New List(Of String)
        Dim Filler As Timer = WhenOpen(Of frmInputFinal)(Sub(Setup)
                                                              Letters.Add(Setup.txtLetters.Text)
                                                              For Each Typed As String In {"3", "X"}
                                                                  Setup.txtNoOfAdj.Text = Typed
                                                                  Setup.ValidateChildren()
                                                                  Letters.Add(Setup.txtLetters.Text)
                                                              Next
                                                              Setup.txtLetters.Text = "DB"
                                                              Setup.cmdOK.PerformClick()
                                                              Setup.txtLetters.Text = "DF"
                                                              Setup.cmdOK.PerformClick()
                                                          End Sub)
        Dim Answer As DialogResult
        Using Setup As New frmInputFinal With {.CompNumber = Comp}
            Answer = Setup.ShowDialog()
            Assert.Equal(2, Setup.NoOfAdjudicators)
        End Using
        Filler.Stop()
        ' The last round's judges are offered; 3 skips the NVC B; panel X is D and F.
        Assert.Equal({"ABCDE", "ACD", "DF"}, Letters)
        Assert.Contains("WelvotixDotNet: Adjudicator B is unknown, NVC or entered twice", TestSetup.Messages)
        Assert.Equal(DialogResult.OK, Answer)
        Assert.Equal("4 6", GetCompJudgesNumbers(Main, Comp))
    End Sub

    <Fact>
    Public Sub AddDanceAddsAChosenDanceToTheCompetitionAndItsFinalSheet()
        Dim Main As frmMain = StartFinals()
        Dim Comp As Integer = AddFinal(Main, "Open Ballroom", "WT", 11, 3)
        Dim Places As New frmGetPlace With {.CompNumber = Comp, .NoOfAdjudicators = 5}
        Places.Show()
        Dim Offered As Integer = 0
        Dim Chooser As Timer = WhenOpen(Of frmAddDance)(Sub(Add)
                                                            Offered = Add.lstDances.Items.Count
                                                            Add.lstDances.SelectedItem = "Foxtrot"
                                                            Add.cmdOK.PerformClick()
                                                        End Sub)
        Places.btnAddDance.PerformClick()
        Chooser.Stop()
        Assert.Equal(8, Offered)
        Assert.Equal("WTF", GetCompDances(Main, Comp))
        Assert.Equal(3, GetFinalSheetNumberOfDances(Main, Comp))
        Assert.Equal("Foxtrot", Places.dgvDance.Rows(0).Cells(2).Value)
        Places.btnCancel.PerformClick()
        Assert.False(GetCompInWork(Main, Comp))
    End Sub

    <Fact>
    Public Sub PlacingAGradePointsFinalGivesItsWinnerTheGradePoint()
        Dim Main As frmMain = StartFinals()
        Dim Comp As Integer = AddFinal(Main, "Open Ballroom", "WT", 11, 6)
        Dim Other As Integer = AddFinal(Main, "Adult Ballroom", "WT", 31, 6)
        SetCompGradePoints(Main, Comp, True)
        For Each Final As Integer In {Comp, Other}
            SetMarks(Main, Final, Waltz, Tango)
            Main.CalculateFinal(Final, "ABCDE", True)
        Next

        Dim GradePoint As Boolean
        Assert.Equal({True, False, False, False, False, False}, Enumerable.Range(1, 6).Select(Function(i) GetFinalSheetSummaryGradePoint(Main, Comp, i, GradePoint) AndAlso GradePoint))
        Assert.All(Enumerable.Range(1, 6), Sub(i) Assert.False(GetFinalSheetSummaryGradePoint(Main, Other, i, GradePoint) AndAlso GradePoint))
        Assert.Matches(InOrder("GP", "1st => 11 Couple 11", "2nd => 16"), PdfText("Open Ballroom - Final (" & Comp & ").pdf"))
        Assert.Single(Regex.Matches(PdfText("Open Ballroom - Final (" & Comp & ").pdf"), "GP"))
        Assert.DoesNotContain("GP", PdfText("Adult Ballroom - Final (" & Other & ").pdf"))
        Main.mnuLostLives.PerformClick()
        Dim Shown As String = TestSetup.Messages.Last(Function(m) m.StartsWith("Grade Points: "))
        Assert.Contains("Open Ballroom: 11", Shown)
        Assert.DoesNotContain("Adult Ballroom", Shown)
    End Sub

#Region "Helpers"

    ''' <summary>The demo start with a non-disco event, the main window shown and a file to save to.</summary>
    Private Shared Function StartFinals() As frmMain
        TestSetup.StartDemo()
        SetDiscoEvent(False)
        SetTipOfDay(False)
        SetUsingNames(True)
        SetNumbersAreUnique(False)
        Subs.EventFileName = Path.Combine(Subs.EventsPath, "FinalTests.ecx")
        For Each Open As Form In Application.OpenForms.OfType(Of frmGetPlace)().ToList()
            Open.Dispose()
        Next
        Return TestSetup.MainWindow()
    End Function

    ''' <summary>A competition on the shown tab holding Count couples from First, in its final, with a final sheet for five judges.</summary>
    Private Shared Function AddFinal(Main As frmMain, Name As String, Dances As String, First As Integer, Count As Integer) As Integer
        Dim Comp As Integer = AddNewCompetition(Main, Name, Main.TabControl1.SelectedIndex, 0, Dances)
        For Entry As Integer = First To First + Count - 1
            AddEntry(Main, Comp, Entry.ToString, "Couple " & Entry, False)
        Next
        SetCompJudgesCount(Main, Comp, 5)
        SetCompJudgesNumbers(Main, Comp, "1 2 3 4 5")
        CreateNewFinalSheet(Main, Comp, 5)
        Return Comp
    End Function

    ''' <summary>Each dance's marks, one string a couple in final sheet order, one digit a judge.</summary>
    Private Shared Sub SetMarks(Main As frmMain, Comp As Integer, ParamArray Dances()() As String)
        For Dance As Integer = 1 To Dances.Length
            For Couple As Integer = 1 To Dances(Dance - 1).Length
                For Judge As Integer = 1 To Dances(Dance - 1)(Couple - 1).Length
                    SetFinalSheetDancesMark(Main, Comp, Couple, Dance, Judge, Val(Dances(Dance - 1)(Couple - 1)(Judge - 1)))
                Next
            Next
        Next
    End Sub

    Private Shared Function DanceResults(Main As frmMain, Comp As Integer, Dance As Integer) As Single()
        Return Enumerable.Range(1, 6).Select(Function(i) GetFinalSheetDancesDanceResult(Main, Comp, Dance, i)).ToArray()
    End Function

    Private Shared Function FinalPositions(Main As frmMain, Comp As Integer) As Single()
        Return Enumerable.Range(1, 6).Select(Function(i) GetFinalSheetSummaryFinalPosition(Main, Comp, i)).ToArray()
    End Function

    Private Shared Sub SelectComp(Main As frmMain, Comp As Integer)
        Main.UpdateDataGridViewFromComps()
        Dim dgv As DataGridView = Main.GetDisplayedDataGridView()
        dgv.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.Cells(0).Value) = Comp).Selected = True
    End Sub

    ''' <summary>A timer that runs Act once on the first open form of type T, as the user would fill it.</summary>
    Private Shared Function WhenOpen(Of T As Form)(Act As Action(Of T)) As Timer
        Dim Ticker As New Timer With {.Interval = 100}
        AddHandler Ticker.Tick, Sub()
                                    Dim Open As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                    If Open IsNot Nothing AndAlso Open.Visible Then
                                        Ticker.Stop()
                                        Act(Open)
                                    End If
                                End Sub
        Ticker.Start()
        Return Ticker
    End Function

    ''' <summary>A pattern for the texts given, in that order, with any spacing inside them.</summary>
    Private Shared Function InOrder(ParamArray Texts() As String) As String
        Return String.Join("[\s\S]*", Texts.Select(Function(t) Regex.Escape(t).Replace("\ ", "\s+")))
    End Function

    ''' <summary>The text of a results PDF, read back with pdftotext.</summary>
    Private Shared Function PdfText(Name As String) As String
        Dim FileName As String = (Subs.ResultsFolder & "\" & Name).Replace("\", "/")
        Return TestSetup.PdfText(FileName)
    End Function

#End Region

End Class
