' Imports final placings from a text file into the final sheet of the competition in CompNumber.
' The load handler starts Timer1, and its first tick runs the whole import, so the form appears
' before the work begins. Each non-empty line is read as a number, a dance heading matched by
' ValidDance, or an adjudicator letter matched and used up by ValidAdj. A number is stored only
' after both a dance and an adjudicator have been read. Progress goes to rtbLog and problems go to
' rtbErrors; when WaitForUser is False the form closes itself with OK.
Imports System.Diagnostics.Debug
Imports System.IO
Imports Microsoft.Office.Interop

Public Class frmImportPlaces

    Public Property ImportFile As String = ""
    ''' <summary>
    ''' One character per adjudicator; a letter's 1-based position in this string is the adjudicator
    ''' index passed to SetFinalSheetDancesMark.
    ''' </summary>
    Public Property AdjLetters As String = ""
    Public Property CompNumber As Integer = 0
    Public Property WaitForUser As Boolean = True

    Private NoOfAdjudicators As Integer = 0

    Private Sub frmImportMarks_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        NoOfAdjudicators = AdjLetters.Length
        Timer1.Enabled = True
    End Sub

    Private Sub LogImportError(Msg As String, Dance As Integer, Adj As Integer, Entry As Integer)
        Dim sf As New StackFrame()
        Dim mb As System.Reflection.MethodBase = sf.GetMethod()
        Try
            ' The dance name is decoded from the character at position Dance in the competition's
            ' dance string.
            rtbErrors.Text = rtbErrors.Text & Msg & ", " & DecodeDance(Me, 1, Mid(GetCompDances(Me, CompNumber), Dance, 1), CompNumber, False) & ", Adjudicator " & GetJudgeLetter(Me, Adj) & ": " & Entry & vbCrLf
        Catch ex As Exception
            LogError(Me, mb.Name, ex, True)
        End Try
    End Sub

    Private Function ValidDance(Dance As String) As Integer
        Dim sf As New StackFrame()
        Dim mb As System.Reflection.MethodBase = sf.GetMethod()
        Try
            ' Only the first two characters after any leading spaces are compared, ignoring case,
            ' so " waltz" and "WA" both match a dance whose name starts with "Wa"; the first
            ' matching dance wins, and the result is its 1-based index or 0.
            Dance = Dance.TrimStart(" "c)
            Dance = Mid(Dance, 1, 2)
            For i = 1 To GetCompDancesCount(Me, CompNumber)
                If Dance.ToUpper = Mid(DecodeDance(Me, 1, Mid(GetCompDances(Me, CompNumber), i, 1), CompNumber, False), 1, 2).ToUpper Then
                    Return i
                End If
            Next
            Return 0
        Catch ex As Exception
            LogError(Me, mb.Name, ex, True)
        End Try
    End Function

    ''' <summary>
    ''' A match blanks that letter in the caller's copy, so with "ABC" the line "B" returns 2 and
    ''' leaves "A C", and a second "B" in the same dance returns 0.
    ''' </summary>
    Private Function ValidAdj(ByRef ValidAdjLetters As String, Adj As String) As Integer
        Dim sf As New StackFrame()
        Dim mb As System.Reflection.MethodBase = sf.GetMethod()
        Try
            Dim Pos As Integer
            Pos = 0
            ' A space is rejected because matched letters have already been turned into spaces.
            If Adj.Length = 1 AndAlso Adj <> " " Then
                Pos = InStr(ValidAdjLetters, Adj)
                If Pos > 0 Then
                    Mid(ValidAdjLetters, Pos, 1) = " "
                End If
            End If
            Return Pos
        Catch ex As Exception
            LogError(Me, mb.Name, ex, True)
        End Try
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim sf As New StackFrame()
        Dim mb As System.Reflection.MethodBase = sf.GetMethod()
        Dim sr As StreamReader = Nothing
        Try
            Dim state, IsANumber, ErrorWrittenThisDance, ErrorWrittenThisJudge As Boolean
            Dim Dance, Adj, State2, EntryNumber As Integer, Line, tmpAdjLetters As String
            Dim LineCount, ThisLine As Integer
            Dance = 0
            Adj = 0
            State2 = 0
            EntryNumber = 0

            ' The timer is switched off first so the import runs once, since DoEvents in the loop
            ' could otherwise let another tick start.
            Timer1.Enabled = False

            sr = New StreamReader(ImportFile)

            state = False
            ErrorWrittenThisJudge = False
            ErrorWrittenThisDance = False
            tmpAdjLetters = AdjLetters

            Cursor = Cursors.WaitCursor
            rtbLog.Cursor = Cursors.WaitCursor
            rtbErrors.Cursor = Cursors.WaitCursor

            ' The file is read a second time just to count its lines, and the bar then advances
            ' once per line, blank lines included, so it ends exactly at Maximum.
            LineCount = File.ReadAllLines(ImportFile).Length
            ProgressBar1.Maximum = LineCount

            While sr.Peek <> -1
                Line = sr.ReadLine()
                If Line.Length > 0 Then
                    IsANumber = IsNumeric(Line)
                    If IsANumber Then
                        If Dance > 0 And Adj > 0 Then
                            state = True
                            ' EntryNumber is the row within the current adjudicator's column and
                            ' wraps to 1 after the finalist count; with 6 finalists the seventh
                            ' number goes to entry 1. An invalid placing still takes up a row.
                            EntryNumber += 1
                            If EntryNumber > GetFinalSheetNumberOfFinalists(Me, CompNumber) Then EntryNumber = 1
                            ' Val is clamped to the Integer range before CInt so very large
                            ' numbers don't overflow; CInt rounds fractions, so "3.7" becomes 4.
                            ThisLine = CInt(Math.Min(Math.Max(Val(Line), Integer.MinValue), Integer.MaxValue))
                            If ThisLine > 0 And ThisLine <= GetFinalSheetNumberOfFinalists(Me, CompNumber) Then
                                SetFinalSheetDancesMark(Me, CompNumber, EntryNumber, Dance, Adj, ThisLine)
                                ' State2 counts the placings stored for the current adjudicator
                                ' and is written to rtbLog when the next heading arrives.
                                State2 += 1
                            Else
                                LogImportError("Invalid placing", Dance, Adj, ThisLine)
                            End If
                        Else
                            If Dance = 0 Then
                                ' These flags allow only one message per run of orphan numbers and
                                ' are cleared when a dance or adjudicator line is read.
                                If Not ErrorWrittenThisDance Then
                                    ErrorWrittenThisDance = True
                                    rtbErrors.Text = rtbErrors.Text & "No dance read before number " & Line & vbCrLf
                                End If
                            Else
                                If Not ErrorWrittenThisJudge Then
                                    ErrorWrittenThisJudge = True
                                    rtbErrors.Text = rtbErrors.Text & "No adjudicator read before number " & Line & vbCrLf
                                End If
                            End If
                        End If
                    Else
                        If ValidDance(Line) > 0 Then
                            If state Then
                                rtbLog.Text = rtbLog.Text & State2 & vbCrLf
                                state = False
                            End If
                            ErrorWrittenThisDance = False
                            Dance = ValidDance(Line)
                            Adj = 0
                            ' The letter pool is refilled so every adjudicator can be matched
                            ' again under the new dance.
                            tmpAdjLetters = AdjLetters
                            rtbLog.Text = rtbLog.Text & vbCrLf & Line & vbCrLf
                        Else
                            ' The dance test comes first, so a one-letter line that also starts a
                            ' dance name is taken as a dance.
                            Dim v As Integer = ValidAdj(tmpAdjLetters, Line)
                            If v > 0 Then
                                If state Then
                                    rtbLog.Text = rtbLog.Text & State2 & vbCrLf
                                    state = False
                                End If
                                ErrorWrittenThisJudge = False
                                Adj = v
                                rtbLog.Text = rtbLog.Text & Line & ", "
                                State2 = 0
                            ElseIf Dance = 0 Then
                                rtbErrors.Text = rtbErrors.Text & "Invalid data: " & Line & vbCrLf
                            Else
                                rtbErrors.Text = rtbErrors.Text & "Invalid data, dance " & DecodeDance(Me, 1, Mid(GetCompDances(Me, CompNumber), Dance, 1), CompNumber, False) & ", Adjudicator " & GetJudgeLetter(Me, Adj) & ": " & Line & vbCrLf
                            End If
                        End If
                    End If
                End If
                ProgressBar1.Value += 1
                ' DoEvents lets the log, error box and progress bar repaint during a long import.
                Application.DoEvents()
            End While
            ProgressBar1.Value = 0

            ' Writes the count for the last adjudicator, which no later heading will flush.
            If state Then rtbLog.Text = rtbLog.Text & State2 & vbCrLf
            sr.Close()

            Cursor = Cursors.Default
            rtbLog.Cursor = Cursors.Default
            rtbErrors.Cursor = Cursors.Default

            btnOK.Enabled = True
            btnCancel.Enabled = True

            If Not WaitForUser Then
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
                Me.Dispose()
            End If
        Catch ex As Exception
            LogError(Me, mb.Name, ex, True)
        Finally
            ' The reader is also closed when an exception skips the Close call inside the loop
            ' path.
            If sr IsNot Nothing Then sr.Close()
        End Try
    End Sub

End Class
