' Setters that validate a key or index and then write one field into shared in-memory stores:
' final and recall sheets in dictionaries keyed by competition number, and the Judge and Compere
' arrays, whose slot 0 these setters never write. Each of these setters captures its own method
' through a stack frame, returns True only after a write, returns False on a missing key or
' out-of-range index, and passes any exception with the calling form to LogError. The remaining
' routines either set module-level variables, some with a positive-count check, or persist user
' options and FTP details through SaveSetting under the "WelvotixDotNet" application name.
Imports System.Collections.Concurrent

Partial Module DatastoreRoutines

#Region "Variables"

#Region "Class/Structure instances"

#Region "FinalSheet"

#End Region

#Region "HostType"

#End Region

#Region "Judge"

#End Region

#Region "RecallSheet"

#End Region

#End Region

#End Region

#Region "Properties"

#Region "Class/structure instances"

#Region "FinalSheet"

    ''' <summary>
    ''' Writes one cell of the final sheet's two-dimensional Dances grid, where the first dimension
    ''' is the dance and the second is the entry; both must fall in 1..UBound of their dimension.
    ''' </summary>
    Public Function SetFinalSheetDancesSumOfMarks(FormName As Form, CompNumber As Integer, Entry As Integer, Dance As Integer, Sum As Integer) As Boolean

        ' A StackFrame built with no arguments describes the current method, so its Name tells
        ' LogError which setter failed without a hard-coded string.
        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            ' An unknown competition number writes nothing and falls through to Return False.
            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                ' VB's And does not short-circuit, so both UBound calls always run; that is
                ' harmless only because the key check above has already passed. Example: for a
                ' grid sized (5, 8), Dance 5 with Entry 8 is written, while Dance 0 or Entry 9
                ' returns False.
                If (Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1)) And (Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2)) Then
                    FinalSheetDictionary(CompNumber).Dances(Dance, Entry).SumOfMarks = Sum
                    Return True
                End If

            End If

        Catch ex As Exception
            LogError(FormName, thismethodinfo.Name, ex, True)
        End Try

        ' Reached on a missing key, an out-of-range index, or after a logged exception, so callers
        ' cannot tell these cases apart from the result.
        Return False

    End Function

    ''' <summary>
    ''' Stores the count for one place within one dance and entry, so three indices must each pass
    ''' their own bound before the write.
    ''' </summary>
    Public Function SetFinalSheetDancesTotalOfPlaceOrBetter(FormName As Form, CompNumber As Integer, Entry As Integer, Dance As Integer,
                                                           Place As Integer, Total As Integer) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                If (Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1)) And (Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2)) Then
                    ' Place is checked against the per-cell TotalOfPlaceOrBetter array, not the
                    ' grid. Example: if that array's upper bound is 6, Place 3 writes element 3,
                    ' while Place 7 or 0 returns False.
                    If (Place > 0 And Place <= UBound(FinalSheetDictionary(CompNumber).Dances(Dance, Entry).TotalOfPlaceOrBetter, 1)) Then
                        FinalSheetDictionary(CompNumber).Dances(Dance, Entry).TotalOfPlaceOrBetter(Place) = Total
                        Return True
                    End If
                End If

            End If

        Catch ex As Exception
            LogError(FormName, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Only a positive Position is accepted. A zero or negative value returns False and leaves the
    ''' previous AnnouncedPosition in place.
    ''' </summary>
    Public Function SetFinalSheetSummaryAnnouncedPosition(Formname As Form, CompNumber As Integer, EntryIndex As Integer, Position As Integer) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                If (EntryIndex > 0 And EntryIndex <= UBound(FinalSheetDictionary(CompNumber).Summary, 1)) And Position > 0 Then
                    FinalSheetDictionary(CompNumber).Summary(EntryIndex).AnnouncedPosition = Position
                    Return True
                End If

            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Stores one entry's placing in one dance. Entry is bounded by Summary and Dance by that
    ''' entry's own DanceResult array.
    ''' </summary>
    Public Function SetFinalSheetSummaryDanceResult(Formname As Form, CompNumber As Integer, Entry As Integer,
                                                     Dance As Integer, FinalPosition As Single) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                If Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1) Then
                    If Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Summary(Entry).DanceResult, 1) Then
                        FinalSheetDictionary(CompNumber).Summary(Entry).DanceResult(Dance) = FinalPosition
                        Return True
                    End If
                End If

            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Sets the entry number shown in a Summary row.
    ''' </summary>
    Public Function SetFinalSheetSummaryEntryNumber(Formname As Form, CompNumber As Integer, Index As Integer, Number As Integer) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                ' Number must be in 1..HighestNumber. Example: with HighestNumber 120, Number 121
                ' returns False even though Index is valid.
                If (Index > 0 And Index <= UBound(FinalSheetDictionary(CompNumber).Summary, 1)) And (Number > 0 And Number <= HighestNumber) Then
                    FinalSheetDictionary(CompNumber).Summary(Index).Number = Number
                    Return True
                End If

            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Only the index is checked; any Single is stored as given, so fractional values such as 2.5
    ''' pass through unchanged.
    ''' </summary>
    Public Function SetFinalSheetSummaryFinalPosition(Formname As Form, CompNumber As Integer, EntryIndex As Integer, Position As Single) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                If (EntryIndex > 0 And EntryIndex <= UBound(FinalSheetDictionary(CompNumber).Summary, 1)) Then
                    FinalSheetDictionary(CompNumber).Summary(EntryIndex).FinalPosition = Position
                    Return True
                End If

            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Flag and total setters that follow share one pattern: only the Summary index is
    ''' range-checked, and the value itself is stored unchecked.
    ''' </summary>
    Public Function SetFinalSheetSummaryGradePoint(Formname As Form, CompNumber As Integer, Entry As Integer, GradePoint As Boolean) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                If (Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1)) Then
                    FinalSheetDictionary(CompNumber).Summary(Entry).GradePoint = GradePoint
                    Return True
                End If

            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetFinalSheetSummaryRule10(Formname As Form, CompNumber As Integer, Entry As Integer, Rule10 As Boolean) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                If (Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1)) Then
                    ' The Rule10 argument lands in the field boolRule10;
                    ' SetFinalSheetSummaryRule11 below does the same for boolRule11.
                    FinalSheetDictionary(CompNumber).Summary(Entry).boolRule10 = Rule10
                    Return True
                End If

            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetFinalSheetSummaryRule11(Formname As Form, CompNumber As Integer, Entry As Integer, Rule11 As Boolean) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                If (Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1)) Then
                    FinalSheetDictionary(CompNumber).Summary(Entry).boolRule11 = Rule11
                    Return True
                End If

            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Total is a Single and has no range check, so zero and negative totals are stored too.
    ''' </summary>
    Public Function SetFinalSheetSummaryTotal(Formname As Form, CompNumber As Integer, Entry As Integer, Total As Single) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then

                If (Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1)) Then
                    FinalSheetDictionary(CompNumber).Summary(Entry).Total = Total
                    Return True
                End If

            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

