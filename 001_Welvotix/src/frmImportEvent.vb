' Imports an event from an Excel workbook, one worksheet at a time. Load checks that Excel is
' present and starts a timer. The tick opens the workbook through interop and reads each sheet's
' used range into a 1-based Object array. It sorts the sheet by the type and content of cells A1
' and B1, then hands it to one of five importers: adjudicators, single-dance competitions,
' multi-dance competitions, entries or names. Progress goes to rtbSummary and row problems to
' rtbErrors. LastTab and OriginalLastTab choose which frmMain tab receives new competitions, and
' closing the form saves the event.
Option Strict On
Option Explicit On

Imports Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmImportEvent

    ''' <summary>
    ''' Workbook path passed to Workbooks.Open in the timer tick, so it must be set before the form
    ''' loads and enables the timer.
    ''' </summary>
    Public Property ExcelFile As String
    ''' <summary>
    ''' When False, the tick closes and disposes the form itself after the import, which raises
    ''' FormClosed and so saves the event.
    ''' </summary>
    Public Property WaitForUser As Boolean = True

    ''' <summary>
    ''' Result codes of AddEntry, matched in each importer's Select Case; any other value falls
    ''' through to the generic "bad entry" message.
    ''' </summary>
    Const SUCCESS As Integer = 1
    Const NUMBER_EXISTS As Integer = 0
    Const REACHED_LIMIT As Integer = -1
    Const OUT_OF_RANGE As Integer = -2
    Const NOT_NUMERIC As Integer = -3
    Const UNKNOWN_ERROR As Integer = -4

    ''' <summary>
    ''' Index of frmMain's last tab during the import; competitions are always added to tab LastTab
    ''' - 1, the one before it. OriginalLastTab keeps the starting value so the tick can tell
    ''' whether it has inserted a tab yet.
    ''' </summary>
    Dim LastTab As Integer = 0
    Dim OriginalLastTab As Integer = 0

    ''' <summary>
    ''' Refuses to run without Excel; otherwise the work is deferred to Timer1, which lets Load
    ''' return before the long interop import begins.
    ''' </summary>
    Private Sub frmImportEvent_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        If Not Subs.ExcelIsInstalled Then
            MessageBox.Show("You can't import because Excel is not installed on this computer", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Me.Dispose()
            Exit Sub
        End If

        Timer1.Enabled = True

        ' Example: with three tabs in frmMain, OriginalLastTab is 2 and the first competitions go
        ' to tab 1.
        OriginalLastTab = frmMain.TabControl1.TabCount - 1

        LastTab = OriginalLastTab

    End Sub

    ''' <summary>
    ''' Runs the whole import once: opens the workbook, classifies and imports each sheet in
    ''' workbook order, then quits Excel and releases the COM objects in the Finally block.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick

        ' The current method is captured so LogError can name where an exception happened.
        Dim method As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()


        Dim excelapp As Excel.Application

        Try
            ' Disabled first so the import runs only once; a second tick would start another Excel
            ' instance and import everything again.
            Timer1.Enabled = False

            excelapp = New Excel.Application
            Dim workbook As Workbook = Nothing
            Dim myWorksheet As Worksheet = Nothing
            Dim xlUsedRange As Excel.Range = Nothing
            Dim ExcelArray(,) As Object

            Try
                rtbSummary.Text &= "Opening spreadsheet..." & vbCrLf

                workbook = excelapp.Workbooks.Open(ExcelFile)

                For Each myWorksheet In workbook.Worksheets
                    ExcelArray = Nothing
                    xlUsedRange = myWorksheet.UsedRange

                    ' For a single cell Value2 is a scalar, not an array, so it is wrapped in a
                    ' two-dimensional array and the rest of the code can always read (1,1). A cell
                    ' that is neither String nor Double leaves (1,1) Nothing, and the sheet is
                    ' skipped. An empty sheet takes the Else branch with a Nothing Value2, which
                    ' gives a Nothing array and is also skipped.
                    If IsNothing(xlUsedRange.Value2) = False AndAlso xlUsedRange.Rows.Count = 1 And xlUsedRange.Columns.Count = 1 Then
                        ReDim ExcelArray(1, 1)

                        Dim DatatypeOfValue As Type = xlUsedRange.Value2.GetType
                        If DatatypeOfValue.Equals(GetType(String)) Then
                            ExcelArray(1, 1) = CStr(xlUsedRange.Value2)
                        ElseIf DatatypeOfValue.Equals(GetType(Double)) Then
                            ExcelArray(1, 1) = CDbl(xlUsedRange.Value2)
                        End If
                    Else
                        ' For several cells Value2 is a 1-based array indexed (row, column), which
                        ' every importer relies on by looping from 1.
                        ExcelArray = CType(xlUsedRange.Value2, Object(,))
                    End If

                    ' A sheet is imported only when A1 has a value; its type picks the kind of
                    ' data: text for adjudicators or competitions or entries, a number for names.
                    If ExcelArray IsNot Nothing AndAlso ExcelArray(1, 1) IsNot Nothing Then
                        Dim DatatypeOfValue As Type = ExcelArray(1, 1).GetType
                        Dim Answer As String
                        Dim RecsImported As Integer

                        If DatatypeOfValue.Equals(GetType(String)) Then
                            Answer = DirectCast(ExcelArray(1, 1), String)

                            ' A single letter in A1, e.g. "b", marks an adjudicator sheet whose
                            ' first column holds judge letters.
                            If Answer.Length = 1 And Answer.ToUpper >= "A" And Answer.ToUpper <= "Z" Then
                                rtbSummary.Text &= "Importing adjudicators..."
                                RecsImported = ImportAdjudicators(ExcelArray)
                                rtbSummary.Text &= "Done " & CStr(RecsImported) & vbCrLf
                            ElseIf UBound(ExcelArray, 2) = 1 Or (UBound(ExcelArray, 2) > 1 AndAlso ExcelArray(1, 2) Is Nothing) Then
                                If DatastoreRoutines.GetDiscoEvent(Me) = False Then
                                    MsgBox("Cannot import this file because it's a single-dance file and the event is multi-dance", MsgBoxStyle.Critical)
                                    Exit Sub
                                End If

                                ' The first competition sheet reuses the existing tab by renaming
                                ' it, but only if no tab has been inserted yet and the event has
                                ' no competitions. Otherwise a new tab is inserted before the last
                                ' one. Example: with three tabs, LastTab 2, inserting at index 2
                                ' makes four tabs, LastTab becomes 3 and the new grid goes on tab
                                ' 2.
                                If LastTab = OriginalLastTab And DatastoreRoutines.GetNumberOfComps(Me, False) = 0 Then
                                    frmMain.TabControl1.TabPages(LastTab - 1).Text = myWorksheet.Name
                                Else
                                    frmMain.TabControl1.TabPages.Insert(frmMain.TabControl1.TabCount - 1, myWorksheet.Name)
                                    LastTab = frmMain.TabControl1.TabCount - 1
                                    frmMain.AddDataGridViewtoTabPage(LastTab - 1)
                                    frmMain.TabControl1.SelectedIndex = LastTab - 1
                                End If

                                rtbSummary.Text &= "Importing single-dance competitions..." & vbCrLf
                                RecsImported = ImportFreestyleCompetitions(ExcelArray)

                                rtbSummary.Text &= "Imported " & CStr(RecsImported) & " competitions" & vbCrLf
                            Else
                                ' B1 decides the remaining cases: dance letters mean multi-dance
                                ' competitions, and a number, stored as text or as a number, means
                                ' an entries sheet.
                                Dim DatatypeOfDances As Type = ExcelArray(1, 2).GetType

                                If DatatypeOfDances.Equals(GetType(String)) Then
                                    Dim Dances As String = DirectCast(ExcelArray(1, 2), String)
                                    Dim ValidDances As Boolean = True

                                    ' Each character of B1, with spaces removed and upper-cased,
                                    ' must be a known dance letter. Mid past the end returns an
                                    ' empty string, which Contains accepts, so the extra passes
                                    ' left by removed spaces never fail the check.
                                    For i As Integer = 1 To Dances.Length
                                        Dim DanceCodes As String = Dances.ToUpper
                                        DanceCodes = DanceCodes.Replace(" ", "")
                                        If Not "WFTQVRSCPJO".Contains(Mid(DanceCodes, i, 1)) Then ValidDances = False
                                    Next

                                    If ValidDances Then
                                        If DatastoreRoutines.GetDiscoEvent(Me) = True Then
                                            MsgBox("Cannot import this file because it's a multi-dance file and the event is single-dance", MsgBoxStyle.Critical)
                                            Exit Sub
                                        End If

                                        If LastTab = OriginalLastTab And DatastoreRoutines.GetNumberOfComps(Me, False) = 0 Then
                                            frmMain.TabControl1.TabPages(LastTab - 1).Text = myWorksheet.Name
                                        Else
                                            frmMain.TabControl1.TabPages.Insert(frmMain.TabControl1.TabCount - 1, myWorksheet.Name)
                                            LastTab = frmMain.TabControl1.TabCount - 1
                                            frmMain.AddDataGridViewtoTabPage(LastTab - 1)
                                            frmMain.TabControl1.SelectedIndex = LastTab - 1
                                        End If

                                        rtbSummary.Text &= "Importing multi-dance competitions..." & vbCrLf

                                        RecsImported = ImportBallroomLatinCompetitions(ExcelArray, myWorksheet.Name)

                                        rtbSummary.Text &= "Imported " & CStr(RecsImported) & " competitions" & " to tab " & myWorksheet.Name & vbCrLf
                                    ElseIf Val(Dances) > 0 Then
                                        rtbSummary.Text &= "Importing entries..." & vbCrLf
                                        RecsImported = ImportEntries(ExcelArray)
                                        rtbSummary.Text &= "Imported " & CStr(RecsImported) & " entries" & vbCrLf
                                        ' Entries sheets clear the unique-numbers setting, while
                                        ' names sheets set it below.
                                        SetUsingNames(True)
                                        SetNumbersAreUnique(False)
                                    End If

                                ElseIf DatatypeOfDances.Equals(GetType(Double)) Then
                                    rtbSummary.Text &= "Importing entries..." & vbCrLf
                                    RecsImported = ImportEntries(ExcelArray)
                                    rtbSummary.Text &= "Imported " & CStr(RecsImported) & " entries" & vbCrLf
                                    SetUsingNames(True)
                                    SetNumbersAreUnique(False)
                                End If
                            End If

                        ElseIf DatatypeOfValue.Equals(GetType(Double)) Then
                            ' A numeric A1 marks a names sheet: competitor numbers in column A and
                            ' names in column B.
                            rtbSummary.Text &= "Importing names..."
                            RecsImported = ImportNames(ExcelArray)
                            rtbSummary.Text &= "Done " & CStr(RecsImported) & vbCrLf
                            SetUsingNames(True)
                            SetNumbersAreUnique(True)
                        End If
                    End If
                    ' Each sheet's COM objects are released as soon as it is done, so Excel does
                    ' not keep references to them.
                    ReleaseObject(Me, xlUsedRange)
                    xlUsedRange = Nothing
                    ReleaseObject(Me, myWorksheet)
                    myWorksheet = Nothing
                Next myWorksheet
                MsgBox("Event import is complete", MsgBoxStyle.Information, "Finished")

            Catch ex As Exception
                LogError(Me, method.Name, ex, True)
            Finally
                ' The nested Try keeps a cleanup failure from escaping; it is logged instead. Quit
                ' is called before the references are released.
                Try
                    excelapp.Quit()
                    ReleaseObject(Me, xlUsedRange)
                    ReleaseObject(Me, myWorksheet)
                    ReleaseObject(Me, workbook)
                    ReleaseObject(Me, excelapp)
                Catch ex As Exception
                    LogError(Me, method.Name, ex, True)
                End Try
            End Try

        Catch ex As Exception
            LogError(Me, method.Name, ex, True)
        End Try

        ' A form left open lets the user read the summary and error boxes before closing it, which
        ' then saves the event.
        If Me.WaitForUser = False Then
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Column A holds a judge letter, B the name and an optional C the panel. Each row fills the
    ''' first judge slot from 1 to MaxNoOfAdj whose letter matches and whose name is still empty. A
    ''' second row with the same letter finds that slot taken and is reported. Rows with both cells
    ''' empty are skipped silently, and one-column sheets import nothing. On an exception it logs
    ''' and returns 0, not the count so far.
    ''' </summary>
    Private Function ImportAdjudicators(ByRef ExcelArray(,) As Object) As Integer

        Dim method As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Try
            Dim AdjudicatorCount As Integer = 0
            For j = 1 To ExcelArray.GetUpperBound(0)
                If UBound(ExcelArray, 2) >= 2 Then
                    If ExcelArray(j, 1) IsNot Nothing And ExcelArray(j, 2) IsNot Nothing Then
                        Dim name As String = ExcelArray(j, 1).ToString
                        Dim found As Boolean = False

                        For i As Integer = 1 To Subs.MaxNoOfAdj
                            If GetJudgeLetter(Me, i) = name And GetJudgeName(Me, i).Length = 0 Then
                                SetJudgeName(Me, i, ExcelArray(j, 2).ToString)

                                ' Column C is read only when the array has more than two columns;
                                ' otherwise indexing (j, 3) would throw.
                                If ExcelArray.GetUpperBound(1) > 2 Then
                                    If ExcelArray(j, 3) IsNot Nothing Then
                                        SetJudgePanel(Me, i, ExcelArray(j, 3).ToString)
                                    End If
                                End If
                                AdjudicatorCount += 1
                                found = True
                                Exit For
                            End If
                        Next

                        If found = False Then
                            rtbErrors.Text &= "Could not find an empty place for adjudicator " & ExcelArray(j, 2).ToString & vbCrLf
                        End If

                    ElseIf ExcelArray(j, 1) Is Nothing And ExcelArray(j, 2) Is Nothing Then
                    Else
                        If ExcelArray(j, 1) Is Nothing Then
                            rtbErrors.Text &= "Judge " & ExcelArray(j, 2).ToString & " has no letter " & vbCrLf
                        End If
                        If ExcelArray(j, 2) Is Nothing Then
                            rtbErrors.Text &= "Judge " & ExcelArray(j, 1).ToString & " has no name" & vbCrLf
                        End If
                    End If
                End If
            Next

            Return AdjudicatorCount

        Catch ex As Exception
            LogError(Me, method.Name, ex, True)
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Column A holds the competition name, B the dance letters and an optional C the
    ''' comma-separated entry numbers. Filename is used only in error messages; the caller passes
    ''' the worksheet name. It returns the number of competitions created, including those made
    ''' before an exception.
    ''' </summary>
    Private Function ImportBallroomLatinCompetitions(ByRef ExcelArray(,) As Object, ByVal Filename As String) As Integer

        Dim method As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Dim CompCount As Integer = 0

        Try
            For j = 1 To ExcelArray.GetUpperBound(0)
                If UBound(ExcelArray, 2) >= 2 Then
                    If ExcelArray(j, 1) IsNot Nothing And ExcelArray(j, 2) IsNot Nothing Then
                        Dim DanceCodes As String = ExcelArray(j, 2).ToString.ToUpper

                        DanceCodes = DanceCodes.Replace(" ", "")

                        Dim tempDances As String = ""

                        ' Invalid letters are dropped and reported, not fatal: e.g. "W T f x"
                        ' becomes "WTFX", keeps "WTF" and reports X.
                        For i As Integer = 1 To DanceCodes.Length
                            If "WFTQVRSCPJO".Contains(Mid(DanceCodes, i, 1)) Then
                                tempDances &= Mid(DanceCodes, i, 1)
                            Else
                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains invalid dance " & Mid(DanceCodes, i, 1) & vbCrLf
                            End If
                        Next
                        ' The limit is checked for each row, so a long sheet imports rows until
                        ' the limit is reached and reports each later row.
                        If GetNumberOfComps(Me, False) < CompsLimit Then
                            Dim CompName As String = ExcelArray(j, 1).ToString
                            ' SanitiseName may change CompName; the length comparison below
                            ' reports the competition as renamed when the length differs.
                            SanitiseName(Me, CompName, True)

                            ' New competitions go to the tab chosen by the tick, LastTab - 1.
                            Dim CompNo As Integer = frmMain.AddCompetition(CompName, LastTab - 1, 0, tempDances)

                            If CompName.Length <> ExcelArray(j, 1).ToString.Length Then
                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " was renamed " & vbCrLf
                            End If

                            frmMain.UpdateDataGridViewFromComps()

                            CompCount += 1

                            If ExcelArray.GetUpperBound(1) > 2 Then
                                If ExcelArray(j, 3) IsNot Nothing Then
                                    Dim ImportCount As Integer = 0

                                    Dim ExcelEntries As String = ExcelArray(j, 3).ToString
                                    ' Each comma-separated piece goes unchanged to AddEntry, which
                                    ' judges it: e.g. "12,15" makes two calls, and a text piece
                                    ' can return NOT_NUMERIC.
                                    Dim tempEntries() As String = ExcelEntries.Split(","c)

                                    For Each Entry In tempEntries
                                        Select Case AddEntry(Me, CompNo, Entry, "", False)
                                            Case SUCCESS
                                                ImportCount += 1
                                            Case NUMBER_EXISTS
                                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains duplicate entry " & Entry & vbCrLf
                                            Case REACHED_LIMIT
                                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " has reached the entries limit" & vbCrLf
                                            Case OUT_OF_RANGE
                                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains a number out of range " & Entry & vbCrLf
                                            Case NOT_NUMERIC
                                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " does not contain a valid number " & Entry & vbCrLf
                                            Case Else
                                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains bad entry " & Entry & vbCrLf
                                        End Select
                                    Next
                                    rtbSummary.Text &= "Imported " & CStr(ImportCount) & " entries" & vbCrLf
                                End If
                            End If

                            ' With ten-dance detection on, more than five dances, e.g.
                            ' "WTVFQSCRPJ", marks the competition as mixed style and creates its
                            ' child competitions, provided there is still room below the limit.
                            If DatastoreRoutines.GetTenDanceDetect And tempDances.Length > 5 Then
                                If GetNumberOfComps(Me, False) < Subs.CompsLimit Then

                                    SetCompMixedStyle(Me, CompNo, True)
                                    frmMain.CreateChildren(CompNo)
                                End If
                            End If
                        Else
                            rtbErrors.Text &= "Reached maximum number of competitions" & vbCrLf
                        End If
                    ElseIf ExcelArray(j, 1) Is Nothing And ExcelArray(j, 2) Is Nothing Then
                    ElseIf ExcelArray(j, 1) Is Nothing Then
                        rtbErrors.Text &= "Competition name is missing in line " & CStr(j) & " of " & Filename & vbCrLf
                    ElseIf ExcelArray(j, 2) Is Nothing Then
                        rtbErrors.Text &= "Competition dances are missing in line " & CStr(j) & " of " & Filename & vbCrLf
                    End If
                End If
            Next
        Catch ex As Exception
            LogError(Me, method.Name, ex, True)
        End Try

        Return CompCount

    End Function

    ''' <summary>
    ''' Column A holds the name, an optional C holds "G" to turn on grade points, and an optional D
    ''' holds comma-separated entries; column B is not read. Rows with an empty A are skipped
    ''' silently. Competitions get no dance letters and go to tab LastTab - 1.
    ''' </summary>
    Private Function ImportFreestyleCompetitions(ByRef ExcelArray(,) As Object) As Integer

        Dim method As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Dim CompCount As Integer = 0

        Try
            For j = 1 To ExcelArray.GetUpperBound(0)
                If ExcelArray(j, 1) IsNot Nothing Then
                    If GetNumberOfComps(Me, False) < Subs.CompsLimit Then
                        Dim CompName As String = ExcelArray(j, 1).ToString
                        SanitiseName(Me, CompName, True)
                        Dim CompNo As Integer = frmMain.AddCompetition(CompName, LastTab - 1, 0, "")
                        Dim GradePoints As Boolean = False

                        ' The bound check comes first with AndAlso, so sheets with fewer than
                        ' three columns never index column 3.
                        If UBound(ExcelArray, 2) >= 3 AndAlso ExcelArray(j, 3) IsNot Nothing Then
                            If ExcelArray(j, 3).ToString.ToUpper = "G" Then GradePoints = True
                        End If

                        SetCompGradePoints(Me, CompNo, GradePoints)

                        ' Column 4 exists only when the upper bound is greater than 3.
                        If ExcelArray.GetUpperBound(1) > 3 Then
                            If ExcelArray(j, 4) IsNot Nothing Then
                                Dim ImportCount As Integer = 0

                                Dim ExcelEntries As String = ExcelArray(j, 4).ToString
                                Dim tempEntries() As String = ExcelEntries.Split(","c)

                                For Each Entry In tempEntries
                                    Select Case AddEntry(Me, CompNo, Entry, "", False)
                                        Case SUCCESS
                                            ImportCount += 1
                                        Case NUMBER_EXISTS
                                            rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains duplicate entry " & Entry & vbCrLf
                                        Case REACHED_LIMIT
                                            rtbErrors.Text &= ExcelArray(j, 1).ToString & " has reached the entries limit" & vbCrLf
                                        Case OUT_OF_RANGE
                                            rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains a number out of range " & Entry & vbCrLf
                                        Case NOT_NUMERIC
                                            rtbErrors.Text &= ExcelArray(j, 1).ToString & " does not contain a valid number " & Entry & vbCrLf
                                        Case Else
                                            rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains bad entry " & Entry & vbCrLf
                                    End Select
                                Next
                                rtbSummary.Text &= "Imported " & CStr(ImportCount) & " entries" & vbCrLf
                            End If
                        End If

                        If CompName.Length <> ExcelArray(j, 1).ToString.Length Then
                            rtbErrors.Text &= ExcelArray(j, 1).ToString & " was renamed " & vbCrLf
                        End If

                        frmMain.UpdateDataGridViewFromComps()

                        CompCount += 1
                    Else
                        rtbErrors.Text &= "Reached maximum number of competitions" & vbCrLf
                    End If
                End If

            Next
        Catch ex As Exception
            LogError(Me, method.Name, ex, True)
        End Try

        Return CompCount

    End Function

    ''' <summary>
    ''' Column A holds the competitor number, B the name and an optional C the competition numbers
    ''' to enter. A non-numeric A makes CInt throw; the Catch logs it and returns the count so far.
    ''' Numbers outside 1 to HighestNumber are skipped without a message.
    ''' </summary>
    Private Function ImportNames(ByRef ExcelArray(,) As Object) As Integer

        Dim method As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Dim NameCount As Integer = 0

        Try
            Dim Number As Integer = 0
            Dim Name As String = String.Empty
            For i = 1 To ExcelArray.GetUpperBound(0)
                If UBound(ExcelArray, 2) >= 2 Then
                    If ExcelArray(i, 1) IsNot Nothing And ExcelArray(i, 2) IsNot Nothing Then
                        Number = CInt(ExcelArray(i, 1))

                        Dim datatype = ExcelArray(i, 2).GetType
                        If datatype.Equals(GetType(String)) Then
                            Name = ExcelArray(i, 2).ToString
                            If Number > 0 And Number <= Subs.HighestNumber Then
                                If Not DatastoreRoutines.UniqueNameExists(Me, Number) Then
                                    ' Listed punctuation is removed one character at a time until
                                    ' none is left, then trimmed: e.g. "Smith, J." becomes "Smith
                                    ' J".
                                    Dim tempindex As Integer = Name.IndexOfAny("[]()~`!@#£_$%^*+=|{}""':;.,<>\/?]".ToCharArray)
                                    While tempindex <> -1
                                        Name = Name.Remove(tempindex, 1)
                                        tempindex = Name.IndexOfAny("[]()~`!@#£_$%^*+=|{}""':;.,<>\/?]".ToCharArray)
                                    End While

                                    AddUniqueName(Me, Number, Trim(Name))

                                    NameCount += 1
                                Else
                                    rtbErrors.Text &= "Number " & CStr(Number) & " already exists" & vbCrLf
                                End If
                            End If
                        Else
                            rtbErrors.Text &= "Number " & CStr(Number) & " name is invalid" & vbCrLf
                        End If
                        ' Entries are added for every row with a text name and an in-range number,
                        ' even if the number already existed. In that case Name is the raw,
                        ' uncleaned cell text, because only the branch above cleans it.
                        ' Non-numeric pieces of column C are ignored silently.
                        If UBound(ExcelArray, 2) > 2 AndAlso datatype.Equals(GetType(String)) AndAlso Number > 0 AndAlso Number <= Subs.HighestNumber Then
                            If ExcelArray(i, 3) IsNot Nothing Then
                                Dim entries = CStr(ExcelArray(i, 3))
                                Dim tempEntries() As String = entries.Split(","c)
                                If tempEntries.Length > 0 Then
                                    For Each entry In tempEntries
                                        If IsNumeric(entry) Then
                                            AddEntryToComp(Me, CInt(entry), Number, Name, 0, 1, 0, 0)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    ElseIf ExcelArray(i, 1) Is Nothing And ExcelArray(i, 2) Is Nothing Then
                    Else
                        ' A row with just one of the two cells filled reports each missing cell
                        ' separately.
                        If ExcelArray(i, 1) Is Nothing Then
                            rtbErrors.Text &= "Competitor's number is missing in line " & CStr(i) & vbCrLf
                        End If
                        If ExcelArray(i, 2) Is Nothing Then
                            rtbErrors.Text &= "Competitor's name is missing in line " & CStr(i) & vbCrLf
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            LogError(Me, method.Name, ex, True)
        End Try

        Return NameCount

    End Function

    ''' <summary>
    ''' Column A holds the competition name, B the entry number and C its dances; rows missing any
    ''' of the three are skipped silently, and sheets with fewer than three columns import nothing.
    ''' Competitions are found by their cleaned name and created on tab 0 when absent, so rows that
    ''' share a name gather into one competition.
    ''' </summary>
    Private Function ImportEntries(ByRef ExcelArray(,) As Object) As Integer

        Dim method As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()

        Dim EntriesCount As Integer = 0

        Try
            For j = 1 To ExcelArray.GetUpperBound(0)
                If UBound(ExcelArray, 2) >= 3 Then
                    If ExcelArray(j, 1) IsNot Nothing And ExcelArray(j, 2) IsNot Nothing And ExcelArray(j, 3) IsNot Nothing Then
                        Dim CompName As String = ExcelArray(j, 1).ToString
                        SanitiseName(Me, CompName, True)
                        ' Names are cut to 40 characters before lookup, so a 45-character name
                        ' matches a competition stored under its first 40.
                        If CompName.Length > 40 Then CompName = CompName.Substring(0, 40)
                        Dim CompNo As Integer = CompetitionExists(Me, CompName)
                        ' CompetitionExists returns -1 when no competition has this name.
                        If CompNo = -1 Then CompNo = frmMain.AddCompetition(CompName, 0, 0, "")

                        Dim Entry, Dances As String

                        Entry = ExcelArray(j, 2).ToString
                        Dances = ExcelArray(j, 3).ToString

                        Select Case AddEntry(Me, CompNo, Entry, Dances, True)
                            Case SUCCESS
                                EntriesCount += 1
                            Case NUMBER_EXISTS
                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains duplicate entry " & ExcelArray(j, 2).ToString & vbCrLf
                            Case REACHED_LIMIT
                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " has reached the entries limit" & vbCrLf
                            Case OUT_OF_RANGE
                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains a number out of range " & ExcelArray(j, 2).ToString & vbCrLf
                            Case NOT_NUMERIC
                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " does not contain a valid number " & ExcelArray(j, 2).ToString & vbCrLf
                            Case Else
                                rtbErrors.Text &= ExcelArray(j, 1).ToString & " contains bad entry " & ExcelArray(j, 2).ToString & vbCrLf
                        End Select
                    End If
                End If
            Next
        Catch ex As Exception
            LogError(Me, method.Name, ex, True)
        End Try

        Return EntriesCount

    End Function

    ''' <summary>
    ''' Keeps the two panes of equal width. CInt rounds half to even: a width of 801 gives 400.5 and
    ''' a splitter distance of 400.
    ''' </summary>
    Private Sub frmImportEvent_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Dim method As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            SplitContainer1.SplitterDistance = CInt(Me.Width / 2)

        Catch ex As Exception
            LogError(Me, method.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the event whenever the form closes, whether the user closed it or the tick closed it
    ''' because WaitForUser was False.
    ''' </summary>
    Private Sub frmImportEvent_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()

        frmMain.SaveEvent()

    End Sub

End Class
