Imports System.IO
Imports Welvotix
Imports Welvotix.DatastoreRoutines
Imports Xunit

''' <summary>The hidden Test menu: the test event from its workbook, then tests run on it.</summary>
Public Class TestMenuTests

    ''' <summary>The main window with the Test menu shown (nothing in the program shows it).</summary>
    Private Function MainWithTestMenu() As frmMain
        TestSetup.StartDemo()
        Dim Main As frmMain = TestSetup.MainWindow()
        Main.TestToolStripMenuItem.Visible = True
        Return Main
    End Function

    ''' <summary>Entry numbers dancing in the competition's current round, ascending.</summary>
    Private Function InRound(ByVal CompNumber As Integer) As Integer()
        Dim Round As Integer = GetCompRound(Nothing, CompNumber)
        Return GetCompEntries(Nothing, CompNumber).Where(Function(kvp) kvp.Value.Round = Round).Select(Function(kvp) kvp.Key).OrderBy(Function(n) n).ToArray()
    End Function

    <Fact>
    Public Sub ImportTestEventThenTest1RecallsSixCouples()
        Dim Main As frmMain = MainWithTestMenu()
        Main.ImportBallroomEventToolStripMenuItem.PerformClick()

        ' Every workbook row is one competition, so each test's number holds its dances.
        Assert.Equal(44, GetNumberOfComps(Nothing, False))
        Assert.Equal("CSJWTQ", GetCompDances(Nothing, 14))
        Assert.Equal("WQ", GetCompDances(Nothing, 20))
        Assert.Equal("WTFCSR", GetCompDances(Nothing, 44))
        Assert.Equal("Eve Evans", GetJudgeName(Nothing, 5))
        Assert.True(File.Exists(Path.Combine(Subs.EventsPath, "Test Event.ecx")))
        Assert.True(GetTenDanceDetect())

        Main.DoTest1ToolStripMenuItem.PerformClick()

        Assert.Equal(2, GetCompRound(Nothing, 1))
        Assert.Equal({101, 103, 104, 106, 107, 110}, InRound(1))
    End Sub

    <Fact>
    Public Sub Test6PlacesItsFinalFromThePlacings()
        Dim Main As frmMain = MainWithTestMenu()
        Main.ImportBallroomEventToolStripMenuItem.PerformClick()

        Main.DoTest6ToolStripMenuItem.PerformClick()

        ' Six couples make a final; its summary ties need Rules 10 and 11.
        Assert.True(GetCompFinished(Nothing, 30))
        Dim Places = Enumerable.Range(1, 6).ToDictionary(Function(k) GetFinalSheetSummaryEntryNumber(Nothing, 30, k), Function(k) GetFinalSheetSummaryFinalPosition(Nothing, 30, k))
        Assert.Equal({304, 305, 302, 301, 306, 303}, Places.OrderBy(Function(p) p.Value).Select(Function(p) p.Key).ToArray())
        Assert.True(GetCompRule11Applied(Nothing, 30))
        Assert.True(File.Exists(Path.Combine(Subs.ResultsFolder, "Beginners Ballroom - Final (30).pdf")))
    End Sub

    <Fact>
    Public Sub NumbersAfterADanceHeadingWaitForItsAdjudicatorLetter()
        Dim Main As frmMain = MainWithTestMenu()
        Main.ImportBallroomEventToolStripMenuItem.PerformClick()
        Dim Judges As String = String.Join(" ", "ABCDE".Select(Function(Letter) GetJudgeIndexNumber(Nothing, Letter)))
        SetCompJudgesNumbers(Nothing, 1, Judges)
        SetCompJudgesNumbers(Nothing, 30, Judges)
        CreateNewRecallSheet(Nothing, 1, 5, GetCompEntriesCount(Nothing, 1))
        CreateNewFinalSheet(Nothing, 30, 5)
        Dim Marks As String = Path.GetTempFileName()

        ' Recall marks: 103 comes before any adjudicator of the Samba, so it is not Adjudicator E's.
        File.WriteAllLines(Marks, {"Cha Cha Cha", "E", "101", "Samba", "103"})
        Using Import As New frmImportMarks With {.ImportFile = Marks, .AdjLetters = "ABCDE", .CompNumber = 1, .WaitForUser = False}
            Import.ShowDialog()
        End Using
        Dim Marked As Boolean
        Assert.True(GetRecallSheetMarkByNumber(Nothing, 1, 101, 1, 5, Marked) AndAlso Marked)
        Assert.True(GetRecallSheetMarkByNumber(Nothing, 1, 103, 2, 5, Marked))
        Assert.False(Marked)

        ' Final placings: the Quickstep's placing comes before any adjudicator, so it is not A's.
        File.WriteAllLines(Marks, {"Waltz", "A", "1", "Quickstep", "2"})
        Using Import As New frmImportPlaces With {.ImportFile = Marks, .AdjLetters = "ABCDE", .CompNumber = 30, .WaitForUser = False}
            Import.ShowDialog()
        End Using
        Assert.Equal(1, GetFinalSheetDancesMark(Nothing, 30, 1, 1, 1))
        Assert.Equal(0, GetFinalSheetDancesMark(Nothing, 30, 2, 2, 1))
    End Sub

    <Fact>
    Public Sub TestBeforeTheTestEventAsksForIt()
        Dim Main As frmMain = MainWithTestMenu()

        Main.DoTest4ToolStripMenuItem.PerformClick()

        Assert.Contains(TestSetup.Messages, Function(m) m.Contains("import the test event first"))
    End Sub

End Class