#End Region

#Region "HostType"

    ''' <summary>
    ''' Host setters index the Compere array and never grow it, so a slot beyond its current upper
    ''' bound returns False.
    ''' </summary>
    Public Function SetHostConnected(Formname As Form, Index As Integer, Connected As Boolean) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Compere, 1) Then
                Compere(Index).Connected = Connected
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetHostIPaddress(Formname As Form, Index As Integer, Address As String) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            ' Address is stored without any format check.
            If Index > 0 And Index <= UBound(Compere, 1) Then
                Compere(Index).IPaddress = Address
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

#End Region

#Region "Judge"

    ''' <summary>
    ''' Level is stored as given; only the judge index is validated.
    ''' </summary>
    Public Function SetJudgeBatteryLevel(Formname As Form, Index As Integer, Level As Integer) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Judge(Index).BatteryLevel = Level
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetJudgeBusy(Formname As Form, Index As Integer, Busy As Boolean) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Judge(Index).Busy = Busy
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetJudgeConnected(Formname As Form, Index As Integer, Connected As Boolean) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Judge(Index).Connected = Connected
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' The only judge setter that can add slots: any Index in 1..MaxNoOfAdj is accepted even when
    ''' the Judge array is still shorter.
    ''' </summary>
    Public Function SetJudgeDetails(Formname As Form, Index As Integer, Name As String, Panel As String) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= MaxNoOfAdj Then

                If Index > UBound(Judge, 1) Then
                    ' ReDim Preserve grows the array to exactly Index. Example: with an upper
                    ' bound of 3 and Index 5, slots 1..3 keep their data and slot 4 is left at its
                    ' default.
                    ReDim Preserve Judge(Index)
                End If

                ' Double quotes become apostrophes. Example: Ann "Jo" Lee is stored as Ann 'Jo'
                ' Lee. A Nothing Name throws here, which is logged and returns False, but any
                ' resize done above stays.
                Name = Name.Replace("""", "'")
                Judge(Index).Name = Name
                Judge(Index).Panel = Panel
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetJudgeIPaddress(Formname As Form, Index As Integer, Address As String) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Judge(Index).IPaddress = Address
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetJudgeLetter(Formname As Form, Index As Integer, Letter As String) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Judge(Index).Letter = Letter
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' MarkedCount is a per-judge map from competition number to count, so each judge keeps a
    ''' separate count for each competition.
    ''' </summary>
    Public Function SetJudgeMarkedCount(Formname As Form, JudgeIndex As Integer, CompNumber As Integer, Count As Integer) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If JudgeIndex > 0 And JudgeIndex <= UBound(Judge, 1) Then

                ' This is an upsert: an existing key is overwritten and a new one is added, so
                ' repeated calls for the same competition do not raise a duplicate-key error.
                If Judge(JudgeIndex).MarkedCount.ContainsKey(CompNumber) = True Then
                    Judge(JudgeIndex).MarkedCount(CompNumber) = Count
                Else
                    Judge(JudgeIndex).MarkedCount.Add(CompNumber, Count)
                End If

                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Applies the same quote replacement as SetJudgeDetails but never grows the array, so an
    ''' unseen index returns False.
    ''' </summary>
    Public Function SetJudgeName(Formname As Form, Index As Integer, Name As String) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Name = Name.Replace("""", "'")
                Judge(Index).Name = Name
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetJudgeNVC(Formname As Form, Index As Integer, NVC As Boolean) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Judge(Index).NVC = NVC
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetJudgePanel(Formname As Form, Index As Integer, Panel As String) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Judge(Index).Panel = Panel
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetJudgePingCount(Formname As Form, Index As Integer, Count As Integer) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Judge(Index).PingCount = Count
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetJudgePulse(Formname As Form, Index As Integer) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                ' Records the current local time rather than a caller-supplied value, so the pulse
                ' reflects when this setter ran.
                Judge(Index).Pulse = Now
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function SetJudgeWifiLevel(Formname As Form, Index As Integer, Level As Integer) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge, 1) Then
                Judge(Index).WifiLevel = Level
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

#End Region

#Region "RecallSheet"

    ''' <summary>
    ''' Copies each recall row's round from the competition's entry data, keyed by the row's Number.
    ''' </summary>
    Public Function SetRecallSheetByes(FormName As Form, CompNumber As Integer) As Boolean

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try

            If RecallSheetDictionary.ContainsKey(CompNumber) = True Then

                With RecallSheetDictionary(CompNumber)

                    ' Unlike the indexed setters, this loop starts at 0. An empty array has an
                    ' upper bound of -1, so the loop body never runs.
                    For i As Integer = 0 To UBound(.RecallSheet)
                        ' Rows whose Number is not an entry of the competition keep their existing
                        ' Round.
                        If EntryExistsInComp(FormName, CompNumber, .RecallSheet(i).Number) = True Then
                            .RecallSheet(i).Round = GetCompEntryRound(FormName, CompNumber, .RecallSheet(i).Number)
                        End If
                    Next

                End With

                ' Returns True whenever the competition exists, even if no row was changed.
                Return True
            End If

        Catch ex As Exception
            LogError(FormName, thismethodinfo.Name, ex, True)
        End Try

        Return False

    End Function

