Imports System.Collections.Concurrent
Imports System.Drawing.Printing
Imports System.Reflection

Partial Module DatastoreRoutines
    'Recall sheet
    '10 dance final summary and rules 10-11
    Private UsingNames As Boolean
    Private USBMemoryIsPresent As Boolean
    Private USBMemoryDriveName As String
    Private SecondsPerDance As Integer
    Private SecondsPerFinaldance As Integer
    Private StartTime As String = "09:00"
    Private MaxInFinal As Integer = 6
    Private MaxInHeat As Integer = 12
    Private PriorityText As String = ""
    Private RecallFrom13 As Integer = 6
    Private TimetableMargins As New Margins
    Private TimetableIsLandscape As Boolean

    'Retrieves from the dictionary the index numbers of the finalists, sorted into ascending order of final place.
    'Returning Array(1 to N) rather than Array(0 to N-1).
    Function GetTenDanceFinalSummaryFinalistsOrdered(Formname As Form, CompNumber As Integer) As Integer()
        Dim Index() As Integer
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Index = Nothing
        Dim i, n As Integer
        Dim Switched As Boolean
        Dim FinalPlace() As Single
        Try
            'See if this comp is already in the dictionary
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                'Get upper limit (number of couples +1)
                n = UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet)
                ReDim Index(n), FinalPlace(n)
                'Initialise arrays. N.B. index array not partitioned by events (they are not reset between events) just sorted as one lot
                For i = 1 To n
                    Index(i) = i
                    FinalPlace(i) = TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(i).Summary.FinalPosition
                Next
                Switched = True
                'Sort using bubble sort into ascending order of final place
                Do
                    Switched = True
                    For i = 1 To n - 1
                        ' FinalPlace is Single, so a shared place stored as a fraction sorts
                        ' between the whole places around it.
                        If FinalPlace(i + 1) < FinalPlace(i) Then
                            'Swap values
                            Subs.sSwap(FinalPlace(i), FinalPlace(i + 1))
                            Subs.iSwap(Index(i), Index(i + 1))
                            Switched = False
                        End If
                    Next
                Loop Until Switched = True 'No need to swap = array is sorted
            End If
        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return Index
    End Function

    'Get the number of finals at the end of this 10-dance comp for this Couple (index number)
    Function GetTenDanceFinalSummarySheetNumberOfFinals(FormName As Form, CompNumber As Integer, Couple As Integer) As Integer
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                ' Slot 0 is never a couple, so valid indexes run from 1 to UBound. Anything else
                ' falls through to the -1 sentinel.
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    Return TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.NumberOfFinals
                End If
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return -1
    End Function

    'Get the boolRule10 status for this Couple in the 10 dance final. True means Rule 10 was applied
    Function GetTenDanceFinalSummarySheetRule10(FormName As Form, CompNumber As Integer, Couple As Integer) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    Return TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.boolRule10
                End If
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function

    'Get the boolRule11 status for this Couple in the 10 dance final. True means Rule 11 was applied
    Function GetTenDanceFinalSummarySheetRule11(FormName As Form, CompNumber As Integer, Couple As Integer) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    Return TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.boolRule11
                End If
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function

    'Get the upper bound of the TenDanceSheet array for this comp
    Function GetTenDanceFinalSummarySheetSize(FormName As Form, CompNumber As Integer) As Integer
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                ' Returns -1 when the comp has no summary sheet, so callers looping 1 To the
                ' result do nothing in that case.
                Return UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet)
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return -1
    End Function
    'Get the Total for this Couple (index)
    Function GetTenDanceFinalSummarySheetTotal(FormName As Form, CompNumber As Integer, Couple As Integer) As Single
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    Return TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.Total
                End If
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        ' -1 is the sentinel for an unknown comp or an out-of-range couple.
        Return -1.0!
    End Function

    'Get the number of Xs marked for this Couple (index) and this place (where 1=first place, 2=second, and so on).
    Function GetTenDanceRule10SheetCount(FormName As Form, CompNumber As Integer, Couple As Integer, Place As Integer) As Integer
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceRule10SheetDictionary.ContainsKey(CompNumber) Then
                ' Couple and Place are not range-checked here. A bad index throws, is logged, and
                ' the method returns -1.
                Return TenDanceRule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Count(Place)
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return -1
    End Function

    'Get the sum of marks (for Xs only, not individual marks) for this Couple (index) and this place (where 1=first place, 2=second, and so on).
    Function GetTenDanceRule10SheetSum(FormName As Form, CompNumber As Integer, Couple As Integer, Place As Integer) As Single
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceRule10SheetDictionary.ContainsKey(CompNumber) Then
                Return TenDanceRule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Sum(Place)
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return -1.0!
    End Function

    'Get the number of Xs marked for this Couple (index) and this place (where 1=first place, 2=second, and so on).
    Function GetTenDanceRule11SheetCount(FormName As Form, CompNumber As Integer, Couple As Integer, Place As Integer) As Integer
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceRule11SheetDictionary.ContainsKey(CompNumber) Then
                Return TenDanceRule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Count(Place)
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return -1
    End Function
    'Get the sum value (for the excluded mark) for this Couple (index) and this place (where 1=first place, 2=second, and so on).
    Function GetTenDanceRule11SheetSum(FormName As Form, CompNumber As Integer, Couple As Integer, Place As Integer) As Integer
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceRule11SheetDictionary.ContainsKey(CompNumber) Then
                Return TenDanceRule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Sum(Place)
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return -1
    End Function
    Function GetTimetableDanceTime() As Integer
        Return SecondsPerDance
    End Function

    Function GetTimetableFinalDanceTime() As Integer
        Return SecondsPerFinaldance
    End Function

    Function GetTimetableIsLandscape() As Boolean
        Return TimetableIsLandscape
    End Function

    Function GetTimetableMargins() As Margins
        Return TimetableMargins
    End Function

    Function GetTimetableMaxInFinal() As Integer
        Return MaxInFinal
    End Function

    Function GetTimetableMaxInHeat() As Integer
        Return MaxInHeat
    End Function

    Function GetTimetablePriorityText() As String
        Return PriorityText
    End Function

    Function GetTimetableRecallFrom13() As Integer
        Return RecallFrom13
    End Function

    Function GetTimetableStartTime() As String
        Return StartTime
    End Function

    Function GetTipOfDay() As Boolean
        ' The default "True" applies only when no value is stored. A stored value that CBool
        ' cannot read throws, and there is no Try here to catch it.
        Return CBool(GetSetting("WelvotixDotNet", "Options", "TipOfDay", "True"))
    End Function


    'Return the count of active 10-dance children of comp ParentComp. Returns -1 if ParentComp is not positive
    Function GetUnfinishedChildrenCount(FormName As Form, ParentComp As Integer) As Integer
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            ' Zero or a negative parent gives -1, which is different from 0 meaning no unfinished
            ' children.
            If ParentComp > 0 Then
                Dim Count As Integer = 0
                For Each item In CompetitionsDictionary
                    ' Counts every comp whose Parent matches and which is not Finished. Comps are
                    ' counted in any order.
                    If item.Value.Parent = ParentComp And item.Value.Finished = False Then Count += 1
                Next
                Return Count
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return -1
    End Function

    'Return unique name. Return null string if not using unique names
    Function GetUniqueName(FormName As Form, EntryNumber As Integer) As String
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            ' An entry with no stored unique name gives the same empty string as the not-in-use
            ' case.
            If UniqueNames.ContainsKey(EntryNumber) Then Return UniqueNames.Item(EntryNumber) 'Otherwise return empty string
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return ""
    End Function


    Function GetUSBMemoryDriveName() As String
        Return USBMemoryDriveName
    End Function

    Function GetUSBMemoryIsPresent() As Boolean
        Return USBMemoryIsPresent
    End Function

    Function GetUsingNames(FormName As Form) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            Return UsingNames
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function

    Function IncrementCompEntryRound(FormName As Form, CompNumber As Integer, EntryNumber As Integer) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            'If present, increments round number for this entry in this comp
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                If CompetitionsDictionary(CompNumber).Entries.ContainsKey(EntryNumber) Then
                    With CompetitionsDictionary(CompNumber).Entries(EntryNumber)
                        ' There is no upper limit on Round. Each call moves the entry on by one.
                        .Round += 1
                        Return True
                    End With
                End If
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function

    'Increments round number for this comp. Returns success or failure
    Function IncrementCompRound(FormName As Form, CompNumber As Integer) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            'If present, increments round number for this comp
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                With CompetitionsDictionary(CompNumber)
                    .Round += 1
                    Return True
                End With
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function

    'Increment the number of finals that this Couple (index) has completed in this 10 dance comp to mark them as having one less final to go.
    Sub IncrementTenDanceFinalSummarySheetFinalsCount(FormName As Form, CompNumber As Integer, Couple As Integer)
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                ' Couple is not range-checked. An out-of-range index throws and is logged, and no
                ' count changes.
                TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.NumberOfFinals += 1
            End If

        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
    End Sub

    Function InitialiseOfficials(FormName As Form, NumberOfAdj As Integer) As Boolean
        'Loads values for Officials from the database into the module variables. Used at the start of the session and after a config edit/save.
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            Dim Adjs As String
            Dim Screens As String
            Dim SplitAdjs(), SplitScreens() As String
            Dim IPAs() As String
            Dim NextScreen As Integer

            'Initialise Judges
            If NumberOfAdj > 0 And NumberOfAdj <= "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz".Length Then
                Adjs = GetJudgeIPAddresses(FormName)
                ' "".Split would give one empty element, so the empty array (UBound -1) is set
                ' first. This makes an empty setting leave every address unassigned.
                ReDim SplitAdjs(-1)
                If Adjs.Length > 0 Then SplitAdjs = Adjs.Split(","c)
                ' ReDim without Preserve discards every previous judge, so names, panels and
                ' counts from before are lost. Slot 0 is unused.
                ReDim Judge(NumberOfAdj)
                For NextScreen = 1 To UBound(Judge)
                    Judge(NextScreen).Letter = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz".Chars(NextScreen - 1)
                    Judge(NextScreen).Name = ""
                    Judge(NextScreen).Panel = ""
                    Judge(NextScreen).NVC = False
                    ' Judges beyond the number of listed addresses are left with no address.
                    ' Addresses beyond the judge count are ignored.
                    If NextScreen - 1 <= UBound(SplitAdjs) Then Judge(NextScreen).IPaddress = SplitAdjs(NextScreen - 1)
                    Judge(NextScreen).Pulse = CDate("01/01/2000")
                    ' Each judge gets a new, empty MarkedCount so counts from an earlier session
                    ' are not carried over.
                    Judge(NextScreen).MarkedCount = New Dictionary(Of Integer, Integer)
                Next
            Else
                Return False
            End If

            Screens = GetHostIPAddresses(FormName)
            ReDim IPAs(-1)
            If Screens.Length > 0 Then IPAs = Screens.Split(","c)
            ' Only the first four host addresses are used, in slots 1 to 4. Slot 0 is unused, as
            ' for judges.
            ReDim Compere(4)
            For NextScreen = 1 To 4
                If NextScreen - 1 <= UBound(IPAs) Then Compere(NextScreen).IPaddress = IPAs(NextScreen - 1)
            Next

            Screens = GetScreenIPAddresses(FormName)
            ReDim SplitScreens(-1)
            If Screens.Length > 0 Then SplitScreens = Screens.Split(","c)
            ReDim Screen(4)
            For NextScreen = 1 To 4
                If NextScreen - 1 <= UBound(SplitScreens) Then Screen(NextScreen).IPaddress = SplitScreens(NextScreen - 1)
            Next
            Return True
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
            Return False
        End Try
    End Function

    'Prints all the competitor names
    Sub PrintAllCompetitors_NonUnique(FormName As Form, clsPDF As clsPDFCreator, ByRef V As Single, ByRef Count As Integer)
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            'Use some useful forward declarations
            With clsPDF
                '1 Start Printing all the competitor names
                Count = 0
                ' Comps come out in the dictionary's enumeration order, which is not sorted by
                ' comp number.
                For Each item In CompetitionsDictionary
                    ' Only top-level comps (Parent = 0) are printed, so the entries of child comps
                    ' are not listed a second time.
                    If item.Value.Parent = 0 Then 'name only. Don't print Parent names
                        .DrawText(FormName, clsPDF, 10, V, item.Value.CompName, "Fnt1", 14, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                        'Print entrynumbers and names in entrynumber order
                        Dim listofEntries As List(Of Integer) = item.Value.Entries.Keys.ToList
                        ' Dictionary keys have no fixed order, so they are sorted to list entries
                        ' by ascending entry number.
                        listofEntries.Sort() 'Sort into ascending order
                        For Each index In listofEntries
                            .DrawText(FormName, clsPDF, 10, V, index & " " & item.Value.Entries(index).EntryName, "Fnt1", 14, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                            Count += 1
                        Next
                        ' A blank line separates one comp's list from the next.
                        .DrawText(FormName, clsPDF, 0, V, " ", "Fnt1", 11, True, clsPDFCreator.pdfTextAlign.pdfalignleft, 0)
                    End If
                Next
            End With
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
    End Sub


    Function RecallSheetExistsInDictionary(FormName As Form, CompNumber As Integer) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            Return RecallSheetDictionary.ContainsKey(CompNumber)
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function


    'After an adjudication screen is reinstated, fetch saved adjudication data from the archive and replace the live data  
    Function RestoreCompFromArchive(FormName As Form, CompNumber As Integer) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            ' Both the archive and the live dictionary must hold this comp. Otherwise nothing
            ' changes and False is returned.
            If CompetitionsArchive.ContainsKey(CompNumber) And CompetitionsDictionary.ContainsKey(CompNumber) Then
                'Retrieve archived values for the screen
                Dim V As CompClass = CompetitionsArchive.Item(CompNumber).Clone
                ' Temp only receives the removed value from TryRemove. Its contents are never
                ' used.
                Dim Temp As New CompClass("", 0, 0, 0, "")
                'Release archived value from dictionary
                CompetitionsArchive.TryRemove(CompNumber, Temp)
                'Release existing live values from dictionary
                If CompetitionsDictionary.ContainsKey(CompNumber) Then CompetitionsDictionary.TryRemove(CompNumber, Temp)
                'Re-instate archived values into live dictionary
                CompetitionsDictionary.TryAdd(CompNumber, V)
                'Success
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function

    'Removes/sanitizes any nasty characters from the comp or entry name (Name) so that it does not cause problems with file names or labels. Truncates comp names to 40 characters.
    'N.B. Since version 7.2.7 we no longer truncate names to upper case. If we want to original case, we must do sorting explicitly when inserting names into dictionary
    Sub SanitiseName(Formname As Form, ByRef Name As String, CompName As Boolean)
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            ' Trimming happens before characters are removed. A name such as "Jones ." still ends
            ' in a space after the full stop is taken out.
            Name = Name.Trim(" "c) 'Trims spaces off the start and end of names
            Dim i, Count As Integer

            'Get rid of nasty characters that can't save a file name with
            For i = 0 To "[]()~`!@#£_$%^*+=|{}""':;.,<>\/?]".Length - 1  'This weird set actually gets through to the shell to execute
                ' Every character of this set is removed wherever it appears, including underscore
                ' and full stop. "St. John's" becomes "St Johns".
                If Name.Contains("[]()~`!@#£_$%^*+=|{}""':;.,<>\/?]".Substring(i, 1)) Then Name = Name.Replace("[]()~`!@#£_$%^*+=|{}""':;.,<>\/?]".Substring(i, 1), "")
            Next

            ' Chr maps 128 to 255 through the system ANSI code page, so which characters are
            ' stripped depends on that code page. Under Windows-1252, accented Latin letters are
            ' removed. Characters above that range are kept.
            For Count = 127 To 255
                If Name.Contains(Chr(Count)) Then Name = Name.Replace(Chr(Count), "")
            Next
            ' Control characters, including tab, are removed.
            For Count = 0 To 31
                If Name.Contains(Chr(Count)) Then Name = Name.Replace(Chr(Count), "")
            Next

            ' The 40-character limit is applied after cleaning, so it counts what remains. Entry
            ' names are never truncated.
            If CompName = True And Name.Length > 40 Then
                Name = Name.Substring(0, 40) 'Truncates to 40-character limit for competition names
            End If
        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try
    End Sub

    'Saves state of ADFP flag in settings 
    Sub SetADFP(State As Boolean)
        ' The Boolean is stored as "True" or "False", which CBool reads back.
        SaveSetting("WelvotixDotNet", "Options", "ADFP", State.ToString)
    End Sub

    'Sets the new time for advert duration to Time
    Function SetAdvertDurationTime(FormName As Form, Time As Integer) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            ' Zero or negative times are rejected. Nothing is saved and False is returned.
            If Time > 0 Then
                SaveSetting("WelvotixDotNet", "System", "AdvertDurationTime", Time.ToString)
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function

    'Sets the new time for advert time to Time
    Function SetAdvertPeriodTime(FormName As Form, Time As Integer) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod()
        Try
            If Time > 0 Then
                SaveSetting("WelvotixDotNet", "System", "AdvertPeriodTime", Time.ToString)
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function

    'Saves state of all Rounds Names flag in settings 
    Sub SetAllRoundsNames(State As Boolean)
        SaveSetting("WelvotixDotNet", "Options", "AllRoundsNames", State.ToString)
    End Sub

End Module
