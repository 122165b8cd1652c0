Imports System.Reflection

''' <summary>
''' Edits the officials, one row a judge (row 0 is judge 1): letter, name, panels (one letter
''' for each panel the judge sits on), NVC and the address of the judge's pad. The rows are
''' stored when the form closes; mnuAdjNames_Click then sends the list to the hosts.
''' </summary>
Public Class frmAdjNames

    Private Sub frmAdjNames_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadOfficials()
    End Sub

    Private Sub frmAdjNames_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveOfficials()
    End Sub

    Private Sub LoadOfficials()
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            dgvAdj.Rows.Clear()
            For Index As Integer = 1 To MaxNoOfAdj
                Dim NVC As Boolean = False
                GetJudgeNVC(Me, Index, NVC)
                dgvAdj.Rows.Add(GetJudgeLetter(Me, Index), GetJudgeName(Me, Index), GetJudgePanel(Me, Index), NVC, GetJudgeIPaddress(Me, Index))
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub SaveOfficials()
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            dgvAdj.EndEdit()
            Dim Addresses As New List(Of String)
            For Each Row As DataGridViewRow In dgvAdj.Rows
                Dim Index As Integer = Row.Index + 1
                ' SetJudgeDetails goes first: it is the setter that makes room for a judge.
                SetJudgeDetails(Me, Index, CellText(Row, colName), CellText(Row, colPanel).ToUpper)
                SetJudgeLetter(Me, Index, CellText(Row, colLetter))
                SetJudgeNVC(Me, Index, CBool(If(Row.Cells(colNVC.Index).Value, False)))
                SetJudgeIPaddress(Me, Index, CellText(Row, colAddress))
                Addresses.Add(CellText(Row, colAddress))
            Next
            ' The stored list is what InitialiseOfficials gives the pads at the next start.
            SetJudgeIPAddresses(Me, String.Join(",", Addresses))
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Function CellText(ByVal Row As DataGridViewRow, ByVal Column As DataGridViewColumn) As String
        Return If(Row.Cells(Column.Index).Value, "").ToString.Trim
    End Function

    Private Sub btnPanelBuilder_Click(sender As Object, e As EventArgs) Handles btnPanelBuilder.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' frmPanelBuilder checks the stored panels, so the rows are stored first.
            SaveOfficials()
            If frmPanelBuilder.ShowDialog() = DialogResult.OK AndAlso frmPanelBuilder.Panel.Length > 0 Then
                Dim Panel As String = frmPanelBuilder.Panel
                Dim Judges As String = frmPanelBuilder.Judges
                For Index As Integer = 1 To MaxNoOfAdj
                    ' The judges given sit on the panel and nobody else does, so building a panel
                    ' again replaces it.
                    Dim Panels As String = If(GetJudgePanel(Me, Index), "").Replace(Panel, "")
                    Dim Letter As String = GetJudgeLetter(Me, Index)
                    If Letter.Length > 0 AndAlso Judges.Contains(Letter) Then Panels &= Panel
                    SetJudgePanel(Me, Index, Panels)
                Next
                LoadOfficials()
            End If
            frmPanelBuilder.Dispose()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

End Class
