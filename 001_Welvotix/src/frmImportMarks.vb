' Imports recall marks for one competition round from a text file and shows a per-adjudicator log
' and an error list. Loading the form only starts Timer1, and its first tick reads the file once,
' line by line. A non-numeric line names a dance (matched by its first two letters) or an
' adjudicator letter, and numeric lines are entry numbers marked for the current dance and
' adjudicator. OK keeps the marks, Cancel clears the competition's recall sheet marks, and when
' WaitForUser is False the form closes itself with OK after the import.
Imports System.IO

Public Class frmImportMarks

    Public Property ImportFile As String = ""
    Public Property AdjLetters As String = ""
    Public Property CompNumber As Integer = 0
    Public Property WaitForUser As Boolean = True

    Dim NoOfAdjudicators As Integer = 0

    Private Sub frmImportMarks_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' One adjudicator per character of AdjLetters.
        NoOfAdjudicators = AdjLetters.Length

        ' The import runs from the timer rather than here, so the form finishes loading and can
        ' appear before the long loop starts.
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds the error line from the dance code at position Dance of the competition's dance
    ''' string (decoded to its name), the judge letter for index Adj and the entry number, and
    ''' appends it to rtbErrors.
    ''' </summary>
    Private Sub LogImportError(Msg As String, Dance As Integer, Adj As Integer, Entry As Integer)
        ' The current method's name is passed to Subs.LogError if formatting fails; the other
        ' methods here use the same pattern.
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            rtbErrors.Text &= Msg & ", " & Subs.DecodeDance(Me, 1, Mid(DatastoreRoutines.GetCompDances(Me, CompNumber), Dance, 1), CompNumber, False) & ", Adjudicator " & DatastoreRoutines.GetJudgeLetter(Me, Adj) & ": " & Entry & vbNewLine

        Catch ex As Exception
            Subs.LogError(Me, sf.Name, ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Returns the 1-based position of the competition dance whose decoded name starts with the
    ''' same two letters, ignoring case, or 0 if none does. For example, if the third dance decodes
    ''' to a name starting "Wa", the line "  waltz" becomes "wa" and returns 3.
    ''' </summary>
    Private Function ValidDance(Dance As String) As Integer
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Dance = Dance.TrimStart(" "c)
            Dance = Mid(Dance, 1, 2)

            For i = 1 To DatastoreRoutines.GetCompDancesCount(Me, CompNumber)
                If Dance.ToUpper = Mid(Subs.DecodeDance(Me, 1, Mid(DatastoreRoutines.GetCompDances(Me, CompNumber), i, 1), CompNumber, False), 1, 2).ToUpper Then
                    Return i
                End If
            Next

            Return 0

        Catch ex As Exception
            Subs.LogError(Me, sf.Name, ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the 1-based position of Adj in ValidAdjLetters, or 0 if Adj is not one non-space
    ''' character or is not found. The found letter is blanked in the caller's string, so positions
    ''' still index AdjLetters: with "ABCD", "C" returns 3 and leaves "AB D", and a second "C"
    ''' returns 0.
    ''' </summary>
    Private Function ValidAdj(ByRef ValidAdjLetters As String, Adj As String) As Integer
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Try
            Dim i As Integer = 0
            If Adj.Length = 1 AndAlso Adj <> " " Then
                i = InStr(ValidAdjLetters, Adj)
                If i > 0 Then
                    Mid(ValidAdjLetters, i, 1) = " "
                End If
            End If

            Return i

        Catch ex As Exception
            Subs.LogError(Me, sf.Name, ex, True)
        End Try
    End Function

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Cancel discards the import by clearing this competition's recall sheet marks.
        DatastoreRoutines.ClearRecallSheetMarks(Me, CompNumber)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Dim st As New StackFrame()
        Dim sf As System.Reflection.MethodBase = st.GetMethod()

        Dim SR As StreamReader = Nothing

        Try
            ' Must be disabled before anything else, because a failure below or DoEvents in the
            ' loop would otherwise let the timer fire this handler again.
            Timer1.Enabled = False ' just run once

            Dim CurrentDance As Integer = 0
            Dim CurrentJudge As Integer = 0
            Dim EntriesHeard As Integer = 0
            SR = New StreamReader(ImportFile)
            Dim BadIO As Boolean = False
            Dim DanceRead As Boolean = False
            Dim AdjRead As Boolean = False
            ' Working copy whose letters are blanked as adjudicators are read, so each adjudicator
            ' is accepted once per dance.
            Dim ValidAdjLetters As String = AdjLetters
            Dim Round As Integer = DatastoreRoutines.GetCompRound(Me, CompNumber)

            Me.Cursor = Cursors.WaitCursor
            rtbLog.Cursor = Cursors.WaitCursor
            rtbErrors.Cursor = Cursors.WaitCursor

            ' Reads the whole file a second time to count its lines; the loop advances the bar by
            ' one for every line, blank ones included, so it ends at Maximum.
            Dim FileLength As Integer = System.IO.File.ReadAllLines(ImportFile).Length

            Me.ProgressBar1.Maximum = FileLength

            While SR.Peek <> -1
                Dim IO As String = SR.ReadLine

                If IO.Length > 0 Then

                    If IsNumeric(IO) Then
                        ' number or a letter

                        If CurrentDance > 0 And CurrentJudge > 0 Then
                            ' Set as soon as any number is seen under a dance and adjudicator,
                            ' even if the number is rejected, so that a count line is written
                            ' before the next heading.
                            BadIO = True

                            ' Val returns a Double, so it is clamped to the Integer range before
                            ' CInt to avoid an overflow; the result must then lie between 1 and
                            ' Subs.HighestNumber.
                            Dim EntryNumber As Integer = CInt(Math.Min(Math.Max(Val(IO), Integer.MinValue), Integer.MaxValue))
                            If EntryNumber > 0 And EntryNumber <= Subs.HighestNumber Then
                                If DatastoreRoutines.EntryExistsInComp(Me, CompNumber, EntryNumber) Then
                                    Dim Rd As Integer = DatastoreRoutines.GetCompEntryRound(Me, CompNumber, EntryNumber)
                                    ' An entry whose round is later than the competition's round
                                    ' has a bye, and one with an earlier round has dropped out.
                                    If Rd > Round Then
                                        LogImportError("Has a bye for this round", CurrentDance, CurrentJudge, EntryNumber)
                                    ElseIf Rd < Round Then
                                        LogImportError("Not in this round", CurrentDance, CurrentJudge, EntryNumber)
                                    ElseIf DatastoreRoutines.GetCompEntryWithdrawRound(Me, CompNumber, EntryNumber) > 0 Then
                                        LogImportError("Withdrawn", CurrentDance, CurrentJudge, EntryNumber)
                                    Else
                                        Dim MarkIsSet As Boolean
                                        ' If this returns False, the number is skipped without any
                                        ' message; otherwise MarkIsSet reports whether this entry
                                        ' already has a mark for this dance and adjudicator.
                                        If DatastoreRoutines.GetRecallSheetMarkByNumber(Me, CompNumber, EntryNumber, CurrentDance, CurrentJudge, MarkIsSet) Then
                                            ' We have a mark

                                            If MarkIsSet Then
                                                LogImportError("Duplicate number", CurrentDance, CurrentJudge, EntryNumber)
                                            Else
                                                EntriesHeard = EntriesHeard + 1
                                                DatastoreRoutines.SetRecallSheetCoupleMark(Me, CompNumber, EntryNumber, CurrentDance, CurrentJudge, True)
                                            End If
                                        End If
                                    End If
                                Else
                                    LogImportError("Not in competition", CurrentDance, CurrentJudge, EntryNumber)
                                End If
                            Else
                                LogImportError("Invalid number", CurrentDance, CurrentJudge, EntryNumber)
                            End If

                        Else
                            ' DanceRead and AdjRead limit the message to one per run of numbers;
                            ' reading a dance or adjudicator line clears them again.
                            If CurrentDance = 0 Then
                                If Not DanceRead Then
                                    DanceRead = True
                                    rtbErrors.Text &= "No dance read before number " & IO & vbNewLine
                                End If
                            Else
                                If Not AdjRead Then
                                    AdjRead = True
                                    rtbErrors.Text &= "No adjudicator read before number " & IO & vbNewLine
                                End If
                            End If
                        End If

                    Else
                        ' dance or adj letter

                        If ValidDance(IO) > 0 Then
                            ' dance

                            If BadIO Then
                                rtbLog.Text &= EntriesHeard & vbNewLine
                                BadIO = False
                            End If

                            DanceRead = False

                            ' The line is matched a second time here to get the dance index;
                            ' CurrentJudge goes back to 0, so numbers are refused until an
                            ' adjudicator line follows.
                            CurrentDance = ValidDance(IO)
                            CurrentJudge = 0
                            ValidAdjLetters = AdjLetters

                            ' Each dance starts a new paragraph in the log, and each adjudicator
                            ' then adds "letter, count".
                            rtbLog.Text &= vbNewLine & IO & vbNewLine

                        Else
                            ' ByRef, so a matched letter is blanked in ValidAdjLetters.
                            Dim vj As Integer = ValidAdj(ValidAdjLetters, IO)

                            If vj > 0 Then
                                ' adj

                                If BadIO Then
                                    ' Writes the count for the previous adjudicator before
                                    ' starting the next one.
                                    rtbLog.Text &= EntriesHeard & vbNewLine
                                    BadIO = False
                                End If

                                AdjRead = False

                                CurrentJudge = vj

                                rtbLog.Text &= IO & ", "

                                ' The count starts again for each adjudicator, not for each dance.
                                EntriesHeard = 0

                            Else
                                'Error
                                If CurrentDance > 0 Then
                                    ' A line that is neither a dance nor an unused adjudicator
                                    ' letter is reported with the current dance and adjudicator
                                    ' when a dance is known.
                                    rtbErrors.Text &= "Invalid data, dance " & Subs.DecodeDance(Me, 1, Mid(DatastoreRoutines.GetCompDances(Me, CompNumber), CurrentDance, 1), CompNumber, False) & ", Adjudicator " & DatastoreRoutines.GetJudgeLetter(Me, CurrentJudge) & ": " & IO & vbNewLine
                                Else
                                    rtbErrors.Text &= "Invalid data: " & IO & vbNewLine
                                End If
                            End If

                        End If

                    End If

                End If

                Me.ProgressBar1.Value += 1

                ' Keeps the form repainting and the progress bar moving during a long file.
                Application.DoEvents()

            End While

            ProgressBar1.Value = 0

            ' Writes the count for the last adjudicator in the file.
            If BadIO Then
                rtbLog.Text &= EntriesHeard & vbNewLine
            End If

            SR.Close()

            Me.Cursor = Cursors.Default
            rtbLog.Cursor = Cursors.Default
            rtbErrors.Cursor = Cursors.Default
            ' The buttons are enabled here only after the whole file has been processed.
            btnOK.Enabled = True
            btnCancel.Enabled = True

            ' With WaitForUser False, the marks are accepted without the user pressing OK.
            If Not WaitForUser Then
                ' auto proceed
                Me.DialogResult = DialogResult.OK
                Me.Close()
                Me.Dispose()
            End If

        Catch ex As Exception
            ' On failure the reader is closed before the error is logged.
            If SR IsNot Nothing Then SR.Close()
            Subs.LogError(Me, sf.Name, ex, True)
        End Try
    End Sub


End Class
