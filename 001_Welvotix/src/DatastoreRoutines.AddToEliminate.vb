Imports System.Collections.Concurrent
Imports System.Reflection

Partial Module DatastoreRoutines

#Region "Easypad dictionaries"

    ''' <summary>
    ''' Messages waiting to go to a pad, and the last message received from a pad, keyed by judge
    ''' index. One message per judge: AddOrUpdate replaces an unsent one.
    ''' </summary>
    Public AdjDataToSend As New ConcurrentDictionary(Of Integer, String)
    Public AdjDataReceived As New ConcurrentDictionary(Of Integer, String)
    ''' <summary>
    ''' Requests from the comms monitor to the open placing screen, keyed by competition number.
    ''' The value is a judge number, except FromEasypadSkipJudge, which holds a 1-based row.
    ''' </summary>
    Public FromEasypadGetLastMessage As New ConcurrentDictionary(Of Integer, Integer)
    Public FromEasypadSkipJudge As New ConcurrentDictionary(Of Integer, Integer)
    Public FromEasypadReSendDance As New ConcurrentDictionary(Of Integer, Integer)
    Public FromEasypadVibrate As New ConcurrentDictionary(Of Integer, Integer)
    Public FromEasypadGrabMarks As New ConcurrentDictionary(Of Integer, Integer)

#End Region

