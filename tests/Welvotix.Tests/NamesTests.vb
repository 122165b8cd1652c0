Imports System.IO
Imports System.Windows.Forms
Imports Welvotix
Imports Xunit

''' <summary>The Names and Entries menus, driven through the main window's own menu items.</summary>
Public Class NamesTests

#Region "Helpers"

    ''' <summary>
    ''' Runs the steps in turn on a WinForms timer while a job's modal forms are open; a step
    ''' returns True once it has acted. After 15 s the open dialogs are closed so a test fails
    ''' instead of hanging.
    ''' </summary>
    Private Shared Function Drive(ParamArray Steps() As Func(Of Boolean)) As Timer
        ' Only the front step runs on each tick, and it is dequeued only when it returns True. A
        ' step whose dialog has not appeared yet is therefore simply retried 100 ms later, and the
        ' steps keep their order.
        Dim Pending As New Queue(Of Func(Of Boolean))(Steps)
        ' Busy stops a step from being re-entered when something inside it pumps messages and lets
        ' the timer tick again. Ticks counts up to 150 ticks of 100 ms each, which is the 15 s
        ' limit.
        Dim Busy As Boolean = False, Ticks As Integer = 0
        Dim Clock As New Timer With {.Interval = 100}
        AddHandler Clock.Tick, Sub()
                                   Ticks += 1
                                   If Ticks > 150 Then
                                       For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           ' Closing the modal forms ends their ShowDialog calls,
                                           ' so the blocked PerformClick in Run returns and the
                                           ' assertions can fail.
                                           If Open.Modal Then Open.Close()
                                       Next
                                   ElseIf Pending.Count > 0 And Not Busy Then
                                       Busy = True
                                       Try
                                           If Pending.Peek()() Then Pending.Dequeue()
                                       Finally
                                           Busy = False
                                       End Try
                                   End If
                               End Sub
        Clock.Start()
        Return Clock
    End Function

    Private Shared Function Shown(Of T As Form)() As T
        ' The first visible form of type T is returned, or Nothing, so that a step can wait until
        ' its dialog is on screen.
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>Clicks later, so that a click that opens a modal form does not hold up the timer.</summary>
    Private Shared Sub ClickLater(Button As Button)
        ' BeginInvoke posts the click to the message queue. The step then returns True at once
        ' instead of running the opened modal form inside itself while Busy is still True.
        Button.BeginInvoke(New MethodInvoker(Sub() Button.PerformClick()))
    End Sub

    ''' <summary>A step that answers the next InputBox (a plain Form holding a TextBox) with Text.</summary>
    Private Shared Function Answer(Text As String) As Func(Of Boolean)
        Return Function()
                   ' The match is on exactly the Form type, so named dialog classes are skipped.
                   ' The box's AcceptButton is clicked, as Enter would do.
                   Dim Box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType() Is GetType(Form) And f.Visible)
                   If Box Is Nothing Then Return False
                   Box.Controls.OfType(Of TextBox)().First().Text = Text
                   CType(Box.AcceptButton, Button).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Runs a menu item's job with the steps answering its dialogs.</summary>
    Private Shared Sub Run(Item As ToolStripMenuItem, ParamArray Steps() As Func(Of Boolean))
        Dim Clock As Timer = Drive(Steps)
        Try
            Item.PerformClick()
        Finally
            Clock.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' The demo start with the main window shown, an event file to save to, and a competition on
    ''' the shown tab, selected, holding the entries given.
    ''' </summary>
    Private Shared Function StartWithComp(Name As String, ParamArray Entries() As Integer) As Integer
        ' Unique numbers and names are turned off, so entries and names belong to the competition.
        ' The new competition, with dances "WT", goes on the shown tab, and row 0 is made current
        ' and selected because the menu jobs act on the selected competition.
        Start()
        SetNumbersAreUnique(False)
        SetUsingNames(False)
        Subs.EventFileName = Path.Combine(Subs.EventsPath, "NamesTests.ecx")
        Dim Main As frmMain = TestSetup.MainWindow()
        Dim CompNumber As Integer = AddNewCompetition(Main, Name, Main.TabControl1.SelectedIndex, 0, "WT")
        For Each Entry As Integer In Entries
            AddEntry(Main, CompNumber, Entry.ToString, "", False)
        Next
        Main.UpdateDataGridViewFromComps()
        Main.GetDisplayedDataGridView().CurrentCell = Main.GetDisplayedDataGridView().Rows(0).Cells(frmMain.COMP_NAME)
        Main.GetDisplayedDataGridView().Rows(0).Selected = True
        Return CompNumber
    End Function

    ''' <summary>The demo start, with no tip of the day in the way of the main window.</summary>
    Private Shared Sub Start()
        TestSetup.StartDemo()
        SetTipOfDay(False)
        TestSetup.MainWindow()
    End Sub

    Private Shared ReadOnly Property Main As frmMain
        Get
            ' The window is fetched anew on each use, so it always refers to the one belonging to
            ' the current start.
            Return TestSetup.MainWindow()
        End Get
    End Property

