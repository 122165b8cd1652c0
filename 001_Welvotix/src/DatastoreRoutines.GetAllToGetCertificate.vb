' Serves read access and a few reshaping routines over module-level in-memory stores (current and
' archived competitions, recall sheets, final sheets, ten-dance summary sheets), plus option
' values read through GetSetting under the WelvotixDotNet key. Apart from the two
' certificate-margin readers, each routine works the same way. It records its own method, does its
' work inside Try, and passes any exception to LogError with the calling form. It then returns a
' sentinel such as Nothing, "", False or -1 instead of throwing. The GetAll routines return the
' module's dictionary references themselves, so callers that change them change the shared state.
' The final-sheet routines only act when a sheet already exists for the competition number.
Option Explicit On
Imports MySql.Data.MySqlClient
Imports System.Reflection
Imports System.Collections.Concurrent

Partial Module DatastoreRoutines
    ''' <summary>
    ''' Integer-keyed names, handed out as the same reference by GetAllUniqueNames.
    ''' </summary>
    Private UniqueNames As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Gates GetADFP: while False, the stored ADFP option is ignored and False is returned.
    ''' </summary>
    Private DiscoEvent As Boolean
#Region " Archive Competitions"

    ''' <summary>
    ''' Returns the archive dictionary reference itself, not a snapshot.
    ''' </summary>
    Public Function GetAllArchiveComps(ByVal FormName As Form) As ConcurrentDictionary(Of Integer, CompClass)
        ' A StackFrame built here describes this method, so m.Name gives LogError the routine's
        ' own name; the same pattern recurs below.
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return CompetitionsArchive
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return Nothing
    End Function

    Public Function GetArchivedCompDanceName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dance As Integer) As String
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            ' Dance numbers are 1-based and limited to 1..10, so 0 or 11 gives "". The same ""
            ' comes back when the competition is not archived. And evaluates every operand, but
            ' the indexer below only runs when all of them hold.
            If CompetitionsArchive.ContainsKey(CompNumber) And Dance > 0 And Dance <= 10 Then
                Return CompetitionsArchive(CompNumber).DanceNames(Dance)
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return ""
    End Function

    Public Function GetArchivedCompFinalDanceName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dance As Integer) As String
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            ' Same checks as GetArchivedCompDanceName, but reads the final-round dance names.
            If CompetitionsArchive.ContainsKey(CompNumber) And Dance > 0 And Dance <= 10 Then
                Return CompetitionsArchive(CompNumber).FinalDanceNames(Dance)
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return ""
    End Function

#End Region

#Region "RecallSheet"
    Public Function GetAllRecallSheets(ByVal FormName As Form) As ConcurrentDictionary(Of Integer, RecallSheetClass)
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return RecallSheetDictionary
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return Nothing
    End Function
#End Region

#Region "FinalSheet"
    ''' <summary>
    ''' Returns the 1-based slot of the entry in the competition's ten-dance sheet, or -1 when the
    ''' competition or entry is absent. Slot 0 is never searched. For example, entry 42 stored in
    ''' TenDanceSheet(3) yields 3; the first match wins.
    ''' </summary>
    Public Function EntryExistsInTenDanceFinalSummarySheet(ByVal Formname As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As Integer
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) = True Then
                With TenDanceFinalSummarySheetDictionary(CompNumber)
                    For E As Integer = 1 To UBound(.TenDanceSheet)
                        If .TenDanceSheet(E).Summary.Number = EntryNumber Then
                            Return E
                        End If
                    Next E
                End With
            End If
        Catch ex As Exception
            LogError(Formname, m.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Grows a final sheet by one dance, assuming it currently holds NoOfDances-1 dances with the
    ''' given entry and adjudicator counts. Existing marks and numbers are parked in a temporary
    ''' sheet, and the arrays are rebuilt at the new size. The saved values are then copied back.
    ''' For NoOfDances=3, dances 1 and 2 keep their marks, and dance 3 gets dance 1's entry numbers
    ''' with default marks. Returns False when no sheet exists for CompNumber.
    ''' </summary>
    Public Function FinalSheetAddDance(ByVal Formname As Form, ByVal CompNumber As Integer, ByVal NoOfDances As Integer, ByVal NoOfEntries As Integer, ByVal NoOfAdj As Integer) As Boolean
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then
                Dim FinalSheet As New FinalSheetClass(NoOfDances, NoOfEntries, NoOfAdj)
                ' Only indexes 1 and up are saved, so anything held at dance or entry index 0 is
                ' not carried over.
                For D As Integer = 1 To NoOfDances - 1
                    For C As Integer = 1 To NoOfEntries
                        For A As Integer = 1 To NoOfAdj
                            FinalSheet.Dances(D, C).Marks(A) = FinalSheetDictionary(CompNumber).Dances(D, C).Marks(A)
                            FinalSheet.Dances(D, C).Number = FinalSheetDictionary(CompNumber).Dances(D, C).Number
                        Next A
                    Next C
                Next D
                For C As Integer = 1 To NoOfEntries
                    FinalSheet.Summary(C).Number = FinalSheetDictionary(CompNumber).Summary(C).Number
                Next C
                ' ReDim without Preserve replaces the whole array, and Preserve could not change
                ' this first dimension anyway. That is why the values were copied out first.
                ReDim FinalSheetDictionary(CompNumber).Dances(NoOfDances, NoOfEntries)
                For D As Integer = 0 To NoOfDances
                    For C As Integer = 0 To NoOfEntries
                        ' Each cell, including index 0, gets fresh Marks (0..NoOfAdj) and
                        ' TotalOfPlaceOrBetter (0..NoOfEntries) arrays sized to the current
                        ' counts.
                        ReDim FinalSheetDictionary(CompNumber).Dances(D, C).Marks(NoOfAdj)
                        ReDim FinalSheetDictionary(CompNumber).Dances(D, C).TotalOfPlaceOrBetter(NoOfEntries)
                    Next C
                Next D
                ' DanceResult is reallocated without Preserve, so every per-dance result is
                ' cleared and must be recalculated after this call.
                For C As Integer = 0 To NoOfEntries
                    ReDim FinalSheetDictionary(CompNumber).Summary(C).DanceResult(NoOfDances)
                Next C
                For D As Integer = 1 To NoOfDances - 1
                    For C As Integer = 1 To NoOfEntries
                        For A As Integer = 1 To NoOfAdj
                            FinalSheetDictionary(CompNumber).Dances(D, C).Marks(A) = FinalSheet.Dances(D, C).Marks(A)
                            FinalSheetDictionary(CompNumber).Dances(D, C).Number = FinalSheet.Dances(D, C).Number
                        Next A
                    Next C
                Next D
                ' The new last dance lists the same couples as dance 1 so marks can be entered
                ' against them.
                For C As Integer = 1 To NoOfEntries
                    For A As Integer = 1 To NoOfAdj
                        FinalSheetDictionary(CompNumber).Dances(NoOfDances, C).Number = FinalSheet.Dances(1, C).Number
                    Next A
                Next C
                For C As Integer = 1 To NoOfEntries
                    FinalSheetDictionary(CompNumber).Summary(C).Number = FinalSheet.Summary(C).Number
                Next C
                FinalSheet = Nothing
                Return True
            End If
        Catch ex As Exception
            LogError(Formname, m.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Appends withdrawn couples after the existing entries of a single-dance final sheet and ranks
    ''' each one last. Their dance result, every adjudicator mark and the summary total are all set
    ''' to NoOfFinalistsAndWithdrawn. For example, with 6 entries and 2 withdrawn
    ''' (NoOfFinalistsAndWithdrawn=8), slots 7 and 8 receive the two couple numbers and marks of 8.
    ''' </summary>
    Public Function FinalSheetAddWithdrawnEntries(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal NoOfFinalistsAndWithdrawn As Integer, ByVal WithdrawnCouples() As Integer, ByVal NoOfAdj As Integer) As Boolean
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If FinalSheetDictionary.ContainsKey(CompNumber) = True Then
                With FinalSheetDictionary(CompNumber)
                    Dim EntriesCount As Integer = GetCompEntriesCount(FormName, CompNumber)
                    ' ReDim Preserve may only change the last dimension, so the sheet's dance
                    ' dimension must already have upper bound 1 or this throws. The throw is
                    ' logged and the routine returns False.
                    ReDim Preserve .Dances(1, NoOfFinalistsAndWithdrawn)
                    ReDim Preserve .Summary(NoOfFinalistsAndWithdrawn)
                    ' WithdrawnCouples is zero-based, so W-1 reads it while EntriesCount+W picks
                    ' the slot. An empty array (UBound -1) adds nothing. If EntriesCount plus the
                    ' withdrawn count exceeds NoOfFinalistsAndWithdrawn, the index fails partway
                    ' through the loop and the earlier slots stay written.
                    For W As Integer = 1 To UBound(WithdrawnCouples) + 1
                        ' The slot's DanceResult is sized to hold index 1 before it is written.
                        ReDim Preserve .Summary(EntriesCount + W).DanceResult(1)
                        .Summary(EntriesCount + W).DanceResult(1) = NoOfFinalistsAndWithdrawn
                        ReDim Preserve .Dances(1, EntriesCount + W).Marks(NoOfAdj)
                        .Dances(1, EntriesCount + W).DanceResult = NoOfFinalistsAndWithdrawn
                        .Dances(1, EntriesCount + W).Number = WithdrawnCouples(W - 1)
                        .Summary(EntriesCount + W).Total = NoOfFinalistsAndWithdrawn
                        .Summary(EntriesCount + W).Number = WithdrawnCouples(W - 1)
                        For A As Integer = 1 To NoOfAdj
                            .Dances(1, EntriesCount + W).Marks(A) = NoOfFinalistsAndWithdrawn
                        Next A
                    Next W
                End With
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reports whether a final sheet is held for the competition, not whether it has been filled
    ''' in.
    ''' </summary>
    Public Function FinalSheetExistsInDictionary(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return FinalSheetDictionary.ContainsKey(CompNumber)
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the live final-sheet dictionary reference.
    ''' </summary>
    Public Function GetAllFinalSheets(ByVal FormName As Form) As ConcurrentDictionary(Of Integer, FinalSheetClass)
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return FinalSheetDictionary
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the live ten-dance summary dictionary reference.
    ''' </summary>
    Public Function GetAllTenDanceSummarySheets(ByVal FormName As Form) As ConcurrentDictionary(Of Integer, TenDanceFinalSheetClass)
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return TenDanceFinalSummarySheetDictionary
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return Nothing
    End Function
#End Region

#Region "Competitions"
    ''' <summary>
    ''' Returns -1 if ParentNumber is not a known competition. Otherwise it collects the distinct
    ''' Round values of every competition whose Parent is ParentNumber. No children gives 1, a
    ''' single shared round gives that round, and mixed rounds give 0. For example, child rounds 2
    ''' and 2 give 2, while 2 and 3 give 0.
    ''' </summary>
    Public Function GetAllChildrenAreSameRound(ByVal FormName As Form, ByVal ParentNumber As Integer) As Integer
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(ParentNumber) = True Then
                Dim Rounds As New List(Of Integer)
                For Each Comp As KeyValuePair(Of Integer, CompClass) In CompetitionsDictionary
                    With Comp.Value
                        If .Parent = ParentNumber Then
                            If Rounds.IndexOf(.Round) = -1 Then Rounds.Add(.Round)
                        End If
                    End With
                Next
                If Rounds.Count = 0 Then Return 1
                If Rounds.Count = 1 Then Return Rounds(0)
                Return 0
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns the live competitions dictionary reference.
    ''' </summary>
    Public Function GetAllComps(ByVal FormName As Form) As ConcurrentDictionary(Of Integer, CompClass)
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return CompetitionsDictionary
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the UniqueNames reference, or Nothing if it has not been assigned.
    ''' </summary>
    Public Function GetAllUniqueNames(ByVal FormName As Form) As Dictionary(Of Integer, String)
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return UniqueNames
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives the shared (tied) placing of couples knocked out in the same round as this entry.
    ''' Entries at or past the entry's round (itself included) fill places BeyondCount+1 through
    ''' ReachedCount, and the result is the midpoint. For example, 12 entries reached round 2 and 6
    ''' went further, so places 7..12 average (12+6+1)/2 = 9.5. Returns -1 when the entry's round is
    ''' not positive.
    ''' </summary>
    Public Function GetAveragePositionForCouple(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As Single
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) = True Then
                Dim EntryRound As Integer = GetCompEntryRound(FormName, CompNumber, EntryNumber)
                If EntryRound > 0 Then
                    Dim ReachedCount As Integer = 0
                    Dim BeyondCount As Integer = 0
                    For Each Entry As KeyValuePair(Of Integer, EntryClass) In CompetitionsDictionary(CompNumber).Entries
                        If Entry.Value.Round >= EntryRound Then ReachedCount += 1
                        If Entry.Value.Round > EntryRound Then BeyondCount += 1
                    Next
                    Return (ReachedCount + BeyondCount + 1) / 2.0F
                End If
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return -1.0F
    End Function

    ''' <summary>
    ''' Counts how many judges in a space-separated index list are busy. Tokens that are not
    ''' numeric, including the empty ones produced by repeated spaces, are skipped. For example, "1
    ''' 3 x 4" checks judges 1, 3 and 4. A Nothing list throws, is logged, and returns -1.
    ''' </summary>
    Public Function GetBusyEasyPadJudgesCount(ByVal FormName As Form, ByVal JudgeIndexes As String) As Integer
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Dim Judges() As String = JudgeIndexes.Trim.Split(" "c)
            Dim BusyCount As Integer = 0
            For J As Integer = 0 To UBound(Judges)
                If IsNumeric(Judges(J)) Then
                    If GetJudgeBusy(FormName, CInt(Val(Judges(J)))) Then BusyCount += 1
                End If
            Next J
            Return BusyCount
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' False covers both a non-championship competition and an unknown competition number.
    ''' </summary>
    Public Function GetCompChampionship(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) = True Then
                Return CompetitionsDictionary(CompNumber).Championship
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same rules as the archived version: Dance must be 1..10 and the competition must exist,
    ''' otherwise "".
    ''' </summary>
    Public Function GetCompDanceName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dance As Integer) As String
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) And Dance > 0 And Dance <= 10 Then
                Return CompetitionsDictionary(CompNumber).DanceNames(Dance)
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the competition's Dances value, or "" when the competition is unknown.
    ''' </summary>
    Public Function GetCompDances(ByVal FormName As Form, ByVal CompNumber As Integer) As String
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) = True Then
                Return CompetitionsDictionary(CompNumber).Dances
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Reports the length of Dances, the same value GetCompDances returns, or -1 for an unknown
    ''' competition.
    ''' </summary>
    Public Function GetCompDancesCount(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) = True Then
                Return CompetitionsDictionary(CompNumber).Dances.Length
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns the competition's own Entries dictionary, not a copy, or Nothing when the
    ''' competition is unknown.
    ''' </summary>
    Public Function GetCompEntries(ByVal FormName As Form, ByVal CompNumber As Integer) As Dictionary(Of Integer, EntryClass)
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) = True Then
                Return CompetitionsDictionary(CompNumber).Entries
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return Nothing
    End Function
#End Region

#Region "Settings"
    ''' <summary>
    ''' ADFP is only read from settings for disco events. A stored value CBool cannot convert is
    ''' logged, and the function then ends with no Return, yielding the Boolean default False.
    ''' </summary>
    Public Function GetADFP(ByVal FormName As Form) As Boolean
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            If DiscoEvent = True Then
                Return CBool(GetSetting("WelvotixDotNet", "Options", "ADFP", "False"))
            Else
                Return False
            End If
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Defaults to 5 when the setting is absent. Non-numeric stored text is logged and gives -1.
    ''' </summary>
    Public Function GetAdvertDurationTime(ByVal FormName As Form) As Integer
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return CInt(GetSetting("WelvotixDotNet", "System", "AdvertDurationTime", "5"))
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Same default of 5 and error result of -1 as the advert duration setting.
    ''' </summary>
    Public Function GetAdvertPeriodTime(ByVal FormName As Form) As Integer
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return CInt(GetSetting("WelvotixDotNet", "System", "AdvertPeriodTime", "5"))
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Defaults to False when unset. An unconvertible value is logged and also gives False.
    ''' </summary>
    Public Function GetAllRoundsNames(ByVal FormName As Form) As Boolean
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return CBool(GetSetting("WelvotixDotNet", "Options", "AllRoundsNames", "False"))
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same conversion and fallback as AllRoundsNames.
    ''' </summary>
    Public Function GetAutoAccept(ByVal FormName As Form) As Boolean
        Dim sm As StackFrame = New StackFrame()
        Dim m As MethodBase = sm.GetMethod
        Try
            Return CBool(GetSetting("WelvotixDotNet", "Options", "AutoAccept", "False"))
        Catch ex As Exception
            LogError(FormName, m.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' No Try here, so an unconvertible stored margin throws to the caller rather than being
    ''' logged. An unset margin gives 0.
    ''' </summary>
    Public Function GetCertificateLeftMargin() As Single
        Return CSng(GetSetting("WelvotixDotNet", "Options", "LeftMargin", "0.0"))
    End Function

    ''' <summary>
    ''' Same behaviour as the left margin: 0 when unset, and conversion errors reach the caller.
    ''' </summary>
    Public Function GetCertificateTopMargin() As Single
        Return CSng(GetSetting("WelvotixDotNet", "Options", "TopMargin", "0.0"))
    End Function
#End Region

End Module