#Region "Add routines"

    ''' <summary>
    ''' Store the TV message of a competition, replacing any earlier one
    ''' </summary>
    Public Function AddEasyScreenMessage(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Message As String) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            EasyScreenMessages(CompNumber) = Message
            Return True

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Add an entry typed or imported as text to a competition, in round 1 with no marks.
    ''' Returns 1 when added, 0 when the number is already in the competition, -2 for a number
    ''' outside 1 to HighestNumber, -3 for text that is not a whole number, and -4 for an unknown
    ''' competition or a logged error. -1 (entries limit) is never returned: no limit is set.
    ''' The name goes through SanitiseName as entry names do in SetCompEntryName. With
    ''' AddToChildren the entry also joins every child of the competition that lacks it, as
    ''' CreateChildCompetition would have copied it.
    ''' </summary>
    Public Function AddEntry(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryText As String _
                            , ByVal EntryName As String, ByVal AddToChildren As Boolean) As Integer
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim EntryNumber As Integer
            ' Surrounding spaces are allowed, so " 15" gives 15; "12.5" or "12a" is not a number.
            If Not Integer.TryParse(EntryText, EntryNumber) Then Return -3
            If EntryNumber < 1 Or EntryNumber > HighestNumber Then Return -2
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then Return 0
                SanitiseName(FormName, EntryName, False)
                CompetitionsDictionary(CompNumber).Entries.Add(EntryNumber, New EntryClass(EntryName, 0, 1, 0, 0))
                If AddToChildren Then
                    For Each kvp As KeyValuePair(Of Integer, CompClass) In CompetitionsDictionary
                        If kvp.Value.Parent = CompNumber AndAlso Not kvp.Value.Entries.ContainsKey(EntryNumber) Then
                            kvp.Value.Entries.Add(EntryNumber, New EntryClass(EntryName, 0, 1, 0, 0))
                        End If
                    Next
                End If
                Return 1
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -4
    End Function

    ''' <summary>
    ''' Add an entry with all its values to an archived competition. False when the competition is
    ''' not archived or already holds the entry.
    ''' </summary>
    Public Function AddEntryToArchivedComp(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer _
                                          , ByVal EntryName As String, ByVal MarksCount As Integer, ByVal Round As Integer _
                                          , ByVal WithdrawRound As Integer, ByVal ReplacementRound As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsArchive.ContainsKey(CompNumber) Then
                If Not CompetitionsArchive(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    CompetitionsArchive(CompNumber).Entries.Add(EntryNumber, New EntryClass(EntryName, MarksCount, Round, WithdrawRound, ReplacementRound))
                    Return True
                End If
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Add an entry with all its values to a competition. False when the competition is unknown
    ''' or already holds the entry; the existing entry is left as it is.
    ''' </summary>
    Public Function AddEntryToComp(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer _
                                  , ByVal EntryName As String, ByVal MarksCount As Integer, ByVal Round As Integer _
                                  , ByVal WithdrawRound As Integer, ByVal ReplacementRound As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If Not CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    CompetitionsDictionary(CompNumber).Entries.Add(EntryNumber, New EntryClass(EntryName, MarksCount, Round, WithdrawRound, ReplacementRound))
                    Return True
                End If
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Append a row to the recall sheet of a competition, with an empty Mark(NoOfDances, NoOfAdj).
    ''' False when the competition has no recall sheet or the entry is already on it.
    ''' </summary>
    Public Function AddEntryToRecallSheet(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer _
                                         , ByVal Round As Integer, ByVal NoOfDances As Integer, ByVal NoOfAdj As Integer _
                                         , ByVal Total As Integer, ByVal Recalled As Boolean) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) AndAlso Not EntryExistsInRecallSheet(FormName, CompNumber, EntryNumber) Then
                With RecallSheetDictionary(CompNumber)
                    ' Rows run from 0, so an empty sheet (UBound -1) gets row 0.
                    Dim Line As Integer = UBound(.RecallSheet) + 1
                    ReDim Preserve .RecallSheet(Line)
                    ReDim .RecallSheet(Line).Mark(NoOfDances, NoOfAdj)
                    .RecallSheet(Line).Number = EntryNumber
                    .RecallSheet(Line).Round = Round
                    .RecallSheet(Line).Total = Total
                    .RecallSheet(Line).Recalled = Recalled
                End With
                Return True
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Append a couple to the ten-dance summary sheet at the next row (rows start at 1; row 0 is
    ''' the sort's scratch row). NoOfAdj is indexed by dance from 1, so its upper bound is the
    ''' number of dances. No duplicate check: callers test EntryExistsInTenDanceFinalSummarySheet.
    ''' </summary>
    Public Function AddEntryToTenDanceFinalSummarySheet(ByVal FormName As Form, ByVal CompNumber As Integer _
                                                       , ByVal EntryNumber As Integer, ByVal NoOfAdj() As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                With TenDanceFinalSummarySheetDictionary(CompNumber)
                    Dim Row As Integer = UBound(.TenDanceSheet) + 1
                    Dim NoOfDances As Integer = UBound(NoOfAdj)
                    ReDim Preserve .TenDanceSheet(Row)
                    ReDim .TenDanceSheet(Row).Dances(NoOfDances)
                    For Dance As Integer = 1 To NoOfDances
                        ReDim .TenDanceSheet(Row).Dances(Dance).Marks(NoOfAdj(Dance))
                    Next
                    ReDim .TenDanceSheet(Row).Summary.DanceResult(NoOfDances)
                    .TenDanceSheet(Row).Summary.Number = EntryNumber
                End With
                Return True
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Create a competition under the next serial number, placed after every row already on its
    ''' tab. Name is passed back sanitised (40 characters at most). Returns the number, or -1.
    ''' </summary>
    Public Function AddNewCompetition(ByVal FormName As Form, ByRef Name As String, ByVal TabIndex As Integer _
                                     , ByVal Parent As Integer, ByVal Dances As String) As Integer
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            SanitiseName(FormName, Name, True)
            ' TabRow is 1-based, so an empty tab gives row 1.
            Dim LastRow As Integer = 0
            For Each kvp As KeyValuePair(Of Integer, CompClass) In CompetitionsDictionary
                If kvp.Value.TabPage = TabIndex And kvp.Value.TabRow > LastRow Then LastRow = kvp.Value.TabRow
            Next
            Dim CompNumber As Integer = GetNextCompSerialNumber(FormName)
            If CompetitionsDictionary.TryAdd(CompNumber, New CompClass(Name, TabIndex, LastRow + 1, Parent, Dances)) Then Return CompNumber

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Add a competition read from an event file under its saved number, to the archive when
    ''' Archived is set. False for a number below 1 or one already held. The serial counter is
    ''' raised to the number, so later competitions cannot take it.
    ''' </summary>
    Public Function AddOldCompetition(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Competition As CompClass _
                                     , ByVal Archived As Boolean) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompNumber > 0 And Competition IsNot Nothing Then
                Dim Target As ConcurrentDictionary(Of Integer, CompClass) = If(Archived, CompetitionsArchive, CompetitionsDictionary)
                If Target.TryAdd(CompNumber, Competition) Then
                    If CompNumber > LastCompSerialNumber Then LastCompSerialNumber = CompNumber
                    Return True
                End If
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Store the name of a couple number, replacing any earlier one. Numbers below 1 are refused.
    ''' </summary>
    Public Function AddUniqueName(ByVal FormName As Form, ByVal CoupleNumber As Integer, ByVal Name As String) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CoupleNumber > 0 Then
                UniqueNames(CoupleNumber) = Name
                Return True
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

#End Region

#Region "Judge routines"

    ''' <summary>
    ''' True when no judge in the space-separated list is busy (see GetBusyEasyPadJudgesCount).
    ''' </summary>
    Public Function AllSelectedJudgesAreIdle(ByVal FormName As Form, ByVal JudgeIndexes As String) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' -1 (a logged error) also gives False.
            Return GetBusyEasyPadJudgesCount(FormName, JudgeIndexes) = 0

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' True when at least one judge in the space-separated list of judge indexes has a pad
    ''' connected. Pieces that are not numbers are skipped.
    ''' </summary>
    Public Function AnyJudgeIsConnected(ByVal FormName As Form, ByVal JudgeIndexes As String) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            For Each Index As String In JudgeIndexes.Trim.Split(" "c)
                If IsNumeric(Index) AndAlso GetJudgeConnected(FormName, CInt(Val(Index))) Then Return True
            Next

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

#End Region

#Region "Create and clear"

    ''' <summary>
    ''' Event data only: competitions, archive, sheets, names, TV messages, notifications, the
    ''' serial counter, judges' marked counts and pending pad requests. The officials (Judge,
    ''' Compere, Screen), the pad message queues and the settings are kept.
    ''' </summary>
    Public Sub ClearDatastore()
        CreateDatastore()
        LastCompSerialNumber = 0
        ' Marked counts are keyed by competition number, and numbers start again at 1.
        For Index As Integer = 1 To UBound(Judge)
            If Judge(Index).MarkedCount IsNot Nothing Then Judge(Index).MarkedCount.Clear()
        Next
        FromEasypadGetLastMessage.Clear()
        FromEasypadSkipJudge.Clear()
        FromEasypadReSendDance.Clear()
        FromEasypadVibrate.Clear()
        FromEasypadGrabMarks.Clear()
    End Sub

    ''' <summary>
    ''' Drop any pending comms monitor request for a competition
    ''' </summary>
    Public Sub ClearEasypadDictionaries(ByVal FormName As Form, ByVal CompNumber As Integer)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Value As Integer
            FromEasypadGetLastMessage.TryRemove(CompNumber, Value)
            FromEasypadSkipJudge.TryRemove(CompNumber, Value)
            FromEasypadReSendDance.TryRemove(CompNumber, Value)
            FromEasypadVibrate.TryRemove(CompNumber, Value)
            FromEasypadGrabMarks.TryRemove(CompNumber, Value)

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Set every mark on the recall sheet of a competition back to False. Totals and recalled
    ''' flags are left; they are worked out from the marks when the recall is made.
    ''' </summary>
    Public Function ClearRecallSheetMarks(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                With RecallSheetDictionary(CompNumber)
                    For Line As Integer = 0 To UBound(.RecallSheet)
                        If .RecallSheet(Line).Mark IsNot Nothing Then Array.Clear(.RecallSheet(Line).Mark, 0, .RecallSheet(Line).Mark.Length)
                    Next
                End With
                Return True
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The number of the first competition with exactly this name, or -1
    ''' </summary>
    Public Function CompetitionExists(ByVal FormName As Form, ByVal Name As String) As Integer
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            For Each kvp As KeyValuePair(Of Integer, CompClass) In CompetitionsDictionary
                If kvp.Value.CompName = Name Then Return kvp.Key
            Next

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Create the module's empty collections. Called at the start, before InitialiseOfficials,
    ''' and by ClearDatastore. Officials already set up are kept.
    ''' </summary>
    Public Sub CreateDatastore()
        CompetitionsDictionary = New ConcurrentDictionary(Of Integer, CompClass)
        CompetitionsArchive = New ConcurrentDictionary(Of Integer, CompClass)
        RecallSheetDictionary = New ConcurrentDictionary(Of Integer, RecallSheetClass)
        FinalSheetDictionary = New ConcurrentDictionary(Of Integer, FinalSheetClass)
        Rule10SheetDictionary = New ConcurrentDictionary(Of Integer, Rule10SheetClass)
        Rule11SheetDictionary = New ConcurrentDictionary(Of Integer, Rule11SheetClass)
        TenDanceFinalSummarySheetDictionary = New ConcurrentDictionary(Of Integer, TenDanceFinalSheetClass)
        TenDanceRule10SheetDictionary = New ConcurrentDictionary(Of Integer, Rule10SheetClass)
        TenDanceRule11SheetDictionary = New ConcurrentDictionary(Of Integer, Rule11SheetClass)
        EasyScreenMessages = New Dictionary(Of Integer, String)
        UniqueNames = New Dictionary(Of Integer, String)
        Notifications = New List(Of String)
        ' Slot 0 is unused; InitialiseOfficials sizes these for real.
        If Judge Is Nothing Then ReDim Judge(0)
        If Compere Is Nothing Then ReDim Compere(4)
        If Screen Is Nothing Then ReDim Screen(4)
    End Sub

#End Region

#Region "Recall routines"

    ''' <summary>
    ''' After a recall: couples recalled from the current round move up one round, then the
    ''' competition does. Couples with a bye are already one round ahead and so stay where they
    ''' are; couples not recalled keep the round they went out in.
    ''' </summary>
    Public Function EliminateEntries(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) And CompetitionsDictionary.ContainsKey(CompNumber) Then
                Dim Round As Integer = CompetitionsDictionary(CompNumber).Round
                With RecallSheetDictionary(CompNumber)
                    For Line As Integer = 0 To UBound(.RecallSheet)
                        If .RecallSheet(Line).Recalled And .RecallSheet(Line).Round = Round Then
                            IncrementCompEntryRound(FormName, CompNumber, .RecallSheet(Line).Number)
                        End If
                    Next
                End With
                Return IncrementCompRound(FormName, CompNumber)
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

#End Region

End Module
