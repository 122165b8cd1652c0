' Read-only accessors for one module's state: per-competition sheets held in dictionaries keyed by
' competition number, a private Screen array, and option values read with GetSetting under the
' "WelvotixDotNet" application name. Each dictionary accessor checks ContainsKey first and then
' walks into 1-based arrays, so index 0 is never a valid couple, dance or adjudicator. Most
' methods catch any exception, pass it to LogError with their own name, and then return a
' sentinel: -1 for numbers, False, "" or Nothing. Callers must test for these sentinels because
' nothing is thrown back to them. GetTenDanceChildren links child competitions to a parent through
' their Parent field and checks the result against GetCompDancesCount.
Imports System.Collections.Concurrent
Imports MySql.Data.MySqlClient

Partial Module DatastoreRoutines

    ''' <summary>
    ''' Screen slots are read from index 1 upward, because index 0 fails every "Index &gt; 0" check
    ''' below. The array is not filled in this module section. If it has never been dimensioned,
    ''' UBound throws, the error is logged, and the getter returns its fallback.
    ''' </summary>
    Private Screen() As EasyThingType

#Region "Welvotix Dictionaries"
    ''' <summary>
    ''' Looks an entry up by its entry number, not by its row index, with a linear scan, and writes
    ''' the adjudicator's mark into the ByRef Mark. The result is True only when a row matches and
    ''' both Dance and Adj fall within Mark's 1-based bounds (first dimension dance, second
    ''' dimension adjudicator). In every other case Mark is left as the caller passed it. For
    ''' example, Dance = 0 or Adj = UBound + 1 yields False.
    ''' </summary>
    Public Function GetRecallSheetMarkByNumber(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Entry As Integer, ByVal Dance As Integer, ByVal Adj As Integer, ByRef Mark As Boolean) As Boolean
        ' A StackFrame built with no arguments describes the current method, so MethodName.Name is
        ' this function's own name for the error log.
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                Dim RecallSheet As RecallSheetClass = RecallSheetDictionary(CompNumber)
                ' Row 0 is searched as well, which matches GetRecallSheetNumberOfEntries counting
                ' Length rather than UBound.
                For Loopx = 0 To UBound(RecallSheet.RecallSheet)
                    If RecallSheet.RecallSheet(Loopx).Number = Entry Then
                        ' If a matching row has an out-of-range Dance or Adj, the loop keeps
                        ' going, so a later row with the same entry number can still produce the
                        ' mark.
                        If Dance > 0 And Dance <= UBound(RecallSheetDictionary(CompNumber).RecallSheet(Loopx).Mark) And Adj > 0 And Adj <= UBound(RecallSheetDictionary(CompNumber).RecallSheet(Loopx).Mark, 2) Then
                            Mark = RecallSheetDictionary(CompNumber).RecallSheet(Loopx).Mark(Dance, Adj)
                            Return True
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Counts adjudicators from the upper bound of Mark's second dimension on row 1, and assumes
    ''' every row has the same shape. Because index 0 is unused, UBound equals the number of usable
    ''' adjudicators. For example, Mark(6, 9) gives 9. If the sheet has no row 1, indexing throws,
    ''' the error is logged, and -1 is returned.
    ''' </summary>
    Public Function GetRecallSheetNumberOfAdjudicators(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then ' Check that there is a competition with that number
                Return UBound(RecallSheetDictionary(CompNumber).RecallSheet(1).Mark, 2)
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Same approach as the adjudicator count, but uses Mark's first dimension. In the Mark(6, 9)
    ''' example this gives 6 dances.
    ''' </summary>
    Public Function GetRecallSheetNumberOfDances(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then ' Check that there is a competition with that number
                Return UBound(RecallSheetDictionary(CompNumber).RecallSheet(1).Mark)
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Uses Length, not UBound, so row 0 is counted. A sheet dimensioned 0 To 12 reports 13.
    ''' </summary>
    Public Function GetRecallSheetNumberOfEntries(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then ' Check that there is a competition with that number
                Return RecallSheetDictionary(CompNumber).RecallSheet.Length
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function


    ''' <summary>
    ''' GetSetting returns a string, and the return statement converts it to Boolean implicitly.
    ''' With no Try here, a stored value that cannot convert raises the exception to the caller.
    ''' </summary>
    Public Function GetResultsPreview() As Boolean
        ' Returns whether to show a preview of the results when they come in
        Return GetSetting("WelvotixDotNet", "Options", "ResultsPreview", "False")
    End Function

    ''' <summary>
    ''' Couple and Place are not bounds-checked. An out-of-range index throws, is logged, and
    ''' returns -1, which a real count can never be.
    ''' </summary>
    Public Function GetRule10SheetCount(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If Rule10SheetDictionary.ContainsKey(CompNumber) Then ' Check that there is a competition with that number
                Return Rule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Count(Place)
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' The Rule 10 sum is returned as a Single. The Rule 11 sum below is returned as an Integer.
    ''' </summary>
    Public Function GetRule10SheetSum(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer) As Single
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If Rule10SheetDictionary.ContainsKey(CompNumber) Then ' Check that there is a competition with that number
                Return Rule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Sum(Place)
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetRule11SheetCount(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If Rule11SheetDictionary.ContainsKey(CompNumber) Then ' Check that there is a competition with that number
                Return Rule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Count(Place)
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetRule11SheetSum(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If Rule11SheetDictionary.ContainsKey(CompNumber) Then ' Check that there is a competition with that number
                Return Rule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Sum(Place)
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Defaults to "True" when the setting is absent, but returns False if reading or converting
    ''' the setting fails.
    ''' </summary>
    Public Function GetScreenAdsEnabled(ByVal Formname As Form) As Boolean
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Return GetSetting("WelvotixDotNet", "System", "ScreenAdsAreEnabled", "True")
        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returning Nothing from a Boolean function yields False, so an out-of-range or unset index
    ''' reads as "not connected".
    ''' </summary>
    Public Function GetScreenConnected(ByVal Formname As Form, ByVal Index As Integer) As Boolean
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If Index > 0 And Index <= UBound(Screen) Then
                Return Screen(Index).Connected
            End If
        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return Nothing
    End Function

    Public Function GetScreenConnectedCount(ByVal Formname As Form) As Integer
        ' Cycles through the screens and returns the number connected
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Dim Count As Integer = 0
            ' Only slots 1 to 4 are polled. Slots past UBound(Screen) come back False from
            ' GetScreenConnected, so this still returns a count, and any slot above 4 is never
            ' counted. Errors inside GetScreenConnected are logged there and do not reach this
            ' Catch.
            For Loopx = 1 To 4
                If GetScreenConnected(Formname, Loopx) Then Count += 1
            Next
            Return Count
        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' CInt on a string parses the text and rounds to the nearest even integer, so "2.5" gives 2.
    ''' Text that is not numeric throws, is logged, and returns -1.
    ''' </summary>
    Public Function GetScreenDelayTime(ByVal FormName As Form) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Return CInt(GetSetting("WelvotixDotNet", "System", "ScreenDelayTime", "0"))
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Both the default value and the error fallback are True, so normal display mode is kept
    ''' whenever the setting cannot be read.
    ''' </summary>
    Public Function GetScreenDisplayModeNormal(ByVal Formname As Form) As Boolean
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Return GetSetting("WelvotixDotNet", "System", "ScreenDisplayModeNormal", "True")
        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' A stored value that cannot be converted gives -1, not the default of 20. Callers that size
    ''' fonts with this should check for it.
    ''' </summary>
    Public Function GetScreenFontSize(ByVal FormName As Form) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Return CInt(GetSetting("WelvotixDotNet", "System", "ScreenFontSize", "20"))
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Uses the same 1-based bounds check as GetScreenConnected. An invalid index gives an empty
    ''' string instead of Nothing.
    ''' </summary>
    Public Function GetScreenIPaddress(ByVal Formname As Form, ByVal Index As Integer) As String
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If Index > 0 And Index <= UBound(Screen) Then
                Return Screen(Index).IPaddress
            End If
        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns every screen address as a single stored string. No splitting or validation happens
    ''' here.
    ''' </summary>
    Public Function GetScreenIPAddresses(ByVal FormName As Form) As String
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Return GetSetting("WelvotixDotNet", "System", "ScreenIPAddresses", "")
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' The default of 25 applies only when the setting is absent. A value that cannot be converted
    ''' gives -1.
    ''' </summary>
    Public Function GetScreenMaxShowTime(ByVal FormName As Form) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Return CInt(GetSetting("WelvotixDotNet", "System", "ScreenMaxShowTime", "25"))
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' The default of 5 applies only when the setting is absent. No check here keeps it below
    ''' GetScreenMaxShowTime.
    ''' </summary>
    Public Function GetScreenMinShowTime(ByVal FormName As Form) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Return CInt(GetSetting("WelvotixDotNet", "System", "ScreenMinShowTime", "5"))
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetScreenNumbersAreHorizontal(ByVal FormName As Form) As Boolean
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Return GetSetting("WelvotixDotNet", "System", "ScreenNumbersAreHorizontal", "True")
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Counts the competition's Entries collection directly, so the value is not tied to any
    ''' 1-based array bound.
    ''' </summary>
    Public Function GetSizeOfCompEntries(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If CompetitionsDictionary.ContainsKey(CompNumber) Then
                Return CompetitionsDictionary(CompNumber).Entries.Count
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns UBound, not Length, unlike the recall-sheet size. With a 1-based Summary array this
    ''' is the number of used rows.
    ''' </summary>
    Public Function GetSizeOfFinalSheetSummary(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If FinalSheetDictionary.ContainsKey(CompNumber) Then
                Return UBound(FinalSheetDictionary(CompNumber).Summary)
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    Public Function GetSizeOfRecallSheet(ByVal FormName As Form, ByVal CompNumber As Integer) As Integer
        ' Returns how many entries there are in the recall sheet
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                Dim RecallSheet As RecallSheetClass = RecallSheetDictionary(CompNumber)
                Return RecallSheet.RecallSheet.Length
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Defaults to True when the setting is absent, but returns False if the stored value cannot be
    ''' read as a Boolean.
    ''' </summary>
    Public Function GetSplitRecalls(ByVal FormName As Form) As Boolean
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            Return GetSetting("WelvotixDotNet", "Options", "SplitRecalls", "True")
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Has no Try block, so a stored value that cannot convert to Boolean propagates to the caller.
    ''' </summary>
    Public Function GetStreamRecalls() As Boolean
        ' Returns whether to show streams at recalls
        Return GetSetting("WelvotixDotNet", "Options", "StreamRecalls", "True")
    End Function

    ''' <summary>
    ''' Collects the keys of every competition whose Parent equals ParentNumber. Passing 0 therefore
    ''' matches every competition whose Parent field is 0.
    ''' </summary>
    Public Function GetTenDanceChildren(ByVal Formname As Form, ByVal ParentNumber As Integer, ByRef SerialNumbers As Integer()) As Boolean
        ' Checks whether there are any children of the parent and returns their serial numbers if so
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            ' Create the list
            Dim Children As New List(Of Integer)
            ' Populate the list
            For Each Comp As KeyValuePair(Of Integer, CompClass) In CompetitionsDictionary
                If Comp.Value.Parent = ParentNumber Then
                    Children.Add(Comp.Key)
                End If
            Next

            ' When no child is found, SerialNumbers is left untouched and the function returns
            ' False.
            If Children.Count > 0 Then
                ' insert parent into the list
                Children.Add(0)
                Children.Sort()
                ' Verify that there is a child for each of the dances before returning the serial numbers
                ' Otherwise we are trying to query an event that has not been completely entered (or may even have splits on an existing competition)
                If Children.Count - 1 = GetCompDancesCount(Formname, ParentNumber) Then ' subtract 1 because of the parent serial being added
                    ' SerialNumbers is assigned only on success, so after a False return the
                    ' caller's array still holds its previous contents.
                    SerialNumbers = Children.ToArray
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(Formname, MethodName.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Like the other option readers without a Try block, a value that cannot be converted throws
    ''' to the caller.
    ''' </summary>
    Public Function GetTenDanceDetect() As Boolean
        ' Returns whether the results from a Ten Dance card should be automatically detected and populated in Easyfinal
        Return GetSetting("WelvotixDotNet", "Options", "TenDanceDetect", "True")
    End Function

    ''' <summary>
    ''' Returns Nothing both when the competition has no ten dance summary and after a logged error,
    ''' so callers must test for Nothing before use.
    ''' </summary>
    Public Function GetTenDanceFinalSummarySheet(ByVal FormName As Form, ByVal CompNumber As Integer) As TenDanceFinalSheetClass
        ' Returns the Ten Dance Final Sheets
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                Return TenDanceFinalSummarySheetDictionary(CompNumber)
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' CoupleIndex is checked as 1-based against TenDanceSheet. An index that is missing or out of
    ''' range returns -1.
    ''' </summary>
    Public Function GetTenDanceFinalSummarySheetAnnouncedPosition(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal CoupleIndex As Integer) As Integer
        ' Returns the announced Placing after all the dances
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If CoupleIndex > 0 And CoupleIndex <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    Return TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(CoupleIndex).Summary.AnnouncedPosition
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Validates three levels in turn: couple against TenDanceSheet, dance against that couple's
    ''' Dances, and adjudicator against that dance's Marks. Each level is 1-based, so index 0 at any
    ''' level returns -1.
    ''' </summary>
    Public Function GetTenDanceFinalSummarySheetDanceMark(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Dance As Integer, ByVal Adj As Integer) As Integer
        ' Returns a Marks for a given couple and dance for an adjudicator
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Dance > 0 And Dance <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Dances) Then
                        If Adj > 0 And Adj <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Dances(Dance).Marks) Then
                            Return TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Dances(Dance).Marks(Adj)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Each couple and dance has its own Marks array, so this count is read per couple and per
    ''' dance rather than once for the competition. A zero index at either level returns -1.
    ''' </summary>
    Public Function GetTenDanceFinalSummarySheetDanceNoOfAdj(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Dance As Integer) As Integer
        ' Returns the number of marks for a given couple and dance
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Dance > 0 And Dance <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Dances) Then
                        Return UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Dances(Dance).Marks)
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' The dance index is checked against Summary.DanceResult, not against Dances, so the two
    ''' arrays are allowed to have different bounds. The result is a Single, and -1 marks a lookup
    ''' that failed.
    ''' </summary>
    Public Function GetTenDanceFinalSummarySheetDanceResult(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Dance As Integer) As Single
        ' Returns the result for a given couple and dance
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Dance > 0 And Dance <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.DanceResult) Then
                        Return TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.DanceResult(Dance)
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Converts a 1-based couple position on the sheet into that couple's entry number. No reverse
    ''' lookup from entry number to position is provided here.
    ''' </summary>
    Public Function GetTenDanceFinalSummarySheetEntryNumber(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal Couple As Integer) As Integer
        ' Returns an entry number from a Ten Dance competition
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    Return TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.Number
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returned as a Single, so it can hold a fractional place, which the Integer returned by
    ''' GetTenDanceFinalSummarySheetAnnouncedPosition cannot. -1 means the lookup failed.
    ''' </summary>
    Public Function GetTenDanceFinalSummarySheetFinalPosition(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal CoupleIndex As Integer) As Single
        ' Returns the final Placing for a given couple
        Dim MethodName As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If CoupleIndex > 0 And CoupleIndex <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    Return TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(CoupleIndex).Summary.FinalPosition
                End If
            End If
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
        Return -1
    End Function


#End Region

End Module
