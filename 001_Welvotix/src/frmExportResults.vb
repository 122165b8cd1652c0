''' <summary>
''' Lets the user export the results of finished competitions to a text file, optionally limited to
''' competitions whose names contain given words; ExportFile must be set before the Export button is
''' clicked.
''' </summary>
Public Class frmExportResults
    Public Property ExportFile As String

    ''' <summary>
    ''' Reset by ExportResults before each export and set True by WriteExportFile when an exception
    ''' stops it, so the "Export complete" message appears only after a run that finished.
    ''' </summary>
    Private ExportFailed As Boolean = False

    Private Sub frmExportResults_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "Export only those competitions having ANY of the following words in their titles. Separate words with semi-colons (;). Leave blank to export all competitions."
    End Sub


    'Writes the contents of the competition results dictionary to the parameter file
    Sub WriteExportFile(Filename As String, FilterWords() As String, Silent As Boolean)
        ' The current method's name is captured here so LogError can report where an exception
        ' happened.
        Dim sf As New StackFrame
        Dim currentMethod As System.Reflection.MethodBase
        currentMethod = sf.GetMethod
        Dim FHandle As Integer = 0

        Try

            FHandle = FreeFile() 'Avoids using a file number already in use
            ' Output mode creates the file, or overwrites it if it already exists.
            FileOpen(FHandle, Filename, OpenMode.Output)

            'Write the fields headers to the file 
            WriteLine(FHandle, "Competition Number", "Competition Name", "10D Dance", "10D Summary", "Number of Rounds", "Entry Number", "Entry Name", "Last Round Danced", "Final Position")

            For Each Comp As KeyValuePair(Of Integer, CompClass) In DatastoreRoutines.GetAllComps(Me)
                ' Only finished competitions are written; all others are skipped without a
                ' message.
                If Comp.Value.Finished Then
                    Dim CName As String = GetCompName(Me, Comp.Key)
                    Dim Include As Boolean = False
                    'Don't export competitions that don't include any of the filter words
                    If Not IsNothing(FilterWords) Then
                        ' Matching is a case-insensitive substring test, so the word "latin"
                        ' includes "Open Latin Final". Include becomes True on any match.
                        For i = 0 To UBound(FilterWords)
                            If CName.ToLower.Contains(FilterWords(i).ToLower) Then
                                Include = True
                            End If
                        Next
                    End If
                    ' This reads the text box, not FilterWords. An empty box exports every
                    ' finished competition. A box holding only ";" leaves FilterWords empty, so
                    ' Include stays False and nothing is written.
                    If (txtFilter.TextLength = 0) Or ((txtFilter.TextLength > 0) And Include) Then
                        Dim Round As Integer = GetCompRound(Me, Comp.Key)
                        If Round > -1 Then
                            Dim Dancers As Integer = GetCompEntriesCount(Me, Comp.Key) 'Number of finalists
                            If Dancers > 0 Then
                                ' The arrays hold Dancers+1 elements and are used from index 1, so
                                ' six finalists use elements 1 to 6.
                                Dim FinalEntries(Dancers) As Integer
                                Dim FinalPositions(Dancers) As Single
                                Dim Finalists() As Integer = Nothing
                                'Get the final summary sheet
                                If Not Comp.Value.MixedStyle Then
                                    Finalists = GetFinalSheetSummaryFinalistsOrdered(Me, Comp.Key)
                                    ' If the count differs, no lookups are made and no finalist
                                    ' rows are written.
                                    If (Not IsNothing(Finalists)) AndAlso UBound(Finalists) = Dancers Then
                                        For Dancer = 1 To Dancers
                                            FinalEntries(Dancer) = GetFinalSheetSummaryEntryNumber(Me, Comp.Key, Finalists(Dancer))
                                            FinalPositions(Dancer) = GetFinalSheetSummaryAnnouncedPosition(Me, Comp.Key, Finalists(Dancer))
                                        Next
                                    End If
                                Else
                                    Finalists = GetTenDanceFinalSummaryFinalistsOrdered(Me, Comp.Key)
                                    If (Not IsNothing(Finalists)) AndAlso UBound(Finalists) = Dancers Then
                                        For Dancer = 1 To Dancers
                                            FinalEntries(Dancer) = GetTenDanceFinalSummarySheetEntryNumber(Me, Comp.Key, Finalists(Dancer))
                                            FinalPositions(Dancer) = DatastoreRoutines.GetTenDanceFinalSummarySheetAnnouncedPosition(Me, Comp.Key, Finalists(Dancer))
                                        Next
                                    End If
                                End If
                                ' Rows are written only when the ordered finalists array holds
                                ' exactly Dancers+1 elements, matching the 1-based loops above.
                                If (Not IsNothing(Finalists)) AndAlso UBound(Finalists) = Dancers Then
                                    For Dancer = 1 To Dancers
                                        ' The columns follow the header order. "10D Dance" is
                                        ' "yes" when the competition has a parent above 0, and
                                        ' "10D Summary" is "yes" when it is mixed style.
                                        WriteLine(FHandle, Comp.Key, CName, If(DatastoreRoutines.GetCompParent(Me, Comp.Key) > 0, "yes", "no"), If(DatastoreRoutines.GetCompMixedStyle(Me, Comp.Key), "yes", "no"), Round, FinalEntries(Dancer), GetCoupleNames(Me, FinalEntries(Dancer), Comp.Key), GetCompEntryRound(Me, Comp.Key, FinalEntries(Dancer)), FinalPositions(Dancer))
                                    Next
                                Else
                                    ' Silent suppresses the warning boxes, so a caller can export
                                    ' without prompts.
                                    If Not Silent Then MsgBox("No finalists' marks found for " & CName, MsgBoxStyle.Exclamation, "No marks found")
                                End If
                            Else
                                If Not Silent Then MsgBox("No finalists found for " & CName, MsgBoxStyle.Exclamation, "No finalists found")
                            End If
                            ' For single-style competitions with more than one round, couples
                            ' knocked out earlier are added with a final position of 0.
                            If Not Comp.Value.MixedStyle And GetCompRound(Me, Comp.Key) > 1 Then
                                Dim Prelims As Dictionary(Of Integer, EntryClass) = GetCompEntries(Me, Comp.Key) 'The couples in the competition previously
                                ' Rounds are walked downwards, so with Round = 3 the couples last
                                ' danced in round 2 come before those from round 1.
                                For PrevRound As Integer = Round - 1 To 1 Step -1
                                    For Each Dancer As KeyValuePair(Of Integer, EntryClass) In Prelims
                                        If Dancer.Value.Round = PrevRound Then
                                            ' In round 1 only couples with a WithdrawRound of 0
                                            ' are written; in later rounds every couple is
                                            ' written.
                                            If (PrevRound = 1 And Dancer.Value.WithdrawRound = 0) Or PrevRound > 1 Then
                                                WriteLine(FHandle, Comp.Key, CName, If(DatastoreRoutines.GetCompParent(Me, Comp.Key) > 0, "yes", "no"), If(DatastoreRoutines.GetCompMixedStyle(Me, Comp.Key), "yes", "no"), Round, Dancer.Key, GetCoupleNames(Me, Dancer.Key, Comp.Key), PrevRound, 0)
                                            End If
                                        End If
                                    Next
                                Next
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            ' The export stops at the first exception, which is logged and recorded in
            ' ExportFailed.
            LogError(Me, currentMethod.Name, ex, True)
            ExportFailed = True
        Finally
            ' Closing in Finally releases the file number even when an exception ends the export
            ' part way through.
            FileClose(FHandle)
        End Try

    End Sub

    ''' <summary>
    ''' Turns the filter box into words, runs a non-silent export to ExportFile and reports success.
    ''' </summary>
    Private Sub ExportResults()
        Dim sf As New StackFrame
        Dim currentMethod As System.Reflection.MethodBase
        currentMethod = sf.GetMethod
        Dim FHandle As Integer = 0

        Try
            Dim Filter() As String = Nothing
            If txtFilter.TextLength > 0 Then
                ' Each word is trimmed, so "Latin; Ballroom" gives "Latin" and "Ballroom", and
                ' "Open Latin" stays "Open Latin". Empty words are dropped.
                txtFilter.Text = txtFilter.Text.Trim
                Filter = txtFilter.Text.Split(";"c).Select(Function(w) w.Trim).Where(Function(w) w.Length > 0).ToArray()
            End If
            ' The flag is form-level, so it must be cleared here or a failure from an earlier run
            ' would suppress this run's success message.
            ExportFailed = False
            WriteExportFile(ExportFile, Filter, False)
            If Not ExportFailed Then MsgBox("Export complete", MsgBoxStyle.Information, "Finished")
        Catch ex As Exception
            LogError(Me, currentMethod.Name, ex, True)
        End Try
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Me.Cursor = Cursors.WaitCursor
        ExportResults()
        Me.Cursor = Cursors.Default
        ' The form closes and is disposed after the export whether it succeeded or not.
        Me.Close()
        Me.Dispose()
    End Sub
End Class
