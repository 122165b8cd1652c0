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
            TabControl1.TabPages(TabIndex).Controls.Add(dgv)
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

#End Region

    ' SKELETON below: issue 5
    Private Sub UserWantsToDeleteComp()
    End Sub
    Private Sub ShowCompInWork(ByVal dgv As DataGridView, ByVal RowNumber As Integer)
    End Sub
End Class
