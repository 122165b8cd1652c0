Imports System.Reflection

Partial Friend Class frmMain

#Region "Entries menu"

    ''' <summary>
    ''' Deleting removes numbers from every first-round competition, so it is offered only once a
    ''' competition exists.
    ''' </summary>
    Private Sub mnuEntries_DropDownOpening(sender As Object, e As EventArgs) Handles mnuEntries.DropDownOpening
        mnuDelNumber.Enabled = GetNumberOfComps(Me, False) > 0
    End Sub

    ''' <summary>
    ''' Adds one number or a range to the competition selected on the displayed tab, one AddEntry
    ''' call per number. Every result code is sorted into its own list, and a single report names
    ''' what went wrong with each number.
    ''' </summary>
    Private Sub AddNumbersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNumbersToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        ' AddEntry's return codes, named as frmImportEvent names them.
        Const SUCCESS As Integer = 1
        Const NUMBER_EXISTS As Integer = 0
        Const REACHED_LIMIT As Integer = -1
        Const OUT_OF_RANGE As Integer = -2
        Const NOT_NUMERIC As Integer = -3
        Try
            Dim dgv As DataGridView = GetDisplayedDataGridView()
            Dim CompNumber As Integer = -1
            ' Val gives 0 for a blank or non-numeric cell, so the check below catches a blank row
            ' as well as no selection.
            If dgv IsNot Nothing AndAlso dgv.SelectedRows.Count > 0 Then CompNumber = Val(dgv.SelectedRows(0).Cells(COMP_NUMBER).Value)
            If CompNumber < 1 Then
                MsgBox("Please select a competition", vbInformation + vbOKOnly, "WelvotixDotNet")
                ' Exit Try leaves the handler quietly: nothing is logged and nothing is changed.
                Exit Try
            End If

            Dim AddNo As String = InputBox("Please enter the number(s) to be added", "WelvotixDotNet").Trim
            ' InputBox returns an empty string on Cancel, so cancelling does nothing.
            If AddNo.Length = 0 Then Exit Try

            ' A range is two whole numbers around a dash; anything else goes to AddEntry as it is,
            ' and its return code names what is wrong with it.
            Dim Entries As New List(Of String)
            ' For example, "10-14" splits into "10" and "14", both parse, and five entries from 10
            ' to 14 are tried. "-5" splits into "" and "-5", and "5-7-9" into three parts, so each
            ' goes to AddEntry whole.
            Dim Nos As String() = AddNo.Split("-"c)
            Dim NumFirst, NumSecond As Integer
            If Nos.Length = 2 AndAlso Integer.TryParse(Nos(0), NumFirst) AndAlso Integer.TryParse(Nos(1), NumSecond) Then
                ' Equal ends are refused too, so "7-7" is rejected and a single number must be
                ' typed on its own.
                If NumFirst >= NumSecond Then
                    MsgBox("The first number must be less than the second", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                    Exit Try
                End If
                For Numb As Integer = NumFirst To NumSecond
                    Entries.Add(Numb.ToString)
                Next
            Else
                Entries.Add(AddNo)
            End If

            Dim Added As Integer = 0
            Dim Exists As New List(Of String), Limit As New List(Of String), Range As New List(Of String)
            Dim NotNumeric As New List(Of String), Bad As New List(Of String)
            For Each Entry As String In Entries
                ' Any code other than the five named above ends up in Bad, so a new return code
                ' still shows in the report.
                Select Case AddEntry(Me, CompNumber, Entry, "", True)
                    Case SUCCESS
                        Added += 1
                    Case NUMBER_EXISTS
                        Exists.Add(Entry)
                    Case REACHED_LIMIT
                        Limit.Add(Entry)
                    Case OUT_OF_RANGE
                        Range.Add(Entry)
                    Case NOT_NUMERIC
                        NotNumeric.Add(Entry)
                    Case Else
                        Bad.Add(Entry)
                End Select
            Next

            ' Only the count of entries added is always in the report; each failure list adds a
            ' line only when it has numbers. For example, one added and one duplicate gives "Added
            ' 1 entry to …" and then "Duplicate entry: …".
            Dim Report As String = "Added " & Added & If(Added = 1, " entry", " entries") & " to " & GetCompName(Me, CompNumber)
            If Exists.Count > 0 Then Report &= vbCrLf & "Duplicate entry: " & String.Join(", ", Exists)
            If Limit.Count > 0 Then Report &= vbCrLf & "The entries limit has been reached: " & String.Join(", ", Limit)
            If Range.Count > 0 Then Report &= vbCrLf & "Number out of range (1 to " & HighestNumber & "): " & String.Join(", ", Range)
            If NotNumeric.Count > 0 Then Report &= vbCrLf & "Not a valid number: " & String.Join(", ", NotNumeric)
            If Bad.Count > 0 Then Report &= vbCrLf & "Bad entry: " & String.Join(", ", Bad)

            ' SendCompsToEasyHost only queues a "C:" line on MessageToHost, and the host update
            ' timer sends it. Nothing is refreshed or sent when every number failed.
            If Added > 0 Then
                UpdateDataGridViewFromComps()
                If GetHostConnectedCount(Me) > 0 Then
                    SendCompsToEasyHost(New List(Of Integer) From {CompNumber})
                End If
            End If
            ' The exclamation icon shows whenever nothing was added, even when every number was
            ' only a duplicate.
            MsgBox(Report, If(Added > 0, MsgBoxStyle.Information, MsgBoxStyle.Exclamation), "WelvotixDotNet")

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Lists every competition that holds the number, in competition-number order, with the entry's
    ''' names when it has any.
    ''' </summary>
    Private Sub FindANumberToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindANumberToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim FindNo As String = InputBox("Please enter the number to find", "WelvotixDotNet").Trim
            If FindNo.Length = 0 Then Exit Try

            Dim EntryNumber As Integer
            ' TryParse fails on text and on numbers too large for an Integer. OrElse stops at the
            ' first failure, so the range checks only see a parsed value.
            If Not Integer.TryParse(FindNo, EntryNumber) OrElse EntryNumber < 1 OrElse EntryNumber > HighestNumber Then
                msgboxAccept("Please enter a number between 1 and " & HighestNumber)
                Exit Try
            End If

            Dim Found As New List(Of String)
            For Each Comp In GetAllComps(Me).OrderBy(Function(c) c.Key)
                If Comp.Value.Entries.ContainsKey(EntryNumber) Then
                    Dim EntryName As String = GetEntryNames(Me, Comp.Key, EntryNumber)
                    ' An entry with no names shows just the competition name, with no empty
                    ' brackets.
                    Found.Add(Comp.Value.CompName & If(EntryName.Length > 0, " (" & EntryName & ")", ""))
                End If
            Next

            If Found.Count = 0 Then
                MsgBox("Entry " & EntryNumber & " was not found", MsgBoxStyle.Information, "WelvotixDotNet")
            Else
                MsgBox("Entry " & EntryNumber & " is in " & Found.Count & If(Found.Count = 1, " competition:", " competitions:") & vbCrLf & String.Join(vbCrLf, Found), MsgBoxStyle.Information, "WelvotixDotNet")
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub ChangeAnEntryNumberToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeAnEntryNumberToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' frmChangeNumber disposes itself when it closes.
            frmChangeNumber.ShowDialog()
            ' ShowDialog blocks until the form closes, and the grid is rebuilt then whether or not
            ' a number was changed.
            UpdateDataGridViewFromComps()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub PrintEntryReportsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintEntryReportsToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' frmEntryReport prints or previews, and disposes itself when it closes.
            frmEntryReport.ShowDialog()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

#End Region

End Class