#End Region

#End Region

#Region "Other"

    Public Sub SetFreestyleUsesKeypad(State As Boolean)

        ' SaveSetting writes under the current user's VB and VBA Program Settings key for
        ' "WelvotixDotNet". Booleans are stored as the text "True" or "False", so readers must
        ' parse that text.
        SaveSetting("WelvotixDotNet", "Options", "FreestyleUsesKeypad", State.ToString)

    End Sub

    ''' <summary>
    ''' These SaveSetting subs have no Try block, so a failure in SaveSetting propagates to the
    ''' caller instead of reaching LogError.
    ''' </summary>
    Public Sub SetFTPRecallsAreUserDefined(State As Boolean)

        SaveSetting("WelvotixDotNet", "FTPRecalls", "UserDefined", State.ToString)

    End Sub

    ''' <summary>
    ''' Host, folder and user are stored exactly as given; only the password goes through
    ''' ProtectPassword.
    ''' </summary>
    Public Sub SetFTPRecallsFolder(Folder As String)

        SaveSetting("WelvotixDotNet", "FTPRecalls", "FtpFolder", Folder)

    End Sub

    Public Sub SetFTPRecallsHost(Host As String)

        SaveSetting("WelvotixDotNet", "FTPRecalls", "FtpHost", Host)

    End Sub

    Public Sub SetFTPRecallsPassword(Pword As String)

        ' The value is written protected for this Windows user.
        SaveSetting("WelvotixDotNet", "FTPRecalls", "FtpPass", ProtectPassword(Pword))

    End Sub

    Public Sub SetFTPRecallsUser(User As String)

        SaveSetting("WelvotixDotNet", "FTPRecalls", "FtpUser", User)

    End Sub

    Public Sub SetFTPResultsAreUserDefined(State As Boolean)

        SaveSetting("WelvotixDotNet", "FTPResults", "UserDefined", State.ToString)

    End Sub

    Public Sub SetFTPResultsFolder(Folder As String)

        SaveSetting("WelvotixDotNet", "FTPResults", "FtpFolder", Folder)

    End Sub

    Public Sub SetFTPResultsHost(Host As String)

        SaveSetting("WelvotixDotNet", "FTPResults", "FtpHost", Host)

    End Sub

    ''' <summary>
    ''' Uses the same protection as the recalls password, but under the FTPResults section.
    ''' </summary>
    Public Sub SetFTPResultsPassword(Pword As String)

        SaveSetting("WelvotixDotNet", "FTPResults", "FtpPass", ProtectPassword(Pword))

    End Sub

    Public Sub SetFTPResultsUser(User As String)

        SaveSetting("WelvotixDotNet", "FTPResults", "FtpUser", User)

    End Sub

    Public Sub SetHighVis(State As Boolean)

        SaveSetting("WelvotixDotNet", "Options", "HighVisibility", State.ToString)

    End Sub

    Public Sub SetHostRecommendations(State As Boolean)

        SaveSetting("WelvotixDotNet", "Options", "HostRecommendations", State.ToString)

    End Sub

    ''' <summary>
    ''' Stored in memory only, with no range check, unlike the SaveSetting options.
    ''' </summary>
    Public Sub SetLastCompSerialNumber(SerialNumber As Integer)

        LastCompSerialNumber = SerialNumber

    End Sub

    ''' <summary>
    ''' Sets the upper limit SetJudgeDetails accepts. Lowering it does not shrink an already-grown
    ''' Judge array.
    ''' </summary>
    Public Sub SetMaxNoOfAdj(NoOfAdj As Integer)

        MaxNoOfAdj = NoOfAdj

    End Sub

    ''' <summary>
    ''' Location and Size are assigned together, so the pair stays consistent.
    ''' </summary>
    Public Sub SetMonitorCommsPositionAndSize(Location As Point, Size As Size)

        If Not IsNothing(Location) Then
            MonitorCommsLocation = Location
            MonitorCommsSize = Size
        End If

    End Sub

    ''' <summary>
    ''' Adds the text to Notifications instead of replacing its contents.
    ''' </summary>
    Public Sub SetNotifications(Text As String)

        Notifications.Add(Text)

    End Sub

    ''' <summary>
    ''' Held in memory only, so it is not persisted the way the SaveSetting options are.
    ''' </summary>
    Public Sub SetNumbersAreUnique(State As Boolean)

        NumbersAreUnique = State

    End Sub

    Public Sub SetPrintHostRecalls(State As Boolean)

        SaveSetting("WelvotixDotNet", "Options", "HostRecalls", State.ToString)

    End Sub

    Public Sub SetPrintHostResults(State As Boolean)

        SaveSetting("WelvotixDotNet", "Options", "HostResults", State.ToString)

    End Sub

    Public Sub SetPrintRecallNumbersAndMarks(State As Boolean)

        SaveSetting("WelvotixDotNet", "Options", "NumbersAndMarks", State.ToString)

    End Sub

    Public Sub SetPrintResultsAndMarks(State As Boolean)

        SaveSetting("WelvotixDotNet", "Options", "ResultsAndMarks", State.ToString)

    End Sub

    ''' <summary>
    ''' Zero or negative counts are rejected. Example: Copies 0 returns False and RecallCopies keeps
    ''' its previous value.
    ''' </summary>
    Public Function SetRecallCopies(Copies As Integer) As Boolean

        If Copies > 0 Then
            RecallCopies = Copies
            Return True
        Else
            Return False
        End If

    End Function

    Public Sub SetRecallPreview(State As Boolean)

        SaveSetting("WelvotixDotNet", "Options", "RecallPreview", State.ToString)

    End Sub

    ''' <summary>
    ''' Same positive-only rule as SetRecallCopies, but it writes RecallToFinalCopies.
    ''' </summary>
    Public Function SetRecallSemiToFinalCopies(Copies As Integer) As Boolean

        If Copies > 0 Then
            RecallToFinalCopies = Copies
            Return True
        Else
            Return False
        End If

    End Function

#Region "HostType"

    ''' <summary>
    ''' The whole address list is persisted as one string under the System section. Any split into
    ''' separate addresses happens wherever it is read back.
    ''' </summary>
    Public Sub SetHostIPAddresses(Formname As Form, Addresses As String)

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try
            SaveSetting("WelvotixDotNet", "System", "CompereIPAddresses", Addresses)
        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

    End Sub

#End Region

#Region "Judge"

    Public Sub SetJudgeIPAddresses(Formname As Form, Addresses As String)

        Dim thismethodinfo As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod

        Try
            ' Uses the key "IPAddresses", while the compere list above uses "CompereIPAddresses",
            ' so the two lists never overwrite each other.
            SaveSetting("WelvotixDotNet", "System", "IPAddresses", Addresses)
        Catch ex As Exception
            LogError(Formname, thismethodinfo.Name, ex, True)
        End Try

    End Sub

#End Region


#End Region

#End Region

End Module
