' Setters that write single values into in-memory competition records, final-sheet grids and a few
' program-wide options. Competition setters look up the record by competition number, in
' CompetitionsDictionary or, for the two archive variants, in CompetitionsArchive. They change
' nothing when the number is absent, and entry setters also require the entry number to exist in
' that competition's Entries. The Function setters return True only when the value was stored,
' while the Sub setters give the caller no signal. Exceptions are caught, passed to LogError with
' the current method's name and turned into False, and several option setters persist strings with
' SaveSetting.
Partial Module DatastoreRoutines


    Public Function SetArchivedCompDanceName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dance As Integer, ByVal DanceName As String) As Boolean
        ' The method is captured before the Try so that LogError can report which routine failed;
        ' every setter here that takes a form uses the same pattern.
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsArchive.ContainsKey(CompNumber) Then
                ' VB's And evaluates both comparisons, so UBound runs even for a negative Dance;
                ' if DanceNames were Nothing, the resulting exception is caught below and the call
                ' returns False. Indexes are zero based: with five dance names UBound is 4, so 0
                ' to 4 are accepted and 5 returns False.
                If Dance >= 0 And Dance <= UBound(CompetitionsArchive(CompNumber).DanceNames) Then
                    CompetitionsArchive(CompNumber).DanceNames(Dance) = DanceName
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        ' Reached when the competition number is unknown, the index is out of range, or an
        ' exception was logged; the archive record is left as it was in each case.
        Return False
    End Function
    ''' <summary>
    ''' Same checks as SetArchivedCompDanceName, but the bound is taken from FinalDanceNames itself
    ''' rather than from DanceNames.
    ''' </summary>
    Public Function SetArchivedCompFinalDanceName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dance As Integer, ByVal DanceName As String) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsArchive.ContainsKey(CompNumber) Then
                If Dance >= 0 And Dance <= UBound(CompetitionsArchive(CompNumber).FinalDanceNames) Then
                    CompetitionsArchive(CompNumber).FinalDanceNames(Dance) = DanceName
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    Public Sub SetAutoAccept(ByVal State As Boolean)
        ' SaveSetting writes a string under the WelvotixDotNet\Options registry key. Booleans are
        ' stored as "True" or "False".
        SaveSetting("WelvotixDotNet", "Options", "AutoAccept", State.ToString)
    End Sub
    ''' <summary>
    ''' Margin is written with Single.ToString, which follows the current culture, so a value such
    ''' as 1.5 may be stored with a comma as the decimal separator on some systems.
    ''' </summary>
    Public Function SetCertificateLeftMargin(ByVal Margin As Single) As Boolean
        ' Zero is accepted; a negative value, and also NaN because NaN >= 0 is False, returns
        ' False without writing anything.
        If Margin >= 0 Then
            SaveSetting("WelvotixDotNet", "Options", "LeftMargin", Margin.ToString)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same rule as the left margin, stored under the TopMargin value name.
    ''' </summary>
    Public Function SetCertificateTopMargin(ByVal Margin As Single) As Boolean
        If Margin >= 0 Then
            SaveSetting("WelvotixDotNet", "Options", "TopMargin", Margin.ToString)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sub form of the competition setters: an unknown CompNumber is silently ignored, so the
    ''' caller cannot tell whether the flag was stored.
    ''' </summary>
    Public Sub SetCompChampionship(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Championship As Boolean)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).Championship = Championship
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Live-competition counterpart of SetArchivedCompDanceName, using zero-based indexes into the
    ''' DanceNames array of the record in CompetitionsDictionary.
    ''' </summary>
    Public Function SetCompDanceName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dance As Integer, ByVal DanceName As String) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If Dance >= 0 And Dance <= UBound(CompetitionsDictionary(CompNumber).DanceNames) Then
                    CompetitionsDictionary(CompNumber).DanceNames(Dance) = DanceName
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Dances is stored as given with no check on its content; this method neither resizes nor
    ''' updates the per-index DanceNames array.
    ''' </summary>
    Public Function SetCompDances(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dances As String) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                CompetitionsDictionary(CompNumber).Dances = Dances
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' The entry must already exist; the method never adds to Entries, and Heat itself is not range
    ''' checked, unlike the heat count in SetCompHeatsCount.
    ''' </summary>
    Public Function SetCompEntryHeat(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer, ByVal Heat As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                ' Both lookups must succeed: a known competition with an unknown entry number
                ' returns False just as an unknown competition does.
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    CompetitionsDictionary(CompNumber).Entries(EntryNumber).Heat = Heat
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' MarksCount is overwritten, not incremented, and zero or negative values are stored as given.
    ''' </summary>
    Public Function SetCompEntryMarksCount(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer, ByVal Count As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    CompetitionsDictionary(CompNumber).Entries(EntryNumber).MarksCount = Count
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    Public Function SetCompEntryName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer, ByVal Name As String) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    ' Name goes through SanitiseName before it is assigned to EntryName; this call
                    ' passes False as the third argument, while SetCompName passes True.
                    SanitiseName(FormName, Name, False)
                    CompetitionsDictionary(CompNumber).Entries(EntryNumber).EntryName = Name
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Only the flag on the entry changes; nothing is printed here.
    ''' </summary>
    Public Function SetCompEntryPrintedCertificate(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer, ByVal State As Boolean) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    CompetitionsDictionary(CompNumber).Entries(EntryNumber).PrintedCertificate = State
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' The three entry round setters write ReplacementRound, Round and WithdrawRound as independent
    ''' fields; none compares its value with the others or with the competition's own Round set by
    ''' SetCompRound.
    ''' </summary>
    Public Function SetCompEntryReplacementRound(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer, ByVal Round As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    CompetitionsDictionary(CompNumber).Entries(EntryNumber).ReplacementRound = Round
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    Public Function SetCompEntryRound(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer, ByVal Round As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    CompetitionsDictionary(CompNumber).Entries(EntryNumber).Round = Round
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    Public Function SetCompEntryWithdrawRound(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer, ByVal Round As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    CompetitionsDictionary(CompNumber).Entries(EntryNumber).WithdrawRound = Round
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Zero-based like SetCompDanceName, but bounded by FinalDanceNames of the live record.
    ''' </summary>
    Public Function SetCompFinalDanceName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dance As Integer, ByVal DanceName As String) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If Dance >= 0 And Dance <= UBound(CompetitionsDictionary(CompNumber).FinalDanceNames) Then
                    CompetitionsDictionary(CompNumber).FinalDanceNames(Dance) = DanceName
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' The FinalDances string is stored independently of the FinalDanceNames array, which stays
    ''' unchanged.
    ''' </summary>
    Public Function SetCompFinalDances(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dances As String) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                CompetitionsDictionary(CompNumber).FinalDances = Dances
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Count is not validated, so zero or a negative number is stored as given.
    ''' </summary>
    Public Function SetCompFirstRoundEntryCount(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Count As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                CompetitionsDictionary(CompNumber).FirstRoundEntryCount = Count
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Finished and InWork are separate booleans; setting Finished here does not clear InWork or
    ''' change any other field.
    ''' </summary>
    Public Sub SetCompFinished(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Finished As Boolean)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).Finished = Finished
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' The GainPoints argument is stored in the GradePoints field.
    ''' </summary>
    Public Sub SetCompGradePoints(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal GainPoints As Boolean)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).GradePoints = GainPoints
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    Public Function SetCompHeatsCount(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Heats As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                ' Zero or a negative count returns False and keeps the previous Heats value, so 1
                ' is the smallest accepted count.
                If Heats >= 1 Then
                    CompetitionsDictionary(CompNumber).Heats = Heats
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    Public Sub SetCompInWork(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal InWork As Boolean)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).InWork = InWork
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' NoOfAdj is stored in JudgesCount without any comparison to the Judges string set by
    ''' SetCompJudgesNumbers, so the two can disagree unless callers update both.
    ''' </summary>
    Public Sub SetCompJudgesCount(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal NoOfAdj As Integer)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).JudgesCount = NoOfAdj
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    Public Sub SetCompJudgesNumbers(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Judges As String)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).Judges = Judges
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    Public Sub SetCompMixedStyle(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal MixedStyle As Boolean)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).MixedStyle = MixedStyle
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    Public Sub SetCompName(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Name As String)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                ' SanitiseName runs only when the competition exists, so an unknown number skips
                ' it entirely; True is passed here, unlike in SetCompEntryName.
                SanitiseName(FormName, Name, True)
                CompetitionsDictionary(CompNumber).CompName = Name
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the Sub flag setters around it, this is a Function, so callers can detect an unknown
    ''' competition.
    ''' </summary>
    Public Function SetCompPublishRecall(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Flag As Boolean) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                CompetitionsDictionary(CompNumber).PublishRecall = Flag
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    Public Sub SetCompQualifier(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Qualifier As Boolean)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).Qualifier = Qualifier
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Repechage is an Integer rather than a flag and is stored without any range check.
    ''' </summary>
    Public Sub SetCompRepechage(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Repechage As Integer)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).Repechage = Repechage
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    Public Sub SetCompRound(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Round As Integer)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).Round = Round
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Rule10Applied and Rule11Applied are separate fields; setting one here leaves the other
    ''' untouched.
    ''' </summary>
    Public Sub SetCompRule10Applied(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Flag As Boolean)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).Rule10Applied = Flag
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    Public Sub SetCompRule11Applied(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Flag As Boolean)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).Rule11Applied = Flag
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' TabPage and TabRow are stored per competition without any check against a control's page or
    ''' row count.
    ''' </summary>
    Public Sub SetCompTabPage(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Page As Integer)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).TabPage = Page
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub
    Public Sub SetCompTabRow(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Row As Integer)
        Dim MethodName = New StackFrame().GetMethod
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary(CompNumber).TabRow = Row
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The value name is Ranking, not CreateRanking, so any reader must use that name.
    ''' </summary>
    Public Sub SetCreateRanking(ByVal State As Boolean)
        SaveSetting("WelvotixDotNet", "Options", "Ranking", State.ToString)
    End Sub

    ''' <summary>
    ''' DiscoEvent is only assigned in memory; unlike the options written with SaveSetting, nothing
    ''' here persists it.
    ''' </summary>
    Public Sub SetDiscoEvent(ByVal State As Boolean)
        DiscoEvent = State
    End Sub
    ''' <summary>
    ''' Changes only bit 0 of the pad options word by reading the current word, altering it and
    ''' writing it back through SetEasyPadOptions.
    ''' </summary>
    Public Function SetDisqualifyEnabled(ByVal FormName As Form, ByVal State As Boolean) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            Dim OptionsFlag = GetEasyPadOptions(FormName, -1)
            If State = True Then
                ' Or 1 sets bit 0 and leaves the others alone, so 6 becomes 7 and 7 stays 7.
                OptionsFlag = OptionsFlag Or 1
            Else
                ' And 65534 clears bit 0 and keeps bits 1 to 15, so 7 becomes 6; any bit from 16
                ' upward is cleared as well.
                OptionsFlag = OptionsFlag And 65534
            End If
            ' The result of SetEasyPadOptions is not used; this method returns True once the call
            ' completes without an exception.
            SetEasyPadOptions(FormName, OptionsFlag)
            Return True
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Timeout must be at least 1; zero and negatives return False and leave the stored value as it
    ''' was.
    ''' </summary>
    Public Function SetEasyDeviceTimeout(ByVal Timeout As Integer) As Boolean
        If Timeout > 0 Then
            SaveSetting("WelvotixDotNet", "Options", "Timeout", Timeout.ToString)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Writes the whole options word as a decimal string with no validation, so a caller changing
    ''' one bit should read, modify and write, as SetDisqualifyEnabled does.
    ''' </summary>
    Public Function SetEasyPadOptions(ByVal FormName As Form, ByVal Options As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            SaveSetting("WelvotixDotNet", "Options", "PadOptions", Options.ToString)
            Return True
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Same positive-only rule as SetEasyDeviceTimeout, stored under the PingTimeout value name.
    ''' </summary>
    Public Function SetEasyPadPingTimeout(ByVal Timeout As Integer) As Boolean
        If Timeout > 0 Then
            SaveSetting("WelvotixDotNet", "Options", "PingTimeout", Timeout.ToString)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' FinalCopies is held in memory only; zero or negative copies are rejected and the previous
    ''' count is kept.
    ''' </summary>
    Public Function SetFinalCopies(ByVal Copies As Integer) As Boolean
        If Copies > 0 Then
            FinalCopies = Copies
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Final-sheet setters use one-based indexes into a two-dimensional Dances grid addressed as
    ''' (dance, entry).
    ''' </summary>
    Public Function SetFinalSheetDancesDanceResult(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Dance As Integer, ByVal Entry As Integer, ByVal Result As Single) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If FinalSheetDictionary.ContainsKey(CompNumber) Then
                ' Index 0 in either dimension is rejected: for a grid with upper bounds 3 and 6,
                ' dances 1 to 3 and entries 1 to 6 are accepted, while dance 0 or entry 7 returns
                ' False.
                If Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1) And Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2) Then
                    FinalSheetDictionary(CompNumber).Dances(Dance, Entry).DanceResult = Result
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    Public Function SetFinalSheetDancesEntryNumber(ByVal Formname As Form, ByVal CompNumber As Integer, ByVal Dance As Integer, ByVal Entry As Integer, ByVal Number As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If FinalSheetDictionary.ContainsKey(CompNumber) Then
                ' Number must also lie between 1 and HighestNumber; with HighestNumber at 120, the
                ' number 120 is stored, while 121 or 0 returns False.
                If Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1) And Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2) And Number > 0 And Number <= HighestNumber Then
                    FinalSheetDictionary(CompNumber).Dances(Dance, Entry).Number = Number
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' The parameter order is Entry then Dance, the reverse of the other final-sheet setters, while
    ''' the grid is still indexed Dances(Dance, Entry); swapped arguments at a call site address
    ''' another cell or fail the bounds check.
    ''' </summary>
    Public Function SetFinalSheetDancesMark(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Entry As Integer, ByVal Dance As Integer, ByVal Adj As Integer, ByVal Mark As Integer) As Boolean
        Dim MethodName = New StackFrame().GetMethod
        Try
            If FinalSheetDictionary.ContainsKey(CompNumber) Then
                If Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1) And Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2) Then
                    ' Adjudicator slots are one based too and are bounded by the Marks array of
                    ' that cell, so the limit is checked per cell; Mark itself is not range
                    ' checked.
                    If Adj > 0 And Adj <= UBound(FinalSheetDictionary(CompNumber).Dances(Dance, Entry).Marks) Then
                        FinalSheetDictionary(CompNumber).Dances(Dance, Entry).Marks(Adj) = Mark
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function
End Module
