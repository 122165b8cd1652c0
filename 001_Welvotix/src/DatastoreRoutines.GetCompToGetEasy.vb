' Read-only accessors over the shared CompetitionsDictionary, keyed by competition number, plus a
' few option reads from the stored settings under "WelvotixDotNet". Every method has the same
' shape. It records its own method name for logging and checks that the competition key (and entry
' key, where relevant) exists. It then returns the stored field, or falls back to a sentinel such
' as -1, "", False or "-" when the key is missing or an exception is caught and logged through
' LogError. No exception escapes, so callers must read those sentinels as "not found or failed".
' GetCoupleNames and GetCompJudgesNames are built from the simpler getters, and
' GetDisqualifyEnabled reads through GetEasyPadOptions.
Imports System.Collections.Concurrent
Imports MySql.Data.MySqlClient
Imports Welvotix.Subs
Imports System.Threading
Imports System.IO.Ports
Imports System.Reflection

Partial Module DatastoreRoutines

#Region " Get Comp Variables "

    ''' <summary>
    ''' Counts entries still taking part in the competition's current round: an entry counts when
    ''' its Round is at or beyond the competition's Round and it has no withdrawal round. Example:
    ''' competition round 2, entries at rounds 1, 2 and 3, plus one at round 2 with WithdrawRound 2,
    ''' gives 2. Entries whose Round is ahead of the competition's are included here but left out by
    ''' GetCompEntriesCountNoByes.
    ''' </summary>
    Public Function GetCompEntriesCount(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        ' The current method's name comes from the stack frame, so the name passed to LogError
        ' stays correct when this pattern is copied into another getter.
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Dim X As Integer
        Try
            ' A missing competition skips the loop and falls through to -1, which keeps "no such
            ' competition" apart from a real count of 0.
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                X = 0
                For Each E In CompetitionsDictionary(CompNumber).Entries
                    ' WithdrawRound 0 is what marks an entry as not withdrawn in both count
                    ' functions.
                    If E.Value.Round >= CompetitionsDictionary(CompNumber).Round And E.Value.WithdrawRound = 0 Then X += 1
                Next
                Return X
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Same count as GetCompEntriesCount but with an exact round match. With the example above
    ''' (competition round 2, entries at 1, 2, 3 and a withdrawn 2) the result is 1, because the
    ''' round 3 entry no longer qualifies.
    ''' </summary>
    Public Function GetCompEntriesCountNoByes(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Dim X As Integer
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                X = 0
                For Each E In CompetitionsDictionary(CompNumber).Entries
                    If E.Value.Round = CompetitionsDictionary(CompNumber).Round And E.Value.WithdrawRound = 0 Then X += 1
                Next
                Return X
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Both keys must exist, the competition number and then the entry number inside its Entries; a
    ''' miss on either returns -1.
    ''' </summary>
    Public Function GetCompEntryHeat(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then Return CompetitionsDictionary(CompNumber).Entries(EntryNumber).Heat
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetCompEntryMarksCount(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then Return CompetitionsDictionary(CompNumber).Entries(EntryNumber).MarksCount
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns "" rather than Nothing in every failure path, so callers such as GetCoupleNames can
    ''' test Length directly.
    ''' </summary>
    Public Function GetCompEntryNames(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As String
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    ' A stored Nothing name is turned into "" for the same reason.
                    If CompetitionsDictionary(CompNumber).Entries(EntryNumber).EntryName Is Nothing Then Return ""
                    Return CompetitionsDictionary(CompNumber).Entries(EntryNumber).EntryName
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' False is returned both for a missing entry and for an entry whose certificate flag is False;
    ''' the two cases cannot be told apart.
    ''' </summary>
    Public Function GetCompEntryPrintedCertificate(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then Return CompetitionsDictionary(CompNumber).Entries(EntryNumber).PrintedCertificate
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetCompEntryReplacementRound(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then Return CompetitionsDictionary(CompNumber).Entries(EntryNumber).ReplacementRound
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetCompEntryRound(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then Return CompetitionsDictionary(CompNumber).Entries(EntryNumber).Round
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' The -1 for a missing entry stays distinct from 0, which the count functions treat as "not
    ''' withdrawn".
    ''' </summary>
    Public Function GetCompEntryWithdrawRound(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then Return CompetitionsDictionary(CompNumber).Entries(EntryNumber).WithdrawRound
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetCompFinalDanceName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dance As Integer) As String
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            ' Dance is accepted only from 1 to 10, so FinalDanceNames is indexed from 1.
            ' Out-of-range values return "" without touching the array. If the array is shorter
            ' than the index, the exception is logged and "" is returned.
            If CompetitionsDictionary.ContainsKey(CompNumber) And Dance > 0 And Dance <= 10 Then
                Return CompetitionsDictionary(CompNumber).FinalDanceNames(Dance)
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return ""
    End Function

    Public Function GetCompFinalDances(ByVal FormName As Form, ByVal CompNumber As Integer) As String
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).FinalDances
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' False also stands for "competition not found" here.
    ''' </summary>
    Public Function GetCompFinished(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Finished
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetCompFirstRoundEntryCount(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).FirstRoundEntryCount
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetCompGradePoints(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).GradePoints
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetCompInWork(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).InWork
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the competition's Heats field, the number of heats, with -1 when the competition is
    ''' missing.
    ''' </summary>
    Public Function GetCompHeatsCount(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Heats
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetCompJudgesCount(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).JudgesCount
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Builds display strings of the form "Letter - Name" for each judge listed on the competition.
    ''' Result is ByRef and is set True only after every name has been built. Example: a Judges
    ''' string "3 7" yields two items, Judge(3).Letter &amp; " - " &amp; Judge(3).Name and the same
    ''' for Judge(7).
    ''' </summary>
    Public Function GetCompJudgesNames(ByVal FormName As Form, ByVal CompNumber As Integer, ByRef Result As Boolean) As String()
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        ' An upper bound of -1 creates a zero-length array, so the caller gets an empty array
        ' rather than Nothing when the competition is missing.
        Dim JudgesNamesArray(-1) As String
        Result = False
        Try
            Dim Judges As String
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Judges = GetCompJudgesNumbers(FormName, CompNumber)
                ' Guards against a competition whose Judges field was never set.
                If Not IsNothing(Judges) Then
                    ' The numbers are separated by single spaces, and each token is converted with
                    ' Val to index the Judge array.
                    Dim JudgesList() = Judges.Split(" ")
                    Dim Count As Integer = UBound(JudgesList) + 1
                    ' UBound + 1 is the token count, and ReDim to Count - 1 makes exactly one slot
                    ' per token.
                    ReDim JudgesNamesArray(Count - 1)
                    For Pt As Integer = 0 To Count - 1
                        JudgesNamesArray(Pt) = Judge(Val(JudgesList(Pt))).Letter & " - " & Judge(Val(JudgesList(Pt))).Name
                    Next
                    Result = True
                Else
                    Result = False
                End If
            End If
        Catch ex As Exception
            ' An exception raised part way through the loop leaves Result False while the array
            ' may already hold some names, so callers should check Result before using the array.
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return JudgesNamesArray
    End Function

    ''' <summary>
    ''' Returns the raw space-separated judge numbers that GetCompJudgesNames splits.
    ''' </summary>
    Public Function GetCompJudgesNumbers(ByVal FormName As Form, ByVal CompNumber As Integer) As String
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Judges
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return ""
    End Function

    Public Function GetCompMixedStyle(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).MixedStyle
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetCompName(ByVal FormName As Form, ByVal CompNumber As Integer) As String
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).CompName
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' GetCoupleNames treats a value above 0 as "this competition has a parent"; -1 means the
    ''' competition was not found.
    ''' </summary>
    Public Function GetCompParent(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Parent
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetCompPublishRecall(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).PublishRecall
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetCompQualifier(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Qualifier
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetCompRepechage(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Repechage
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        ' For an Integer function, Nothing is 0, so a missing competition here looks the same as a
        ' Repechage value of 0, unlike the -1 used by the other Integer getters.
        Return Nothing
    End Function

    Public Function GetCompRound(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Round
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetCompRule10Applied(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Rule10Applied
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetCompRule11Applied(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Rule11Applied
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' TabPage and TabRow both use -1 for a missing competition.
    ''' </summary>
    Public Function GetCompTabPage(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).TabPage
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetCompTabRow(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).TabRow
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Resolves a display name for a couple number. If names are not in use the result is "-". With
    ''' unique numbers there is one lookup through GetUniqueName, and an empty result goes straight
    ''' to "-". Otherwise the competition's own entry is tried first, then related competitions.
    ''' </summary>
    Public Function GetCoupleNames(ByVal FormName As Form, ByVal CoupleNumber As Integer, ByVal CompNumber As Integer) As String
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            Dim Name As String = ""
            If GetUsingNames(FormName) Then
                If GetNumbersAreUnique(FormName) Then
                    Name = GetUniqueName(FormName, CoupleNumber)
                    If Name.Length > 0 Then Return Name
                Else
                    ' The couple number doubles as the entry number within the competition's
                    ' Entries.
                    Name = GetCompEntryNames(FormName, CompNumber, CoupleNumber)
                    If Name.Length > 0 Then Return Name
                    ' Example: competition 12 with parent 10. The loop checks competition 10
                    ' itself and every other competition whose Parent is also 10, skipping 12, and
                    ' returns the first non-empty name found.
                    If GetCompParent(FormName, CompNumber) > 0 Then
                        Dim Comps As ConcurrentDictionary(Of Integer, CompClass) = GetAllComps(FormName)
                        ' ConcurrentDictionary enumeration order is not fixed, so when several
                        ' related competitions hold different names for the couple, which one is
                        ' returned depends on that order.
                        For Each Comp In Comps
                            If Not Comp.Key = CompNumber Then
                                ' GetCompParent is called again for every competition in the loop,
                                ' and each call does its own dictionary lookup.
                                If Comp.Key = GetCompParent(FormName, CompNumber) Or Comp.Value.Parent = GetCompParent(FormName, CompNumber) Then
                                    Name = GetCompEntryNames(FormName, Comp.Key, CoupleNumber)
                                    If Name.Length > 0 Then Return Name
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        ' "-" is the display placeholder used when no name is found or names are switched off.
        Return "-"
    End Function

    Public Function GetCreateRanking(ByVal FormName As Form) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            ' GetSetting returns text that is implicitly converted to Boolean, with a default of
            ' "False". Stored text that cannot be converted throws, is logged, and gives False.
            Return GetSetting("WelvotixDotNet", "Options", "Ranking", "False")
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetDiscoEvent(ByVal FormName As Form) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            ' Returns the module-level DiscoEvent flag directly.
            Return DiscoEvent
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetDisqualifyEnabled(ByVal FormName As Form) As Boolean
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            ' Tests bit 0 (value 1) of the pad options. GetEasyPadOptions returns -1 on failure,
            ' and -1 has bit 0 set, so a failed read there makes this return True.
            Return (GetEasyPadOptions(FormName) And 1) > 0
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function GetEasyDeviceTimeout(ByVal FormName As Form) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            ' Val reads leading numeric text and returns 0 for text that is not numeric. The
            ' resulting Double is converted to Integer, so a stored "7.6" becomes 8. The default
            ' is "5".
            Return Val(GetSetting("WelvotixDotNet", "Options", "Timeout", "5"))
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Builds a bit mask. Bit 0 (value 1) is copied from the stored PadOptions, and any other
    ''' stored bits are dropped. Bit 1 (value 2) is added only when a judge index is passed and that
    ''' judge has NVC enabled. Example: stored 5 (binary 101) with NVC on gives 5 And 1 = 1, then Or
    ''' 2 = 3. Without AdjIndex the result is 1.
    ''' </summary>
    Public Function GetEasyPadOptions(ByVal FormName As Form, Optional ByVal AdjIndex As Integer = -1) As Integer
        Dim MethodInfo As MethodBase = (New StackFrame()).GetMethod()
        Try
            Dim EasyScoreOptions As Integer = 0
            Dim PadOptions As Integer = Val(GetSetting("WelvotixDotNet", "Options", "PadOptions", "0"))
            EasyScoreOptions = PadOptions And 1
            If AdjIndex > -1 Then
                Dim NVCEnabled As Boolean = False
                ' GetJudgeNVC reports through its ByRef argument. NVCEnabled starts False, so bit
                ' 1 is not set unless that call sets it True.
                GetJudgeNVC(FormName, AdjIndex, NVCEnabled)
                If NVCEnabled Then EasyScoreOptions = EasyScoreOptions Or 2
            End If
            Return EasyScoreOptions
        Catch ex As Exception
            LogError(FormName, MethodInfo.Name, ex, True)
        End Try
        ' The -1 failure value has every bit set, which callers that test single bits will read as
        ' options switched on.
        Return -1
    End Function

#End Region

End Module
