' Writes single values into the shared per-competition scoring sheets and the in-memory screen
' list, and saves option and screen settings to the registry. Each sheet setter looks up a
' competition number in its own module dictionary, checks each index against the upper bound of
' the target array, and then stores the value. It returns True only after the write; an unknown
' competition, an out-of-range index or a rejected value returns False and changes nothing. The
' screen setters change the module's Screen array, while the settings methods write strings with
' SaveSetting under the WelvotixDotNet application. Most methods catch exceptions, log them
' through Subs.LogError under their own method name and return False.
Imports System.Drawing.Printing
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Net.Sockets
Imports System.Net
Imports System.Diagnostics.Eventing
Imports System.Reflection
Imports MySql.Data.MySqlClient

Partial Module DatastoreRoutines

    ''' <summary>
    ''' Finds the row by entry number rather than by row index, scanning rows from 0 upward. The
    ''' first row whose Number matches and whose Mark array covers Dance and Adj gets the mark, so
    ''' if numbers repeat, only that one row changes. Mark is two-dimensional: the first dimension
    ''' is the dance and the second the adjudicator, both starting at 1. Example: with upper bounds
    ''' 3 and 5, Dance 3 with Adj 5 is written, while Dance 0 or Adj 6 returns False.
    ''' </summary>
    Public Function SetRecallSheetCoupleMark(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer, ByVal Dance As Integer, ByVal Adj As Integer, ByVal Mark As Boolean) As Boolean
        ' A StackFrame built with no arguments describes the current method, so sf.Name supplies
        ' this function's name for the error log; the same pair opens every logging method below.
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                With RecallSheetDictionary(CompNumber)
                    For i As Integer = 0 To UBound(.RecallSheet)
                        If .RecallSheet(i).Number = EntryNumber Then
                            ' VB's And evaluates every operand, so both UBound calls run even when
                            ' Dance is already out of range. If the row has no Mark array, the
                            ' resulting exception is caught below and the function returns False.
                            If Dance > 0 And Dance <= UBound(RecallSheetDictionary(CompNumber).RecallSheet(i).Mark) And Adj > 0 And Adj <= UBound(RecallSheetDictionary(CompNumber).RecallSheet(i).Mark, 2) Then
                                ' RecallSheet and Mark are arrays, so the write lands in the
                                ' arrays reached through the dictionary entry, not in a copy of
                                ' them.
                                RecallSheetDictionary(CompNumber).RecallSheet(i).Mark(Dance, Adj) = Mark
                                Return True
                            End If
                        End If
                    Next
                End With
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        ' Reached for an unknown competition, no matching entry number, out-of-range indices, or
        ' after a logged exception.
        Return False
    End Function

    ''' <summary>
    ''' Unlike the mark setter, this addresses the row directly by its zero-based position in
    ''' RecallSheet, so row 0 is valid here, and the caller must already know which row holds the
    ''' couple.
    ''' </summary>
    Public Function SetRecallSheetCoupleRecalled(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal SheetRowIndex As Integer, ByVal State As Boolean) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                If SheetRowIndex >= 0 And SheetRowIndex <= UBound(RecallSheetDictionary(CompNumber).RecallSheet) Then
                    RecallSheetDictionary(CompNumber).RecallSheet(SheetRowIndex).Recalled = State
                    Return True
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Uses the same zero-based row check as the recalled setter; Total is stored as given, with no
    ''' check on its value, so zero or negative totals are kept.
    ''' </summary>
    Public Function SetRecallSheetCoupleTotal(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal SheetRowIndex As Integer, ByVal Total As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                If SheetRowIndex >= 0 And SheetRowIndex <= UBound(RecallSheetDictionary(CompNumber).RecallSheet) Then
                    RecallSheetDictionary(CompNumber).RecallSheet(SheetRowIndex).Total = Total
                    Return True
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    Public Sub SetResultsPreview(ByVal State As Boolean)
        ' SaveSetting writes to the current user's registry under the WelvotixDotNet application.
        ' Booleans are stored as "True" or "False". This Sub has no Try, so a registry error
        ' reaches the caller.
        SaveSetting("WelvotixDotNet", "Options", "ResultsPreview", State.ToString)
    End Sub

    ''' <summary>
    ''' Couple and Place both start at 1, so element 0 of the sheet and of each couple's arrays is
    ''' never written by this setter.
    ''' </summary>
    Public Function SetRule10SheetCount(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer, ByVal Count As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If Rule10SheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(Rule10SheetDictionary(CompNumber).Rule10Sheet) Then
                    If Place > 0 And Place <= UBound(Rule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Sum) Then
                        Rule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Count(Place) = Count
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sum arrives as a Single, so a Rule 10 sheet can be given fractional sums such as 7.5; the
    ''' Rule 11 sum setter below takes an Integer.
    ''' </summary>
    Public Function SetRule10SheetSum(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer, ByVal Sum As Single) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If Rule10SheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(Rule10SheetDictionary(CompNumber).Rule10Sheet) Then
                    If Place > 0 And Place <= UBound(Rule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Sum) Then
                        Rule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Sum(Place) = Sum
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Works like the Rule 10 count setter but on Rule11SheetDictionary; a competition can have an
    ''' entry in one dictionary and not the other, so each setter checks its own.
    ''' </summary>
    Public Function SetRule11SheetCount(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer, ByVal Count As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If Rule11SheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(Rule11SheetDictionary(CompNumber).Rule11Sheet) Then
                    If Place > 0 And Place <= UBound(Rule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Sum) Then
                        Rule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Count(Place) = Count
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sum arrives as an Integer here, so a caller cannot pass a fractional sum such as 7.5 through
    ''' this setter.
    ''' </summary>
    Public Function SetRule11SheetSum(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer, ByVal Sum As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If Rule11SheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(Rule11SheetDictionary(CompNumber).Rule11Sheet) Then
                    If Place > 0 And Place <= UBound(Rule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Sum) Then
                        Rule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Sum(Place) = Sum
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Stored in the System section, not in Options where the result and recall switches live; any
    ''' reader must use the same section and key names to get the value back.
    ''' </summary>
    Public Function SetScreenAdsEnabled(ByVal Formname As System.Windows.Forms.Form, ByVal State As Boolean) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            SaveSetting("WelvotixDotNet", "System", "ScreenAdsAreEnabled", State.ToString)
            Return True
        Catch ex As Exception
            Subs.LogError(Formname, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Index starts at 1, so Screen(0) is never changed; the new state stays in memory and is not
    ''' saved to the registry by this method.
    ''' </summary>
    Public Function SetScreenConnected(ByVal Formname As System.Windows.Forms.Form, ByVal Index As Integer, ByVal Connected As Boolean) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If Index > 0 And Index <= UBound(Screen) Then
                Screen(Index).Connected = Connected
                Return True
            End If
        Catch ex As Exception
            Subs.LogError(Formname, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Zero is accepted, so a delay of none can be saved, while a negative value such as -1 returns
    ''' False without touching the registry.
    ''' </summary>
    Public Function SetScreenDelayTime(ByVal FormName As System.Windows.Forms.Form, ByVal Time As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If Time >= 0 Then
                SaveSetting("WelvotixDotNet", "System", "ScreenDelayTime", Time.ToString)
                Return True
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    Public Function SetScreenDisplayModeNormal(ByVal FormName As System.Windows.Forms.Form, ByVal Mode As Boolean) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            SaveSetting("WelvotixDotNet", "System", "ScreenDisplayModeNormal", Mode.ToString)
            Return True
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Only positive sizes are saved, stored as a decimal string such as "14"; 0 or below returns
    ''' False.
    ''' </summary>
    Public Function SetScreenFontSize(ByVal FormName As System.Windows.Forms.Form, ByVal FontSize As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If FontSize > 0 Then
                SaveSetting("WelvotixDotNet", "System", "ScreenFontSize", FontSize.ToString)
                Return True
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The address string is stored as given, with no parsing or format check, and only in the
    ''' in-memory Screen entry; the registry list is saved separately by SetScreenIPAddresses.
    ''' </summary>
    Public Function SetScreenIPaddress(ByVal Formname As System.Windows.Forms.Form, ByVal Index As Integer, ByVal Address As String) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If Index > 0 And Index <= UBound(Screen) Then
                Screen(Index).IPaddress = Address
                Return True
            End If
        Catch ex As Exception
            Subs.LogError(Formname, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Stores the whole list as one string under ScreenIPAddresses, so whatever separator the
    ''' callers use must match on reading. Because this is a Sub, a failure shows only in the log,
    ''' and the caller cannot tell whether the save worked.
    ''' </summary>
    Public Sub SetScreenIPAddresses(ByVal Formname As System.Windows.Forms.Form, ByVal Addresses As String)
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            SaveSetting("WelvotixDotNet", "System", "ScreenIPAddresses", Addresses)
        Catch ex As Exception
            Subs.LogError(Formname, sf.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Each call saves one bound, and the maximum and minimum show times are never compared with
    ''' each other here.
    ''' </summary>
    Public Function SetScreenMaxShowTime(ByVal FormName As System.Windows.Forms.Form, ByVal Time As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If Time > 0 Then
                SaveSetting("WelvotixDotNet", "System", "ScreenMaxShowTime", Time.ToString)
                Return True
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Rejects zero as well as negative times, unlike the delay setter, which accepts zero.
    ''' </summary>
    Public Function SetScreenMinShowTime(ByVal FormName As System.Windows.Forms.Form, ByVal Time As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If Time > 0 Then
                SaveSetting("WelvotixDotNet", "System", "ScreenMinShowTime", Time.ToString)
                Return True
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Registry errors are caught and reported as False here, unlike the Options switches below,
    ''' which have no Try block.
    ''' </summary>
    Public Function SetScreenNumbersAreHorizontal(ByVal FormName As System.Windows.Forms.Form, ByVal State As Boolean) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            SaveSetting("WelvotixDotNet", "System", "ScreenNumbersAreHorizontal", State.ToString)
            Return True
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Shares the Options section with the results-preview, stream-recalls and ten-dance-detect
    ''' switches; the call writes the string "True" or "False" each time.
    ''' </summary>
    Public Sub SetSplitRecalls(ByVal State As Boolean)
        SaveSetting("WelvotixDotNet", "Options", "SplitRecalls", State.ToString)
    End Sub

    Public Sub SetStreamRecalls(ByVal State As Boolean)
        SaveSetting("WelvotixDotNet", "Options", "StreamRecalls", State.ToString)
    End Sub

    Public Sub SetTenDanceDetect(ByVal State As Boolean)
        SaveSetting("WelvotixDotNet", "Options", "TenDanceDetect", State.ToString)
    End Sub

    ''' <summary>
    ''' CoupleIndex is the 1-based position in TenDanceSheet, not the entry number. Positions of 0
    ''' or below are rejected, so this setter cannot clear an announced position.
    ''' </summary>
    Public Function SetTenDanceFinalSummarySheetAnnouncedPosition(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal CoupleIndex As Integer, ByVal Position As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If CoupleIndex > 0 And CoupleIndex <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Position > 0 Then
                        TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(CoupleIndex).Summary.AnnouncedPosition = Position
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Only ever sets boolRule10 to True; there is no parameter for False, so this setter cannot
    ''' clear the flag once set.
    ''' </summary>
    Public Function SetTenDanceFinalSummarySheetRule10(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.boolRule10 = True
                    Return True
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Like the Rule 10 flag, boolRule11 can only be turned on here, and since neither setter
    ''' touches the other flag, both can end up True on the same couple.
    ''' </summary>
    Public Function SetTenDanceFinalSummarySheetRule11(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.boolRule11 = True
                    Return True
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Three indices are checked in order. The couple is checked against TenDanceSheet, the dance
    ''' against the upper bound of that couple's Summary.DanceResult, and the adjudicator against
    ''' the chosen dance's Marks array. The mark must be positive, so 0 is never stored. Example:
    ''' with DanceResult up to 10 and Marks up to 7, Couple 2, Dance 10, Adj 7 and Mark 3 stores 3,
    ''' while Adj 8 or Mark 0 returns False.
    ''' </summary>
    Public Function SetTenDanceFinalSummarySheetDanceMark(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Dance As Integer, ByVal Adj As Integer, ByVal Mark As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Dance > 0 And Dance <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.DanceResult) Then
                        If Adj > 0 And Adj <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Dances(Dance).Marks) Then
                            If Mark > 0 Then
                                TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Dances(Dance).Marks(Adj) = Mark
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Place is a Single and must be above zero, so a shared place such as 2.5 can be stored while
    ''' 0 cannot. The dance bound and the place test sit in one And, so both are evaluated on every
    ''' call.
    ''' </summary>
    Public Function SetTenDanceFinalSummarySheetDanceResult(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Dance As Integer, ByVal Place As Single) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Dance > 0 And Dance <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.DanceResult) And Place > 0 Then
                        TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.DanceResult(Dance) = Place
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Numbers of 0 or less are refused, so this setter cannot reset a couple's summary Number to
    ''' 0.
    ''' </summary>
    Public Function SetTenDanceFinalSummarySheetEntryNumber(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Number As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Number > 0 Then
                        TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.Number = Number
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Zero is accepted for the final position, unlike the announced position, and fractional
    ''' values such as 3.5 are kept because Position is a Single; only negative values return False.
    ''' </summary>
    Public Function SetTenDanceFinalSummarySheetFinalPosition(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Position As Single) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Position >= 0.0 Then
                        TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.FinalPosition = Position
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Only positive counts are stored; the value is taken as given, with no check against the
    ''' dances or marks recorded on the sheet.
    ''' </summary>
    Public Function SetTenDanceFinalSummarySheetNumberOfFinals(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Number As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Number > 0 Then
                        TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.NumberOfFinals = Number
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Accepts 0.0 and fractional totals; a negative total returns False and leaves the stored
    ''' total unchanged.
    ''' </summary>
    Public Function SetTenDanceFinalSummarySheetTotal(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Total As Single) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet) Then
                    If Total >= 0.0 Then
                        TenDanceFinalSummarySheetDictionary(CompNumber).TenDanceSheet(Couple).Summary.Total = Total
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Uses TenDanceRule10SheetDictionary, a separate dictionary from Rule10SheetDictionary, so the
    ''' two hold their Rule 10 data apart even for the same competition number. The place is checked
    ''' against the Count array that is written.
    ''' </summary>
    Public Function SetTenDanceRule10SheetCount(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer, ByVal Count As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceRule10SheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceRule10SheetDictionary(CompNumber).Rule10Sheet) Then
                    If Place > 0 And Place <= UBound(TenDanceRule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Count) Then
                        TenDanceRule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Count(Place) = Count
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sum is stored as a Single; Couple and Place must be 1 or more and within the sheet and that
    ''' couple's Sum array, otherwise False is returned.
    ''' </summary>
    Public Function SetTenDanceRule10SheetSum(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer, ByVal Sum As Single) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceRule10SheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceRule10SheetDictionary(CompNumber).Rule10Sheet) Then
                    If Place > 0 And Place <= UBound(TenDanceRule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Sum) Then
                        TenDanceRule10SheetDictionary(CompNumber).Rule10Sheet(Couple).Sum(Place) = Sum
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Works like the ten-dance Rule 10 count setter on the separate Rule 11 dictionary; only the
    ''' indices are checked, so Count may be any integer, including 0 or a negative value.
    ''' </summary>
    Public Function SetTenDanceRule11SheetCount(ByVal FormName As System.Windows.Forms.Form, ByVal CompNumber As Integer, ByVal Couple As Integer, ByVal Place As Integer, ByVal Count As Integer) As Boolean
        Dim st As New StackFrame
        Dim sf As MethodBase = st.GetMethod()
        Try
            If TenDanceRule11SheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceRule11SheetDictionary(CompNumber).Rule11Sheet) Then
                    If Place > 0 And Place <= UBound(TenDanceRule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Count) Then
                        TenDanceRule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Count(Place) = Count
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            Subs.LogError(FormName, sf.Name, ex, True)
        End Try
        Return False
    End Function

End Module
