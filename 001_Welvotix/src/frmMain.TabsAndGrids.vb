Imports System.Reflection

Partial Friend Class frmMain

#Region "Tabs and grids"

    ''' <summary>The grid on the selected tab, or Nothing when that tab has none.</summary>
    Public Function GetDisplayedDataGridView() As DataGridView
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If TabControl1.SelectedTab IsNot Nothing Then
                For Each Ctrl As Control In TabControl1.SelectedTab.Controls
                    If TypeOf Ctrl Is DataGridView Then Return CType(Ctrl, DataGridView)
                Next
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
        Return Nothing
    End Function

    ''' <summary>Adds a tab with its grid just before the "+" tab and selects it.</summary>
    Public Sub AddNewTabPage(ByVal TabName As String)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Index As Integer = TabControl1.TabCount - 1
            TabControl1.TabPages.Insert(Index, TabName)
            AddDataGridViewtoTabPage(Index)
            ' The first tab takes the index of the "+" tab, which was selected, and Mono shows a new
            ' page only on a change of the selected index.
            If TabControl1.SelectedIndex = Index Then TabControl1.SelectedIndex = -1
            TabControl1.SelectedIndex = Index
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the competitions grid on a tab: one row a competition, with the columns in the order
    ''' of the COMP_NUMBER..ROUND constants.
    ''' </summary>
    Public Sub AddDataGridViewtoTabPage(ByVal TabIndex As Integer)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim dgv As New DataGridView
            With dgv
                .Name = "dgvComps" & TabIndex
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .ContextMenuStrip = ContextMenuStrip_DGV
                .Columns.Add("CompNumber", "Comp")
                .Columns.Add("RowNumber", "Row")
                .Columns.Add("CompName", "Competition")
                .Columns.Add("Dances", "Dances")
                .Columns.Add("Entries", "Entries")
                .Columns.Add("Round", "Round")
                .Columns(COMP_NUMBER).Visible = False
                .Columns(ROW_NUMBER).Visible = False
                .Columns(COMP_NAME).FillWeight = 300
                For Each Column As DataGridViewColumn In .Columns
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End With
            AddHandler dgv.MouseDown, AddressOf DataGridView_MouseDown
            AddHandler dgv.MouseMove, AddressOf DataGridView_MouseMove
            AddHandler dgv.MouseUp, AddressOf DataGridView_MouseUp
            AddHandler dgv.SelectionChanged, AddressOf DataGridView_SelectionChanged
            TabControl1.TabPages(TabIndex).Controls.Add(dgv)
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>The tabs are owner-drawn, so each caption is drawn here.</summary>
    Private Sub TabControl1_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles TabControl1.DrawItem
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If e.Index < TabControl1.TabCount Then
                TextRenderer.DrawText(e.Graphics, TabControl1.TabPages(e.Index).Text, TabControl1.Font, e.Bounds, SystemColors.ControlText,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>Rename Tab and Delete Tab act on a tab of competitions, never on the "+" tab.</summary>
    Private Sub ContextMenuStrip_Tabs_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip_Tabs.Opening
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            RenameTabToolStripMenuItem.Enabled = TabControl1.SelectedIndex > -1 And TabControl1.SelectedIndex < TabControl1.TabCount - 1
            ' The last page is the "+" tab, so the only tab of competitions stays.
            DeleteTabToolStripMenuItem.Enabled = RenameTabToolStripMenuItem.Enabled And TabControl1.TabCount > 2
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub RenameTabToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RenameTabToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' InputBox returns an empty string on Cancel, so cancelling keeps the old name.
            Dim TabName As String = InputBox("Please enter the new name of the tab", "WelvotixDotNet", TabControl1.SelectedTab.Text).Trim
            If TabName.Length > 0 Then
                TabControl1.SelectedTab.Text = TabName
                SaveEvent()
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected tab once it holds no unfinished competition. Competitions keep step
    ''' with their tabs: those on later tabs move down one, and finished ones left on the deleted
    ''' tab go to the tab before it (or, from the first tab, to the tab that becomes first).
    ''' </summary>
    Private Sub DeleteTabToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteTabToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Index As Integer = TabControl1.SelectedIndex
            Dim Page As TabPage = TabControl1.SelectedTab
            For Each Comp In GetAllComps(Me)
                If Comp.Value.TabPage = Index And Not Comp.Value.Finished Then
                    MsgBox(Page.Text & " still holds competitions. Move or delete them first.", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                    Exit Sub
                End If
            Next
            If MsgBox("Delete " & Page.Text & "?", vbQuestion + vbYesNo + vbDefaultButton2, "WelvotixDotNet") = vbYes Then
                For Each Comp In GetAllComps(Me)
                    If Comp.Value.TabPage >= Index And Comp.Value.TabPage > 0 Then SetCompTabPage(Me, Comp.Key, Comp.Value.TabPage - 1)
                Next
                TabControl1.TabPages.Remove(Page)
                Page.Dispose()
                ' As in AddNewTabPage, Mono shows the page only on a change of the selected index.
                If TabControl1.SelectedIndex = Math.Max(Index - 1, 0) Then TabControl1.SelectedIndex = -1
                TabControl1.SelectedIndex = Math.Max(Index - 1, 0)
                UpdateDataGridViewFromComps()
                SaveEvent()
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

#End Region

#Region "Competitions in the grid"

    ''' <summary>The number of the competition selected on the displayed grid, or 0 for none.</summary>
    Private Function GetSelectedCompNumber() As Integer
        Dim dgv As DataGridView = GetDisplayedDataGridView()
        If dgv IsNot Nothing AndAlso dgv.SelectedRows.Count > 0 Then Return Val(dgv.SelectedRows(0).Cells(COMP_NUMBER).Value)
        Return 0
    End Function

    ''' <summary>A selected competition can be recalled or placed; Esc clears the selection.</summary>
    Private Sub DataGridView_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        btnRecall.Enabled = CType(sender, DataGridView).SelectedRows.Count > 0 And Not chkShowFinished.Checked
        btnFinal.Enabled = btnRecall.Enabled
    End Sub

    ''' <summary>
    ''' The double-click time has passed since a first click on the grid, so the next click is a
    ''' first click again.
    ''' </summary>
    Private Sub ClickTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ClickTimer.Tick
        ClickTimer.Stop()
        FirstClick = True
    End Sub

    Private Sub chkShowFinished_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkShowFinished.CheckedChanged
        UpdateDataGridViewFromComps()
    End Sub

    Private Sub btnDeleteComp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteComp.Click
        UserWantsToDeleteComp()
    End Sub

    ''' <summary>
    ''' Deletes the selected competition, with its children when it is mixed-style, after a
    ''' confirmation. A competition in work on the pads stays.
    ''' </summary>
    Private Sub UserWantsToDeleteComp()
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CompNumber As Integer = GetSelectedCompNumber()
            If CompNumber > 0 Then
                If GetCompInWork(Me, CompNumber) Then
                    MsgBox(GetCompName(Me, CompNumber) & " is in work and cannot be deleted", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                ElseIf MsgBox("Delete " & GetCompName(Me, CompNumber) & "?", vbQuestion + vbYesNo + vbDefaultButton2, "WelvotixDotNet") = vbYes Then
                    DeleteAllChildren(Me, CompNumber)
                    DeleteCompAndData(Me, CompNumber)
                    If CopiedCompNumber = CompNumber Then CopiedCompNumber = 0
                    If MovedCompNumber = CompNumber Then MovedCompNumber = 0
                    WriteLogString(Me, "Competition number " & CompNumber & " deleted")
                    UpdateDataGridViewFromComps()
                    RenumberDataGridViewRows()
                    SaveEvent()
                End If
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>Marks the row of a competition that is being judged on the pads.</summary>
    Private Sub ShowCompInWork(ByVal dgv As DataGridView, ByVal RowNumber As Integer)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            dgv.Rows(RowNumber).DefaultCellStyle.BackColor = Color.LightGreen
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

#End Region

#Region "Grid context menu: copy, cut and paste"

    ''' <summary>
    ''' Copy and Cut need a selected competition and Paste a copied or cut one, none of them on the
    ''' finished finals of all tabs. The recall and final items need a selected competition.
    ''' </summary>
    Private Sub ContextMenuStrip_DGV_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip_DGV.Opening
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Selected As Boolean = GetSelectedCompNumber() > 0
            CopyToolStripMenuItem.Enabled = Selected And Not chkShowFinished.Checked
            CutToolStripMenuItem.Enabled = CopyToolStripMenuItem.Enabled
            PasteToolStripMenuItem.Enabled = (CopiedCompNumber > 0 Or MovedCompNumber > 0) And Not chkShowFinished.Checked
            UndoLastRecallToolStripMenuItem.Enabled = Selected
            RedoLastRecallUsingLastMarksToolStripMenuItem.Enabled = Selected
            UndoFinalToolStripMenuItem.Enabled = Selected
            RedoFinalUsingLastMarksToolStripMenuItem.Enabled = Selected
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripMenuItem.Click
        CopiedCompNumber = GetSelectedCompNumber()
        MovedCompNumber = 0
    End Sub

    ''' <summary>The competition stays where it is until it is pasted.</summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CutToolStripMenuItem.Click
        MovedCompNumber = GetSelectedCompNumber()
        CopiedCompNumber = 0
        TabPageCutFrom = TabControl1.SelectedIndex
    End Sub

    ''' <summary>
    ''' Puts the cut competition, or a copy of the copied one, at the end of the selected tab. A cut
    ''' one is pasted once; a copied one can be pasted again, and a mixed-style copy gets children
    ''' of its own, as a new competition does.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CompsPasted As New List(Of Integer)
            If MovedCompNumber > 0 Then
                SetCompTabPage(Me, MovedCompNumber, TabControl1.SelectedIndex)
                SetCompTabRow(Me, MovedCompNumber, GetEmptyDGVRow() + 1)
                CompsPasted.Add(MovedCompNumber)
                MovedCompNumber = 0
            ElseIf GetNumberOfComps(Me, False) >= CompsLimit Then
                MsgBox("The maximum number of competitions (" & CompsLimit & ") has been reached.", MsgBoxStyle.Exclamation, "WelvotixDotNet")
            Else
                Dim NewCompNumber As Integer
                If CreateDuplicateCompetition(Me, CopiedCompNumber, TabControl1.SelectedIndex, NewCompNumber) Then
                    SetCompTabRow(Me, NewCompNumber, GetEmptyDGVRow() + 1)
                    CompsPasted.Add(NewCompNumber)
                    ' CreateChildren places the children after the rows shown, so the copy is shown first.
                    UpdateDataGridViewFromComps()
                    If GetCompMixedStyle(Me, NewCompNumber) Then CompsPasted.AddRange(CreateChildren(NewCompNumber))
                End If
            End If
            If CompsPasted.Count > 0 Then
                UpdateDataGridViewFromComps()
                RenumberDataGridViewRows()
                SaveEvent()
                If GetHostConnectedCount(Me) > 0 Then SendCompsToEasyHost(CompsPasted)
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

#End Region

#Region "Event name"

    ''' <summary>Keeps the name as it was, for txtEventName_Validating to compare with.</summary>
    Private Sub txtEventName_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtEventName.Enter
        Eventname = txtEventName.Text
    End Sub

    ''' <summary>Enter leaves the box, which validates the new name.</summary>
    Private Sub txtEventName_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtEventName.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            TabControl1.Focus()
        End If
    End Sub

#End Region

End Class
