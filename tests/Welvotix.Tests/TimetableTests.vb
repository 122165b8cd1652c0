Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>The timetable (edition 7), opened from the main window and run through its own menus and buttons.</summary>
Public Class TimetableTests

    ''' <summary>Entries of the five competitions: the 20 run three rounds, the 13 and the 8 two, the 6 and the 3 one.</summary>
    Private Shared ReadOnly Sizes As Integer() = {20, 13, 8, 6, 3}
    ''' <summary>Lines in the error log before the test's timetable opened.</summary>
    Private Shared LogStart As Integer

    ''' <summary>
    ''' An edition 7 event of five unfinished competitions on the first tab, the timetable set to
    ''' start at 09:00 with 90 s a dance and 120 s a final dance, and the timetable shown from the menu.
    ''' </summary>
    Private Shared Function OpenTimetable() As Welvotix.frmTimetable
        TestSetup.StartDemo(7)
        Dim Main = TestSetup.MainWindow()
        Main.txtEventName.Text = "Spring Ball"
        Main.TabControl1.SelectedIndex = 0
        For Comp = 0 To Sizes.Length - 1
            Dim Name As String = "Comp " & Comp
            Dim Number = Welvotix.DatastoreRoutines.AddNewCompetition(Nothing, Name, 0, 0, If(Comp Mod 2 = 0, "WTQ", "CSR"))
            For Entry = 1 To Sizes(Comp)
                Welvotix.DatastoreRoutines.AddEntry(Nothing, Number, CStr(100 * (Comp + 1) + Entry), "", False)
            Next
        Next
        Welvotix.DatastoreRoutines.SetTimetableStartTime(Nothing, "09:00")
        Welvotix.DatastoreRoutines.SetTimetableMaxInFinal(Nothing, 6)
        Welvotix.DatastoreRoutines.SetTimetableMaxInHeat(Nothing, 12)
        Welvotix.DatastoreRoutines.SetTimetableRecallFrom13(Nothing, 6)
        Welvotix.DatastoreRoutines.SetTimetablePriorityText(Nothing, "")
        Welvotix.DatastoreRoutines.SetTimetableDanceTime(Nothing, 90)
        Welvotix.DatastoreRoutines.SetTimetableFinalDanceTime(Nothing, 120)
        LogStart = If(File.Exists(Welvotix.Subs.LogFile), File.ReadAllLines(Welvotix.Subs.LogFile).Length, 0)
        Main.TimetableToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return Welvotix.My.MyProject.Forms.frmTimetable
    End Function

    Private Shared Sub CloseTimetable(T As Welvotix.frmTimetable)
        T.ExitToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>The shown cells of each row, e.g. "3|09:18|Comp 3|CSR|1|6|1|Str Final".</summary>
    Private Shared Function Grid(T As Welvotix.frmTimetable) As List(Of String)
        Return T.dgvTimetable.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).
            Where(Function(c) c.Visible AndAlso c.OwningColumn.Name <> "Locked").Select(Function(c) CStr(c.Value)))).ToList()
    End Function

    Private Shared Function Cell(T As Welvotix.frmTimetable, Row As Integer, Column As String) As String
        Return CStr(T.dgvTimetable.Rows(Row).Cells(Column).Value)
    End Function

    ''' <summary>Rows of one competition as "round:entries:recall", top to bottom.</summary>
    Private Shared Function Rounds(T As Welvotix.frmTimetable, Name As String) As String
        Return String.Join(" ", Enumerable.Range(0, T.dgvTimetable.RowCount).Where(Function(r) Cell(T, r, "Name") = Name).
            Select(Function(r) Cell(T, r, "Round") & ":" & Cell(T, r, "Entries") & ":" & Cell(T, r, "Recall")))
    End Function

    ''' <summary>A right click on a row, as the grid's MouseDown handler gets it: the row the context menu acts on.</summary>
    Private Shared Sub RightClick(T As Welvotix.frmTimetable, Row As Integer)
        Dim Box = T.dgvTimetable.GetCellDisplayRectangle(T.dgvTimetable.Columns("Name").Index, Row, False)
        T.GetType.GetMethod("dgvTimetable_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(T, {T.dgvTimetable, New MouseEventArgs(MouseButtons.Right, 1, Box.X + 2, Box.Y + 2, 0)})
    End Sub

    ''' <summary>Runs Job while a timer hands each shown form to Act until Act takes one (returns True).</summary>
    Private Shared Sub WithForm(Act As Func(Of Form, Boolean), Job As Action)
        Dim Clicker As New Timer With {.Interval = 150}
        AddHandler Clicker.Tick, Sub()
                                     For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If Open.Visible AndAlso Act(Open) Then Exit For
                                     Next
                                 End Sub
        Clicker.Start()
        Try
            Job()
        Finally
            Clicker.Stop()
        End Try
    End Sub

    ''' <summary>Types a full path into Mono's open/save file dialog and accepts it.</summary>
    Private Shared Function FileDialog(FilePath As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.GetType.Name <> "DialogForm" Then Return False
                   f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FilePath
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" Or b.Text = "Open").PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Answers the InputBox that asks how many to recall.</summary>
    Private Shared Function Answer(Number As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.Text.StartsWith("Please enter the number") Then
                       f.Controls.OfType(Of TextBox).First.Text = Number
                       f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                       Return True
                   End If
                   Return False
               End Function
    End Function

    Private Shared Function NewFolder() As String
        Dim Folder = Path.Combine(Path.GetTempPath(), "timetable-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>The timetable's errors logged since it opened.</summary>
    Private Shared Function ErrorsLogged() As String
        Return If(File.Exists(Welvotix.Subs.LogFile), String.Join(vbLf, File.ReadAllLines(Welvotix.Subs.LogFile).Skip(LogStart).Where(Function(l) l.Contains("frmTimetable"))), "")
    End Function

    <Fact>
    Public Sub TimetableRunsEveryRoundOfEachCompetitionInOrderWithItsTime()
        Dim T = OpenTimetable()
        Try
            Assert.True(T.Visible)
            Assert.Equal("1:20:12 2:12:6 3:6:Final", Rounds(T, "Comp 0"))
            Assert.Equal("1:13:6 2:6:Final", Rounds(T, "Comp 1"))
            Assert.Equal("1:8:6 2:6:Final", Rounds(T, "Comp 2"))
            Assert.Equal("1:6:Str Final", Rounds(T, "Comp 3"))
            Assert.Equal("1:3:Str Final", Rounds(T, "Comp 4"))
            Assert.Equal(10, T.dgvTimetable.RowCount)
            Assert.Equal("END OF SECTION", Cell(T, 9, "Name"))
            ' Items count the competition rows; no round directly follows another of its competition.
            Assert.Equal(Enumerable.Range(1, 9).Select(Function(i) i.ToString), Enumerable.Range(0, 9).Select(Function(r) Cell(T, r, "Item")))
            For Row = 0 To 7
                Assert.NotEqual(Cell(T, Row, "Name"), Cell(T, Row + 1, "Name"))
            Next
            ' Each row starts when the one before ends: 90 s a dance in a heat of a recall round,
            ' 120 s in a final (6 or fewer); the last competition ends at 09:57.
            Dim Clock As Date = #9:00:00 AM#
            For Row = 0 To T.dgvTimetable.RowCount - 1
                Assert.Equal(Clock.ToString("HH:mm"), Cell(T, Row, "Time"))
                Dim Seconds As Integer = If(Val(Cell(T, Row, "Entries")) > 6, 90, 120)
                Clock = Clock.AddSeconds(Seconds * Cell(T, Row, "Dances").Length * Math.Max(1, Val(Cell(T, Row, "Heats"))))
            Next
            Assert.Equal("09:57", Cell(T, 9, "Time"))
            Assert.Equal("", ErrorsLogged())
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateRetimesOrRebuildsWhenTheLimitsChange()
        Dim T = OpenTimetable()
        Try
            T.txtStartTime.Text = "13:30"
            T.txtSecondsDance.Text = "60"
            T.btnUpdate.PerformClick()
            Assert.Equal("13:30", Cell(T, 0, "Time"))
            ' 20 entries in two heats, three dances of a minute each.
            Assert.Equal("13:36", Cell(T, 1, "Time"))
            ' Eight in a final: the 8 dance a straight final and the 20 are down to 8 a round earlier.
            T.txtMaxFinal.Text = "8"
            T.btnUpdate.PerformClick()
            Assert.Equal("1:8:Str Final", Rounds(T, "Comp 2"))
            Assert.Equal("1:20:12 2:12:6 3:6:Final", Rounds(T, "Comp 0"))
            Assert.Equal("1:6:Str Final", Rounds(T, "Comp 3"))
            Assert.Equal(9, T.dgvTimetable.RowCount)
            ' A priority text puts every row whose name holds it first, even rows next to each other.
            Dim Cup = Welvotix.DatastoreRoutines.AddNewCompetition(Nothing, "Comp 4 Cup", 0, 0, "CSR")
            For Entry = 1 To 4
                Welvotix.DatastoreRoutines.AddEntry(Nothing, Cup, CStr(600 + Entry), "", False)
            Next
            Welvotix.DatastoreRoutines.SetTimetablePriorityText(Nothing, "comp 4")
            T.txtPriority.Text = "comp 4"
            T.btnUpdate.PerformClick()
            Assert.Equal("Comp 4 Cup|Comp 4", Cell(T, 0, "Name") & "|" & Cell(T, 1, "Name"))
            ' Alone on a second tab, a competition's rounds are parted by a General Dancing break,
            ' which the build times as Update does.
            TestSetup.MainWindow().AddNewTabPage("Tab 2")
            Dim Solo = Welvotix.DatastoreRoutines.AddNewCompetition(Nothing, "Comp 5", 1, 0, "WTQ")
            For Entry = 1 To 12
                Welvotix.DatastoreRoutines.AddEntry(Nothing, Solo, CStr(700 + Entry), "", False)
            Next
            T.CreateTimetable()
            Assert.Contains("General Dancing", Grid(T)(T.dgvTimetable.RowCount - 3))
            Dim Built = Grid(T)
            T.btnUpdate.PerformClick()
            Assert.Equal(Built, Grid(T))
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    <Fact>
    Public Sub MixedStyleRunsABallroomAndALatinLineSizedByTheirDances()
        Dim T = OpenTimetable()
        Try
            ' Each line is sized by the children whose dances are all of its style, in any order:
            ' "TW" has 2 couples and "SC" 3; the child with no dances counts for neither.
            Dim Mixed = Welvotix.DatastoreRoutines.AddNewCompetition(Nothing, "Mixed", 0, 0, "WTCS")
            Welvotix.DatastoreRoutines.SetCompMixedStyle(Nothing, Mixed, True)
            Welvotix.DatastoreRoutines.AddEntry(Nothing, Mixed, "601", "", False)
            Dim Children = {"TW", "SC", ""}
            For Child = 0 To 2
                Dim Number = Welvotix.DatastoreRoutines.AddNewCompetition(Nothing, "Mixed " & Child, 0, Mixed, Children(Child))
                For Entry = 1 To Child + 2
                    Welvotix.DatastoreRoutines.AddEntry(Nothing, Number, CStr(600 + Entry), "", False)
                Next
            Next
            T.CreateTimetable()
            Assert.Equal("1:2:Str Final", Rounds(T, "Mixed Ballroom"))
            Assert.Equal("1:3:Str Final", Rounds(T, "Mixed Latin"))
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    <Fact>
    Public Sub InsertedAndMovedRowsRetimeTheRunningOrder()
        Dim T = OpenTimetable()
        Try
            Dim Before = Grid(T)
            RightClick(T, 2)
            T.InsertPresentationBelowToolStripMenuItem.PerformClick()
            Assert.Equal("Presentation", Cell(T, 3, "Name"))
            Assert.Equal(Cell(T, 3, "Time"), Before(3).Split("|"c)(1))
            ' Everything after the presentation starts ten minutes later.
            Assert.Equal(CDate(Before(3).Split("|"c)(1)).AddMinutes(10).ToString("HH:mm"), Cell(T, 4, "Time"))
            Assert.Equal("10:07", Cell(T, 10, "Time"))
            RightClick(T, 3)
            T.InsertGeneralDanceBelowToolStripMenuItem.PerformClick()
            Assert.Equal("General Dancing", Cell(T, 4, "Name"))
            Assert.Equal("10:10", Cell(T, 11, "Time"))
            ' The last competition moves to the top, just before END OF SECTION goes back to the bottom.
            Dim LastName = Cell(T, 10, "Name")
            RightClick(T, 10)
            T.MenuItemMoveToTop.PerformClick()
            Assert.Equal(LastName, Cell(T, 0, "Name"))
            Assert.Equal("09:00", Cell(T, 0, "Time"))
            RightClick(T, 0)
            T.MenuItemMoveToBottom.PerformClick()
            Assert.Equal(LastName, Cell(T, 10, "Name"))
            Assert.Equal("END OF SECTION", Cell(T, 11, "Name"))
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    <Fact>
    Public Sub ResolveSeparatesAndReordersRoundsMovedTogether()
        Dim T = OpenTimetable()
        Try
            ' Comp 0's second round moved above its first: both clash and are marked red.
            Dim Second = Enumerable.Range(0, T.dgvTimetable.RowCount).First(Function(r) Cell(T, r, "Name") = "Comp 0" And Cell(T, r, "Round") = "2")
            RightClick(T, Second)
            T.MenuItemMoveToTop.PerformClick()
            Assert.Equal("2:12:6 1:20:12 3:6:Final", Rounds(T, "Comp 0"))
            Assert.Equal(Color.Red, T.dgvTimetable.Rows(0).DefaultCellStyle.BackColor)
            Assert.Equal(Color.Red, T.dgvTimetable.Rows(1).DefaultCellStyle.BackColor)
            T.btnResolve.PerformClick()
            Assert.Equal("1:20:12 2:12:6 3:6:Final", Rounds(T, "Comp 0"))
            For Row = 0 To T.dgvTimetable.RowCount - 2
                Assert.NotEqual(Cell(T, Row, "Name"), Cell(T, Row + 1, "Name"))
            Next
            Assert.Equal("09:00", Cell(T, 0, "Time"))
            ' With Comp 0's first two rounds moved together to the top, Comp 1 parts them: it shares
            ' a couple with Comp 0, but both first rounds run in heats.
            Welvotix.DatastoreRoutines.AddEntry(Nothing, CInt(Cell(T, 1, "Number")), "101", "", False)
            RightClick(T, 2)
            T.MenuItemMoveToTop.PerformClick()
            RightClick(T, 1)
            T.MenuItemMoveToTop.PerformClick()
            T.btnResolve.PerformClick()
            Assert.Equal("Comp 1", Cell(T, 1, "Name"))
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    <Fact>
    Public Sub RecallChangesFlowIntoTheNextRound()
        Dim T = OpenTimetable()
        Try
            Dim First = Enumerable.Range(0, T.dgvTimetable.RowCount).First(Function(r) Cell(T, r, "Name") = "Comp 0")
            ' Recall 16 of the 20 instead of 12: the next round has 16.
            WithForm(Answer("16"), Sub()
                                       RightClick(T, First)
                                       T.ChangeRecallingNumberToolStripMenuItem.PerformClick()
                                   End Sub)
            Assert.Equal("1:20:16 2:16:6 3:6:Final", Rounds(T, "Comp 0"))
            ' An extra round of 18 between the first and the second.
            WithForm(Answer("18"), Sub()
                                       RightClick(T, First)
                                       T.InsertExtraRoundBelowToolStripMenuItem.PerformClick()
                                   End Sub)
            Assert.Equal("1:20:18 2:18:16 3:16:6 4:6:Final", Rounds(T, "Comp 0"))
            ' An all-back round before the first round of Comp 1.
            Dim Comp1 = Enumerable.Range(0, T.dgvTimetable.RowCount).First(Function(r) Cell(T, r, "Name") = "Comp 1")
            RightClick(T, Comp1)
            T.InsertAllBackRoundToolStripMenuItem.PerformClick()
            Assert.Equal("1:13:All Back 2:13:6 3:6:Final", Rounds(T, "Comp 1"))
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteDropsARoundAndUndoBringsBackTheTimetable()
        Dim T = OpenTimetable()
        Try
            Dim Before = Grid(T)
            Assert.False(T.btnUndo.Enabled)
            ' A first round stays; the second round of Comp 0 goes and its final becomes round 2.
            RightClick(T, Enumerable.Range(0, T.dgvTimetable.RowCount).First(Function(r) Cell(T, r, "Name") = "Comp 0"))
            T.DeleteToolStripMenuItem.PerformClick()
            Assert.Equal(Before, Grid(T))
            RightClick(T, Enumerable.Range(0, T.dgvTimetable.RowCount).First(Function(r) Cell(T, r, "Name") = "Comp 0" And Cell(T, r, "Round") = "2"))
            T.DeleteToolStripMenuItem.PerformClick()
            Assert.Equal(2, Rounds(T, "Comp 0").Split(" "c).Length)
            Assert.StartsWith("1:20:12 2:12:", Rounds(T, "Comp 0"))
            Assert.Equal(9, T.dgvTimetable.RowCount)
            Assert.True(T.btnUndo.Enabled)
            T.btnUndo.PerformClick()
            Assert.Equal(Before, Grid(T))
            Assert.False(T.btnUndo.Enabled)
            ' After an extra round of 18, deleting the round of 12 leaves the final the 12 that the
            ' round just before it recalls.
            WithForm(Answer("18"), Sub()
                                       RightClick(T, 0)
                                       T.InsertExtraRoundBelowToolStripMenuItem.PerformClick()
                                   End Sub)
            RightClick(T, Enumerable.Range(0, T.dgvTimetable.RowCount).First(Function(r) Cell(T, r, "Name") = "Comp 0" And Cell(T, r, "Round") = "3"))
            T.DeleteToolStripMenuItem.PerformClick()
            Assert.StartsWith("1:20:18 2:18:12 3:12:", Rounds(T, "Comp 0"))
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    <Fact>
    Public Sub SavedTimetableOpensAgainTheSame()
        Dim T = OpenTimetable()
        Try
            RightClick(T, 4)
            T.InsertPresentationBelowToolStripMenuItem.PerformClick()
            Dim Saved = Grid(T)
            Dim FileName = Path.Combine(NewFolder(), "spring.ect")
            WithForm(FileDialog(FileName), Sub() T.SaveTimetableToolStripMenuItem.PerformClick())
            Assert.True(File.Exists(FileName))
            Assert.Contains("Welvotix: Done", TestSetup.Messages)
            ' A rebuild drops the presentation; opening the file brings the saved timetable back.
            T.txtMaxFinal.Text = "7"
            T.btnUpdate.PerformClick()
            Assert.NotEqual(Saved, Grid(T))
            WithForm(FileDialog(FileName), Sub() T.OpenTimetableToolStripMenuItem.PerformClick())
            Assert.Equal(Saved, Grid(T))
            Assert.Equal("", ErrorsLogged())
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsPdfWritesTheRunningOrder()
        Dim T = OpenTimetable()
        Try
            Dim FileName = Path.Combine(NewFolder(), "spring.pdf")
            WithForm(FileDialog(FileName), Sub() T.SaveAsPDFToolStripMenuItem.PerformClick())
            Dim Lines = PdfText(FileName).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim).ToList()
            Assert.Equal("Spring Ball", Lines(0))
            Assert.Matches("^Item\s+Time\s+Name\s+Dances\s+Round\s+Entries\s+Heats\s+Recall$", Lines(1))
            ' Every row in the grid's order, with its cells in the grid's order.
            For Row = 0 To T.dgvTimetable.RowCount - 1
                Dim Cells = Grid(T)(Row).Split("|"c).Where(Function(c) c <> "")
                Assert.Matches("^" & String.Join("\s+", Cells.Select(Function(c) System.Text.RegularExpressions.Regex.Escape(c))) & "$", Lines(Row + 2))
            Next
            Assert.Contains(Lines, Function(l) l.StartsWith("Created by Welvotix") And l.EndsWith("page 1 of 1"))
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    <Fact>
    Public Sub ExportToSpreadsheetWritesTheGrid()
        Dim T = OpenTimetable()
        Try
            Dim FileName = Path.Combine(NewFolder(), "spring.xlsx")
            WithForm(FileDialog(FileName), Sub() T.ExportToSpreadsheetToolStripMenuItem.PerformClick())
            Assert.Contains("Finished: Timetable export is complete", TestSetup.Messages)
            Dim Book = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(FileName)
            Dim Sheet = CType(Book.Sheets(1), Microsoft.Office.Interop.Excel.Worksheet)
            Dim Values = CType(Sheet.UsedRange.Value2, Object(,))
            Assert.Equal({"Locked", "Item", "Time", "Name", "Dances", "Round", "Entries", "Heats", "Recall"},
                         Enumerable.Range(1, 9).Select(Function(c) CStr(Values(1, c))))
            Assert.Equal(T.dgvTimetable.RowCount + 1, Values.GetLength(0))
            For Row = 0 To T.dgvTimetable.RowCount - 1
                Dim r = Row
                Assert.Equal(Grid(T)(Row), String.Join("|", Enumerable.Range(2, 8).Select(Function(c) If(Values(r + 2, c) Is Nothing, "", CStr(Values(r + 2, c))))))
            Next
        Finally
            CloseTimetable(T)
        End Try
    End Sub

    ''' <summary>
    ''' A page drawn before any Page Setup: the print document's page handler, called as Print and
    ''' Print Preview call it (under Mono those need an installed printer), keeps to the default
    ''' one-inch margins.
    ''' </summary>
    <Fact>
    Public Sub PageBeforePageSetupKeepsToDefaultMargins()
        Dim T = OpenTimetable()
        Try
            Using Page As New Bitmap(827, 1169)
                Page.SetResolution(100, 100)
                Dim Args As PrintPageEventArgs
                Using G = Graphics.FromImage(Page)
                    G.Clear(Color.White)
                    Args = New PrintPageEventArgs(G, New Rectangle(100, 100, 627, 969), New Rectangle(0, 0, 827, 1169), Nothing)
                    T.GetType.GetMethod("PrintTimetable_PrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                        Invoke(T, {T.PrintTimetable, Args})
                End Using
                Assert.Equal("", ErrorsLogged())
                Assert.False(Args.HasMorePages)
                ' The table's left edge (the first column with a long run of ink) lies on the margin:
                ' 100 pixels is one inch at 100 dpi.
                Dim Edge = Enumerable.Range(0, Page.Width).First(Function(x) Enumerable.Range(0, Page.Height).Count(Function(y) Page.GetPixel(x, y).R < 200) > 150)
                Assert.InRange(Edge, 99, 101)
            End Using
        Finally
            CloseTimetable(T)
        End Try
    End Sub

End Class
