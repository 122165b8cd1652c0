Imports System.Reflection

''' <summary>
''' Edits the names of entry numbers: the names of the whole event (UniqueNames) when numbers are
''' unique, otherwise the entry names of competition CompNumber. Names are stored on OK.
''' </summary>
Public Class frmNames
    Public Property CompNumber As Integer = -1

    Private Loading As Boolean = False

    Private Sub frmNames_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Loading = True
        chkUnique.Checked = GetNumbersAreUnique(Me)
        Loading = False
        LoadNames()
    End Sub

    Private Sub LoadNames()
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Unique As Boolean = GetNumbersAreUnique(Me)
            dgvNames.Rows.Clear()
            If Unique Then
                ' Every number already entered in a competition is listed, named or not.
                Dim Numbers As New SortedSet(Of Integer)(GetAllUniqueNames(Me).Keys)
                For Each Comp In GetAllComps(Me)
                    Numbers.UnionWith(Comp.Value.Entries.Keys)
                Next
                For Each Number As Integer In Numbers
                    dgvNames.Rows.Add(Number, GetUniqueName(Me, Number))
                Next
                lblTitle.Text = "Competitors' names for the whole event"
            ElseIf CompNumber > 0 Then
                Dim Numbers As List(Of Integer) = GetCompEntries(Me, CompNumber).Keys.ToList
                Numbers.Sort()
                For Each Number As Integer In Numbers
                    dgvNames.Rows.Add(Number, GetCompEntryNames(Me, CompNumber, Number))
                Next
                lblTitle.Text = "Competitors' names in " & GetCompName(Me, CompNumber)
            Else
                lblTitle.Text = "Select a competition to name its entries"
            End If
            ' New numbers can be named only event-wide; a competition's numbers come from its entries.
            dgvNames.AllowUserToAddRows = Unique
            Entry_Number.ReadOnly = Not Unique
            dgvNames.Enabled = Unique Or CompNumber > 0
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the names shown. False, with nothing stored, when a number is not a whole number
    ''' from 1 to HighestNumber or is listed twice.
    ''' </summary>
    Private Function SaveNames() As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            dgvNames.EndEdit()
            Dim Unique As Boolean = GetNumbersAreUnique(Me)
            Dim Names As New Dictionary(Of Integer, String)
            For Each Row As DataGridViewRow In dgvNames.Rows
                Dim NumberText As String = If(Row.Cells(0).Value, "").ToString.Trim
                Dim Name As String = If(Row.Cells(1).Value, "").ToString.Trim
                If Row.IsNewRow Or (NumberText.Length = 0 And Name.Length = 0) Then Continue For
                Dim Number As Integer
                If Not Integer.TryParse(NumberText, Number) OrElse Number < 1 OrElse Number > HighestNumber OrElse Names.ContainsKey(Number) Then
                    dgvNames.CurrentCell = Row.Cells(0)
                    MsgBox("Please enter each number once, between 1 and " & HighestNumber, MsgBoxStyle.Exclamation, "WelvotixDotNet")
                    Return False
                End If
                Names.Add(Number, Name)
            Next
            For Each Entry As KeyValuePair(Of Integer, String) In Names
                If Unique Then
                    ' A number never named is left out rather than stored with an empty name.
                    If Entry.Value.Length > 0 Or UniqueNameExists(Me, Entry.Key) Then AddUniqueName(Me, Entry.Key, Entry.Value)
                Else
                    SetCompEntryName(Me, CompNumber, Entry.Key, Entry.Value)
                End If
                ' Names are printed and shown only once names are in use.
                If Entry.Value.Length > 0 Then SetUsingNames(True)
            Next
            Return True
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    Private Sub chkUnique_CheckedChanged(sender As Object, e As EventArgs) Handles chkUnique.CheckedChanged
        If Loading Then Exit Sub
        ' The names shown are stored under the old setting before the list changes.
        If SaveNames() Then
            SetNumbersAreUnique(chkUnique.Checked)
            LoadNames()
        Else
            Loading = True
            chkUnique.Checked = Not chkUnique.Checked
            Loading = False
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If SaveNames() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim AllNames As String = String.Empty
            For Each Row As DataGridViewRow In dgvNames.Rows
                If Not Row.IsNewRow Then AllNames &= If(Row.Cells(0).Value, "").ToString & vbTab & If(Row.Cells(1).Value, "").ToString & Environment.NewLine
            Next
            ' frmFilterNames opens over this form and disposes itself when the search ends.
            frmFilterNames.AllNames = AllNames
            frmFilterNames.ShowDialog()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

End Class
