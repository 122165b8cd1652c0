' Holds the program's shared in-memory store of competitions, the sheets attached to them,
' on-screen TV messages and judges, plus routines that create, copy, query and delete those
' records. Every store is keyed by competition number. A child competition shares the dictionary
' with its parent and points back to it through its Parent value. Deletion cascades through
' DeleteAllChildren and DeleteCompAndData, which clears the archive, recall sheet, final sheet and
' the competition itself in that order. Each routine checks the key first, catches any exception,
' passes it to LogError with the calling form and its own method name, and returns a sentinel (-1,
' False or an empty result). The dictionaries are declared without values here, so they must be
' assigned before any routine runs.
Imports System.Management
Imports System.Reflection
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop

Partial Module DatastoreRoutines

#Region "Declare dictionaries"

    ''' <summary>
    ''' One recall sheet per competition, keyed by competition number. CreateNewRecallSheet replaces
    ''' it, and DeleteRecallSheetFromDictionary removes it, including as part of DeleteCompAndData.
    ''' </summary>
    Private RecallSheetDictionary As Concurrent.ConcurrentDictionary(Of Integer, RecallSheetClass)
    ''' <summary>
    ''' One final sheet per competition. CreateNewFinalSheet fills it with the current round's
    ''' entries, and DeleteCompAndData removes it.
    ''' </summary>
    Private FinalSheetDictionary As Concurrent.ConcurrentDictionary(Of Integer, FinalSheetClass)
    ''' <summary>
    ''' Rule 10 and rule 11 sheets for ordinary competitions, sized by the competition's entry count
    ''' when they are created.
    ''' </summary>
    Private Rule10SheetDictionary As Concurrent.ConcurrentDictionary(Of Integer, Rule10SheetClass)
    Private Rule11SheetDictionary As Concurrent.ConcurrentDictionary(Of Integer, Rule11SheetClass)

    ''' <summary>
    ''' The ten-dance sheets are kept apart from the per-competition ones. In this module they are
    ''' only ever replaced by their Create routines, never removed on their own.
    ''' </summary>
    Private TenDanceFinalSummarySheetDictionary As Concurrent.ConcurrentDictionary(Of Integer, TenDanceFinalSheetClass)
    Private TenDanceRule10SheetDictionary As Concurrent.ConcurrentDictionary(Of Integer, Rule10SheetClass)
    Private TenDanceRule11SheetDictionary As Concurrent.ConcurrentDictionary(Of Integer, Rule11SheetClass)
    ''' <summary>
    ''' Live competitions keyed by the serial number from GetNextCompSerialNumber. Parents and their
    ''' children sit side by side in this dictionary, linked only by CompClass.Parent.
    ''' </summary>
    Private CompetitionsDictionary As Concurrent.ConcurrentDictionary(Of Integer, CompClass)
    ''' <summary>
    ''' Archived competitions use the same numbers as live ones. DeleteCompAndData clears a number
    ''' from both dictionaries.
    ''' </summary>
    Private CompetitionsArchive As Concurrent.ConcurrentDictionary(Of Integer, CompClass)


    ''' <summary>
    ''' List of current TV messages
    ''' </summary>
    Private EasyScreenMessages As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Judge records. DeleteJudgeMarkedCount accepts indexes from 1 up to the upper bound, so slot
    ''' 0 is never touched there. Each judge's MarkedCount is keyed by competition number.
    ''' </summary>
    Private Judge() As JudgeType

#End Region

#Region "CompClass Routines"

    ''' <summary>
    ''' Builds a child of ParentNumber that shares the parent's TabPage and holds a copy of each
    ''' parent entry under the same entry number. Returns the new competition number, or -1 when the
    ''' parent is missing or an error is logged.
    ''' </summary>
    Public Function CreateChildCompetition(ByVal FormName As Form, ByVal ChildName As String _
                                          , ByVal ParentNumber As Integer _
                                          , ByVal Dance As String _
                                          , ByVal RowNumber As Integer) As Integer
        ' Each routine captures its own MethodBase from the current stack frame, so LogError can
        ' report which routine failed.
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(ParentNumber) Then
                Dim Competition As New CompClass(ChildName, CompetitionsDictionary(ParentNumber).TabPage _
                                                 , RowNumber, ParentNumber, Dance)
                ' Each child entry is a new EntryClass built from the parent entry's name, marks
                ' count and withdraw and replacement rounds. The constructor's third argument is
                ' the literal 1 for every copy, whatever the parent entry holds.
                For Each kvp As KeyValuePair(Of Integer, EntryClass) In CompetitionsDictionary(ParentNumber).Entries
                    Dim TempEntry As New EntryClass(kvp.Value.EntryName, kvp.Value.MarksCount, 1 _
                                                   , kvp.Value.WithdrawRound, kvp.Value.ReplacementRound)
                    Competition.Entries.Add(kvp.Key, TempEntry)
                    TempEntry = Nothing
                Next

                ' The serial number is drawn only after the entries are copied, so an exception
                ' while copying consumes no number and adds nothing to the dictionary.
                Dim CompNumber As Integer = GetNextCompSerialNumber(FormName)
                CompetitionsDictionary.TryAdd(CompNumber, Competition)
                Return CompNumber
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        ' Reached when the parent is absent or an exception was logged, so -1 means that no child
        ' was stored.
        Return -1
    End Function

    ''' <summary>
    ''' Copies SourceCompNumber under a fresh serial number and reports that number through the
    ''' ByRef TargetCompNumber. Returns False when the source is missing or an error is logged.
    ''' </summary>
    Public Function CreateDuplicateCompetition(ByVal FormName As Form, ByVal SourceCompNumber As Integer _
                                            , ByVal TabPage As Integer _
                                            , ByRef TargetCompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(SourceCompNumber) Then
                ' The copy comes from CompClass.Clone, and only its TabPage is overwritten, so the
                ' duplicate can be shown on a different tab from its source.
                Dim TempComp As CompClass = CompetitionsDictionary(SourceCompNumber).Clone
                TempComp.TabPage = TabPage
                ' TargetCompNumber is written only on this path. When the source is missing, the
                ' caller's variable keeps whatever it held before.
                TargetCompNumber = GetNextCompSerialNumber(FormName)
                CompetitionsDictionary.TryAdd(TargetCompNumber, TempComp)
                TempComp = Nothing

                Return True
            End If

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Decrement the competition round in easydata when the number 
    ''' of allowable withdrawals has been exhausted
    ''' </summary>
    ''' <param name="Formname">The calling form</param>
    ''' <param name="CompNumber">The competition to be adjusted</param>
    Public Sub DecrementCompRound(ByVal Formname As Form, ByVal CompNumber As Integer)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Dim CurrentComp As CompClass = CompetitionsDictionary(CompNumber)
                ' No lower bound is applied. A competition in round 1 drops to round 0, and
                ' repeated calls keep going down.
                CurrentComp.Round -= 1
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This function deletes all children of a given competition. All locations on the 
    ''' current competitions tab need to be deleted. 
    ''' </summary>
    ''' <param name="Formname">Calling form name</param>
    ''' <param name="ParentNumber">Parent number of the children to be deleted</param>
    ''' <returns>List of all children deleted</returns>
    Public Function DeleteAllChildren(ByVal Formname As Form, ByVal ParentNumber As Integer) As List(Of Integer)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Dim ToBeDeletedChildren As New List(Of Integer)
        Try
            ' The first pass only collects the keys of direct children. Grandchildren, whose
            ' Parent is a child's number, are not matched.
            For Each kvp As KeyValuePair(Of Integer, CompClass) In CompetitionsDictionary
                If kvp.Value.Parent = ParentNumber Then ToBeDeletedChildren.Add(kvp.Key)
            Next
            ' The deletions run in a second pass over the collected list, so the competitions
            ' dictionary is not modified while it is being enumerated in the first loop.
            For Each ChildCompNumber As Integer In ToBeDeletedChildren
                DeleteCompAndData(Formname, ChildCompNumber)
            Next

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        ' The list holds every matched key, whether or not DeleteCompAndData succeeded for it.
        ' After an exception it holds whatever had been collected so far.
        Return ToBeDeletedChildren
    End Function

    ''' <summary>
    ''' Delete a competition from the archive dictionary 
    ''' </summary>
    ''' <param name="Formname">The calling form</param>
    ''' <param name="CompNumber">The competition to be deleted</param>
    Public Function DeleteArchivedCompFromDictionary(ByVal Formname As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsArchive.ContainsKey(CompNumber) Then
                Dim TempComp As New CompClass("", 0, 0, 0, "")
                ' The placeholder CompClass only satisfies the ByRef out parameter of TryRemove,
                ' which overwrites it with the removed value. The result of TryRemove is not
                ' checked, so True means only that the key was present.
                CompetitionsArchive.TryRemove(CompNumber, TempComp)

                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Delete a competition from the competitions dictionary
    ''' </summary>
    ''' <param name="Formname">The calling form</param>
    ''' <param name="CompNumber">The competition to be deleted</param>
    Public Function DeleteComp(ByVal Formname As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Dim TempComp As New CompClass("", 0, 0, 0, "")
                ' As with the archive, the placeholder is overwritten by the removed competition
                ' through the ByRef argument.
                CompetitionsDictionary.TryRemove(CompNumber, TempComp)

                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Delete all entries for a given competition if the competition is in round 1 
    ''' or if the force delete flag is set to true
    ''' </summary>
    ''' <param name="Formname">Caling form</param>
    ''' <param name="CompNumber">The competition to be processed</param>
    ''' <param name="ForceDelete">Optional. Force all entries to be deleted</param>
    Public Function DeleteCompAllEntries(ByVal Formname As Form, ByVal CompNumber As Integer _
                                        , Optional ByVal ForceDelete As Boolean = False) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                ' Entries can be cleared only while the competition is still in round 1, unless
                ' ForceDelete overrides that. A competition in round 2 without the flag returns
                ' False and keeps its entries.
                If CompetitionsDictionary(CompNumber).Round = 1 Or ForceDelete Then
                    CompetitionsDictionary(CompNumber).Entries.Clear()
                    Return True
                End If
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Delete a competition from Easydata
    ''' </summary>
    ''' <param name="Formname">The calling form</param>
    ''' <param name="CompNumber">The competition to be deleted</param>
    Public Function DeleteCompAndData(ByVal Formname As Form _
                                   , ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' The archive and sheet deletions run before DeleteComp, while the competition is
            ' still in CompetitionsDictionary. DeleteFinalSheetFromDictionary and
            ' DeleteRecallSheetFromDictionary read its dance, entry and judge counts at that
            ' point. Only DeleteComp's result is returned, so the first three results do not
            ' affect the return value.
            DeleteCompetitionFromArchive(Formname, CompNumber)
            DeleteRecallSheetFromDictionary(Formname, CompNumber)
            DeleteFinalSheetFromDictionary(Formname, CompNumber)
            Return DeleteComp(Formname, CompNumber)

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Remove an entry from a given competition
    ''' </summary>
    Public Function DeleteCompEntry(ByVal Formname As Form _
                                  , ByVal CompNumber As Integer _
                                  , ByVal EntryNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Dim CurrentComp As CompClass = CompetitionsDictionary(CompNumber)
                ' Removal is allowed only in round 1, with no force option. Children keep the
                ' entry unless DeleteEntryFromAllChildren is also called.
                If CurrentComp.Round = 1 And CurrentComp.Entries.ContainsKey(EntryNumber) Then
                    CurrentComp.Entries.Remove(EntryNumber)
                    Return True
                End If
                CurrentComp = Nothing
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Deletes the competition data from the competition archive
    ''' </summary>
    ''' <param name="Formname">The form calling this module</param>
    ''' <param name="CompNumber">The number of the competition</param>
    ''' <returns>Boolean - True if deletion OK, otherwise false.</returns>
    Public Function DeleteCompetitionFromArchive(ByVal Formname As Form _
                                               , ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If CompetitionsArchive.ContainsKey(CompNumber) Then
                Dim TempComp As New CompClass("", 0, 0, 0, "")
                CompetitionsArchive.TryRemove(CompNumber, TempComp)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' This function removes all entries from all children of a competition 
    ''' The function is called when the entry is deleted from the parent
    ''' </summary>
    ''' <param name="FormName">Calling form name</param>
    ''' <param name="ParentNumber">Parent number of the children to be updated</param>
    ''' <param name="EntryNumber">Number of entry to be deleted</param>
    ''' <returns>Integer: Number of entries removed</returns>
    Public Function DeleteEntryFromAllChildren(ByVal FormName As Form _
                                               , ByVal ParentNumber As Integer _
                                               , ByVal EntryNumber As Integer) As Integer
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CountRemoved As Integer = 0
            ' Every competition whose Parent equals ParentNumber is checked, whatever its round. A
            ' child counts once when it held the entry.
            For Each kvp As KeyValuePair(Of Integer, CompClass) In CompetitionsDictionary
                If kvp.Value.Parent = ParentNumber Then
                    If kvp.Value.Entries.ContainsKey(EntryNumber) Then
                        kvp.Value.Entries.Remove(EntryNumber)
                        CountRemoved += 1
                    End If
                End If
            Next
            ' 0 means no child held the entry, while -1 is kept for a logged exception.
            Return CountRemoved

        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Check whether an entry exists in a given competition
    ''' </summary>
    Public Function EntryExistsInComp(ByVal Formname As Form _
                                    , ByVal CompNumber As Integer _
                                    , ByVal EntryNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' When the competition is missing, the code falls through to False, the same answer as
            ' a missing entry.
            If CompetitionsDictionary.ContainsKey(CompNumber) Then Return CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber)

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function


#End Region

#Region "EasyScreenMessages Routines"

    ''' <summary>
    ''' Delete all messages from the TV for a given page number
    ''' </summary>
    ''' <param name="Formname">The form calling this function</param>
    ''' <param name="Compnumber">The page number for which the messages are deleted</param>
    ''' <returns>Boolean: True if the delete succeeds</returns>
    Public Function DeleteEasyScreenMessage(ByVal Formname As Form _
                                          , ByVal Compnumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' TV messages are keyed by the number passed as Compnumber, one string per key. False
            ' means there was no message to remove.
            If EasyScreenMessages.ContainsKey(Compnumber) Then
                EasyScreenMessages.Remove(Compnumber)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

#End Region

#Region "FinalSheetClass and judge Routines"

    ''' <summary>
    ''' Create a new final sheet for a competition, filled with the entries of the current round
    ''' </summary>
    Public Function CreateNewFinalSheet(ByVal Formname As Form _
                                      , ByVal CompNumber As Integer _
                                      , ByVal NoOfAdj As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' A final sheet is built only when the competition has at least one dance and one
            ' entry. Otherwise no sheet is stored and False is returned.
            Dim DancesCount As Integer = GetCompDancesCount(Formname, CompNumber)
            Dim EntriesCount As Integer = GetCompEntriesCount(Formname, CompNumber)
            If DancesCount > 0 And EntriesCount > 0 Then
                Dim NewFinalSheet As New FinalSheetClass(DancesCount, EntriesCount, NoOfAdj)
                Dim EntryNumbers As New List(Of Integer)
                Dim Entries As Dictionary(Of Integer, EntryClass) = GetCompEntries(Formname, CompNumber)
                Dim CurrentRound As Integer = GetCompRound(Formname, CompNumber)
                For Each kvp As KeyValuePair(Of Integer, EntryClass) In Entries
                    ' Only entries whose Round equals the current round and that have not
                    ' withdrawn (WithdrawRound = 0) go on the sheet. Entries eliminated earlier
                    ' carry a lower Round and are skipped.
                    If kvp.Value.Round = CurrentRound And kvp.Value.WithdrawRound = 0 Then EntryNumbers.Add(kvp.Key)
                Next
                ' Sorting ascending makes the sheet order follow entry numbers rather than the
                ' dictionary's enumeration order.
                EntryNumbers.Sort()
                ' Positions are 1-based. For example, with entries 12, 5 and 30 and two dances,
                ' the sorted list is 5, 12, 30. Dances(1,1) and Dances(2,1) get 5, Dances(1,2) and
                ' Dances(2,2) get 12, and Summary(3) gets 30. Slots beyond the filtered count keep
                ' their initial values.
                For EntryCnt As Integer = 1 To EntryNumbers.Count
                    For DanceCnt As Integer = 1 To DancesCount
                        NewFinalSheet.Dances(DanceCnt, EntryCnt).Number = EntryNumbers(EntryCnt - 1)
                    Next
                    NewFinalSheet.Summary(EntryCnt).Number = EntryNumbers(EntryCnt - 1)
                Next
                EntryNumbers = Nothing

                ' Any existing final sheet is removed first because TryAdd does not overwrite an
                ' existing key. The placeholder exists only for TryRemove's ByRef argument.
                If FinalSheetDictionary.ContainsKey(CompNumber) Then
                    Dim OldFinalSheet As New FinalSheetClass(DancesCount, EntriesCount, NoOfAdj)
                    FinalSheetDictionary.TryRemove(CompNumber, OldFinalSheet)
                End If
                FinalSheetDictionary.TryAdd(CompNumber, NewFinalSheet)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Create a new recall sheet for a competition, filled with the entries still in the competition
    ''' </summary>
    Public Function CreateNewRecallSheet(ByVal Formname As Form _
                                       , ByVal CompNumber As Integer _
                                       , ByVal NoOfAdj As Integer _
                                       , ByVal NoOfEntries As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim DancesCount As Integer = GetCompDancesCount(Formname, CompNumber)
            Dim CurrentRound As Integer = GetCompRound(Formname, CompNumber)
            ' Only a negative dance count or round blocks creation, so zero passes. The sheet is
            ' stored even when NoOfEntries is 0, in which case it is left unfilled.
            If DancesCount > -1 And CurrentRound > -1 Then
                Dim NewRecallSheet As New RecallSheetClass(NoOfEntries, DancesCount, NoOfAdj)
                If NoOfEntries > 0 Then
                    Dim LineIndex As Integer = 0
                    ' Lines are filled from index 0 in the dictionary's enumeration order, not
                    ' sorted as on the final sheet. LineIndex counts only the entries that
                    ' qualify.
                    For Each kvp As KeyValuePair(Of Integer, EntryClass) In CompetitionsDictionary(CompNumber).Entries
                        ' An entry qualifies when it reached at least the current round and has
                        ' not withdrawn. For example, in round 2 an entry with Round 3 is listed
                        ' with Round 3, while an entry with Round 1 is left out.
                        If kvp.Value.Round >= CurrentRound And kvp.Value.WithdrawRound = 0 Then
                            NewRecallSheet.RecallSheet(LineIndex).Number = kvp.Key
                            NewRecallSheet.RecallSheet(LineIndex).Round = kvp.Value.Round
                            NewRecallSheet.RecallSheet(LineIndex).Recalled = False
                            LineIndex += 1
                        End If
                    Next
                End If

                ' A previous recall sheet for the competition is dropped so that TryAdd can store
                ' the new one under the same key.
                If RecallSheetDictionary.ContainsKey(CompNumber) Then
                    Dim OldRecallSheet As New RecallSheetClass(NoOfEntries, DancesCount, NoOfAdj)
                    RecallSheetDictionary.TryRemove(CompNumber, OldRecallSheet)
                End If
                RecallSheetDictionary.TryAdd(CompNumber, NewRecallSheet)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Replaces the competition's rule 10 sheet with an empty one sized by its entry count. A
    ''' competition with no entries gets no sheet and returns False.
    ''' </summary>
    Public Function CreateNewRule10Sheet(ByVal Formname As Form _
                                       , ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim EntriesCount As Integer = GetCompEntriesCount(Formname, CompNumber)
            If EntriesCount > 0 Then
                Dim NewSheet As New Rule10SheetClass(EntriesCount)
                If Rule10SheetDictionary.ContainsKey(CompNumber) Then
                    Dim OldSheet As New Rule10SheetClass(EntriesCount)
                    Rule10SheetDictionary.TryRemove(CompNumber, OldSheet)
                End If
                Rule10SheetDictionary.TryAdd(CompNumber, NewSheet)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same replace pattern as the rule 10 sheet, sized by entry count, but stored in
    ''' Rule11SheetDictionary.
    ''' </summary>
    Public Function CreateNewRule11Sheet(ByVal Formname As Form _
                                       , ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim EntriesCount As Integer = GetCompEntriesCount(Formname, CompNumber)
            If EntriesCount > 0 Then
                Dim NewSheet As New Rule11SheetClass(EntriesCount)
                If Rule11SheetDictionary.ContainsKey(CompNumber) Then
                    Dim OldSheet As New Rule11SheetClass(EntriesCount)
                    Rule11SheetDictionary.TryRemove(CompNumber, OldSheet)
                End If
                Rule11SheetDictionary.TryAdd(CompNumber, NewSheet)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' No size check is made here, so a sheet is always built and stored from NoOfDances and the
    ''' NoOfAdj array unless the constructor throws.
    ''' </summary>
    Public Function CreateNewTenDanceFinalSummarySheet(ByVal Formname As Form _
                                                     , ByVal CompNumber As Integer _
                                                     , ByVal NoOfDances As Integer _
                                                     , ByVal NoOfAdj() As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim NewSheet As New TenDanceFinalSheetClass(NoOfDances, NoOfAdj)
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                Dim OldSheet As New TenDanceFinalSheetClass(NoOfDances, NoOfAdj)
                TenDanceFinalSummarySheetDictionary.TryRemove(CompNumber, OldSheet)
            End If
            TenDanceFinalSummarySheetDictionary.TryAdd(CompNumber, NewSheet)
            Return True

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The ten-dance rule 10 sheet is sized by the finalist total passed in, not by the
    ''' competition's own entry count. A total of 0 or less stores nothing.
    ''' </summary>
    Public Function CreateNewTenDanceRule10Sheet(ByVal Formname As Form _
                                               , ByVal CompNumber As Integer _
                                               , ByVal TotalNumberOfFinalists As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If TotalNumberOfFinalists > 0 Then
                Dim NewSheet As New Rule10SheetClass(TotalNumberOfFinalists)
                If TenDanceRule10SheetDictionary.ContainsKey(CompNumber) Then
                    Dim OldSheet As New Rule10SheetClass(TotalNumberOfFinalists)
                    TenDanceRule10SheetDictionary.TryRemove(CompNumber, OldSheet)
                End If
                TenDanceRule10SheetDictionary.TryAdd(CompNumber, NewSheet)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Mirrors the ten-dance rule 10 routine and stores its result in
    ''' TenDanceRule11SheetDictionary.
    ''' </summary>
    Public Function CreateNewTenDanceRule11Sheet(ByVal Formname As Form _
                                               , ByVal CompNumber As Integer _
                                               , ByVal TotalNumberOfFinalists As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If TotalNumberOfFinalists > 0 Then
                Dim NewSheet As New Rule11SheetClass(TotalNumberOfFinalists)
                If TenDanceRule11SheetDictionary.ContainsKey(CompNumber) Then
                    Dim OldSheet As New Rule11SheetClass(TotalNumberOfFinalists)
                    TenDanceRule11SheetDictionary.TryRemove(CompNumber, OldSheet)
                End If
                TenDanceRule11SheetDictionary.TryAdd(CompNumber, NewSheet)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' EntryIndex is a position in the recall sheet array, not an entry number. Positions outside 0
    ''' to the upper bound return False and leave the sheet unchanged.
    ''' </summary>
    Public Function DeleteEntryFromRecallSheet(ByVal Formname As Form _
                                               , ByVal CompNumber As Integer _
                                               , ByVal EntryIndex As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                Dim CurrentRecallSheet As RecallSheetClass = RecallSheetDictionary(CompNumber)
                Dim LastLine As Integer = UBound(CurrentRecallSheet.RecallSheet)
                If EntryIndex >= 0 And EntryIndex <= LastLine Then
                    ' Each later line moves down one slot over the removed one. For example, lines
                    ' A, B, C, D with EntryIndex 1 become A, C, D, D before the resize.
                    For Cnt As Integer = EntryIndex To LastLine - 1
                        CurrentRecallSheet.RecallSheet(Cnt) = CurrentRecallSheet.RecallSheet(Cnt + 1)
                    Next

                    ' Shrinking by one drops the duplicated last line. A sheet with a single line
                    ' is resized to upper bound -1, which leaves an empty array.
                    ReDim Preserve CurrentRecallSheet.RecallSheet(LastLine - 1)
                    Return True
                End If

                CurrentRecallSheet = Nothing
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Delete the final sheet of a competition from the final sheet dictionary
    ''' </summary>
    Public Function DeleteFinalSheetFromDictionary(ByVal Formname As Form _
                                                 , ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If FinalSheetDictionary.ContainsKey(CompNumber) Then
                ' The placeholder reads the competition's dance, entry and judge counts, so those
                ' lookups still run even though TryRemove overwrites the object.
                Dim TempSheet As New FinalSheetClass(GetCompDancesCount(Formname, CompNumber) _
                                                   , GetCompEntriesCount(Formname, CompNumber) _
                                                   , GetCompJudgesCount(Formname, CompNumber))
                FinalSheetDictionary.TryRemove(CompNumber, TempSheet)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Remove the marked count of a competition from a judge
    ''' </summary>
    Public Function DeleteJudgeMarkedCount(ByVal Formname As Form _
                                         , ByVal JudgeIndex As Integer _
                                         , ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' Index 0 and anything past the array's upper bound are refused with False.
            If JudgeIndex > 0 And JudgeIndex <= UBound(Judge) Then
                If Judge(JudgeIndex).MarkedCount.ContainsKey(CompNumber) Then Judge(JudgeIndex).MarkedCount.Remove(CompNumber)
                ' True is returned for any valid index, even when that judge had no marked count
                ' for the competition.
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Delete the recall sheet of a competition from the recall sheet dictionary
    ''' </summary>
    Public Function DeleteRecallSheetFromDictionary(ByVal Formname As Form _
                                                  , ByVal CompNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                ' Built only to fill TryRemove's ByRef argument, using the competition's entry,
                ' dance and judge counts, in a different argument order from the final sheet
                ' placeholder.
                Dim TempSheet As New RecallSheetClass(GetCompEntriesCount(Formname, CompNumber) _
                                                    , GetCompDancesCount(Formname, CompNumber) _
                                                    , GetCompJudgesCount(Formname, CompNumber))
                RecallSheetDictionary.TryRemove(CompNumber, TempSheet)
                Return True
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Check whether an entry number is on the recall sheet of a competition
    ''' </summary>
    Public Function EntryExistsInRecallSheet(ByVal Formname As Form _
                                           , ByVal CompNumber As Integer _
                                           , ByVal EntryNumber As Integer) As Boolean
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                Dim CurrentRecallSheet As RecallSheetClass = RecallSheetDictionary(CompNumber)
                ' A linear scan that stops at the first line whose Number matches. It returns
                ' False for an empty sheet or when the competition has no recall sheet.
                For Cnt As Integer = 0 To UBound(CurrentRecallSheet.RecallSheet)
                    If CurrentRecallSheet.RecallSheet(Cnt).Number = EntryNumber Then Return True
                Next
                CurrentRecallSheet = Nothing
            End If

        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

#End Region


End Module