#End Region

#Region "Names"

    ''' <summary>
    ''' Rows 0 to 3 receive names in column 1 and addresses ending .10 to .13 in column 4, and row
    ''' 3's column 3 box is checked. The panel builder gives panel "A" to judges "ABCD". The last
    ''' step waits for the builder to close and then checks that row 2 shows panel A.
    ''' </summary>
    <Fact>
    Public Sub OfficialsAreNamedWithAPanelAndPadAddresses()
        Start()
        Run(Main.mnuAdjNames,
            Function()
                Dim Adj = Shown(Of frmAdjNames)()
                If Adj Is Nothing Then Return False
                Dim Names = {"Ann Smith", "Bob Jones", "Cat Brown", "Dan Green"}
                For Row As Integer = 0 To 3
                    Adj.dgvAdj.Rows(Row).Cells(1).Value = Names(Row)
                    Adj.dgvAdj.Rows(Row).Cells(4).Value = "127.0.0." & (Row + 10)
                Next
                Adj.dgvAdj.Rows(3).Cells(3).Value = True
                ClickLater(Adj.btnPanelBuilder)
                Return True
            End Function,
            Function()
                Dim Builder = Shown(Of frmPanelBuilder)()
                If Builder Is Nothing Then Return False
                Builder.txtPanel.Text = "A"
                Builder.txtJudges.Text = "ABCD"
                Builder.btnOK.PerformClick()
                Return True
            End Function,
            Function()
                Dim Adj = Shown(Of frmAdjNames)()
                If Adj Is Nothing OrElse Shown(Of frmPanelBuilder)() IsNot Nothing Then Return False
                Assert.Equal("A", Adj.dgvAdj.Rows(2).Cells(2).Value)
                Adj.btnClose.PerformClick()
                Return True
            End Function)

        ' Judge 3 is the name from row 2, so judge numbers start at 1 on row 0. Judge 5 had no row
        ' filled and is expected to have an empty panel.
        Assert.Equal("Cat Brown", GetJudgeName(Nothing, 3))
        Assert.Equal({"A", "A", "A", "A", ""}, Enumerable.Range(1, 5).Select(Function(i) GetJudgePanel(Nothing, i)))
        Dim NVC As Boolean
        GetJudgeNVC(Nothing, 4, NVC)
        Assert.True(NVC)
        ' Judge 2 is row 1, whose address is "127.0.0." followed by 1 + 10.
        Assert.Equal("127.0.0.11", GetJudgeIPaddress(Nothing, 2))
        Assert.StartsWith("127.0.0.10,127.0.0.11,127.0.0.12,127.0.0.13,", GetJudgeIPAddresses(Nothing))
    End Sub

    <Fact>
    Public Sub BuildingAPanelAgainReplacesItAndKeepsOtherPanels()
        Start()
        ' Judge 1 is in panels A and B, judge 2 in A, and judge 3 in none. Rebuilding A from "BC"
        ' gives A to judges 2 and 3 and removes it from judge 1 while keeping judge 1's B, which
        ' yields {"B", "A", "A"}.
        SetJudgeDetails(Nothing, 1, "Ann", "AB")
        SetJudgeDetails(Nothing, 2, "Bob", "A")
        SetJudgeDetails(Nothing, 3, "Cat", "")
        Dim Adj As New frmAdjNames
        Dim Clock As Timer = Drive(Function()
                                       Dim Builder = Shown(Of frmPanelBuilder)()
                                       If Builder Is Nothing Then Return False
                                       Builder.txtPanel.Text = "A"
                                       Builder.txtJudges.Text = "BC"
                                       Builder.btnOK.PerformClick()
                                       Return True
                                   End Function)
        Try
            ' The names window is shown modelessly, but its builder opens modally, so this click
            ' returns only after the driver's step clicks OK.
            Adj.Show()
            Adj.btnPanelBuilder.PerformClick()
            Adj.Close()
        Finally
            Clock.Stop()
        End Try
        Assert.Equal({"B", "A", "A"}, Enumerable.Range(1, 3).Select(Function(i) GetJudgePanel(Nothing, i)))
    End Sub

    <Fact>
    Public Sub SixCompetitorsAreNamedAndFiltered()
        StartWithComp("Novice Waltz")
        Dim Filtered As String = Nothing
        Run(Main.mnuCmpNames,
            Function()
                Dim Names = Shown(Of frmNames)()
                If Names Is Nothing Then Return False
                ' Checking unique numbers makes the names apply across the event, as the asserts
                ' on GetNumbersAreUnique, GetUsingNames and the six unique names show.
                Names.chkUnique.Checked = True
                For Each Pair In {"1|Ann Carson", "2|Ben Mason", "3|Cy Dawson", "4|Di Lamb", "5|Ed Stone", "6|Flo Wood"}
                    Names.dgvNames.Rows.Add(Pair.Split("|"c)(0), Pair.Split("|"c)(1))
                Next
                ClickLater(Names.btnSearch)
                Return True
            End Function,
            Function()
                Dim Filter = Shown(Of frmFilterNames)()
                If Filter Is Nothing Then Return False
                ' The upper-case "SON" matches Carson, Mason and Dawson, so the filter ignores
                ' case. The other three names do not contain it.
                Filter.txtFilter.Text = "SON"
                Filtered = Filter.rtbNames.Text
                Filter.btnExit.PerformClick()
                Return True
            End Function,
            Function()
                Dim Names = Shown(Of frmNames)()
                If Names Is Nothing OrElse Shown(Of frmFilterNames)() IsNot Nothing Then Return False
                Names.btnOK.PerformClick()
                Return True
            End Function)

        ' Each filtered line is the number, a tab, then the name. Splitting on both LF and CR with
        ' RemoveEmptyEntries works with either line ending.
        Assert.Equal({"1" & vbTab & "Ann Carson", "2" & vbTab & "Ben Mason", "3" & vbTab & "Cy Dawson"},
                     Filtered.Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries))
        Assert.True(GetNumbersAreUnique(Nothing))
        Assert.True(GetUsingNames(Nothing))
        Assert.Equal(6, GetAllUniqueNames(Nothing).Count)
        Assert.Equal("Flo Wood", GetUniqueName(Nothing, 6))
    End Sub

    <Fact>
    Public Sub EntriesJustAddedAreNamedInTheirCompetition()
        Dim CompNumber As Integer = StartWithComp("Novice Cha")
        ' The range "11-12" adds two entries. The names window then lists only those two, and its
        ' first row is 11.
        Run(Main.AddNumbersToolStripMenuItem, Answer("11-12"))
        Dim Listed As Integer = -1
        Run(Main.mnuCmpNames,
            Function()
                Dim Names = Shown(Of frmNames)()
                If Names Is Nothing Then Return False
                Listed = Names.dgvNames.Rows.Count
                Names.dgvNames.Rows(0).Cells(1).Value = "Hal Kent"
                Names.btnOK.PerformClick()
                Return True
            End Function)
        Assert.Equal(2, Listed)
        Assert.Equal("Hal Kent", GetCompEntryNames(Nothing, CompNumber, 11))
    End Sub

    <Fact>
    Public Sub CompetitionNamesGoToItsEntriesAndBadNumbersAreRefused()
        Dim CompNumber As Integer = StartWithComp("Novice Tango", 7, 8)
        ' Opened for one competition, the window lists that competition's entries 7 and 8 and
        ' allows no new rows. A name typed there is stored on the competition entry and leaves the
        ' unique-names list empty.
        Dim Names As New frmNames With {.CompNumber = CompNumber}
        Names.Show()
        Assert.False(Names.dgvNames.AllowUserToAddRows)
        Assert.Equal({7, 8}, Names.dgvNames.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells(0).Value)))
        Names.dgvNames.Rows(1).Cells(1).Value = "Gus Hill"
        Names.btnOK.PerformClick()
        Assert.Equal("Gus Hill", GetCompEntryNames(Nothing, CompNumber, 8))
        Assert.Equal(0, GetAllUniqueNames(Nothing).Count)

        SetNumbersAreUnique(True)
        ' With unique numbers on, each of "1000", "x" and "8" is refused with a message mentioning
        ' 1 to 999, and the window stays open. Messages are cleared for each case, so each check
        ' sees only that case's messages.
        For Each Bad As String In {"1000", "x", "8"}
            Names = New frmNames
            Names.Show()
            Names.dgvNames.Rows.Add(Bad, "Someone")
            TestSetup.Messages.Clear()
            Names.btnOK.PerformClick()
            Application.DoEvents()
            Assert.True(Names.Visible)
            Assert.Contains(TestSetup.Messages, Function(m) m.Contains("between 1 and 999"))
            Names.Close()
        Next
        Assert.Equal(0, GetAllUniqueNames(Nothing).Count)
    End Sub

#End Region

#Region "Entries"

    <Fact>
    Public Sub ARangeOfEntriesIsAddedToTheSelectedCompetition()
        Dim CompNumber As Integer = StartWithComp("Novice Foxtrot", 3)
        ' "1-6" adds five entries because 3 is already present and is reported as a duplicate. The
        ' grid's entries column then shows 6.
        Run(Main.AddNumbersToolStripMenuItem, Answer("1-6"))
        Assert.Equal({1, 2, 3, 4, 5, 6}, GetCompEntries(Nothing, CompNumber).Keys.OrderBy(Function(n) n))
        Assert.Contains("WelvotixDotNet: Added 5 entries to Novice Foxtrot" & vbCrLf & "Duplicate entry: 3", TestSetup.Messages)
        Assert.Equal("6", Main.GetDisplayedDataGridView().Rows(0).Cells(frmMain.ENTRIES).Value.ToString)
    End Sub

    <Fact>
    Public Sub AddingRefusesNumbersAboveHighestNumberAndNonNumbers()
        Dim CompNumber As Integer = StartWithComp("Novice Quickstep")
        ' "1000" adds nothing. "12a" is not a number. "998-1001" adds 998 and 999 and lists 1000
        ' and 1001 as out of range. "9-5" is refused because its first number is not the smaller.
        Run(Main.AddNumbersToolStripMenuItem, Answer("1000"))
        Run(Main.AddNumbersToolStripMenuItem, Answer("12a"))
        Run(Main.AddNumbersToolStripMenuItem, Answer("998-1001"))
        Run(Main.AddNumbersToolStripMenuItem, Answer("9-5"))
        Assert.Equal({998, 999}, GetCompEntries(Nothing, CompNumber).Keys.OrderBy(Function(n) n))
        Assert.Contains(TestSetup.Messages, Function(m) m.EndsWith("Added 0 entries to Novice Quickstep" & vbCrLf & "Number out of range (1 to 999): 1000"))
        Assert.Contains(TestSetup.Messages, Function(m) m.EndsWith("Added 0 entries to Novice Quickstep" & vbCrLf & "Not a valid number: 12a"))
        Assert.Contains(TestSetup.Messages, Function(m) m.EndsWith("Added 2 entries to Novice Quickstep" & vbCrLf & "Number out of range (1 to 999): 1000, 1001"))
        Assert.Contains(TestSetup.Messages, Function(m) m.EndsWith("The first number must be less than the second"))

        ' With no row selected, the job only asks for a competition to be selected.
        Main.GetDisplayedDataGridView().ClearSelection()
        TestSetup.Messages.Clear()
        Main.AddNumbersToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Assert.Equal({"WelvotixDotNet: Please select a competition"}, TestSetup.Messages)
    End Sub

    <Fact>
    Public Sub DeletingIsOfferedOnceACompetitionExistsAndDeletesTheNumber()
        Start()
        Main.UpdateDataGridViewFromComps()
        ' The Entries drop-down is opened and closed so that its handlers set the Enabled state of
        ' the delete item. With no competition, that item stays disabled.
        Main.mnuEntries.ShowDropDown()
        Main.mnuEntries.HideDropDown()
        Assert.False(Main.mnuDelNumber.Enabled)

        Dim CompNumber As Integer = StartWithComp("Novice Rumba", 1, 2, 3)
        Main.mnuEntries.ShowDropDown()
        Main.mnuEntries.HideDropDown()
        Assert.True(Main.mnuDelNumber.Enabled)
        ' Number 2 is removed from every competition that holds it, and the message counts one
        ' competition.
        Run(Main.mnuDelNumber, Answer("2"))
        Assert.Equal({1, 3}, GetCompEntries(Nothing, CompNumber).Keys.OrderBy(Function(n) n))
        Assert.Contains("WelvotixDotNet: Deleted number 2 from 1 competitions", TestSetup.Messages)
    End Sub

    <Fact>
    Public Sub FindingANumberNamesItsCompetitionsAndRefusesBadNumbers()
        Dim First As Integer = StartWithComp("Novice Jive", 5, 6)
        ' Entry 5 has the same name in two competitions, so finding it lists each competition with
        ' the name in brackets. Entry 7 is not found, and both 1000 and "five" get the same
        ' refusal under the Subs.ProgName caption.
        Dim Second As Integer = AddNewCompetition(Nothing, "Open Jive", 0, 0, "J")
        AddEntry(Nothing, Second, "5", "", False)
        SetCompEntryName(Nothing, First, 5, "Ann Carson")
        SetCompEntryName(Nothing, Second, 5, "Ann Carson")
        Run(Main.FindANumberToolStripMenuItem, Answer("5"))
        Run(Main.FindANumberToolStripMenuItem, Answer("7"))
        Run(Main.FindANumberToolStripMenuItem, Answer("1000"))
        Run(Main.FindANumberToolStripMenuItem, Answer("five"))
        Assert.Equal({"WelvotixDotNet: Entry 5 is in 2 competitions:" & vbCrLf & "Novice Jive (Ann Carson)" & vbCrLf & "Open Jive (Ann Carson)",
                      "WelvotixDotNet: Entry 7 was not found",
                      Subs.ProgName & ": Please enter a number between 1 and 999",
                      Subs.ProgName & ": Please enter a number between 1 and 999"}, TestSetup.Messages)
    End Sub

    <Fact>
    Public Sub ChangingAnEntryNumberRefreshesTheGrid()
        Dim CompNumber As Integer = StartWithComp("Novice Samba", 4)
        ' A number added behind the grid's back shows only once the grid is refreshed.
        AddEntry(Nothing, CompNumber, "9", "", False)
        ' Entry 4 becomes 40 in the one competition that holds it. After the refresh, the entries
        ' column counts 2, for 9 and 40.
        Run(Main.ChangeAnEntryNumberToolStripMenuItem,
            Function()
                Dim Change = Shown(Of frmChangeNumber)()
                If Change Is Nothing Then Return False
                Change.txtOld.Text = "4"
                Change.txtNew.Text = "40"
                Change.btnChange.PerformClick()
                Return True
            End Function)
        Assert.Equal({9, 40}, GetCompEntries(Nothing, CompNumber).Keys.OrderBy(Function(n) n))
        Assert.Contains(TestSetup.Messages, Function(m) m.EndsWith("Entry 4 was changed in 1 competition"))
        Assert.Equal("2", Main.GetDisplayedDataGridView().Rows(0).Cells(frmMain.ENTRIES).Value.ToString)
    End Sub

    <Fact>
    Public Sub EntryReportsArePreviewed()
        StartWithComp("Novice Paso", 1, 2)
        SetNumbersAreUnique(True)
        SetUsingNames(True)
        AddUniqueName(Nothing, 1, "Ann Carson")
        AddUniqueName(Nothing, 2, "Ben Mason")
        ' Under Mono a preview draws its pages only when a printer is installed (see the report notes).
        Dim Printer As Boolean = Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0
        Dim Rows As Integer = -1, Pages As Integer = 0, Waited As Integer = 0
        Run(Main.PrintEntryReportsToolStripMenuItem,
            Function()
                Dim Report = Shown(Of frmEntryReport)()
                If Report Is Nothing Then Return False
                Rows = Report.dgvEntries.Rows.Count
                ' Pages counts the pages that PrintPage draws. Checking chkAllNone is meant to
                ' select every listed entry before printing with preview.
                AddHandler Report.PrintReport.PrintPage, Sub() Pages += 1
                Report.chkPreview.Checked = True
                Report.chkAllNone.Checked = True
                ClickLater(Report.btnPrint)
                Return True
            End Function,
            Function()
                Dim Preview = Shown(Of PrintPreviewDialog)()
                If Preview Is Nothing Then Return False
                Waited += 1
                ' When a printer is installed, the preview stays open until two pages are drawn or
                ' about 50 polls (roughly 5 s) have passed. Pages is asserted only when a printer
                ' exists.
                If Printer And Pages < 2 And Waited < 50 Then Return False
                Preview.Close()
                Return True
            End Function,
            Function()
                Dim Report = Shown(Of frmEntryReport)()
                If Report Is Nothing OrElse Shown(Of PrintPreviewDialog)() IsNot Nothing Then Return False
                Report.btnExit.PerformClick()
                Return True
            End Function)
        Assert.Equal(2, Rows)
        If Printer Then Assert.Equal(2, Pages)
    End Sub

#End Region

End Class
