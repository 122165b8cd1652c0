Imports System.Reflection

''' <summary>
''' The details of one competition: its name, dances, entries and flags. Add Comp opens it with
''' NewCompetition for the competition just added (under an empty name), a double-click on the
''' grid with CompNumber for an existing one. A competition is not kept without a name: OK refuses
''' an empty one, and Cancel deletes a new competition.
''' </summary>
Public Class frmCompInfo

    Public Property CompNumber As Integer = -1
    Public Property NewCompetition As Boolean = False
    Private EditDances As Boolean

    Private Sub frmCompInfo_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Text = If(NewCompetition, "New competition", "Competition " & CompNumber)
            txtName.Text = GetCompName(Me, CompNumber)
            txtDances.Text = GetCompDances(Me, CompNumber).Trim
            Dim Entries As New List(Of Integer)(GetCompEntries(Me, CompNumber).Keys)
            Entries.Sort()
            txtEntries.Text = String.Join(", ", Entries)
            chkChampionship.Checked = GetCompChampionship(Me, CompNumber)
            chkQualifier.Checked = GetCompQualifier(Me, CompNumber)
            chkMixedStyle.Checked = GetCompMixedStyle(Me, CompNumber)
            chkGradePoints.Checked = GetCompGradePoints(Me, CompNumber)
            chkPublishRecall.Checked = GetCompPublishRecall(Me, CompNumber)
            lblRound.Text = "Round " & GetCompRound(Me, CompNumber)
            ' A mixed-style competition has its children already. Dances and entries change only
            ' before the first recall (as DeleteCompEntry allows), and disco events have no dances.
            chkMixedStyle.Enabled = Not chkMixedStyle.Checked
            txtEntries.ReadOnly = GetCompRound(Me, CompNumber) > 1
            EditDances = Not txtEntries.ReadOnly And Not GetDiscoEvent(Me)
            txtDances.ReadOnly = Not EditDances
            lblDances.Visible = Not GetDiscoEvent(Me)
            txtDances.Visible = lblDances.Visible
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' The name is stored as SanitiseName leaves it, so a name of only such characters is
            ' empty too.
            Dim CompName As String = txtName.Text
            SanitiseName(Me, CompName, True)
            If CompName.Length = 0 Then
                MsgBox("Competition name is missing", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                Exit Sub
            End If
            Dim Dances As String = txtDances.Text.Replace(" ", "").ToUpper
            If EditDances Then
                If Dances.Length = 0 Then
                    MsgBox("Competition dances are missing", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                    Exit Sub
                End If
                For Each Dance As Char In Dances
                    If Not "WFTQVRSCPJO".Contains(Dance) Then
                        MsgBox(CompName & " contains invalid dance " & Dance, MsgBoxStyle.Exclamation, "WelvotixDotNet")
                        Exit Sub
                    End If
                Next
            End If
            Dim Entries As New List(Of Integer)
            For Each Item As String In txtEntries.Text.Split(New Char() {","c, " "c, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim Entry As Integer
                If Not Integer.TryParse(Item, Entry) OrElse Entry < 1 OrElse Entry > HighestNumber Then
                    MsgBox("Entry " & Item & " is not a number between 1 and " & HighestNumber, MsgBoxStyle.Exclamation, "WelvotixDotNet")
                    Exit Sub
                End If
                Entries.Add(Entry)
            Next

            SetCompName(Me, CompNumber, CompName)
            If EditDances Then SetCompDances(Me, CompNumber, Dances)
            If Not txtEntries.ReadOnly Then
                ' Entries come and go in the children of a mixed-style competition too.
                For Each Entry As Integer In GetCompEntries(Me, CompNumber).Keys.ToList
                    If Not Entries.Contains(Entry) Then
                        DeleteCompEntry(Me, CompNumber, Entry)
                        DeleteEntryFromAllChildren(Me, CompNumber, Entry)
                    End If
                Next
                For Each Entry As Integer In Entries
                    AddEntry(Me, CompNumber, Entry.ToString, "", True)
                Next
            End If
            SetCompChampionship(Me, CompNumber, chkChampionship.Checked)
            SetCompQualifier(Me, CompNumber, chkQualifier.Checked)
            SetCompMixedStyle(Me, CompNumber, chkMixedStyle.Checked)
            SetCompGradePoints(Me, CompNumber, chkGradePoints.Checked)
            SetCompPublishRecall(Me, CompNumber, chkPublishRecall.Checked)
            DialogResult = DialogResult.OK
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        If NewCompetition Then DeleteCompAndData(Me, CompNumber)
        DialogResult = DialogResult.Cancel
    End Sub

End Class
