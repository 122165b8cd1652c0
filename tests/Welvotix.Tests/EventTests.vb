Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Welvotix.DatastoreRoutines
Imports Xunit

''' <summary>The File menu's event jobs (new, open, save, import, export) and the data rules they rest on.</summary>
Public Class EventTests

    ''' <summary>
    ''' Saves a multi-dance event with a finished ballroom competition and an unstarted Latin one.
    ''' It then clears it with New Event, reopens it and checks that each kind of data came back.
    ''' </summary>
    <Fact>
    Public Sub SavedEventOpensAgainAsItWasAfterANewEvent()
        TestSetup.StartDemo()
        Dim Main As Welvotix.frmMain = MainWindow()
        Main.NewEventToolStripMenuItem.PerformClick()
        SetDiscoEvent(False)
        Main.txtEventName.Text = "Spring Gala"
        ' The new tab goes before the "+" tab, so the reopened event shows "Tab 1", "Latin", "+".
        Main.AddNewTabPage("Latin")
        For Judge As Integer = 1 To 3
            SetJudgeDetails(Main, Judge, "Judge " & Judge, "Panel " & Judge)
        Next
        SetJudgeNVC(Main, 2, True)
        ' With names in use and numbers unique, one name is kept per entry number across the
        ' event, which GetAllUniqueNames reads back later.
        SetUsingNames(True)
        SetNumbersAreUnique(True)

        ' A ballroom competition, recalled from six to three and then placed in a final
        Dim Ballroom As Integer = AddNewCompetition(Main, "Adult Ballroom", 0, 0, "WQ")
        For Entry As Integer = 11 To 16
            AddEntry(Main, Ballroom, CStr(Entry), "", False)
            AddUniqueName(Main, Entry, "Couple " & Entry)
        Next
        SetCompJudgesCount(Main, Ballroom, 3)
        SetCompJudgesNumbers(Main, Ballroom, "1 2 3")
        CreateNewRecallSheet(Main, Ballroom, 3, 6)
        ' 11 to 13 get all three judges in both dances (6 marks each) and 14 only judge 1 (2
        ' marks), so 11, 12 and 13 are recalled.
        For Entry As Integer = 11 To 14
            For Dance As Integer = 1 To 2
                For Judge As Integer = 1 To If(Entry = 14, 1, 3)
                    SetRecallSheetCoupleMark(Main, Ballroom, Entry, Dance, Judge, True)
                Next
            Next
        Next
        ' Recalling moves the competition to round 2, which GetCompRound checks after the reopen.
        RecallRoutines.DoRecall_Part1(Main, Ballroom, "ABC", 3, Test:=True)
        CreateNewFinalSheet(Main, Ballroom, 3)
        For Finalist As Integer = 1 To 3
            For Judge As Integer = 1 To 3
                ' Dance 1 places the finalists 1, 2, 3 in sheet order from every judge; dance 2
                ' swaps the first two, so finalist 1 reads back 1 and 2.
                SetFinalSheetDancesMark(Main, Ballroom, Finalist, 1, Judge, Finalist)
                SetFinalSheetDancesMark(Main, Ballroom, Finalist, 2, Judge, If(Finalist = 3, 3, 3 - Finalist))
            Next
            SetFinalSheetSummaryAnnouncedPosition(Main, Ballroom, Finalist, Finalist)
        Next
        Assert.True(FinalRoutines.Rule5(Main, Ballroom, 3))
        SetCompFinished(Main, Ballroom, True)

        ' Tab index 1 is the Latin tab added above, and parent 0 makes it a top-level competition.
        Dim Latin As Integer = AddNewCompetition(Main, "Juvenile Latin", 1, 0, "CRJ")
        AddEntry(Main, Latin, "21", "", False)
        AddEntry(Main, Latin, "22", "", False)
        SetCompHeatsCount(Main, Latin, 2)

        Dim FirstFile As String = Path.Combine(Welvotix.Subs.EventsPath, "Spring Gala.ecx")
        Welvotix.Subs.EventFileName = FirstFile
        Main.mnuSave.PerformClick()

        ' The New Event below asks whether to save; the queued No answers it so the test does not
        ' stop there.
        TestSetup.Answers.Enqueue(DialogResult.No)
        Main.NewEventToolStripMenuItem.PerformClick()
        Assert.Contains("WelvotixDotNet: Do you want to save your data?", TestSetup.Messages)
        Assert.Equal(0, GetNumberOfComps(Main, True))
        Assert.Equal({"Tab 1", "+"}, Main.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text.Trim))
        Assert.Equal("Untitled Event", Main.txtEventName.Text)
        Assert.Equal("", GetJudgeName(Main, 1))

        ' The filler starts before the click because the open dialog is modal and the click
        ' returns only once it closes.
        AnswerFileDialog(FirstFile)
        Main.mnuOpen.PerformClick()
        Assert.Equal("Spring Gala", Main.txtEventName.Text)
        Assert.Equal({"Tab 1", "Latin", "+"}, Main.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text.Trim))
        Assert.Equal(2, GetCompRound(Main, Ballroom))
        ' Couple 14, with only 2 marks, stays in round 1 while 13 moved to round 2.
        Assert.Equal({1, 2}, {14, 13}.Select(Function(e) GetCompEntryRound(Main, Ballroom, e)))
        Assert.Equal(2, GetCompHeatsCount(Main, Latin))
        Assert.Equal({1.0F, 2.0F}, {1, 2}.Select(Function(d) GetFinalSheetDancesDanceResult(Main, Ballroom, d, 1)))
        Assert.Equal("Couple 16", GetAllUniqueNames(Main)(16))

        ' What the opened event writes is what was saved.
        Dim SecondFile As String = Path.Combine(Welvotix.Subs.EventsPath, "Spring Gala again.ecx")
        Welvotix.Subs.EventFileName = SecondFile
        Main.mnuSave.PerformClick()
        ' Equal text in both files shows that opening keeps everything the save writes.
        Assert.Equal(File.ReadAllText(FirstFile), File.ReadAllText(SecondFile))

        ' A file that is no event is refused, and the open event keeps its own file for the next save.
        Dim Notes As String = Path.Combine(Welvotix.Subs.EventsPath, "Spring Gala.txt")
        File.WriteAllText(Notes, "notes")
        ' No is queued for any question the open asks before it reads the file.
        TestSetup.Answers.Enqueue(DialogResult.No)
        AnswerFileDialog(Notes)
        Main.mnuOpen.PerformClick()
        Assert.Contains("Invalid file: That file is not an event file (*.ecx)", TestSetup.Messages)
        ' A refused open leaves the file name at the last save, so the next save still goes to
        ' SecondFile.
        Assert.Equal(SecondFile, Welvotix.Subs.EventFileName)
    End Sub

    ''' <summary>
    ''' The test reads AddEntry's codes as 1 added, 0 already there, -2 number out of range, -3 not
    ''' a number and -4 no such competition.
    ''' </summary>
    <Fact>
    Public Sub AddEntryReturnsItsCodes()
        TestSetup.StartDemo()
        Dim Parent As Integer = AddNewCompetition(Nothing, "Novice Waltz", 0, 0, "W")
        Dim Child As Integer = AddNewCompetition(Nothing, "Novice Waltz - W", 0, Parent, "W")
        ' " 15" is trimmed to 15, and with the last argument True the entry and its name also
        ' reach the child created before it.
        Assert.Equal(1, AddEntry(Nothing, Parent, " 15", "Ann & Bob", True))
        Assert.Equal("Ann & Bob", GetCompEntries(Nothing, Child)(15).EntryName)
        Assert.Equal(0, AddEntry(Nothing, Parent, "15", "", False))
        ' Both 0 and one above HighestNumber are refused, so numbers run from 1 to HighestNumber.
        Assert.Equal(-2, AddEntry(Nothing, Parent, "0", "", False))
        Assert.Equal(-2, AddEntry(Nothing, Parent, CStr(Welvotix.Subs.HighestNumber + 1), "", False))
        Assert.Equal(-3, AddEntry(Nothing, Parent, "12a", "", False))
        Assert.Equal(-3, AddEntry(Nothing, Parent, "", "", False))
        Assert.Equal(-4, AddEntry(Nothing, Child + 1, "16", "", False))
        ' Added with the last argument False, entry 16 stays in the parent only.
        Assert.Equal(1, AddEntry(Nothing, Parent, "16", "", False))
        Assert.False(GetCompEntries(Nothing, Child).ContainsKey(16))
    End Sub

    <Fact>
    Public Sub EliminateEntriesMovesRecalledCouplesAndTheCompetitionOnARound()
        TestSetup.StartDemo()
        Dim Comp As Integer = AddNewCompetition(Nothing, "Open Tango", 0, 0, "T")
        For Entry As Integer = 1 To 4
            AddEntry(Nothing, Comp, CStr(Entry), "", False)
        Next
        ' Entry 4 is in round 2 before the recall, like a bye, so it must stay there though the
        ' sheet leaves it unrecalled.
        SetCompEntryRound(Nothing, Comp, 4, 2) ' a bye: already in the next round
        CreateNewRecallSheet(Nothing, Comp, 1, 4)
        For Row As Integer = 0 To 3
            ' The row's couple number is read, so only 1 and 2 are recalled whatever rows they
            ' land in.
            SetRecallSheetCoupleRecalled(Nothing, Comp, Row, GetRecallSheetCoupleNumber(Nothing, Comp, Row) <= 2)
        Next
        Assert.True(EliminateEntries(Nothing, Comp))
        Assert.Equal(2, GetCompRound(Nothing, Comp))
        ' Recalled 1 and 2 move to round 2, 3 stays in round 1 and the bye 4 keeps round 2.
        Assert.Equal({2, 2, 1, 2}, {1, 2, 3, 4}.Select(Function(e) GetCompEntryRound(Nothing, Comp, e)))
        Assert.False(EliminateEntries(Nothing, Comp + 1))
    End Sub

    ''' <summary>A single-dance (disco) event takes a single-dance sheet; a multi-dance event a
    ''' multi-dance sheet, whose competitions may have one dance or several.</summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ImportedEventExportsAndImportsAgainTheSame(ByVal Disco As Boolean)
        TestSetup.StartDemo()
        Dim Main As Welvotix.frmMain = MainWindow()
        Dim Workbook As String = Path.Combine(Welvotix.Subs.WelvotixPath, "Import.xlsx")
        If Disco Then
            MakeWorkbook(Workbook, New Object(,) {{"Disco Kids", Nothing, "G", "11,12"}, {"Freestyle Open", Nothing, Nothing, "13,14,15"}})
        Else
            ' "C R J" written with spaces is read as CRJ, as the expected lines show.
            MakeWorkbook(Workbook, New Object(,) {{"Adult Waltz", "W", "11,12"}, {"Adult Quickstep", "Q", "13"},
                                                  {"Adult Ballroom", "WTFQ", "11,12,13,14"}, {"Junior Latin", "C R J", "15"}})
        End If
        ' Each line is tab | name | dances | G if grade points | entries, as ImportThroughTheMenu
        ' builds it.
        Dim Expected As String() = If(Disco,
            {"Saturday|Disco Kids| |G|11,12", "Saturday|Freestyle Open| ||13,14,15"},
            {"Saturday|Adult Waltz|W||11,12", "Saturday|Adult Quickstep|Q||13", "Saturday|Adult Ballroom|WTFQ||11,12,13,14", "Saturday|Junior Latin|CRJ||15"})

        Dim Imported As String = ImportThroughTheMenu(Main, Workbook, Disco)
        Assert.Equal("", ImportErrors)
        ' Judge B has no panel, so its line ends in a space.
        For Each Line In Expected.Concat({"A Ann Smith North", "B Bob Jones ", "15 Eve & Tom"})
            Assert.Contains(Line & vbLf, Imported)
        Next

        Dim Exported As String = Path.Combine(Welvotix.Subs.WelvotixPath, "Export.xlsx")
        AnswerFileDialog(Exported)
        Main.ExportEventToolStripMenuItem.PerformClick()
        Assert.Contains("Finished: Event export is complete", TestSetup.Messages)

        ' The exported workbook, imported afresh, must rebuild exactly the same text.
        Assert.Equal(Imported, ImportThroughTheMenu(Main, Exported, Disco))
        Assert.Equal("", ImportErrors)

        ' Names kept per competition, and none of them has an entry yet: the export still completes.
        TestSetup.StartDemo()
        AddNewCompetition(Main, "Adult Tango", 0, 0, "T")
        SetUsingNames(True)
        SetNumbersAreUnique(False)
        AnswerFileDialog(Exported)
        Main.ExportEventToolStripMenuItem.PerformClick()
        Assert.Contains("Finished: Event export is complete", TestSetup.Messages)
    End Sub

    <Fact>
    Public Sub ImportReportsAnEntryThatIsNotANumber()
        TestSetup.StartDemo()
        Dim Main As Welvotix.frmMain = MainWindow()
        Dim Workbook As String = Path.Combine(Welvotix.Subs.WelvotixPath, "Bad.xlsx")
        ' x2 sits between good numbers: it is reported and skipped while 11 and 12 still go in.
        MakeWorkbook(Workbook, New Object(,) {{"Disco Kids", Nothing, Nothing, "11,x2,12"}})
        Assert.Contains("Disco Kids|", ImportThroughTheMenu(Main, Workbook, True))
        ' Carriage returns are dropped so the compare holds whichever line ending the error box
        ' uses.
        Assert.Equal("Disco Kids does not contain a valid number x2" & vbLf, ImportErrors.Replace(vbCr, ""))
        Assert.Equal({11, 12}, GetCompEntries(Main, 1).Keys)
    End Sub

    ''' <summary>
    ''' Set to Nothing before each import and filled as the import form closes, so an empty string
    ''' shows it closed without errors.
    ''' </summary>
    Private ImportErrors As String

    ''' <summary>The shown main window, without the tip of the day that its first showing opens.</summary>
    Private Function MainWindow() As Welvotix.frmMain
        ' The tip setting must be off before the window is first shown.
        SetTipOfDay(False)
        Return TestSetup.MainWindow()
    End Function

    ''' <summary>New Event, then File > Import Event... on the workbook, as the user would; gives
    ''' the event as one line a competition, judge and name.</summary>
    Private Function ImportThroughTheMenu(ByVal Main As Welvotix.frmMain, ByVal Workbook As String, ByVal Disco As Boolean) As String
        ' Starting from an empty event, the text below lists only what came from the workbook.
        Main.NewEventToolStripMenuItem.PerformClick()
        SetDiscoEvent(Disco)
        ' The import saves the event when it closes.
        Welvotix.Subs.EventFileName = Path.Combine(Welvotix.Subs.EventsPath, "Imported.ecx")
        ' Cleared so the "Finished" message found below belongs to this import, not an earlier
        ' one.
        TestSetup.Messages.Clear()
        ImportErrors = Nothing
        ' The import closes itself when done, and its errors are read as it closes.
        Dim Import As Welvotix.frmImportEvent = Welvotix.My.MyProject.Forms.frmImportEvent
        Import.WaitForUser = False
        AddHandler Import.FormClosing, Sub() ImportErrors = Import.rtbErrors.Text
        AnswerFileDialog(Workbook)
        Main.ImportEventToolStripMenuItem.PerformClick()
        Assert.Contains("Finished: Event import is complete", TestSetup.Messages)
        Assert.True(File.Exists(Welvotix.Subs.EventFileName))

        Dim Lines As New Text.StringBuilder
        ' Competitions are listed by number, so two imports give text that can be compared whole.
        For Each Comp In GetAllComps(Main).OrderBy(Function(c) c.Key)
            Lines.Append(Main.TabControl1.TabPages(Comp.Value.TabPage).Text & "|" & Comp.Value.CompName & "|" & Comp.Value.Dances & "|" &
                         If(Comp.Value.GradePoints, "G", "") & "|" & String.Join(",", Comp.Value.Entries.Keys) & vbLf)
        Next
        For Judge As Integer = 1 To Welvotix.Subs.MaxNoOfAdj
            ' Only judges with a name are listed, as letter, name, panel.
            If GetJudgeName(Main, Judge) <> "" Then Lines.Append(GetJudgeLetter(Main, Judge) & " " & GetJudgeName(Main, Judge) & " " & GetJudgePanel(Main, Judge) & vbLf)
        Next
        For Each Name In GetAllUniqueNames(Main).OrderBy(Function(n) n.Key)
            Lines.Append(Name.Key & " " & Name.Value & vbLf)
        Next
        Return Lines.ToString
    End Function

    ''' <summary>Officials, names and one sheet of competitions, laid out as frmImportEvent reads them.</summary>
    Private Sub MakeWorkbook(ByVal FileName As String, ByVal Competitions As Object(,))
        ' The workbook is built through Office interop, so Excel must be installed.
        Dim Book As Excel.Workbook = New Excel.Application().Workbooks.Add()
        Dim Sheet As Excel.Worksheet = Book.Sheets(1)
        ' This sheet's name becomes each competition's tab caption, hence "Saturday|" in the
        ' expected lines.
        Sheet.Name = "Saturday"
        ' The range is sized from the array, for example 2 rows by 4 columns for the disco sheet.
        Sheet.Range("A1").Resize(Competitions.GetLength(0), Competitions.GetLength(1)).Value = Competitions
        ' Each new sheet goes after the last, so officials follow competitions and names follow
        ' officials.
        Sheet = Book.Sheets.Add(After:=Book.Worksheets(Book.Worksheets.Count))
        Sheet.Range("A1:C2").Value = New Object(,) {{"A", "Ann Smith", "North"}, {"B", "Bob Jones", Nothing}}
        Sheet = Book.Sheets.Add(After:=Book.Worksheets(Book.Worksheets.Count))
        Sheet.Range("A1:B3").Value = New Object(,) {{11, "Al & Bea"}, {12, "Cy & Di"}, {15, "Eve & Tom"}}
        Book.SaveAs(FileName)
    End Sub

    ''' <summary>Fills the next open or save file dialog with FileName and accepts it.</summary>
    Private Sub AnswerFileDialog(ByVal FileName As String)
        ' A Windows Forms timer ticks on the UI thread, so it still fires while the modal dialog
        ' runs its own message loop.
        Dim Filler As New Timer With {.Interval = 100}
        AddHandler Filler.Tick, Sub()
                                    ' The list is copied first because accepting a dialog closes
                                    ' it and changes OpenForms.
                                    For Each Dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "DialogForm").ToList()
                                        ' Stopped on the first dialog found, so later dialogs are
                                        ' left for the next call.
                                        Filler.Stop()
                                        ' The file name box is the editable combo box;
                                        ' drop-down-list combo boxes are passed over.
                                        Dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = FileName
                                        Dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
                                    Next
                                End Sub
        Filler.Start()
    End Sub

End Class
