' Builds an Excel workbook from the current event's data through Excel interop and saves it where
' the user picks, and renames the event's recalls folder on the FTP server when the event name is
' edited. The export makes one sheet per tab page that has unfinished competitions, then a sheet
' of entry names and numbers when names are in use, then a sheet of judges. Each sheet is filled
' from a two-dimensional array in a single Range assignment. The Excel process is quit and its
' objects passed to Subs.ReleaseObject in a Finally block, so this runs whether the export
' succeeds, fails or is not saved.
Imports MySql.Data.MySqlClient
Imports MySql.Data.Types
Imports System.Drawing.Color
Imports System.Collections.Concurrent
Imports Ftp
Imports Microsoft.Office.Interop

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form


    Private Sub ExportEventToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportEventToolStripMenuItem.Click
        ' The current method is captured so every LogError call below can report its name.
        Dim method As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        ' Checked before any interop object is created, so no Excel instance is started when it
        ' would fail.
        If Subs.ExcelIsInstalled = False Then
            MessageBox.Show("You can't export because Excel is not installed on this computer", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            Cursor = Cursors.WaitCursor

            Dim objExcelApp As New Excel.Application
            Dim objWorkbook As Excel.Workbook = objExcelApp.Workbooks.Add
            Dim objSheet As Excel.Worksheet = objWorkbook.Sheets(1)
            Try
                Dim Comps As ConcurrentDictionary(Of Integer, DatastoreRoutines.CompClass) = DatastoreRoutines.GetAllComps(Me)

                ' With no competitions nothing is written and no save dialog appears, but the
                ' Finally block still quits Excel.
                If Comps.Count > 0 Then
                    Dim TotalRowCount As Integer
                    ' Runs to TabCount - 2, so the last tab page is never exported.
                    For Tab As Integer = 0 To TabControl1.TabCount - 2
                        ' First pass counts the tab's unfinished competitions so CompList and
                        ' RowMap can be sized exactly before the second pass fills them.
                        TotalRowCount = 0
                        For Each Comp In Comps
                            If Comp.Value.TabPage = Tab And Not Comp.Value.Finished Then TotalRowCount += 1
                        Next
                        If TotalRowCount > 0 Then
                            ' Sheet 1 from Workbooks.Add is reused for tab 0, and later tabs get a
                            ' new sheet appended at the end, named after the tab.
                            If Tab > 0 Then objSheet = objWorkbook.Sheets.Add(After:=objWorkbook.Worksheets(objWorkbook.Worksheets.Count))
                            objSheet.Name = TabControl1.TabPages(Tab).Text

                            ' Columns are: 0 the competition name; 1 the dances, or empty for a
                            ' disco event; 2 the entry numbers, or "G" when a disco competition
                            ' has grade points; 3 the disco entry numbers when names are used and
                            ' numbers are unique.
                            Dim CompList(TotalRowCount - 1, 3) As String
                            Dim RowMap(TotalRowCount - 1) As Integer
                            Dim N As Integer = 0
                            For Each Comp In Comps
                                If Comp.Value.TabPage = Tab And Not Comp.Value.Finished Then
                                    ' RowMap keeps each competition's row on its tab, so the list
                                    ' can later be put into on-screen order.
                                    RowMap(N) = Comp.Value.TabRow
                                    CompList(N, 0) = Comp.Value.CompName
                                    If DatastoreRoutines.GetDiscoEvent(Me) Then
                                        CompList(N, 1) = String.Empty
                                        ' GetDiscoEvent is an event-level setting, so every
                                        ' competition on every tab takes the same branch.
                                        CompList(N, 2) = If(DatastoreRoutines.GetCompGradePoints(Me, Comp.Key), "G", String.Empty)
                                        If DatastoreRoutines.GetUsingNames(Me) And DatastoreRoutines.GetNumbersAreUnique(Me) Then
                                            Dim CompEntries As Dictionary(Of Integer, DatastoreRoutines.EntryClass) = DatastoreRoutines.GetCompEntries(Me, Comp.Key)
                                            If Not IsNothing(CompEntries) Then
                                                Dim EntryNumbersList As String = String.Empty
                                                For Each entry In CompEntries
                                                    EntryNumbersList &= entry.Key & ","
                                                Next
                                                ' Keys are joined with a trailing comma that TrimEnd
                                                ' removes, e.g. entries 12, 15 and 20 give
                                                ' "12,15,20".
                                                CompList(N, 3) = EntryNumbersList.TrimEnd(",")
                                            End If
                                        End If
                                    Else
                                        CompList(N, 1) = Comp.Value.Dances

                                        Dim CompEntries As Dictionary(Of Integer, DatastoreRoutines.EntryClass) = DatastoreRoutines.GetCompEntries(Me, Comp.Key)
                                        If Not IsNothing(CompEntries) Then
                                            Dim EntryNumbersList As String = String.Empty
                                            For Each entry In CompEntries
                                                EntryNumbersList &= entry.Key & ","
                                            Next
                                            CompList(N, 2) = EntryNumbersList.TrimEnd(",")
                                            CompList(N, 3) = String.Empty
                                        End If

                                    End If
                                    N += 1
                                End If
                            Next
                            ' bubble sort comp list into same order as comp routines
                            Dim Temp(3) As String
                            Dim Sorted As Boolean
                            Dim Rowtemp As Integer


                            ' Dictionary enumeration gives no order, so rows are sorted by TabRow.
                            ' Each swap moves all four columns with the key. For RowMap {3,1,2},
                            ' the first pass gives {1,3,2} and then {1,2,3}, and a second pass
                            ' with no swaps ends the loop.
                            Do
                                Sorted = True
                                For i = 0 To RowMap.Length - 2
                                    If RowMap(i + 1) < RowMap(i) Then
                                        Rowtemp = RowMap(i)
                                        RowMap(i) = RowMap(i + 1)
                                        RowMap(i + 1) = Rowtemp

                                        Temp(0) = CompList(i, 0)
                                        Temp(1) = CompList(i, 1)
                                        Temp(2) = CompList(i, 2)
                                        Temp(3) = CompList(i, 3)

                                        CompList(i, 0) = CompList(i + 1, 0)
                                        CompList(i, 1) = CompList(i + 1, 1)
                                        CompList(i, 2) = CompList(i + 1, 2)
                                        CompList(i, 3) = CompList(i + 1, 3)

                                        CompList(i + 1, 0) = Temp(0)
                                        CompList(i + 1, 1) = Temp(1)
                                        CompList(i + 1, 2) = Temp(2)
                                        CompList(i + 1, 3) = Temp(3)

                                        Sorted = False
                                    End If
                                Next
                            Loop Until Sorted
                            ' write list of comp names, dances or discoevent competitor competitor numbers, grade point info and numbers in each entry (if names and no compnumbers and discoevent)

                            objSheet.Range("A1").Resize(TotalRowCount, 4).Value = CompList

                        End If
                    Next
                    ' The second sheet depends on whether entry numbers are unique across the
                    ' event or only within each competition.
                    If DatastoreRoutines.GetUsingNames(Me) Then
                        If DatastoreRoutines.GetNumbersAreUnique(Me) Then
                            ' write unique entry names
                            Dim UniqueNames As Dictionary (Of Integer, String) = DatastoreRoutines.GetAllUniqueNames(Me)
                            If UniqueNames.Count > 0 Then
                                Dim NameNumbers As List (Of Integer) = UniqueNames.Keys.ToList
                                ' Names are written in ascending entry number order.
                                NameNumbers.Sort

                                Dim OutputNumbers(NameNumbers.Count, 0) As Integer
                                For i = 0 To NameNumbers.Count - 1
                                    OutputNumbers(i, 0) = NameNumbers(i)
                                Next

                                Dim OutputNames(NameNumbers.Count - 1, 0) As String
                                Dim J As Integer = 0
                                For Each NameNumber In NameNumbers
                                    OutputNames(J, 0) = UniqueNames(NameNumber)
                                    J += 1
                                Next


                                objSheet = objWorkbook.Sheets.Add(After:=objWorkbook.Worksheets(objWorkbook.Worksheets.Count))

                                ' Numbers go in column A as integers and the matching names in
                                ' column B, with row i of both arrays taken from the same sorted
                                ' number.
                                objSheet.Range("A1:A" & NameNumbers.Count).Value = OutputNumbers
                                objSheet.Range("B1:B" & NameNumbers.Count).Value = OutputNames

                            End If

                        Else
                            ' write names and competitor numbers - these must be unique
                            ' this accounts for situation where someone has entered the same competitor number in more than one competition
                            Dim EntryCount As Integer = 0
                            For Each Comp In Comps
                                ' The arrays below are sized from GetCompEntriesCount, while the
                                ' fill loop walks comp.Value.Entries. The two counts must match
                                ' for the same unfinished competitions, or OutputRow goes past the
                                ' array bounds.
                                If Not Comp.Value.Finished Then EntryCount += DatastoreRoutines.GetCompEntriesCount(Me, Comp.Key)
                            Next


                            ' With EntryCount 0 the upper bound is -1, which VB allows as an empty
                            ' dimension, and the write is then skipped by the EntryCount check.
                            Dim NameAndNumberList(EntryCount - 1, 2) As String
                            Dim NumberList(EntryCount - 1, 0) As Integer
                            Dim OutputRow As Integer = 0
                            For Each comp In Comps
                                If Not comp.Value.Finished Then
                                    For Each Entry In comp.Value.Entries

                                        ' Column 1 of this array is left empty, because the
                                        ' numbers are written into column B afterwards from an
                                        ' Integer array.
                                        NameAndNumberList(OutputRow, 0) = comp.Value.CompName
                                        NameAndNumberList(OutputRow, 2) = Entry.Value.EntryName
                                        NumberList(OutputRow, 0) = Entry.Key
                                        OutputRow += 1
                                    Next
                                End If
                            Next
                            ' write numbers and names to a new worksheet
                            If EntryCount > 0 Then
                                objSheet = objWorkbook.Sheets.Add(After:=objWorkbook.Worksheets(objWorkbook.Worksheets.Count))
                                objSheet.Range("A1:C" & EntryCount).Value = NameAndNumberList
                                ' Written after the three-column block, so it overlays column B
                                ' with numeric cells in place of the empty strings.
                                objSheet.Range("B1:B" & EntryCount).Value = NumberList
                            End If
                        End If

                    End If

                    ' write envelopes details
                    Dim JudgeList As New List(Of Integer)
                    ' Only adjudicator slots 1 to MaxNoOfAdj with a non-empty name get a row on
                    ' the judges sheet.
                    For N = 1 To Subs.MaxNoOfAdj
                        If DatastoreRoutines.GetJudgeName(Me, N).Length > 0 Then JudgeList.Add(N)
                    Next
                    If JudgeList.Count > 0 Then

                        Dim JudgeInfo(JudgeList.Count - 1, 2) As String
                        objSheet = objWorkbook.Sheets.Add(After:=objWorkbook.Worksheets(objWorkbook.Worksheets.Count))
                        Dim I1 As Integer = 0
                        JudgeList.Sort()
                        For Each judge In JudgeList
                            JudgeInfo(I1, 0) = DatastoreRoutines.GetJudgeLetter(Me, judge)
                            JudgeInfo(I1, 1) = DatastoreRoutines.GetJudgeName(Me, judge)
                            JudgeInfo(I1, 2) = DatastoreRoutines.GetJudgePanel(Me, judge)
                            I1 += 1
                        Next
                        ' Each judge row holds letter, name and panel in columns A to C.
                        objSheet.Range("A1").Resize(JudgeList.Count, 3).Value = JudgeInfo
                    End If
                    ' The default cursor is restored before the modal save dialog, and again at
                    ' the end of the method for the error paths.
                    Cursor = Cursors.Default
                    Dim SF As New SaveFileDialog

                    SF.Title = "Save export file"

                    SF.FileName = String.Empty
                    SF.Filter = "Microsoft Excel files|*.xlsx;*.xls"
                    If SF.ShowDialog = DialogResult.OK Then
                        ' Any existing file at the chosen path is deleted first, so SaveAs writes
                        ' a new file.
                        If My.Computer.FileSystem.FileExists(SF.FileName) Then My.Computer.FileSystem.DeleteFile(SF.FileName)
                        objWorkbook.SaveAs(SF.FileName)
                        MsgBox("Event export is complete", MsgBoxStyle.Information, "Finished")
                    End If
                End If
            Catch ex As Exception
                Subs.LogError(Nothing, method.Name, ex)
            Finally
                Try
                    ' Runs even after an exception or a cancelled dialog, so no Excel process is
                    ' left open by this method.
                    objExcelApp.Quit()

                    Subs.ReleaseObject(Me, objSheet)
                    Subs.ReleaseObject(Me, objWorkbook)
                    Subs.ReleaseObject(Me, objExcelApp)
                Catch ex As Exception
                    Subs.LogError(Me, method.Name, ex)
                End Try
            End Try

        Catch ex As Exception
            Subs.LogError(Me, method.Name, ex)
        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub frmMain_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' adjust position of splash image
        pbGlobe.Location = New Point(splitCompsList.Panel2.Width/2%,pbGlobe.Location.Y)
    End Sub

    Private Sub txtEventName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEventName.Validating
        Dim method As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod
        Try
            ' Eventname holds the name last accepted. The FTP checks run only when the text has
            ' changed and recalls are being streamed.
            If txtEventname.Text <> Eventname then
                If DatastoreRoutines.GetStreamRecalls then
                    ' ServerFolderExists returns 0 when the folder is absent and 1 when it exists,
                    ' and any other value means it could not tell. Result1 checks the new name and
                    ' Result2 the current one.
                    Dim Result1 as Integer = FTPRoutines.ServerFolderExists(Me, DatastoreRoutines.GetFTPRecallsFolder & "/" & txtEventName.Text, DatastoreRoutines.GetFTPRecallsHost, DatastoreRoutines.GetFTPRecallsUser, DatastoreRoutines.GetFTPRecallsPassword)
                    Dim Result2 as Integer = FTPRoutines.ServerFolderExists(Me, DatastoreRoutines.GetFTPRecallsFolder & "/" & Eventname, DatastoreRoutines.GetFTPRecallsHost, DatastoreRoutines.GetFTPRecallsUser, DatastoreRoutines.GetFTPRecallsPassword)

                    Select Case Result1
                        Case 0 'event folder doesn't exist - rename event recall folder
                            ' The old folder is renamed only if it exists. The globe image shows
                            ' green or red for the rename result.
                            If Result2 = 1 then
                                Dim Result3 As Boolean = FTPRoutines.RenameServerFolder(Me, DatastoreRoutines.GetFTPRecallsFolder & "/" & Eventname, DatastoreRoutines.GetFTPRecallsFolder & "/" & txtEventName.Text,DatastoreRoutines.GetFTPRecallsHost , DatastoreRoutines.GetFTPRecallsUser, DatastoreRoutines.GetFTPRecallsPassword)
                                pbGlobe.BackgroundImage = if(Result3, My.Resources.Resource1.Globe_green, My.Resources.Resource1.Globe_red)
                            End If
                            ' The new name is accepted even when there was no old folder to
                            ' rename.
                            Eventname = txtEventname.Text
                        Case 1
                            MsgBox("You are streaming recalls and the new event name conflicts with one already on the server", MsgBoxStyle.Exclamation, "ERROR - event name conflict")
                            ' Cancelling the validation keeps focus in the text box until the name
                            ' is changed to one that does not clash.
                            e.Cancel = True
                        Case Else
                            MsgBox("You are streaming recalls and it is not possible to determine if the new event name conflicts with one already on the server", MsgBoxStyle.Exclamation, "ERROR - internet connection failure")
                            e.Cancel = True
                    end select
                End If
            End If
        Catch ex As Exception
            ' The False argument is passed through to LogError, and validation is not cancelled
            ' when an exception is logged here.
            Subs.LogError(Nothing, method.Name, ex, False)
        End Try
    End Sub

    Private Sub RefreshWebsite_Click(sender As Object, e As EventArgs) Handles RefreshWebsite.Click

    End Sub

End Class
