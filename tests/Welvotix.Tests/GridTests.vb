Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Welvotix
Imports Welvotix.DatastoreRoutines
Imports Xunit

''' <summary>The main window's competitions grid and tabs, driven through frmMain's own members.</summary>
Public Class GridTests

    ''' <summary>The main window with one empty "Tab 1", a saved event (so nothing asks for a file) and no disco.</summary>
    Private Function FreshMain() As frmMain
        ' FreshMain turns the disco and tip-of-day settings off and sets an event file name before
        ' it fetches the main window. That way each test starts from the same window state, and
        ' saving has a file to write to.
        TestSetup.StartDemo()
        SetDiscoEvent(False)
        SetTipOfDay(False)
        ' AddCompShowsTheNewCompetitionWithItsDetails later checks that a file exists at this
        ' path, so each test class writes its own .ecx file in the events folder.
        Subs.EventFileName = Path.Combine(Subs.EventsPath, "GridTests.ecx")
        Dim Main As frmMain = CType(TestSetup.MainWindow(), frmMain)
        ' With show finished unchecked, the grid lists the competitions of the selected tab rather
        ' than the finished list of all tabs.
        Main.chkShowFinished.Checked = False
        ' The loop removes pages from the front until one is left, so the last page survives. The
        ' tab test's final list shows that page is "+", and AddNewTabPage places "Tab 1" before
        ' it, so Tab 1 ends up at index 0.
        Do While Main.TabControl1.TabCount > 1
            Main.TabControl1.TabPages.RemoveAt(0)
        Loop
        Main.AddNewTabPage("Tab 1")
        Main.UpdateDataGridViewFromComps()
        Return Main
    End Function

    ''' <summary>Acts on the first open form that matches, once it shows (modal dialogs block the test).</summary>
    Private Function WhenShown(ByVal Match As Func(Of Form, Boolean), ByVal Act As Action(Of Form)) As Timer
        ' A WinForms timer ticks through the message loop, which ShowDialog keeps pumping. The
        ' tick can therefore reach a dialog while the PerformClick that opened it is still
        ' blocked. It polls every 100 ms.
        Dim Waiter As New Timer With {.Interval = 100}
        AddHandler Waiter.Tick, Sub()
                                    ' OpenForms is copied with ToList because Act may close or
                                    ' open forms, and that would change the collection while it is
                                    ' being walked.
                                    For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        ' Forms that exist but are not yet visible are skipped.
                                        ' The timer stops before Act runs, so Act fires once even
                                        ' if it pumps messages itself.
                                        If Open.Visible AndAlso Match(Open) Then
                                            Waiter.Stop()
                                            Act(Open)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Waiter.Start()
        ' The caller disposes the returned timer once its blocking call returns, so a dialog that
        ' never appeared does not leave the timer polling into later tests.
        Return Waiter
    End Function

    Private Function WhenCompInfoShown(ByVal Act As Action(Of frmCompInfo)) As Timer
        Return WhenShown(Function(f) TypeOf f Is frmCompInfo, Sub(f) Act(CType(f, frmCompInfo)))
    End Function

    Private Function RowNames(ByVal Main As frmMain) As String()
        ' The name column is read from every row of the grid on the selected tab, in display
        ' order, so the assertions check both the contents and the order.
        Return Main.GetDisplayedDataGridView().Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(frmMain.COMP_NAME).Value)).ToArray()
    End Function

    Private Sub SelectRow(ByVal Main As frmMain, ByVal Row As Integer)
        Dim dgv As DataGridView = Main.GetDisplayedDataGridView()
        ' Clearing first leaves exactly one row selected, and the delete, copy and cut handlers
        ' act on the selection.
        dgv.ClearSelection()
        dgv.Rows(Row).Selected = True
    End Sub

    ''' <summary>Opens a context menu as a right click does, which runs its Opening handler.</summary>
    Private Sub OpenMenu(ByVal Menu As ContextMenuStrip, ByVal Owner As Control)
        ' Showing the menu at (5, 5) relative to Owner raises its Opening event, where the items'
        ' Enabled states are set. DoEvents lets that run, and Close ensures no menu is left open
        ' when the tests read Enabled.
        Menu.Show(Owner, New Drawing.Point(5, 5))
        Application.DoEvents()
        Menu.Close()
    End Sub

    ''' <summary>A press of the mouse on a row of the displayed grid, as the user's click raises it.</summary>
    Private Sub ClickRow(ByVal Main As frmMain, ByVal Row As Integer)
        Dim dgv As DataGridView = Main.GetDisplayedDataGridView()
        ' The full display rectangle of the name cell is taken, and the press lands 5 px in from
        ' its top-left corner, so it falls inside that cell.
        Dim Cell As Drawing.Rectangle = dgv.GetCellDisplayRectangle(frmMain.COMP_NAME, Row, False)
        ' OnMouseDown is protected, so reflection calls it. Listeners on the grid's MouseDown then
        ' see an ordinary left press, one click at a time.
        GetType(DataGridView).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv,
            {New MouseEventArgs(MouseButtons.Left, 1, Cell.X + 5, Cell.Y + 5, 0)})
    End Sub

    ''' <summary>
    ''' btnAddComp opens the details dialog modally and the timer fills it. The expected values show
    ''' that lowercase "wtq" is stored as "WTQ" and that "12, 3 7" gives entries 3, 7 and 12, so
    ''' both commas and spaces separate entries.
    ''' </summary>
    <Fact>
    Public Sub AddCompShowsTheNewCompetitionWithItsDetails()
        Dim Main As frmMain = FreshMain()
        Dim Filler As Timer = WhenCompInfoShown(Sub(f)
                                                    Assert.True(f.NewCompetition)
                                                    f.txtName.Text = "Adult Ballroom"
                                                    f.txtDances.Text = "wtq"
                                                    f.txtEntries.Text = "12, 3 7"
                                                    f.chkChampionship.Checked = True
                                                    f.btnOK.PerformClick()
                                                End Sub)
        ' This call returns only after the timer clicks OK. The timer is then disposed.
        Main.btnAddComp.PerformClick()
        Filler.Dispose()

        Assert.Equal({"Adult Ballroom"}, RowNames(Main))
        Dim CompNumber As Integer = CompetitionExists(Main, "Adult Ballroom")
        Assert.Equal("WTQ", GetCompDances(Main, CompNumber))
        Assert.Equal({3, 7, 12}, GetCompEntries(Main, CompNumber).Keys.OrderBy(Function(n) n))
        Assert.True(GetCompChampionship(Main, CompNumber))
        ' The new competition goes on tab page 0, the "Tab 1" that FreshMain selected.
        Assert.Equal(0, GetCompTabPage(Main, CompNumber))
        ' Changing the extension of a name that already ends in .ecx leaves the path unchanged, so
        ' this checks that the event file exists where FreshMain pointed.
        Assert.True(File.Exists(Path.ChangeExtension(Subs.EventFileName, "ecx")))
    End Sub

    ''' <summary>
    ''' Each of the three bad inputs leaves the dialog visible and records one message, in the order
    ''' given. Cancel then discards the new competition, so nothing reaches the store or the grid.
    ''' </summary>
    <Fact>
    Public Sub TheDetailsRefuseAnEmptyNameABadDanceAndABadEntryAndCancelDropsANewCompetition()
        Dim Main As frmMain = FreshMain()
        Dim StillOpen As New List(Of Boolean)
        Dim Filler As Timer = WhenCompInfoShown(Sub(f)
                                                    f.txtDances.Text = "W"
                                                    ' A name made only of spaces and punctuation is
                                                    ' expected to count as missing.
                                                    f.txtName.Text = " .,; "
                                                    f.btnOK.PerformClick()
                                                    StillOpen.Add(f.Visible)
                                                    f.txtName.Text = "Latin"
                                                    ' In "CX", C passes and X is refused, and the
                                                    ' message names the competition "Latin".
                                                    f.txtDances.Text = "CX"
                                                    f.btnOK.PerformClick()
                                                    StillOpen.Add(f.Visible)
                                                    f.txtDances.Text = "C"
                                                    ' Entry 5 is valid, but 1000 alone keeps the dialog
                                                    ' open. The upper bound in the message comes from
                                                    ' Subs.HighestNumber.
                                                    f.txtEntries.Text = "5, 1000"
                                                    f.btnOK.PerformClick()
                                                    StillOpen.Add(f.Visible)
                                                    f.btnCancel.PerformClick()
                                                End Sub)
        Main.btnAddComp.PerformClick()
        Filler.Dispose()

        Assert.Equal({True, True, True}, StillOpen)
        Assert.Equal({"WelvotixDotNet: Competition name is missing",
                      "WelvotixDotNet: Latin contains invalid dance X",
                      "WelvotixDotNet: Entry 1000 is not a number between 1 and " & Subs.HighestNumber}, TestSetup.Messages)
        Assert.Equal(0, GetAllComps(Main).Count)
        Assert.Empty(RowNames(Main))
    End Sub

    ''' <summary>
    ''' Two quick presses on row 1 open the details of "Junior Latin". The entries are shown joined
    ''' with ", " in ascending order, and the edits made there reach both the grid and the store.
    ''' </summary>
    <Fact>
    Public Sub DoubleClickOpensTheCompetitionAndKeepsTheChanges()
        Dim Main As frmMain = FreshMain()
        Main.AddCompetition("Juvenile Jive", 0, 0, "J")
        Dim CompNumber As Integer = Main.AddCompetition("Junior Latin", 0, 0, "CS")
        For Each Entry As String In {"1", "2", "3"}
            AddEntry(Main, CompNumber, Entry, "", False)
        Next
        Main.UpdateDataGridViewFromComps()

        Dim Shown As New List(Of String)
        Dim Changer As Timer = WhenCompInfoShown(Sub(f)
                                                     Shown.Add(f.txtName.Text & "|" & f.txtDances.Text & "|" & f.txtEntries.Text)
                                                     f.txtName.Text = "Junior Latin B"
                                                     ' The new list replaces the old one: 2 and 3 are
                                                     ' dropped and 4 is added, which gives {1, 4}.
                                                     f.txtEntries.Text = "1, 4"
                                                     f.chkQualifier.Checked = True
                                                     f.btnOK.PerformClick()
                                                 End Sub)
        ' Both presses go to row 1, the second competition. The first row is "Juvenile Jive",
        ' which must stay unchanged.
        ClickRow(Main, 1)
        ClickRow(Main, 1)
        Changer.Dispose()

        Assert.Equal({"Junior Latin|CS|1, 2, 3"}, Shown)
        Assert.Equal({"Juvenile Jive", "Junior Latin B"}, RowNames(Main))
        Assert.Equal({1, 4}, GetCompEntries(Main, CompNumber).Keys.OrderBy(Function(n) n))
        Assert.True(GetCompQualifier(Main, CompNumber))
    End Sub

    <Fact>
    Public Sub AClickAfterTheDoubleClickTimeStartsANewPair()
        Dim Main As frmMain = FreshMain()
        Main.AddCompetition("Solo", 0, 0, "W")
        Main.UpdateDataGridViewFromComps()
        Dim Opened As Integer = 0
        Dim Closer As Timer = WhenCompInfoShown(Sub(f)
                                                    Opened += 1
                                                    f.btnCancel.PerformClick()
                                                End Sub)
        ClickRow(Main, 0)
        ' The wait lasts the system double-click time plus 400 ms; with a 500 ms double-click time
        ' that is 900 ms. DoEvents keeps the message loop running meanwhile, so timer ticks and
        ' queued messages are handled.
        Dim Wait As Date = Date.Now.AddMilliseconds(SystemInformation.DoubleClickTime + 400)
        Do While Date.Now < Wait
            Application.DoEvents()
        Loop
        ClickRow(Main, 0)
        ClickRow(Main, 0)
        Closer.Dispose()

        ' Across the three presses the details dialog opens exactly once.
        Assert.Equal(1, Opened)
    End Sub

    <Fact>
    Public Sub DeleteCompAsksAndDeletesTheSelectedCompetitionWithItsChildren()
        Dim Main As frmMain = FreshMain()
        Main.AddCompetition("Keeper", 0, 0, "Q")
        Dim Parent As Integer = Main.AddCompetition("Mixed", 0, 0, "WT")
        ' The competition is marked as mixed style before CreateChildren. The row check then shows
        ' one child per dance letter, named "Mixed - W" and "Mixed - T", listed after the parent.
        SetCompMixedStyle(Main, Parent, True)
        Main.UpdateDataGridViewFromComps()
        Main.CreateChildren(Parent)
        Main.UpdateDataGridViewFromComps()
        Assert.Equal({"Keeper", "Mixed", "Mixed - W", "Mixed - T"}, RowNames(Main))

        SelectRow(Main, 1)
        ' The first delete question is answered No, so all four competitions remain. The second
        ' question has no queued answer, and the assertions below expect that delete to go ahead.
        TestSetup.Answers.Enqueue(DialogResult.No)
        Main.btnDeleteComp.PerformClick()
        Assert.Equal(4, GetAllComps(Main).Count)

        SelectRow(Main, 1)
        Main.btnDeleteComp.PerformClick()
        Assert.Equal({"WelvotixDotNet: Delete Mixed?", "WelvotixDotNet: Delete Mixed?"}, TestSetup.Messages)
        Assert.Equal({"Keeper"}, RowNames(Main))
        ' Deleting the parent also removes both of its children from the store, leaving only
        ' "Keeper".
        Assert.Equal({"Keeper"}, GetAllComps(Main).Values.Select(Function(c) c.CompName))
        Assert.Equal(1, GetCompTabRow(Main, CompetitionExists(Main, "Keeper")))
    End Sub

    <Fact>
    Public Sub ACompetitionInWorkIsMarkedAndTheDKeyLeavesIt()
        Dim Main As frmMain = FreshMain()
        Dim CompNumber As Integer = Main.AddCompetition("On the pads", 0, 0, "W")
        ' A competition marked in work is drawn with a light green row once the grid is rebuilt.
        SetCompInWork(Main, CompNumber, True)
        Main.UpdateDataGridViewFromComps()
        Assert.Equal(Drawing.Color.LightGreen, Main.GetDisplayedDataGridView().Rows(0).DefaultCellStyle.BackColor)

        SelectRow(Main, 0)
        ' A "d" key press is sent to the form itself with the in-work row selected. The expected
        ' message refuses the delete, and the store still holds the competition.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, {New KeyPressEventArgs("d"c)})
        Assert.Equal({"WelvotixDotNet: On the pads is in work and cannot be deleted"}, TestSetup.Messages)
        Assert.Equal(1, GetAllComps(Main).Count)
    End Sub

    <Fact>
    Public Sub RenameTabAndDeleteTabKeepTheCompetitionsWithTheirTabs()
        Dim Main As frmMain = FreshMain()
        ' With only Tab 1 beside the "+" page, the Opening handler enables Rename but leaves
        ' Delete disabled.
        OpenMenu(Main.ContextMenuStrip_Tabs, Main.TabControl1)
        Assert.True(Main.RenameTabToolStripMenuItem.Enabled)
        Assert.False(Main.DeleteTabToolStripMenuItem.Enabled)

        Main.AddNewTabPage("Tab 2")
        Main.AddNewTabPage("Tab 3")
        Dim OnTab2 As Integer = Main.AddCompetition("On tab 2", 1, 0, "W")
        Dim FinishedOnTab2 As Integer = Main.AddCompetition("Finished on tab 2", 1, 0, "W")
        ' The finished competition on tab 2 does not stop the tab from being deleted. The
        ' assertions below expect it to move to tab page 0.
        SetCompFinished(Main, FinishedOnTab2, True)
        Dim OnTab3 As Integer = Main.AddCompetition("On tab 3", 2, 0, "W")

        Main.TabControl1.SelectedIndex = 1
        OpenMenu(Main.ContextMenuStrip_Tabs, Main.TabControl1)
        ' The rename input window is matched as any visible form that is not the main window, not
        ' the details dialog and not a message box. Its first TextBox receives the new name, and
        ' its OK button is found by DialogResult or by its text.
        Dim Renamer As Timer = WhenShown(Function(f) f IsNot Main AndAlso Not TypeOf f Is frmCompInfo AndAlso f.GetType.Name <> "MessageBoxForm",
                                         Sub(f)
                                             Dim Boxes = f.Controls.OfType(Of TextBox)()
                                             Boxes.First().Text = "Latin Session"
                                             f.Controls.OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK OrElse b.Text = "OK").PerformClick()
                                         End Sub)
        Main.RenameTabToolStripMenuItem.PerformClick()
        Renamer.Dispose()
        Assert.Equal("Latin Session", Main.TabControl1.TabPages(1).Text)

        ' A tab is deleted only once its unfinished competitions have gone.
        Assert.True(Main.DeleteTabToolStripMenuItem.Enabled)
        ' This first delete is refused because "On tab 2" is still unfinished, so all four pages
        ' remain: Tab 1, Latin Session, Tab 3 and "+". Once that competition is removed, the
        ' second delete asks and goes ahead.
        Main.DeleteTabToolStripMenuItem.PerformClick()
        Assert.Equal(4, Main.TabControl1.TabCount)
        DeleteCompAndData(Main, OnTab2)
        Main.DeleteTabToolStripMenuItem.PerformClick()

        Assert.Equal({"WelvotixDotNet: Latin Session still holds competitions. Move or delete them first.",
                      "WelvotixDotNet: Delete Latin Session?"}, TestSetup.Messages)
        Assert.Equal({"Tab 1", "Tab 3", "+"}, Main.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
        ' After the deletion, the competition on the old third tab now reports tab page 1, one
        ' lower than before.
        Assert.Equal(1, GetCompTabPage(Main, OnTab3))
        Assert.Equal(0, GetCompTabPage(Main, FinishedOnTab2))
        Main.TabControl1.SelectedIndex = 1
        Assert.Equal({"On tab 3"}, RowNames(Main))
    End Sub

    <Fact>
    Public Sub CopyCutAndPasteDuplicateOrMoveACompetition()
        Dim Main As frmMain = FreshMain()
        Main.AddNewTabPage("Tab 2")
        ' Tab 0 is selected so that the grid taken below belongs to Tab 1.
        Main.TabControl1.SelectedIndex = 0
        Dim First As Integer = Main.AddCompetition("First", 0, 0, "W")
        Dim Second As Integer = Main.AddCompetition("Second", 0, 0, "T")
        AddEntry(Main, Second, "8", "", False)
        Main.UpdateDataGridViewFromComps()
        Dim dgv As DataGridView = Main.GetDisplayedDataGridView()

        dgv.ClearSelection()
        OpenMenu(Main.ContextMenuStrip_DGV, dgv)
        ' The assertion combines the flags with Or, so it fails if any of the three items is
        ' enabled while nothing is selected.
        Assert.False(Main.CopyToolStripMenuItem.Enabled Or Main.CutToolStripMenuItem.Enabled Or Main.PasteToolStripMenuItem.Enabled)

        SelectRow(Main, 1)
        OpenMenu(Main.ContextMenuStrip_DGV, dgv)
        Assert.True(Main.CopyToolStripMenuItem.Enabled And Main.CutToolStripMenuItem.Enabled And Main.UndoFinalToolStripMenuItem.Enabled)
        Main.CopyToolStripMenuItem.PerformClick()
        Main.TabControl1.SelectedIndex = 1
        OpenMenu(Main.ContextMenuStrip_DGV, Main.GetDisplayedDataGridView())
        Assert.True(Main.PasteToolStripMenuItem.Enabled)
        Main.PasteToolStripMenuItem.PerformClick()
        Assert.Equal({"Second"}, RowNames(Main))
        ' The pasted copy is taken to be the competition with the highest number. It must differ
        ' from Second and carry Second's entry 8.
        Dim Copy As Integer = GetAllComps(Main).Keys.Max()
        Assert.NotEqual(Second, Copy)
        Assert.Equal({8}, GetCompEntries(Main, Copy).Keys)

        Main.TabControl1.SelectedIndex = 0
        SelectRow(Main, 0)
        OpenMenu(Main.ContextMenuStrip_DGV, Main.GetDisplayedDataGridView())
        ' Cut on tab 0 followed by Paste on tab 1 moves First under its own number, to tab page 1,
        ' row 2, after the copy of Second.
        Main.CutToolStripMenuItem.PerformClick()
        Main.TabControl1.SelectedIndex = 1
        Main.PasteToolStripMenuItem.PerformClick()
        Assert.Equal({"Second", "First"}, RowNames(Main))
        Assert.Equal({1, 2}, {GetCompTabPage(Main, First), GetCompTabRow(Main, First)})

        ' The tab cut from closes its gap when it is shown again, and a cut pastes once.
        Main.TabControl1.SelectedIndex = 0
        Assert.Equal({"Second"}, RowNames(Main))
        ' Once tab 0 is shown again, Second moves up from row 2 to row 1. Paste is then disabled,
        ' because a cut competition can be pasted only once.
        Assert.Equal(1, GetCompTabRow(Main, Second))
        OpenMenu(Main.ContextMenuStrip_DGV, Main.GetDisplayedDataGridView())
        Assert.False(Main.PasteToolStripMenuItem.Enabled)
    End Sub

    <Fact>
    Public Sub APastedCopyOfAMixedStyleCompetitionGetsChildrenOfItsOwn()
        Dim Main As frmMain = FreshMain()
        ' The original has two dance letters, so two children. Pasting the copy on the same tab
        ' gives the copy two children of its own, listed after it.
        Dim Parent As Integer = Main.AddCompetition("Ten Dance", 0, 0, "WC")
        SetCompMixedStyle(Main, Parent, True)
        Main.UpdateDataGridViewFromComps()
        Main.CreateChildren(Parent)
        Main.UpdateDataGridViewFromComps()

        SelectRow(Main, 0)
        OpenMenu(Main.ContextMenuStrip_DGV, Main.GetDisplayedDataGridView())
        Main.CopyToolStripMenuItem.PerformClick()
        OpenMenu(Main.ContextMenuStrip_DGV, Main.GetDisplayedDataGridView())
        Main.PasteToolStripMenuItem.PerformClick()

        Assert.Equal({"Ten Dance", "Ten Dance - W", "Ten Dance - C", "Ten Dance", "Ten Dance - W", "Ten Dance - C"}, RowNames(Main))
        ' The copy's parent is the only "Ten Dance" other than the original. Exactly two
        ' competitions name it as their Parent.
        Dim CopyNumber As Integer = GetAllComps(Main).Where(Function(c) c.Value.CompName = "Ten Dance" And c.Key <> Parent).Single().Key
        Assert.Equal(2, GetAllComps(Main).Values.Where(Function(c) c.Parent = CopyNumber).Count())
    End Sub

    <Fact>
    Public Sub ShowFinishedFinalsListsTheFinishedCompetitionsOfAllTabs()
        Dim Main As frmMain = FreshMain()
        Main.AddNewTabPage("Tab 2")
        Main.AddCompetition("Running", 0, 0, "W")
        ' The number returned by AddCompetition is passed straight to SetCompFinished.
        SetCompFinished(Main, Main.AddCompetition("Done on 1", 0, 0, "W"), True)
        SetCompFinished(Main, Main.AddCompetition("Done on 2", 1, 0, "W"), True)

        ' Checking show finished fills the grid with the finished competitions of both tabs. The
        ' names are sorted before comparing, so their order in the grid is not tested, and Copy
        ' and Recall are disabled in this list.
        Main.chkShowFinished.Checked = True
        Assert.Equal({"Done on 1", "Done on 2"}, RowNames(Main).OrderBy(Function(n) n))
        SelectRow(Main, 0)
        OpenMenu(Main.ContextMenuStrip_DGV, Main.GetDisplayedDataGridView())
        Assert.False(Main.CopyToolStripMenuItem.Enabled)
        Assert.False(Main.btnRecall.Enabled)

        ' Unchecking brings back the selected tab's grid, which lists only the unfinished
        ' competition.
        Main.chkShowFinished.Checked = False
        Main.TabControl1.SelectedIndex = 0
        Assert.Equal({"Running"}, RowNames(Main))
    End Sub

    <Fact>
    Public Sub TheEventNameKeepsItsOldNameOnEnterAndReturnLeavesTheBox()
        Dim Main As frmMain = FreshMain()
        ' The focus moves away and back so that the box is entered while it holds "Spring Gala".
        ' The box is then changed to "Summer Gala" and Enter (character 13) is pressed. The
        ' private Eventname field is expected to keep "Spring Gala" while the box keeps the typed
        ' text and loses focus.
        Main.txtEventName.Text = "Spring Gala"
        Main.TabControl1.Focus()
        Main.txtEventName.Focus()
        Application.DoEvents()
        Main.txtEventName.Text = "Summer Gala"
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main.txtEventName, {New KeyPressEventArgs(ChrW(13))})
        Application.DoEvents()

        Assert.Equal("Spring Gala", GetType(frmMain).GetField("Eventname", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main))
        Assert.False(Main.txtEventName.Focused)
        Assert.Equal("Summer Gala", Main.txtEventName.Text)
    End Sub

End Class
