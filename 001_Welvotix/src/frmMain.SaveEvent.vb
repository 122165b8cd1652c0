Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "SAVE FILE FUNCTIONS"

    'Purpose : Assign event specific valued to out textfile
    'Inputs  : FileName - file to write
    'Outputs : not used
    Public Sub WriteEventFile(ByVal FileName As String)

        Dim writer As System.Xml.XmlTextWriter     'XML Writer
        Dim dictEventComps As Concurrent.ConcurrentDictionary(Of Integer, DatastoreRoutines.CompClass)        'Holds list of current competitions
        Dim dictArchiveComps As Concurrent.ConcurrentDictionary(Of Integer, DatastoreRoutines.CompClass)      'Holds list of archived competitions
        Dim dictRecallSheets As Concurrent.ConcurrentDictionary(Of Integer, DatastoreRoutines.RecallSheetClass)           'Holds list of recall sheets
        Dim dictFinalSheets As Concurrent.ConcurrentDictionary(Of Integer, DatastoreRoutines.FinalSheetClass)             'Holds list of final sheets
        Dim dictTenDanceSummarySheets As Concurrent.ConcurrentDictionary(Of Integer, DatastoreRoutines.TenDanceFinalSheetClass)  'Holds ten dance sheets
        Dim intLoop1 As Integer                    'Counters
        Dim intLoop2 As Integer                    '
        Dim intLoop3 As Integer                    '
        Dim CurrentMethod As System.Reflection.MethodBase          'Holds current method name
        Dim trace As New System.Diagnostics.StackFrame()           '
        Dim intNumberOfAdj As Integer              'Number of adjudicators in competition
        Dim intNumberOfDances As Integer           'Number of dances in competition
        Dim intNumberOfFinalists As Integer        'Number of finalists
        Dim intTotalUB As Integer                  'Array index
        Dim strUSB As String                       'Holds USB drive name
        Dim strTempFile As String                  'Holds file written before it replaces the event file

        ' A StackFrame built with no arguments describes the current method; its name is used only
        ' in error logs.
        CurrentMethod = trace.GetMethod()
        'Save file with data from current session
        FileName = System.IO.Path.ChangeExtension(FileName, "ecx")   'Ensure filename has file extension

        ' The writer is created outside the Try. An unwritable path therefore throws straight to
        ' the caller rather than being logged here.
        strTempFile = FileName & ".tmp"
        writer = New System.Xml.XmlTextWriter(strTempFile, System.Text.Encoding.UTF8)
        Try
            With writer
                ' True writes standalone="yes" in the XML declaration.
                .WriteStartDocument(True)
                'Make it pretty with indentation so it reads like a book.
                .Formatting = System.Xml.Formatting.Indented
                .Indentation = 2

                'Start the document.
                .WriteStartElement("DATA")
                'Current event details
                .WriteStartElement("EVENT")                             'Start current event
                ' The replacement is written back to the text box, so the name shown on screen
                ' changes too.
                txtEventName.Text = txtEventName.Text.Replace("""", "'")       'Ensure event name has no double quotes
                Subs.WriteNode(Me, writer, "EVENT_NAME", txtEventName.Text)      'Save event name
                Subs.WriteNode(Me, writer, "DISCO", DatastoreRoutines.GetDiscoEvent(Me).ToString)    'Save disco status
                Subs.WriteNode(Me, writer, "USING_NAMES", DatastoreRoutines.GetUsingNames(Me).ToString)  'Save entry name status
                Subs.WriteNode(Me, writer, "UNIQUE_NUMBERS", DatastoreRoutines.GetNumbersAreUnique(Me).ToString)    'Save unique number status
                Subs.WriteNode(Me, writer, "LAST_COMPETITION_SERIAL_NUMBER", DatastoreRoutines.GetLastCompSerialNumber.ToString)          'Save last competition serial number
                .WriteEndElement()    'End current event

                .WriteStartElement("TIMETABLE")                             'Save timetable details
                Subs.WriteNode(Me, writer, "TIMETABLE_DANCE_TIME", DatastoreRoutines.GetTimetableDanceTime.ToString)                             'Save time of a normal dance
                Subs.WriteNode(Me, writer, "TIMETABLE_FINAL_DANCE_TIME", DatastoreRoutines.GetTimetableFinalDanceTime.ToString)
                Subs.WriteNode(Me, writer, "TIMETABLE_START_TIME", DatastoreRoutines.GetTimetableStartTime())
                Subs.WriteNode(Me, writer, "TIMETABLE_MAX_FINAL", DatastoreRoutines.GetTimetableMaxInFinal().ToString)
                Subs.WriteNode(Me, writer, "TIMETABLE_MAX_HEAT", DatastoreRoutines.GetTimetableMaxInHeat().ToString)
                Subs.WriteNode(Me, writer, "TIMETABLE_PRIORITY", DatastoreRoutines.GetTimetablePriorityText)
                Subs.WriteNode(Me, writer, "TIMETABLE_RECALL_FROM_13", DatastoreRoutines.GetTimetableRecallFrom13.ToString)
                .WriteEndElement()    'End timetable details

                ' Count - 2 leaves the last tab page unsaved. With a single page the loop does not
                ' run.
                For intLoop1 = 0 To TabControl1.TabPages.Count - 2        'Save tab page names
                    .WriteStartElement("TAB")
                    Subs.WriteNode(Me, writer, "TAB_TEXT", TabControl1.TabPages(intLoop1).Text)
                    .WriteEndElement()
                Next

                ' Every adjudicator slot from 1 to Subs.MaxNoOfAdj is written.
                For intLoop1 = 1 To Subs.MaxNoOfAdj  'Save adjudicator names.  Bump adjudicator number to avoid zeros
                    .WriteStartElement("ADJUDICATOR")
                    Subs.WriteNode(Me, writer, "ADJUDICATOR_NUMBER", intLoop1.ToString)
                    Subs.WriteNode(Me, writer, "ADJUDICATOR_NAME", DatastoreRoutines.GetJudgeName(Me, intLoop1))
                    Subs.WriteNode(Me, writer, "ADJUDICATOR_PANEL", DatastoreRoutines.GetJudgePanel(Me, intLoop1))
                    Dim blnNVC As Boolean
                    ' In VB, a local declared inside a loop without an initializer keeps its value
                    ' between passes. The value written is whatever GetJudgeNVC leaves in blnNVC.
                    DatastoreRoutines.GetJudgeNVC(Me, intLoop1, blnNVC)
                    Subs.WriteNode(Me, writer, "ADJUDICATOR_NVC", blnNVC.ToString)
                    .WriteEndElement()
                Next

                'Save unique names
                If DatastoreRoutines.GetUsingNames(Me) And DatastoreRoutines.GetNumbersAreUnique(Me) Then
                    'Save unique numbers
                    Dim dctUnique As Dictionary(Of Integer, String)                    'List of unique numbers and the name associated with it

                    dctUnique = DatastoreRoutines.GetAllUniqueNames(Me)
                    If dctUnique.Count > 0 Then
                        For Each sctEntries As KeyValuePair(Of Integer, String) In dctUnique        'Loops through the unique number versus name list
                            .WriteStartElement("UNIQUE_NUMBER")
                            Subs.WriteNode(Me, writer, "NUMBER", sctEntries.Key.ToString)
                            Subs.WriteNode(Me, writer, "NAME", sctEntries.Value)
                            .WriteEndElement()    'end comp
                        Next
                    End If
                End If

                'Save current competitions
                dictEventComps = DatastoreRoutines.GetAllComps(Me)
                If dictEventComps.Count > 0 Then
                    For Each compLoop As KeyValuePair(Of Integer, DatastoreRoutines.CompClass) In dictEventComps
                        .WriteStartElement("COMPETITION")                                'Start comp
                        Subs.WriteNode(Me, writer, "COMPETITION_NUMBER", compLoop.Key.ToString)                       'Save comp number
                        Subs.WriteNode(Me, writer, "COMPETITION_CHAMPIONSHIP", compLoop.Value.Championship.ToString)  'Save championship status
                        Subs.WriteNode(Me, writer, "COMPETITION_NAME", compLoop.Value.CompName)                       'Save competition name
                        Subs.WriteNode(Me, writer, "COMPETITION_DANCES", compLoop.Value.Dances)                       'Save dances
                        Subs.WriteNode(Me, writer, "COMPETITION_FINAL_DANCES", compLoop.Value.FinalDances)            'Save final dances
                        Subs.WriteNode(Me, writer, "COMPETITION_FINISHED", compLoop.Value.Finished.ToString)          'Save finished
                        Subs.WriteNode(Me, writer, "COMPETITION_FIRST_ROUND_COUNT", compLoop.Value.FirstRoundEntryCount.ToString)     'Save first round count
                        Subs.WriteNode(Me, writer, "COMPETITION_HEATS_COUNT", compLoop.Value.Heats.ToString)          'Save heats count
                        Subs.WriteNode(Me, writer, "COMPETITION_JUDGES", compLoop.Value.Judges)                       'Save judge order
                        Subs.WriteNode(Me, writer, "COMPETITION_JUDGES_COUNT", compLoop.Value.JudgesCount.ToString)    'Save judge count
                        ' The tag says LOSE_LIVES but holds GradePoints. Archived competitions do
                        ' not write this field.
                        Subs.WriteNode(Me, writer, "COMPETITION_LOSE_LIVES", compLoop.Value.GradePoints.ToString)      'Save grade points
                        Subs.WriteNode(Me, writer, "COMPETITION_MIXED_STYLE", compLoop.Value.MixedStyle.ToString)      'Save mixed style
                        Subs.WriteNode(Me, writer, "COMPETITION_PARENT", compLoop.Value.Parent.ToString)              'Save parent status
                        Subs.WriteNode(Me, writer, "COMPETITION_QUALIFIER", compLoop.Value.Qualifier.ToString)        'Save qualifier status
                        Subs.WriteNode(Me, writer, "COMPETITION_REPECHAGE", compLoop.Value.Repechage.ToString)        'Save repechage status
                        Subs.WriteNode(Me, writer, "COMPETITION_ROUND", compLoop.Value.Round.ToString)                'Save round
                        Subs.WriteNode(Me, writer, "COMPETITION_TAB_PAGE", compLoop.Value.TabPage.ToString)           'Save tab page
                        Subs.WriteNode(Me, writer, "COMPETITION_TAB_ROW", compLoop.Value.TabRow.ToString)             'Save tab row

                        ' DanceNames and FinalDanceNames share one index, so FinalDanceNames must
                        ' be at least as long as DanceNames. Dance numbers here start at 0, while
                        ' the recall and final sheets number dances from 1.
                        For intLoop2 = 0 To compLoop.Value.DanceNames.Length - 1                                        'Save dance names
                            .WriteStartElement("COMPETITION_DANCE_NAME")
                            Subs.WriteNode(Me, writer, "DANCE_NUMBER", intLoop2.ToString)
                            Subs.WriteNode(Me, writer, "DANCE_NAME", compLoop.Value.DanceNames(intLoop2))
                            Subs.WriteNode(Me, writer, "FINAL_DANCE_NAME", compLoop.Value.FinalDanceNames(intLoop2))
                            .WriteEndElement()
                        Next

                        If compLoop.Value.Entries.Count > 0 Then
                            For Each entLoop As KeyValuePair(Of Integer, DatastoreRoutines.EntryClass) In compLoop.Value.Entries        'Holds entries in competition
                                .WriteStartElement("CE")
                                ' Each entry's fields are packed into one node, separated by
                                ' semicolons, in this order: number, name, marks count, round,
                                ' withdraw round, replacement round. For example, entry 12 named
                                ' "A Smith" with 3 marks, round 2, withdraw 0 and replacement 0
                                ' gives "12;A Smith;3;2;0;0". A semicolon inside EntryName cannot
                                ' be told apart from a separator.
                                Subs.WriteNode(Me, writer, "D", entLoop.Key.ToString & ";" _
                                                     & entLoop.Value.EntryName & ";" _
                                                     & entLoop.Value.MarksCount.ToString & ";" _
                                                     & entLoop.Value.Round.ToString & ";" _
                                                     & entLoop.Value.WithdrawRound.ToString & ";" _
                                                     & entLoop.Value.ReplacementRound.ToString)
                                .WriteEndElement()
                            Next
                        End If
                        .WriteEndElement()    'end comp
                    Next
                End If

                'Save archived competitions
                dictArchiveComps = DatastoreRoutines.GetAllArchiveComps(Me)
                If dictArchiveComps.Count > 0 Then
                    For Each compLoop As KeyValuePair(Of Integer, DatastoreRoutines.CompClass) In dictArchiveComps
                        .WriteStartElement("ARCHIVED_COMPETITION")                                                                   'Start comp
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_NUMBER", compLoop.Key.ToString)                       'Save comp number
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_CHAMPIONSHIP", compLoop.Value.Championship.ToString)  'Save championship status
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_NAME", compLoop.Value.CompName)                       'Save competition name
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_DANCES", compLoop.Value.Dances)                       'Save dances
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_FINAL_DANCES", compLoop.Value.FinalDances)            'Save final dances
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_FINISHED", compLoop.Value.Finished.ToString)          'Save finished
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_FIRST_ROUND_COUNT", compLoop.Value.FirstRoundEntryCount.ToString)     'Save first round count
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_HEATS_COUNT", compLoop.Value.Heats.ToString)          'Save heats count
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_JUDGES", compLoop.Value.Judges)                       'Save judge order
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_JUDGES_COUNT", compLoop.Value.JudgesCount.ToString)    'Save judge count
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_MIXED_STYLE", compLoop.Value.MixedStyle.ToString)      'Save mixed style
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_PARENT", compLoop.Value.Parent.ToString)              'Save parent status
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_QUALIFIER", compLoop.Value.Qualifier.ToString)        'Save qualifier status
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_REPECHAGE", compLoop.Value.Repechage.ToString)        'Save repechage status
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_ROUND", compLoop.Value.Round.ToString)                'Save round
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_TAB_PAGE", compLoop.Value.TabPage.ToString)           'Save tab page
                        Subs.WriteNode(Me, writer, "ARCHIVED_COMPETITION_TAB_ROW", compLoop.Value.TabRow.ToString)             'Save tab row

                        For intLoop2 = 0 To compLoop.Value.DanceNames.Length - 1                                        'Save dance names
                            .WriteStartElement("ARCHIVED_COMPETITION_DANCE_NAME")
                            Subs.WriteNode(Me, writer, "ARCHIVED_DANCE_NUMBER", intLoop2.ToString)
                            Subs.WriteNode(Me, writer, "ARCHIVED_DANCE_NAME", compLoop.Value.DanceNames(intLoop2))
                            Subs.WriteNode(Me, writer, "ARCHIVED_FINAL_DANCE_NAME", compLoop.Value.FinalDanceNames(intLoop2))
                            .WriteEndElement()
                        Next

                        If compLoop.Value.Entries.Count > 0 Then
                            For Each entLoop As KeyValuePair(Of Integer, DatastoreRoutines.EntryClass) In compLoop.Value.Entries        'Holds entries in competition
                                .WriteStartElement("ACE")
                                ' Archived entries carry five fields; ReplacementRound is not
                                ' written, unlike current entries.
                                Subs.WriteNode(Me, writer, "AD", entLoop.Key.ToString & ";" _
                                                     & entLoop.Value.EntryName & ";" _
                                                     & entLoop.Value.MarksCount.ToString & ";" _
                                                     & entLoop.Value.Round.ToString & ";" _
                                                     & entLoop.Value.WithdrawRound.ToString)
                                .WriteEndElement()
                            Next
                        End If
                        .WriteEndElement()    'end comp
                    Next
                End If

                'Save recall sheets
                dictRecallSheets = DatastoreRoutines.GetAllRecallSheets(Me)
                If dictRecallSheets.Count > 0 Then           'Are there any recall sheets
                    For Each recLoop As KeyValuePair(Of Integer, DatastoreRoutines.RecallSheetClass) In dictRecallSheets 'Loop through recall sheets
                        ' A sheet is skipped only when all three hold at once: a disco event,
                        ' round 2 or lower, and a first-dimension upper bound above 100. For
                        ' example, a disco event in round 1 with an upper bound of 150 is not
                        ' saved, but any sheet in round 3 or later always is. Or does not
                        ' short-circuit, so GetCompRound and UBound run even when the first test
                        ' already decides.
                        If Not DatastoreRoutines.GetDiscoEvent(Me) Or DatastoreRoutines.GetCompRound(Me, recLoop.Key) > 2 Or UBound(recLoop.Value.RecallSheet, 1) <= 100 Then
                            'If an older format recall sheet, do not save as it cannot be read
                            .WriteStartElement("RECALL_SHEET")                                               'Start comp rec
                            Subs.WriteNode(Me, writer, "RECALL_SHEET_COMPETITION_NUMBER", recLoop.Key.ToString)           'Save competition number
                            ' Adjudicator and dance counts come from the competition, not from the
                            ' sheet's own bounds. The mark loops below use the bounds.
                            Subs.WriteNode(Me, writer, "RECALL_SHEET_NUMBER_OF_ADJ", DatastoreRoutines.GetCompJudgesCount(Me, recLoop.Key).ToString)    'Save number of adjudicators in competition
                            Subs.WriteNode(Me, writer, "RECALL_SHEET_NUMBER_OF_DANCES", DatastoreRoutines.GetCompDances(Me, recLoop.Key).Length.ToString)  'Save number of dances in competition

                            ' For Each visits every element of RecallSheet, index 0 included. The
                            ' mark loops below start at 1.
                            For Each line As DatastoreRoutines.RecallSheetLine In recLoop.Value.RecallSheet        'Save recall sheet information
                                .WriteStartElement("RECALL_SHEET_ENTRY")         'Start entry
                                Subs.WriteNode(Me, writer, "RECALL_SHEET_ENTRY_NUMBER", line.Number.ToString)         'Save entry number
                                Subs.WriteNode(Me, writer, "RECALL_SHEET_ENTRY_ROUND", line.Round.ToString)           'Save round
                                Subs.WriteNode(Me, writer, "RECALL_SHEET_ENTRY_TOTAL", line.Total.ToString)           'Save total
                                Subs.WriteNode(Me, writer, "RECALL_SHEET_ENTRY_RECALLED", line.Recalled.ToString)     'Save recall status

                                ' Marks are indexed by dance and then adjudicator, both from 1;
                                ' index 0 in either dimension is not saved. For example, 3 dances
                                ' with 5 adjudicators give 15 mark elements per entry.
                                For intLoop2 = 1 To UBound(line.Mark, 1)        'Save marks
                                    For intLoop3 = 1 To UBound(line.Mark, 2)
                                        .WriteStartElement("RECALL_SHEET_ENTRY_MARKS")
                                        Subs.WriteNode(Me, writer, "RECALL_SHEET_DANCE", intLoop2.ToString)           'Save dance number
                                        Subs.WriteNode(Me, writer, "RECALL_SHEET_ADJ", intLoop3.ToString)             'Save adjudicator number
                                        Subs.WriteNode(Me, writer, "RECALL_SHEET_MARK", line.Mark(intLoop2, intLoop3).ToString)      'Save mark
                                        .WriteEndElement()
                                    Next
                                Next
                                .WriteEndElement()    'end entry
                            Next
                            .WriteEndElement()    'end comp rec
                        End If
                    Next
                End If

                'Save final sheets
                dictFinalSheets = DatastoreRoutines.GetAllFinalSheets(Me)
                If dictFinalSheets.Count > 0 Then
                    For Each finLoop As KeyValuePair(Of Integer, DatastoreRoutines.FinalSheetClass) In dictFinalSheets
                        intNumberOfDances = UBound(finLoop.Value.Dances, 1)             'Get number of dances
                        ' The adjudicator count is read from cell (1, 1). Every final sheet must
                        ' hold at least one dance and one finalist, and every cell must have the
                        ' same number of marks. An empty sheet throws here and ends the write in
                        ' the Catch below.
                        intNumberOfAdj = UBound(finLoop.Value.Dances(1, 1).Marks, 1)    'Get number of adjudicators
                        intNumberOfFinalists = UBound(finLoop.Value.Summary, 1)         'Get number of finalists
                        'And save things in the following format per entry
                        .WriteStartElement("FINAL_SHEET")                                'Start comp
                        Subs.WriteNode(Me, writer, "FINAL_SHEET_COMPETITION_NUMBER", finLoop.Key.ToString)           'Save competition number
                        Subs.WriteNode(Me, writer, "FINAL_SHEET_NUMBER_OF_ADJ", intNumberOfAdj.ToString())

                        ' Summary(n) and the second index of Dances(d, n) refer to the same
                        ' finalist, both counted from 1.
                        For intLoop2 = 1 To intNumberOfFinalists                        'Save summary sheet
                            .WriteStartElement("FINAL_SHEET_FINALIST")           'Start finalist
                            Subs.WriteNode(Me, writer, "FINAL_SHEET_FINALIST_NUMBER", finLoop.Value.Summary(intLoop2).Number.ToString)           'Save finalist number
                            Subs.WriteNode(Me, writer, "FINAL_SHEET_SUMMARY_ANNOUNCED_POSITION", finLoop.Value.Summary(intLoop2).AnnouncedPosition.ToString) 'Save announced position
                            Subs.WriteNode(Me, writer, "FINAL_SHEET_SUMMARY_LOST_LIFE", finLoop.Value.Summary(intLoop2).GradePoint.ToString)      'Save grade points recieved

                            ' For each dance this writes one marks element per adjudicator and
                            ' then a single placing. For example, 4 dances with 7 adjudicators
                            ' give 28 marks elements and 4 placings per finalist.
                            For intLoop1 = 1 To intNumberOfDances                       'Save final sheet
                                For intLoop3 = 1 To intNumberOfAdj
                                    .WriteStartElement("FINAL_SHEET_FINALIST_MARKS")                                        'Start detailed recall result
                                    Subs.WriteNode(Me, writer, "FINAL_SHEET_DANCE", intLoop1.ToString)              'Save  dance number
                                    Subs.WriteNode(Me, writer, "FINAL_SHEET_ADJ", intLoop3.ToString)                'Save judge number
                                    Subs.WriteNode(Me, writer, "FINAL_SHEET_PLACING", finLoop.Value.Dances(intLoop1, intLoop2).Marks(intLoop3).ToString)  'Save placing
                                    .WriteEndElement()
                                Next
                                .WriteStartElement("FINAL_SHEET_DANCE_PLACING")                                             'Start result
                                Subs.WriteNode(Me, writer, "FINAL_SHEET_DANCE_RESULT", finLoop.Value.Dances(intLoop1, intLoop2).DanceResult.ToString)         'Save result
                                .WriteEndElement()
                            Next
                            .WriteEndElement()      'end finalist
                        Next
                        .WriteEndElement()      'end 'comp
                    Next
                End If

                'Save ten dance summary sheets
                dictTenDanceSummarySheets = DatastoreRoutines.GetAllTenDanceSummarySheets(Me)

                For Each tenLoop As KeyValuePair(Of Integer, DatastoreRoutines.TenDanceFinalSheetClass) In dictTenDanceSummarySheets
                    ' Dance and adjudicator counts come from TenDanceSheet(1), so each ten-dance
                    ' sheet needs at least one finalist. Unlike the sections above there is no
                    ' Count check, but an empty dictionary simply writes nothing.
                    intNumberOfDances = UBound(tenLoop.Value.TenDanceSheet(1).Dances, 1)
                    intNumberOfAdj = UBound(tenLoop.Value.TenDanceSheet(1).Dances(1).Marks, 1)
                    intTotalUB = UBound(tenLoop.Value.TenDanceSheet, 1)
                    'And save things in the following format per entry
                    .WriteStartElement("TEN_DANCE_SUMMARY_SHEET")                            'Start comp
                    Subs.WriteNode(Me, writer, "TEN_DANCE_SUMMARY_SHEET_COMPETITION_NUMBER", tenLoop.Key.ToString)  'Save competition number
                    Subs.WriteNode(Me, writer, "TEN_DANCE_SUMMARY_SHEET_NUMBER_OF_DANCES", intNumberOfDances.ToString)

                    ' Only the entry number and announced position are saved per finalist; the
                    ' per-dance data in TenDanceSheet is not written.
                    For intLoop2 = 1 To intTotalUB   'Save summary sheet
                        .WriteStartElement("TEN_DANCE_SUMMARY_SHEET_FINALIST")
                        Subs.WriteNode(Me, writer, "TEN_DANCE_SUMMARY_SHEET_ENTRY_NUMBER", tenLoop.Value.TenDanceSheet(intLoop2).Summary.Number.ToString)
                        Subs.WriteNode(Me, writer, "TEN_DANCE_SUMMARY_SHEET_ANNOUNCED_POSITION", tenLoop.Value.TenDanceSheet(intLoop2).Summary.AnnouncedPosition.ToString)
                        .WriteEndElement()
                    Next

                    .WriteEndElement()    'end comp
                Next
                .WriteEndElement()    'end DATA

                .WriteEndDocument()
            End With
        Catch ex As Exception
            ' The error is logged and rethrown for SaveEvent to show, so the existing event file
            ' and the USB copy below are left untouched.
            Subs.LogError(Me, CurrentMethod.Name, ex)
            Throw
        Finally
            ' Close flushes and releases the file, and it runs even after a logged error. The USB
            ' copy below needs it done first, or it would read an incomplete or locked file.
            writer.Close()
        End Try
        My.Computer.FileSystem.MoveFile(strTempFile, FileName, True)

        ' The copy has its own Try, so a USB failure is logged separately and leaves the saved
        ' file in place.
        Try
            If DatastoreRoutines.GetUSBMemoryIsPresent() Then
                strUSB = DatastoreRoutines.GetUSBMemoryDriveName()
                If strUSB.Length > 0 Then
                    ' The drive name is joined to the file name without adding a separator, so it
                    ' must already end in one. For example, "E:\" and "Gala.ecx" give
                    ' "E:\Gala.ecx". True overwrites an earlier copy.
                    IO.File.Copy(FileName, strUSB & IO.Path.GetFileName(FileName), True)
                End If
            End If
        Catch ex As Exception
            Subs.LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    'Purpose : Save current event details
    'Inputs  : not used
    'Outputs : not used
    Public Sub SaveEvent()

        Dim CurrentMethod As System.Reflection.MethodBase          'Holds current method name
        Dim trace As New System.Diagnostics.StackFrame()           '

        CurrentMethod = trace.GetMethod()

        Try
            If Subs.EventFileName = "" Then
                'No filename so ask user name
                dlgFileOpenSave.InitialDirectory = Subs.EventsPath
                dlgFileOpenSave.Title = "Save Event As"
                dlgFileOpenSave.FileName = ""
                dlgFileOpenSave.Filter = "Welvotix data files (*.ecx)|*.ecx"
                dlgFileOpenSave.OverwritePrompt = True
                ' On Cancel nothing is written and Subs.EventFileName stays empty.
                If dlgFileOpenSave.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Try
                Subs.EventFileName = dlgFileOpenSave.FileName
                ' The results folder is named after the event file without its extension. For
                ' example, "C:\Events\Gala.ecx" gives ResultsPath & "\Gala".
                Subs.ResultsFolder = Subs.ResultsPath & "\" & IO.Path.GetFileNameWithoutExtension(Subs.EventFileName)
                If My.Computer.FileSystem.DirectoryExists(Subs.ResultsFolder) Then
                    ' DefaultButton2 makes No the default, so pressing Enter does not delete the
                    ' folder.
                    If MsgBox("Folder " & Subs.ResultsFolder & " already exists." & vbCr & _
                              "If you continue you will lose all the results it currently holds. Continue?", CType(MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "WelvotixDotNet") = MsgBoxResult.No Then
                        ' Clearing the name makes the next save ask for a file again.
                        Subs.EventFileName = ""
                        Exit Try
                    End If
                    ' All existing results in the folder are removed before it is recreated.
                    My.Computer.FileSystem.DeleteDirectory(Subs.ResultsFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
                ' If this throws, the outer Catch logs it and nothing is written.
                ' Subs.EventFileName is already set by then, so the next save skips the dialog.
                My.Computer.FileSystem.CreateDirectory(Subs.ResultsFolder)
                ' If the folder still does not exist, results go to the application folder
                ' instead.
                If My.Computer.FileSystem.DirectoryExists(Subs.ResultsFolder) = False Then
                    MsgBox("Unable to create folder to hold results PDF files. Will attempt to use " & My.Application.Info.DirectoryPath & " instead", MsgBoxStyle.Critical, "WelvotixDotNet")
                    Subs.ResultsFolder = My.Application.Info.DirectoryPath
                End If
            End If

            ' If WriteEventFile throws, for example when the file cannot be opened, the outer
            ' Catch is reached. The title change is then skipped.
            Cursor = Cursors.WaitCursor              'In case it hangs!
            WriteEventFile(Subs.EventFileName)            'Write event data to file
            Cursor = Cursors.Default
            ' The title uses Subs.EventFileName as stored. The .ecx extension applied inside
            ' WriteEventFile is not carried back to it.
            Text = Subs.ProgName & ", " & Subs.EventFileName                  'Change form title
        Catch ex As Exception
            Cursor = Cursors.Default
            Subs.LogError(Me, CurrentMethod.Name, ex, True)
        End Try

    End Sub

#End Region

End Class
