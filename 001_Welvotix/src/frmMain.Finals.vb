Imports System.Reflection

' Finals: opening one, placing it by the skating rules, undo and redo, grade points
Partial Friend Class frmMain

    Private Sub btnFinal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinal.Click
        UserWantsToDoFinal()
    End Sub

    ''' <summary>
    ''' The F key and the Final button. The selected competition, when it can have a final, gets
    ''' its judges from frmInputFinal, a new final sheet and frmGetPlace for the placings.
    ''' frmGetPlace is not modal: pads may mark one final while other competitions are worked on,
    ''' which is what the in-work flag guards. It closes into CalculateFinal.
    ''' </summary>
    Private Sub UserWantsToDoFinal()
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CompNumber As Integer = GetSelectedCompNumber()
            If CompNumber < 1 Then
                MsgBox("Please select a competition", MsgBoxStyle.Information, "WelvotixDotNet")
                Exit Sub
            End If

            ' The rules and frmGetPlace hold at most nine couples.
            Dim Entries As Integer = GetCompEntriesCount(Me, CompNumber)
            Dim Problem As String = ""
            If GetCompFinished(Me, CompNumber) Then
                Problem = "This competition has finished"
            ElseIf GetCompInWork(Me, CompNumber) Then
                Problem = "This competition is already being worked on"
            ElseIf GetCompMixedStyle(Me, CompNumber) Then
                Problem = "Each dance of a mixed-style competition has its own final"
            ElseIf Entries < 1 Or Entries > 9 Then
                Problem = "A final needs 1 to 9 couples, and this competition has " & Entries
            End If
            If Problem.Length > 0 Then
                MsgBox(Problem, MsgBoxStyle.Exclamation, "WelvotixDotNet")
                Exit Sub
            End If

            frmInputFinal.CompNumber = CompNumber
            If frmInputFinal.ShowDialog() = DialogResult.OK Then
                Dim Places As New frmGetPlace With {.CompNumber = CompNumber, .NoOfAdjudicators = frmInputFinal.NoOfAdjudicators,
                                                    .UsingEasyPad = frmInputFinal.UsingEasyPad}
                CreateNewFinalSheet(Me, CompNumber, Places.NoOfAdjudicators)
                Places.Show()
                UpdateDataGridViewFromComps()
            End If
            frmInputFinal.Dispose()

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Places a final whose marks are on its final sheet: Rule 5 (with 6 to 8) in each dance, then
    ''' Rule 9 over the dances (with 10 and 11 for ties), the result PDFs, the competition finished
    ''' and, once the last child of a mixed-style competition is done, the parent's summary. Test
    ''' leaves out printing, saving and the sends to hosts and screens.
    ''' </summary>
    Public Sub CalculateFinal(ByVal CompNumber As Integer, ByVal AdjLetters As String, ByVal Test As Boolean)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim NoOfAdjudicators As Integer = AdjLetters.Length
            If Not (Rule5(Me, CompNumber, NoOfAdjudicators) AndAlso Rule9(Me, CompNumber, NoOfAdjudicators)) Then
                MsgBox("The result of " & GetCompName(Me, CompNumber) & " could not be calculated", MsgBoxStyle.Critical, "WelvotixDotNet")
                Exit Sub
            End If

            ' The result sheet lists couples by announced position: one more than the couples
            ' placed above, so couples sharing 2.5 both announce 2nd and the next announces 4th.
            Dim Size As Integer = GetSizeOfFinalSheetSummary(Me, CompNumber)
            For Couple As Integer = 1 To Size
                Dim Above As Integer = 0
                For Other As Integer = 1 To Size
                    If GetFinalSheetSummaryFinalPosition(Me, CompNumber, Other) < GetFinalSheetSummaryFinalPosition(Me, CompNumber, Couple) Then Above += 1
                Next
                SetFinalSheetSummaryAnnouncedPosition(Me, CompNumber, Couple, Above + 1)
                ' In a grade-points competition the couples placed first gain the grade point.
                SetFinalSheetSummaryGradePoint(Me, CompNumber, Couple, GetCompGradePoints(Me, CompNumber) AndAlso Above = 0)
            Next

            CreateAllFinalPDFs(Me, CompNumber, AdjLetters, Test)
            SetCompFinished(Me, CompNumber, True)
            WriteLogString(Me, GetCompName(Me, CompNumber) & " final placed")

            Dim Changed As New List(Of Integer) From {CompNumber}
            Dim Parent As Integer = GetCompParent(Me, CompNumber)
            If Parent > 0 AndAlso GetUnfinishedChildrenCount(Me, Parent) = 0 Then
                ProduceMixedStyleSummary(Me, Parent, Test)
                SetCompFinished(Me, Parent, True)
                Changed.Add(Parent)
            End If

            If Not Test Then
                ' As on closing: an event never saved has no file to save to.
                If EventFileName.Length > 0 Then SaveEvent()
                If GetHostConnectedCount(Me) > 0 Then SendCompsToEasyHost(Changed)
                ' The screen shows recalls, so the finished competition leaves it.
                If GetScreenConnectedCount(Me) > 0 Then
                    SendMessageToScreen("D:" & CompNumber)
                    DeleteEasyScreenMessage(Me, CompNumber)
                End If
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Puts a finished final back among the competitions to be done, with its marks kept for a
    ''' redo. A mixed-style parent whose summary included it is unfinished too.
    ''' </summary>
    Private Sub UndoFinalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoFinalToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CompNumber As Integer = GetSelectedCompNumber()
            If CompNumber < 1 OrElse Not GetCompFinished(Me, CompNumber) OrElse Not FinalSheetExistsInDictionary(Me, CompNumber) Then
                MsgBox("Please select a finished final", MsgBoxStyle.Information, "WelvotixDotNet")
            ElseIf MsgBox("Undo the final of " & GetCompName(Me, CompNumber) & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "WelvotixDotNet") = MsgBoxResult.Yes Then
                SetCompFinished(Me, CompNumber, False)
                Dim Changed As New List(Of Integer) From {CompNumber}
                Dim Parent As Integer = GetCompParent(Me, CompNumber)
                If Parent > 0 Then
                    SetCompFinished(Me, Parent, False)
                    Changed.Add(Parent)
                End If
                WriteLogString(Me, GetCompName(Me, CompNumber) & " final undone")
                SaveEvent()
                UpdateDataGridViewFromComps()
                If GetHostConnectedCount(Me) > 0 Then SendCompsToEasyHost(Changed)
            End If

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Places the selected competition's final again from the marks last entered for it: its final
    ''' sheet is made afresh with those marks, so nothing of the last calculation is carried over.
    ''' </summary>
    Private Sub RedoFinalUsingLastMarksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoFinalUsingLastMarksToolStripMenuItem.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CompNumber As Integer = GetSelectedCompNumber()
            If CompNumber < 1 OrElse Not FinalSheetExistsInDictionary(Me, CompNumber) OrElse GetCompInWork(Me, CompNumber) Then
                MsgBox("Please select a competition whose final has been marked", MsgBoxStyle.Information, "WelvotixDotNet")
                Exit Sub
            End If

            Dim NoOfAdj As Integer = GetFinalSheetNumberOfAdjudicators(Me, CompNumber)
            Dim NoOfDances As Integer = GetFinalSheetNumberOfDances(Me, CompNumber)
            Dim LastMarks As New Dictionary(Of Integer, Integer(,))
            For Couple As Integer = 1 To GetFinalSheetNumberOfFinalists(Me, CompNumber)
                Dim Marks(NoOfDances, NoOfAdj) As Integer
                For Dance As Integer = 1 To NoOfDances
                    For Adj As Integer = 1 To NoOfAdj
                        Marks(Dance, Adj) = GetFinalSheetDancesMark(Me, CompNumber, Couple, Dance, Adj)
                    Next
                Next
                LastMarks(GetFinalSheetDancesEntryNumber(Me, CompNumber, 1, Couple)) = Marks
            Next
            CreateNewFinalSheet(Me, CompNumber, NoOfAdj)
            For Couple As Integer = 1 To GetFinalSheetNumberOfFinalists(Me, CompNumber)
                Dim Entry As Integer = GetFinalSheetDancesEntryNumber(Me, CompNumber, 1, Couple)
                If LastMarks.ContainsKey(Entry) Then
                    For Dance As Integer = 1 To NoOfDances
                        For Adj As Integer = 1 To NoOfAdj
                            SetFinalSheetDancesMark(Me, CompNumber, Couple, Dance, Adj, LastMarks(Entry)(Dance, Adj))
                        Next
                    Next
                End If
            Next

            Dim AdjLetters As String = ""
            For Each Judge As String In GetCompJudgesNumbers(Me, CompNumber).Split(" "c)
                AdjLetters &= GetJudgeLetter(Me, CInt(Val(Judge)))
            Next
            CalculateFinal(CompNumber, AdjLetters, False)
            UpdateDataGridViewFromComps()

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Results > Grade Points: for each competition that gains grade points, the couples whose
    ''' final sheet records a grade point gained.
    ''' </summary>
    Private Sub mnuLostLives_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLostLives.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Report As String = ""
            For Each Comp As KeyValuePair(Of Integer, CompClass) In GetAllComps(Me)
                If GetCompGradePoints(Me, Comp.Key) Then
                    Dim Gained As New List(Of String)
                    For Couple As Integer = 1 To GetSizeOfFinalSheetSummary(Me, Comp.Key)
                        Dim GradePoint As Boolean = False
                        GetFinalSheetSummaryGradePoint(Me, Comp.Key, Couple, GradePoint)
                        If GradePoint Then Gained.Add(GetFinalSheetSummaryEntryNumber(Me, Comp.Key, Couple).ToString)
                    Next
                    Report &= Comp.Value.CompName & ": " & If(Gained.Count > 0, String.Join(", ", Gained), "none yet") & vbCrLf
                End If
            Next
            If Report.Length = 0 Then Report = "No competition gains grade points"
            MsgBox(Report, MsgBoxStyle.Information, "Grade Points")

        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

End Class
