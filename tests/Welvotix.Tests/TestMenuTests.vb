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
    Public Sub TestBeforeTheTestEventAsksForIt()
        Dim Main As frmMain = MainWithTestMenu()

        Main.DoTest4ToolStripMenuItem.PerformClick()

        Assert.Contains(TestSetup.Messages, Function(m) m.Contains("import the test event first"))
    End Sub

End Class
