Imports System.Reflection

Partial Friend Class frmMain

#Region "Recalls"

    Private Sub btnRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall.Click
        UserWantsToDoRecall()
    End Sub

    ''' <summary>
    ''' R key and Recall button: the judges and the number to recall (frmInputRound), each judge's
    ''' marks (frmGetMarks, typed or from the pads, which writes the recall sheet), then the recall
    ''' itself.
    ''' </summary>
    Private Sub UserWantsToDoRecall()
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CompNumber As Integer = GetCompForRecall()
            If CompNumber < 0 Then Exit Sub

            Dim AdjLetters As String = "", Recalling As Integer = 0, UsingEasyPad As Boolean = False, NoOfHeats As Integer = 0
            ' Later rounds must be judged by as many adjudicators as the first.
            If Not AskRecallInputs(CompNumber, If(GetCompRound(Me, CompNumber) > 1, GetCompJudgesCount(Me, CompNumber), 0), AdjLetters, Recalling, UsingEasyPad, NoOfHeats) Then Exit Sub

            ' Marked on the pads: the round's heats are kept with the competition
            If UsingEasyPad Then SetCompHeatsCount(Me, CompNumber, NoOfHeats)
            frmGetMarks.CompNumber = CompNumber
            frmGetMarks.AdjLetters = AdjLetters
            frmGetMarks.UsingEasyPad = UsingEasyPad
            frmGetMarks.NoOfHeats = NoOfHeats
            frmGetMarks.Recalling = Recalling
            frmGetMarks.ShowDialog()
            Dim Marked As Boolean = frmGetMarks.DialogResult = DialogResult.OK
            frmGetMarks.Dispose()

            If Marked Then RunRecall(CompNumber, AdjLetters, Recalling)
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Grid menu: the competition goes back to what the archive holds from before its last recall.
    ''' Restoring keeps one level: the archive copy is used up.
    ''' </summary>
    Private Sub UndoLastRecallToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoLastRecallToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CompNumber As Integer = GetCompForRecall()
            If CompNumber < 0 Then Exit Sub

            ' CompClass.Clone leaves the judges out; the round restored is the one they judged.
            Dim Judges As String = GetCompJudgesNumbers(Me, CompNumber)
            If RestoreCompFromArchive(Me, CompNumber) Then
                SetCompJudgesNumbers(Me, CompNumber, Judges)
                SaveEvent()
                UpdateDataGridViewFromComps()
            Else
                MsgBox("There is no recall of " & GetCompName(Me, CompNumber) & " to undo", MsgBoxStyle.Exclamation, "WelvotixDotNet")
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Grid menu: recall again from the marks already on the recall sheet (after an undo, or a
    ''' tie left undecided), asking only for the judges and the number to recall.
    ''' </summary>
    Private Sub RedoLastRecallUsingLastMarksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoLastRecallUsingLastMarksToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CompNumber As Integer = GetCompForRecall()
            If CompNumber < 0 Then Exit Sub

            ' Marks count only when they were given in the round the competition is in now.
            Dim Round As Integer = GetCompRound(Me, CompNumber), HasMarks As Boolean = False
            For Line As Integer = 0 To GetSizeOfRecallSheet(Me, CompNumber) - 1
                If GetRecallSheetCoupleRound(Me, CompNumber, Line) = Round And GetRecallSheetCoupleTotal(Me, CompNumber, Line) > 0 Then HasMarks = True
            Next
            If Not HasMarks Then
                MsgBox("There are no marks from round " & Round & " of " & GetCompName(Me, CompNumber) & " to recall from", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                Exit Sub
            End If

            Dim AdjLetters As String = "", Recalling As Integer = 0
            If AskRecallInputs(CompNumber, GetRecallSheetNumberOfAdjudicators(Me, CompNumber), AdjLetters, Recalling) Then RunRecall(CompNumber, AdjLetters, Recalling)
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The competition selected on the shown grid, or -1 (after saying why) when none is selected
    ''' or the one selected has finished or is in work.
    ''' </summary>
    Private Function GetCompForRecall() As Integer
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim dgv As DataGridView = GetDisplayedDataGridView()
            If dgv Is Nothing OrElse dgv.SelectedRows.Count = 0 Then
                MsgBox("Please select a competition first", MsgBoxStyle.Exclamation, "WelvotixDotNet")
            Else
                Dim CompNumber As Integer = CInt(Val(dgv.SelectedRows(0).Cells(COMP_NUMBER).Value))
                If GetCompFinished(Me, CompNumber) Then
                    MsgBox(GetCompName(Me, CompNumber) & " has finished", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                ElseIf GetCompInWork(Me, CompNumber) Then
                    MsgBox(GetCompName(Me, CompNumber) & " is in work", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                Else
                    Return CompNumber
                End If
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' frmInputRound: False when cancelled. The adjudicator count is kept with the competition for
    ''' the later rounds and the saved recall sheet. UsingEasyPad and NoOfHeats say whether and in
    ''' how many heats the round goes to the pads.
    ''' </summary>
    Private Function AskRecallInputs(ByVal CompNumber As Integer, ByVal RequiredNoOfAdj As Integer, ByRef AdjLetters As String, ByRef Recalling As Integer,
                                     Optional ByRef UsingEasyPad As Boolean = False, Optional ByRef NoOfHeats As Integer = 0) As Boolean
        frmInputRound.CompNumber = CompNumber
        frmInputRound.RequiredNoOfAdj = RequiredNoOfAdj
        frmInputRound.ShowDialog()
        Dim Accepted As Boolean = frmInputRound.DialogResult = DialogResult.OK
        If Accepted Then
            AdjLetters = frmInputRound.txtLetters.Text
            Recalling = frmInputRound.Recalling
            UsingEasyPad = frmInputRound.UsingEasyPad
            NoOfHeats = frmInputRound.NoOfHeats
            SetCompJudgesCount(Me, CompNumber, frmInputRound.NoOfAdjudicators)
        End If
        frmInputRound.Dispose()
        Return Accepted
    End Function

    ''' <summary>
    ''' Archives the competition as it stands (for Undo last recall), then recalls. ADFP events
    ''' leave the number to recall unasked: every couple with over half the marks goes through.
    ''' A tie leaves DoRecall_Part1's decision form open; it finishes the recall itself.
    ''' </summary>
    Private Sub RunRecall(ByVal CompNumber As Integer, ByVal AdjLetters As String, ByVal Recalling As Integer)
        DeleteCompetitionFromArchive(Me, CompNumber)
        AddOldCompetition(Me, CompNumber, GetAllComps(Me)(CompNumber).Clone, True)
        If GetADFP(Me) And Recalling = 0 Then
            DoADFPRecall(Me, CompNumber, AdjLetters, False)
        Else
            DoRecall_Part1(Me, CompNumber, AdjLetters, Recalling)
        End If
        UpdateDataGridViewFromComps()
    End Sub

#End Region

End Class
