' Manages the competitions list on the main form. Each tab page shows a DataGridView that
' UpdateDataGridViewFromComps rebuilds from the shared competition store. The add, open and delete
' paths change that store, save the event, rebuild the grid and, when a host is connected, send
' the affected competition numbers to it. The grid's mouse handlers share FromIndex, DragRow,
' DragLabel and the click fields to build a hand-made double-click, which opens a competition, and
' a drag that reorders rows. After a reorder, RenumberDataGridViewRows writes each row's position
' back as the competition's tab row, which the next rebuild sorts by.
Imports System.ComponentModel
Imports System.Collections.Concurrent

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Menu option"

    ''' <summary>
    ''' Deletes one entry number, or an inclusive range typed as "first-second", from every
    ''' unfinished first-round competition. A single number is confirmed first and reports how many
    ''' competitions it was removed from. A range such as "3-7" removes 3, 4, 5, 6 and 7 without
    ''' asking.
    ''' </summary>
    Private Sub mnuDelNumber_Click(sender As System.Object, e As System.EventArgs) Handles mnuDelNumber.Click

        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
        Dim DelNo As String
        Dim Caption As String
        Dim msgresult As Double
        Dim EntryToDel As Integer
        Dim Entries As Integer

        Try
            DelNo = InputBox("Please enter the number(s) to be deleted", "WelvotixDotNet")

            ' An empty reply, which is also what a cancelled InputBox returns, does nothing.
            If DelNo.Length > 0 Then

                ' IsNumeric rejects text such as "3-7", so a range falls through to the Else
                ' branch.
                If IsNumeric(DelNo) Then
                    EntryToDel = Val(DelNo)

                    Caption = "Delete number " & EntryToDel & "?"
                    ' vbDefaultButton2 makes No the default, so pressing Enter does not delete.
                    msgresult = MsgBox(Caption, vbQuestion + vbYesNo + vbDefaultButton2, "WelvotixDotNet")

                    If msgresult = vbYes Then
                        Entries = DeleteEntryFromAllFirstRoundComps(Me, EntryToDel)

                        SaveEvent()

                        UpdateDataGridViewFromComps()

                        MsgBox("Deleted number " & EntryToDel & " from " & Entries & " competitions", MsgBoxStyle.OkOnly, "WelvotixDotNet")
                    End If
                Else
                    ' Text that is neither numeric nor contains a dash is ignored without a
                    ' message.
                    If DelNo.Contains("-") Then

                        ' Only the first two parts are read. For "2-4-9", Nos(2) is ignored and 2
                        ' to 4 is deleted.
                        Dim Nos As String() = DelNo.Split("-")

                        Dim NumFirst As Integer = Val(Nos(0))
                        Dim NumSecond As Integer = Val(Nos(1))

                        ' Val returns 0 for a non-numeric part, so input like "a-5" fails this
                        ' check and gets the range message.
                        If NumFirst > 0 And NumFirst <= HighestNumber And NumSecond > 0 And NumSecond <= HighestNumber Then

                            ' The comparison is strict, so "4-4" is rejected; a single number must
                            ' be entered without a dash.
                            If NumFirst < NumSecond Then

                                For Numb As Integer = NumFirst To NumSecond
                                    ' The per-number count returned here is discarded, so the
                                    ' range path shows no total.
                                    DeleteEntryFromAllFirstRoundComps(Me, Numb)
                                Next

                                UpdateDataGridViewFromComps()
                                SaveEvent()
                            Else
                                MsgBox("The first number must be less than the second")
                            End If
                        Else
                            msgboxAccept("Please enter a number between 1 and " & HighestNumber)
                        End If

                    End If

                End If
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Removes EntryNumber from every competition that holds it, is not finished and is in round 1.
    ''' It returns how many competitions changed. Those competition numbers are pushed to a
    ''' connected host in one call.
    ''' </summary>
    Public Function DeleteEntryFromAllFirstRoundComps(ByVal Formname As System.Windows.Forms.Form, ByVal EntryNumber As Integer) As Integer

        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
        Dim DeletedFromComps As New List(Of Integer)

        Try

            For Each Comp In GetAllComps(Me)
                With Comp
                    ' VB's And does not short-circuit, so all three conditions are read for every
                    ' competition. A competition in a later round keeps its entries.
                    If .Value.Entries.ContainsKey(EntryNumber) And Not .Value.Finished And .Value.Round = 1 Then
                        .Value.Entries.Remove(EntryNumber)
                        DeletedFromComps.Add(.Key)
                    End If
                End With
            Next

            If GetHostConnectedCount(Me) > 0 Then
                SendCompsToEasyHost(DeletedFromComps)
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try

        ' On an exception the count still reflects the competitions already changed before the
        ' failure.
        Return DeletedFromComps.Count

    End Function

    ''' <summary>
    ''' Opens the info dialog for the competition in the given grid row. Afterwards it refreshes the
    ''' grid and pushes the changes to the host, screen and website as each is connected or enabled.
    ''' Nothing happens while finished competitions are shown.
    ''' </summary>
    Private Sub OpenCompetition(ByVal RowIndex As Integer)

        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod

        Try

            If RowIndex > -1 And Not chkShowFinished.Checked Then
                Dim dgv As DataGridView
                dgv = GetDisplayedDataGridView()
                If Not dgv Is Nothing Then
                    ' The competition number is read from the hidden COMP_NUMBER cell, because the
                    ' row position alone does not identify it.
                    Dim CompNumber As Integer = Val(dgv.Rows(RowIndex).Cells(COMP_NUMBER).Value)
                    Dim CompNumbersAffected As New List(Of Integer)
                    CompNumbersAffected.Add(CompNumber)
                    ' This is read before the dialog so a change to the mixed-style setting can be
                    ' detected afterwards. When it is switched on, children are created and sent to the
                    ' host along with the competition itself.
                    Dim WasMixedStyle As Boolean = GetCompMixedStyle(Me, CompNumber)

                    frmCompInfo.CompNumber = CompNumber
                    frmCompInfo.ShowDialog()
                    ' The default form instance is disposed so the next open starts from a fresh
                    ' form.
                    frmCompInfo.Dispose()

                    ' Children are only created on a switch from not mixed to mixed. Turning it
                    ' off, or keeping it on, creates none.
                    If GetCompMixedStyle(Me, CompNumber) And Not WasMixedStyle Then
                        Dim Children As List(Of Integer) = CreateChildren(CompNumber)
                        For Each Child As Integer In Children
                            CompNumbersAffected.Add(Child)
                        Next
                    End If
                    UpdateDataGridViewFromComps()
                    ' This reselects by index when the rebuilt and sorted grid still has a row at
                    ' RowIndex.
                    If RowIndex < dgv.RowCount Then
                        dgv.Rows(RowIndex).Selected = True
                        dgv.CurrentCell = dgv(ROW_NUMBER, RowIndex)
                    End If

                    ' send details to host if connected
                    If GetHostConnectedCount(Me) > 0 Then
                        ' The host gets the competition plus any new children, while the screen
                        ' below is sent only the parent number.
                        SendCompsToEasyHost(CompNumbersAffected)
                    End If

                    ' send details to screen if connected
                    If GetScreenConnectedCount(Me) > 0 Then
                        SendCompToEasyScreen(CompNumber)
                    End If

                    ' send details to website if set up to recall and published
                    If GetStreamRecalls() And GetCompPublishRecall(Me, CompNumber) Then
                        SendRecallToWebsite(Me, CompNumber, GetCompHeatsCount(Me, CompNumber))
                    End If

                End If
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub


    ''' <summary>
    ''' Handles a press on the displayed grid. A right click moves the current cell to the clicked
    ''' cell. Any press records the row as a possible drag source. Double-clicks are detected by
    ''' hand, using FirstClick, LastClick and FirstClickRow across successive calls.
    ''' </summary>
    Private Sub DataGridView_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
        Try
            Dim dgv As DataGridView
            dgv = GetDisplayedDataGridView()
            If dgv IsNot Nothing Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    Dim rowidx As Integer = dgv.HitTest(e.X, e.Y).RowIndex
                    Dim colidx As Integer = dgv.HitTest(e.X, e.Y).ColumnIndex
                    If rowidx > -1 And colidx > -1 Then
                        dgv.CurrentCell = dgv(colidx, rowidx)
                    End If
                End If



                ' FromIndex and DragRow are read again by MouseMove and MouseUp to know which row
                ' is being dragged.
                FromIndex = dgv.HitTest(e.X, e.Y).RowIndex
                ' A press on a header or empty space gives -1, so no earlier row is dragged.
                DragRow = FromIndex

                If FromIndex > -1 Then

                    ' Prepare a drag label
                    If IsNothing(DragLabel) Then
                        DragLabel = New Label
                        DragLabel.AutoSize = True
                        DragLabel.Text = dgv.Rows(FromIndex).Cells(COMP_NAME).Value.ToString
                        DragLabel.Parent = dgv
                        DragLabel.Location = e.Location
                        DragLabel.Visible = False
                    End If
                End If

                ' Deal with double-click
                If FirstClick Then
                    ' It was the first click or it was not double-click
                    ClickTimer.Stop()
                    ClickTimer.Start()

                    ' Update click timer and start the timer
                    LastClick = Date.Now
                    ' The next press is then judged against this time and row as the second half
                    ' of a double-click.
                    FirstClick = False

                    FirstClickRow = FromIndex
                Else
                    ' It was a double-click
                    Dim ClickDistance As TimeSpan = Date.Now - LastClick

                    ' Make sure it wasn't just a "slow" click
                    If ClickDistance < DoubleClickMaxTime Then
                        ' Well, it was fast so it was a double-click.. now do something!
                        ClickTimer.Stop()

                        ' Both presses must land on the same data row. For example, clicking row 3
                        ' then row 4 quickly opens nothing.
                        If FromIndex > -1 And FromIndex = FirstClickRow Then
                            OpenCompetition(FromIndex)
                        End If


                        ' The label is dropped so the double-click does not leave a drag in
                        ' progress.
                        If Not IsNothing(DragLabel) Then
                            DragLabel.Dispose()
                            DragLabel = Nothing
                        End If

                    End If
                    FirstClick = True
                End If
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' While the left button is held, shows the drag label and highlights where the dragged row
    ''' would land. On every move in a non-disco event, it also lists the decoded dances of the row
    ''' under the pointer in lstOther.
    ''' </summary>
    Private Sub DataGridView_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
        Dim dgv As DataGridView

        Try

            dgv = GetDisplayedDataGridView()

            If Not dgv Is Nothing Then

                ' Button is tested as a flag, so the drag continues even if another button is also
                ' pressed.
                If ((e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left) And Not IsNothing(DragLabel) Then
                    Dim RowNumber As Integer = dgv.HitTest(e.X, e.Y).RowIndex

                    If RowNumber > -1 And RowNumber <> DragRow Then

                        If Not DragLabel.Visible Then
                            DragLabel.Visible = True

                            ' DoEvents lets the label paint straight away before it is moved.
                            Application.DoEvents()
                        End If

                        DragLabel.Location = e.Location
                    End If

                    dgv.ClearSelection()
                    If RowNumber > -1 Then
                        dgv.Rows(RowNumber).Selected = True
                    End If
                    ' The row above the pointer is also selected, marking the gap the row will
                    ' drop into. Dragging row 2 over row 5 highlights rows 4 and 5, matching where
                    ' MouseUp inserts it.
                    If DragRow > -1 And RowNumber <> DragRow And RowNumber > 0 Then
                        dgv.MultiSelect = True
                        dgv.Rows(RowNumber - 1).Selected = True
                    End If
                End If

                ' Show other cell info
                If Not GetDiscoEvent(Me) Then
                    lstOther.Items.Clear()

                    Dim OtherRow As Integer = dgv.HitTest(e.X, e.Y).RowIndex

                    If OtherRow > -1 Then
                        Dim Dances As String
                        Dim CompNumb As Integer
                        Dim danceidx As Integer

                        ' Cell 3 is the dances column, filled in the order used by
                        ' UpdateDataGridViewFromComps. Each character is one dance.
                        Dances = dgv.Rows(OtherRow).Cells(3).Value.ToString
                        CompNumb = Val(dgv.Rows(OtherRow).Cells(COMP_NUMBER).Value)

                        ' The dance position is 1-based for Mid. For dances "WTF" this adds three
                        ' lines, for positions 1, 2 and 3.
                        For danceidx = 1 To Dances.Length
                            lstOther.Items.Add(DecodeDance(Me, danceidx, Mid(Dances, danceidx, 1), CompNumb, False))
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Completes a drag on left-button release by moving the dragged row into the gap shown during
    ''' MouseMove, then renumbering. The drag label is always disposed, whatever button was
    ''' released.
    ''' </summary>
    Private Sub DataGridView_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod

        Try

            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim dgv As DataGridView
                dgv = GetDisplayedDataGridView()
                If Not dgv Is Nothing Then
                    Dim RowNumber As Integer = dgv.HitTest(e.X, e.Y).RowIndex

                    If RowNumber > -1 Then
                        If DragRow > -1 Then
                            ' Drop the row into a new location.
                            Dim newIndex As Integer = RowNumber
                            ' Removing the row first shifts the later rows up by one, so a
                            ' downward drop aims one lower. For example, DragRow 2 dropped on row
                            ' 5 gives newIndex 4, which places it between the original rows 4 and
                            ' 5. Dragging row 5 up onto row 2 inserts at 2, between the original
                            ' rows 1 and 2.
                            If DragRow < RowNumber Then
                                newIndex -= 1
                            End If

                            ' Dropping a row just below itself gives newIndex equal to DragRow, so
                            ' nothing moves and nothing is renumbered.
                            If newIndex <> DragRow Then
                                Dim Row As DataGridViewRow = dgv.Rows(DragRow)
                                dgv.Rows.Remove(Row)
                                dgv.Rows.Insert(newIndex, Row)
                                dgv.ClearSelection()
                                Row.Selected = True

                                ' Renumbering stores the new order in each competition's tab row;
                                ' otherwise the next rebuild would sort the rows back.
                                RenumberDataGridViewRows()
                            End If
                        End If
                    Else
                        ' Releasing outside any row reselects the dragged row instead of moving
                        ' it.
                        If DragRow > -1 Then
                            dgv.Rows(DragRow).Selected = True
                        End If
                    End If
                End If
            End If

            If Not IsNothing(DragLabel) Then
                DragLabel.Dispose()
                DragLabel = Nothing
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    Private Sub TabControl1_MouseDown(sender As Object, e As MouseEventArgs) Handles TabControl1.MouseDown
        ' a click on the final tab adds a new tab page; a right click selects the tab under the mouse
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
        Try

            ' The last tab's rectangle is treated as a button. Each press on it adds and saves a
            ' page named after the incremented LastTabNumber.
            Dim lastTabRectangle As Rectangle = Me.TabControl1.GetTabRect(Me.TabControl1.TabCount - 1)
            If lastTabRectangle.Contains(e.Location) Then
                LastTabNumber += 1
                AddNewTabPage("Tab " & LastTabNumber)
                SaveEvent()
            End If

            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim i As Integer
                For i = 0 To Me.TabControl1.TabCount - 1
                    Dim TabRect = TabControl1.GetTabRect(i)
                    If TabRect.Contains(e.Location) Then
                        TabControl1.SelectTab(i)
                    End If
                Next

            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    Private Sub TabControl1_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl1.Selecting
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
        Try
            ' The last tab never becomes the selected page; it only serves as the add button
            ' handled in MouseDown.
            If e.TabPageIndex = Me.TabControl1.TabCount - 1 Then
                e.Cancel = True
            End If

            ' Moving onto the page recorded in TabPageCutFrom also renumbers its rows. The marker
            ' is then cleared so this happens only once.
            If e.TabPageIndex = TabPageCutFrom Then
                UpdateDataGridViewFromComps()
                RenumberDataGridViewRows()
                TabPageCutFrom = -1
            End If
            UpdateDataGridViewFromComps()

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub btnAddComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddComp.Click

        ' Unticking the finished view first makes the grid show the current tab's unfinished
        ' competitions, where the new one will appear.
        chkShowFinished.Checked = False

        UserWantsToAddComp()
    End Sub

    ''' <summary>
    ''' Adds a competition to the selected tab through the info dialog. It then saves, refreshes and
    ''' renumbers, selects the last row and sends the new competition numbers to a connected host.
    ''' The event must have a file name first.
    ''' </summary>
    Private Sub UserWantsToAddComp()

        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod

        Try

            ' This loop repeats until SaveEvent gives the event a file name, so the user cannot
            ' continue without saving.
            Do While EventFileName = ""
                SaveEvent()
                If EventFileName = "" Then MsgBox("You must save the event now.", , "WelvotixDotNet")
            Loop

            ' The count is taken with False, the same value used in the limit check in
            ' CreateChildren.
            If GetNumberOfComps(Me, False) < CompsLimit Then
                Dim dgv As DataGridView
                dgv = GetDisplayedDataGridView()
                If Not dgv Is Nothing Then
                    Dim CompNumber As Integer
                    Dim CompsAdded As New List(Of Integer)
                    ' The store entry is created before the dialog opens, with an empty name and
                    ' dances and parent 0. A return of -1 from AddCompetition means it failed.
                    CompNumber = AddCompetition("", TabControl1.SelectedIndex, 0, "")

                    If CompNumber > -1 Then     ' successfully added
                        CompsAdded.Add(CompNumber)
                        frmCompInfo.CompNumber = CompNumber
                        frmCompInfo.NewCompetition = True
                        ' A cancelled new competition has been deleted by frmCompInfo, and the
                        ' default instance is disposed as OpenCompetition does.
                        Dim Accepted As Boolean = frmCompInfo.ShowDialog() = DialogResult.OK
                        frmCompInfo.Dispose()
                        If Not Accepted Then Exit Try

                        ' A new competition created as mixed style gets its children straight
                        ' away, unlike OpenCompetition, which needs a switch from off to on.
                        If GetCompMixedStyle(Me, CompNumber) Then
                            Dim Children As List(Of Integer) = CreateChildren(CompNumber)
                            For Each Child As Integer In Children
                                CompsAdded.Add(Child)
                            Next

                        End If

                        SaveEvent()

                        UpdateDataGridViewFromComps()
                        RenumberDataGridViewRows()
                        ' The last row is selected after the sort by row number.
                        dgv.Rows(dgv.Rows.Count - 1).Selected = True
                        dgv.CurrentCell = dgv(ROW_NUMBER, dgv.Rows.Count - 1)

                        ' send details to host if connected
                        If GetHostConnectedCount(Me) > 0 Then
                            SendCompsToEasyHost(CompsAdded)
                        End If
                    End If
                End If
            Else
                MsgBox("The maximum number of competitions (" & CompsLimit & ") has been reached.", MsgBoxStyle.Exclamation, "WelvotixDotNet")
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the displayed grid's row count, which is the index one past its last row. It returns
    ''' -1 when no grid is shown or on error.
    ''' </summary>
    Private Function GetEmptyDGVRow() As Integer

        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod

        Try
            Dim dgv As DataGridView
            dgv = GetDisplayedDataGridView()
            If Not dgv Is Nothing Then
                Return dgv.RowCount
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Creates one child competition for each dance character of the parent. Each child is named
    ''' "parent name - dance" and is placed on consecutive tab rows after the current grid rows. It
    ''' returns the numbers of the children created.
    ''' </summary>
    Public Function CreateChildren(ByVal CompNumber As Integer) As List(Of Integer)

        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
        Dim DanceName As String
        Dim ChildComp As Integer
        Dim RowNumber As Integer
        Dim ChildCompNumbers As New List(Of Integer)
        Dim Danceidx As Integer

        Try
            DanceName = ""
            ChildComp = -1
            ' RowNumber is the current row count. With 4 rows and dances "WTO", the children get
            ' rows 5, 6 and 7.
            RowNumber = GetEmptyDGVRow()
            For Danceidx = 1 To GetCompDancesCount(Me, CompNumber)

                ' The limit is rechecked per dance, so a parent can get only some children, with
                ' one message for each dance skipped.
                If GetNumberOfComps(Me, False) < CompsLimit Then

                    DanceName = (Mid(GetCompDances(Me, CompNumber), Danceidx, 1))
                    ' For dance code "O" the decoded name is used both in the title and as the
                    ' child's first dance name. Other codes use the raw character in the title.
                    If DanceName = "O" Then
                        Dim DanceNameForTitle As String
                        DanceNameForTitle = DecodeDance(Me, Danceidx, DanceName, CompNumber, False)
                        ChildComp = CreateChildCompetition(Me, GetCompName(Me, CompNumber) & " - " & DanceNameForTitle, CompNumber, DanceName, RowNumber + Danceidx)
                        SetCompDanceName(Me, ChildComp, 1, DanceNameForTitle)

                    Else
                        ChildComp = CreateChildCompetition(Me, GetCompName(Me, CompNumber) & " - " & DanceName, CompNumber, DanceName, RowNumber + Danceidx)
                    End If
                    ChildCompNumbers.Add(ChildComp)
                Else
                    MsgBox("The maximum number of competitions (" & CompsLimit & ") has been reached. Could not create all the dances needed.", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                End If
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

        Return ChildCompNumbers

    End Function

    ''' <summary>
    ''' Creates a competition in the store on the given tab and logs its number. It returns the
    ''' number, or -1 if an exception was raised.
    ''' </summary>
    Public Function AddCompetition(ByRef Name As String, ByVal TabIndex As Integer, ByVal Parent As Integer, ByVal Dances As String) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod

        Try
            Dim UseDances As String
            ' A disco event always gets a single-space dance string, whatever Dances holds.
            UseDances = If(GetDiscoEvent(Me), " ", Dances)

            Dim CompNumber As Integer
            CompNumber = AddNewCompetition(Me, Name, TabIndex, Parent, UseDances)

            WriteLogString(Me, "Competition number " & CompNumber & " added")

            Return CompNumber

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Gives each displayed row its position as the row number, counting from 1. The number is
    ''' written both to the competition's tab row in the store and to the ROW_NUMBER cell.
    ''' </summary>
    Private Sub RenumberDataGridViewRows()

        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod

        Dim TabNumber As Integer

        Try
            TabNumber = TabControl1.SelectedIndex

            Dim dgv As DataGridView
            dgv = GetDisplayedDataGridView()
            If Not dgv Is Nothing Then
                Dim CompNumber As Integer = 0
                ' Failures inside the loop are shown in a message box rather than logged. Rows
                ' processed before the failure keep their new numbers.
                Try

                    Dim Rowidx As Integer
                    For Rowidx = 0 To dgv.Rows.Count - 1
                        CompNumber = Val(dgv.Rows(Rowidx).Cells(COMP_NUMBER).Value)
                        SetCompTabRow(Me, CompNumber, Rowidx + 1)
                        dgv.Rows(Rowidx).Cells(ROW_NUMBER).Value = Rowidx + 1
                    Next

                Catch ex As Exception
                    MsgBox("RenumberDataGridViewRows, " & ex.Message)
                End Try
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the displayed grid from the competition store, then sorts it by tab row and
    ''' restores the earlier selection. With the finished view ticked it lists finished competitions
    ''' from every tab. Otherwise it lists the unfinished ones on the selected tab.
    ''' </summary>
    Public Sub UpdateDataGridViewFromComps()

        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
        Dim TabNumber As Integer

        Try

            TabNumber = TabControl1.SelectedIndex
            If TabNumber >= 0 Then
                Dim dgv As DataGridView
                dgv = GetDisplayedDataGridView()
                If dgv IsNot Nothing Then
                    ' The selected competition is remembered by number rather than by row index,
                    ' because clearing and sorting change the indexes.
                    Dim SelectedCompNumber As Integer = -1
                    If dgv.SelectedRows.Count > 0 Then
                        Dim RowIndex As Integer = dgv.SelectedRows(0).Index
                        If RowIndex > -1 Then
                            SelectedCompNumber = Val(dgv.Rows(RowIndex).Cells(COMP_NUMBER).Value)
                        End If
                    End If

                    dgv.Rows.Clear()

                    Dim currentcomp As CompClass

                    Dim RowNumber As Integer
                    Dim CompsForThisTab As ConcurrentDictionary(Of Integer, CompClass) = GetAllComps(Me)

                    For Each Comp In CompsForThisTab
                        currentcomp = Comp.Value

                        If chkShowFinished.Checked Then
                            If currentcomp.Finished Then
                                ' Column order here is number, tab row, name, dances, entry count,
                                ' round. Other handlers read cell 3 as the dances.
                                dgv.Rows.Add(Comp.Key, currentcomp.TabRow, currentcomp.CompName, currentcomp.Dances, GetCompEntriesCount(Me, Comp.Key), currentcomp.Round)
                            End If
                        Else
                            If currentcomp.TabPage = TabNumber And Not currentcomp.Finished Then
                                dgv.Rows.Add(Comp.Key, currentcomp.TabRow, currentcomp.CompName, currentcomp.Dances, GetCompEntriesCount(Me, Comp.Key), currentcomp.Round)
                            End If
                        End If

                        currentcomp = Nothing
                    Next

                    For RowNumber = 0 To dgv.Rows.Count - 1
                        ' Set compinwork flag
                        If GetCompInWork(Me, dgv.Rows(RowNumber).Cells(COMP_NUMBER).Value) Then
                            ShowCompInWork(dgv, RowNumber)
                        End If
                    Next

                    ' Rows are added in store order, so this sort puts them in the order that
                    ' RenumberDataGridViewRows recorded.
                    dgv.Sort(dgv.Columns(ROW_NUMBER), ComponentModel.ListSortDirection.Ascending)
                    dgv.ClearSelection()
                    If SelectedCompNumber > -1 Then
                        ' The search runs from the bottom and stops at the first match, selecting
                        ' only one row.
                        For FindRow As Integer = dgv.RowCount - 1 To 0 Step -1
                            If Val(dgv.Rows(FindRow).Cells(COMP_NUMBER).Value) = SelectedCompNumber Then
                                dgv.Rows(FindRow).Selected = True
                                Exit For
                            End If
                        Next
                    End If

                    ' The dances column is hidden for disco events, whose dances were set to a
                    ' space in AddCompetition.
                    dgv.Columns.Item(3).Visible = Not GetDiscoEvent(Me)

                    ' Update number of comps
                    lblNoOfComps.Text = "Number of competitions = " & GetNumberOfComps(Me, chkShowFinished.Checked)

                End If
            End If

            ' Any rebuild ends a pending drag, because the old DragRow index may no longer point
            ' at the same competition.
            DragRow = -1

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try

    End Sub


#End Region


End Class
