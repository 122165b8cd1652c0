Imports System.Collections.Concurrent
Imports System.Reflection

Partial Module DatastoreRoutines

    Private Const FTP_HOST As String = "ftp.scoring.example"
    Private Const FTP_USER As String = "scoring.example"
    Private Const FTP_PASSWORD As String = "<FTP_PASSWORD>"
    Private Const FTP_RESULTS_FOLDER As String = "/htdocs/web/results/"
    Private Const FTP_RECALLS_FOLDER As String = "/htdocs/web/recalls"


#Region "Easypad routines"
#Region "Easypad Get routines"
    Public Function GetEasyPadPingTimeout(FormName As Form) As Integer

        ' A StackFrame built with no arguments describes the current method, so its name can be
        ' passed to LogError.
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try
            ' Val reads the leading numeric part of the stored text, and CInt rounds half to even.
            ' Examples: "2.5" gives 2, "abc" gives 0. A value too large for Integer is logged and
            ' 0 returned.
            Return CInt(Val(GetSetting("WelvotixDotNet", "Options", "PingTimeout", "2")))
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return 0
    End Function
#End Region

#End Region
#Region "Final Sheet Routines"
    ''' <summary>
    ''' Get the list of messages to be displayed on EasyScreen
    ''' </summary>
    ''' <param name="Formname">The calling form name</param>
    ''' <returns>A list of messages for EasyScreen</returns>
    Public Function GetEasyScreenMessages(Formname As Form) As List(Of String)

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        ' Any exception here, such as EasyScreenMessages not yet created, returns Nothing without
        ' logging. Callers must check for Nothing as well as an empty list.
        Try

            'Make a list to store strings

            Dim Messages As List(Of String) = New List(Of String)

            'Enumerate each dictionary entry and add the message to Messages

            For Each Message As String In EasyScreenMessages.Values
                Messages.Add(Message)
            Next
            Return Messages

        Catch ex As Exception

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Get number of Easyscreen Messages
    ''' </summary>
    ''' <param name="Formname">The calling form name</param>
    ''' <returns>A number of EasyScreen messages</returns>
    Public Function GetEasyScreenMessagesCount(Formname As Form) As Integer


        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        ' An exception, such as the dictionary not existing, is not logged and reads as zero
        ' messages.
        Try

            'Get the number of messages in the dictionary
            Return EasyScreenMessages.Count

        Catch ex As Exception

        End Try

        Return 0

    End Function


    Public Function GetFinalCopies() As Integer
        Return FinalCopies
    End Function
    ''' <summary>
    ''' Arguments come in the order Dance, Entry, unlike the mark, sum and place getters, which take
    ''' Entry before Dance.
    ''' </summary>
    Public Function GetFinalSheetDancesDanceResult(FormName As Form, CompNumber As Integer, Dance As Integer, Entry As Integer) As Single

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try
#Region "FinalSheet Dance Data"
            If FinalSheetDictionary.ContainsKey(CompNumber) Then
                ' Dances is two-dimensional: dance first, entry second. Index 0 is never accepted,
                ' so UBound is also the count. A missing key, an out-of-range index or an
                ' exception all give -1.
                If Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1) And
                   Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2) Then
                    Return FinalSheetDictionary(CompNumber).Dances(Dance, Entry).DanceResult
                End If
            End If
#End Region
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function
    Public Function GetFinalSheetDancesEntryNumber(Formname As Form, CompNumber As Integer, Dance As Integer, Entry As Integer) As Integer

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then
#Region "FinalSheet Dance Data"
                If Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1) And
                   Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2) Then
                    Return FinalSheetDictionary(CompNumber).Dances(Dance, Entry).Number
                End If
#End Region
            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function


    ''' <summary>
    ''' Get the mark for the indexed Entry and Dance from the Final sheet dictionary
    ''' </summary>
    ''' <param name="FormName">The calling form</param>
    ''' <param name="CompNumber">The final sheet dictionary entry number</param>
    ''' <param name="Entry">The Entry index number</param>
    ''' <param name="Dance">The Dance index number</param>
    ''' <param name="Adj">The Adjudicator index number</param>
    ''' <returns>The mark from the dictionary</returns>
    Public Function GetFinalSheetDancesMark(FormName As Form, CompNumber As Integer, Entry As Integer, Dance As Integer, Adj As Integer) As Integer

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                ' AndAlso is required here. Dances(Dance, Entry) must not be indexed to read the
                ' Marks bound until Dance and Entry have passed their own range checks.
                If (Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1) And
                   Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2)) AndAlso
                    (Adj > 0 And Adj <= UBound(FinalSheetDictionary(CompNumber).Dances(Dance, Entry).Marks, 1)) Then
                    Return FinalSheetDictionary(CompNumber).Dances(Dance, Entry).Marks(Adj)

                End If

            End If

        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Get the sum of marks from the dictionary for the specified final item, dance number
    ''' </summary>
    ''' <param name="FormName">The form doing the calling</param>
    ''' <param name="CompNumber">The Final Sheet Dictionary entry key</param>
    ''' <param name="Dance">The dance index</param>
    ''' <param name="Entry">The Entry index</param>
    ''' <returns>THe sum of marks from the Dictionary</returns>
    Public Function GetFinalSheetDancesSumOfMarks(FormName As Form, CompNumber As Integer, Entry As Integer, Dance As Integer) As Integer

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                If Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1) And
                   Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2) Then
                    Return FinalSheetDictionary(CompNumber).Dances(Dance, Entry).SumOfMarks
                End If

            End If

        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function

    Public Function GetFinalSheetDancesTotalOfPlaceOrBetter(FormName As Form, CompNumber As Integer, Entry As Integer, Dance As Integer, Place As Integer) As Integer
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                ' AndAlso keeps the TotalOfPlaceOrBetter bound from being read on an out-of-range
                ' Dance or Entry.
                If (Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Dances, 1) And
                   Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Dances, 2)) AndAlso
                    (Place > 0 And Place <= UBound(FinalSheetDictionary(CompNumber).Dances(Dance, Entry).TotalOfPlaceOrBetter, 1)) Then
                    Return FinalSheetDictionary(CompNumber).Dances(Dance, Entry).TotalOfPlaceOrBetter(Place)
                End If

            End If

        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function
    Public Function GetFinalSheetNumberOfAdjudicators(FormName As Form, CompNumber As Integer) As Integer

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                ' The adjudicator count comes from the first dance and entry only, so every cell
                ' is taken to hold the same number of marks. With no cell (1,1) the exception is
                ' logged and -1 returned.
                Return UBound(FinalSheetDictionary(CompNumber).Dances(1, 1).Marks, 1)

            End If

        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function
    Public Function GetFinalSheetNumberOfDances(FormName As Form, CompNumber As Integer) As Integer

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                ' Because index 0 is unused, the upper bound of the first dimension is the number
                ' of dances.
                Return UBound(FinalSheetDictionary(CompNumber).Dances, 1)

            End If

        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function
    Public Function GetFinalSheetNumberOfFinalists(Formname As Form, CompNumber As Integer) As Integer

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                ' The upper bound of the second dimension is the number of finalists.
                Return UBound(FinalSheetDictionary(CompNumber).Dances, 2)

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function


    ''' <summary>
    ''' Returns Announced Position(Use FinalOrderedEntries()) of a competitor from the Final Sheet Dictionary
    ''' </summary>
    ''' <param name="CompNumber">The Final Sheet dictionary entry</param>
    ''' <param name="Index">The Summary entry index, an Announced Position</param>
    ''' <returns>The announced position of the entry</returns>
    Public Function GetFinalSheetSummaryAnnouncedPosition(Formname As Form, CompNumber As Integer, Index As Integer) As Integer

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                ' Index is a position in Summary, not the announced place.
                ' GetFinalSheetSummaryFinalistsOrdered gives Summary indexes in announced order.
                If Index > 0 And Index <= UBound(FinalSheetDictionary(CompNumber).Summary, 1) Then

                    Return FinalSheetDictionary(CompNumber).Summary(Index).AnnouncedPosition

                End If

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Get the total result for an entry and dance from the Final Sheet dictionary
    ''' </summary>
    ''' <param name="FormName">The calling form name</param>
    ''' <param name="CompNumber">The Final Sheet Entry</param>
    ''' <param name="Entry">The Entry index</param>
    ''' <param name="Dance">The Dance Index</param>
    ''' <returns>The Dance result</returns>
    Public Function GetFinalSheetSummaryDanceResult(FormName As Form, CompNumber As Integer, Entry As Integer, Dance As Integer) As Single

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                ' AndAlso keeps Summary(Entry) from being indexed before Entry is checked against
                ' the Summary bound.
                If (Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1)) AndAlso
                   (Dance > 0 And Dance <= UBound(FinalSheetDictionary(CompNumber).Summary(Entry).DanceResult, 1)) Then

                    Return FinalSheetDictionary(CompNumber).Summary(Entry).DanceResult(Dance)

                End If

            End If

        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function


    ''' <summary>
    ''' Get the competitor number from the final sheet dictionary
    ''' </summary>
    ''' <param name="Formname">The form sending the request</param>
    ''' <param name="CompNumber">The final sheet dictionary key</param>
    ''' <param name="Index">The final sheet dictionary array index</param>
    ''' <returns>The competitor number</returns>
    Public Function GetFinalSheetSummaryEntryNumber(Formname As Form, CompNumber As Integer, Index As Integer) As Integer

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                If Index > 0 And Index <= UBound(FinalSheetDictionary(CompNumber).Summary, 1) Then

                    Return FinalSheetDictionary(CompNumber).Summary(Index).Number

                End If

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function
    Public Function GetFinalSheetSummaryFinalistsOrdered(Formname As Form, CompNumber As Integer) As Integer()

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        ' Stays Nothing when the key is missing. Assigning FL before sorting means an exception
        ' part-way through still returns the array in whatever order it reached.
        GetFinalSheetSummaryFinalistsOrdered = Nothing

        Dim NumFinalists As Integer
        Dim FL() As Integer
        Dim FLAP() As Single
        Dim i As Integer
        Dim k As Boolean

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                NumFinalists = UBound(FinalSheetDictionary(CompNumber).Summary, 1)

                ' One slot per finalist plus an unused slot 0, matching the 1-based Summary array.
                ReDim FL(0 To NumFinalists)
                GetFinalSheetSummaryFinalistsOrdered = FL
                ReDim FLAP(0 To NumFinalists)

                For i = 1 To NumFinalists
                    FL(i) = i
                    FLAP(i) = FinalSheetDictionary(CompNumber).Summary(i).AnnouncedPosition
                Next

                ' Bubble sort on announced position, carrying each Summary index along. Swaps
                ' happen only on a strict "less than", so tied positions keep Summary order.
                ' Passes repeat until one makes no swap. Example: positions 3,1,2 for indexes
                ' 1,2,3 give FL(1..3) = 2,3,1. Element 0 is unused, and with no finalists the loop
                ' body never runs.
                k = True
                Do
                    k = True
                    For i = 1 To NumFinalists - 1
                        If FLAP(i + 1) < FLAP(i) Then
                            sSwap(FLAP(i), FLAP(i + 1))
                            iSwap(FL(i), FL(i + 1))
                            k = False
                        End If
                    Next
                Loop Until k

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Get the final position of an entry in the Final Sheet Dictionary
    ''' </summary>
    ''' <param name="Formname">The calling Form</param>
    ''' <param name="CompNumber">The Final Sheet dictionary entry</param>
    ''' <param name="Index">The Summary entry index</param>
    ''' <returns>The final position of the entry</returns>
    Public Function GetFinalSheetSummaryFinalPosition(Formname As Form, CompNumber As Integer, Index As Integer) As Single

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                If Index > 0 And Index <= UBound(FinalSheetDictionary(CompNumber).Summary, 1) Then

                    Return FinalSheetDictionary(CompNumber).Summary(Index).FinalPosition

                End If

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function
    ''' <summary>
    ''' True only when GainedPoint was set. On False the ByRef argument is left as the caller passed
    ''' it.
    ''' </summary>
    Public Function GetFinalSheetSummaryGradePoint(Formname As Form, CompNumber As Integer, Entry As Integer, ByRef GainedPoint As Boolean) As Boolean

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                If Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1) Then

                    GainedPoint = FinalSheetDictionary(CompNumber).Summary(Entry).GradePoint
                    Return True

                End If

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return False

    End Function
    ''' <summary>
    ''' True only when Rule10 was set; otherwise the caller's value is unchanged.
    ''' </summary>
    Public Function GetFinalSheetSummaryRule10(Formname As Form, CompNumber As Integer, Entry As Integer, ByRef Rule10 As Boolean) As Boolean

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                If Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1) Then

                    Rule10 = FinalSheetDictionary(CompNumber).Summary(Entry).boolRule10
                    Return True

                End If

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return False

    End Function
    ''' <summary>
    ''' True only when Rule11 was set; otherwise the caller's value is unchanged.
    ''' </summary>
    Public Function GetFinalSheetSummaryRule11(Formname As Form, CompNumber As Integer, Entry As Integer, ByRef Rule11 As Boolean) As Boolean

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                If Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1) Then

                    Rule11 = FinalSheetDictionary(CompNumber).Summary(Entry).boolRule11
                    Return True

                End If

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return False

    End Function

    Public Function GetFinalSheetSummarySize(Formname As Form, CompNumber As Integer) As Integer

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                ' Equals the finalist count, since Summary is read from index 1. Returns -1 when
                ' the key is absent or an exception occurs.
                Return UBound(FinalSheetDictionary(CompNumber).Summary, 1)

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Get the Total from the Final Sheet Dictionary summary
    ''' </summary>
    ''' <param name="Formname">The calling form</param>
    ''' <param name="CompNumber">The Final Sheet Dictionary entry number</param>
    ''' <param name="Entry">The index of the Summary entry, an entry in the line-up</param>
    ''' <returns>The final total</returns>
    Public Function GetFinalSheetSummaryTotal(Formname As Form, CompNumber As Integer, Entry As Integer) As Single

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try

            If FinalSheetDictionary.ContainsKey(CompNumber) Then

                If Entry > 0 And Entry <= UBound(FinalSheetDictionary(CompNumber).Summary, 1) Then

                    Return FinalSheetDictionary(CompNumber).Summary(Entry).Total

                End If

            End If

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function


#End Region

#Region "Datastore Get routines"

#Region "Laptop Get routines"
    ''' <summary>
    ''' Get the value for "Use keypad for Freestyle dance/type judging" in registry
    ''' </summary>
    ''' <param name="FormName">The calling form name</param>
    ''' <returns>The value for "Use keypad for Freestyle dance/type judging"</returns>
    Public Function GetFreestyleUsesKeypad(FormName As Form) As Boolean

        'Should we use the keypad for Freestyle judging

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try
            ' The stored text is converted to Boolean implicitly. Text other than a Boolean
            ' literal or a number throws; that is logged and the function ends without a Return,
            ' giving False.
            Return GetSetting("WelvotixDotNet", "Options", "FreestyleUsesKeypad", "True")
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
    End Function

    ' Added support for the user to input their own recall server connection details.

    Public Function GetFTPRecallsAreUserDefined() As Boolean
        ' There is no Try here. A stored value that cannot convert to Boolean throws to the
        ' caller.
        Return GetSetting("WelvotixDotNet", "FTPRecalls", "UserDefined", "False")
    End Function

    Public Function GetFTPRecallsHost() As String
        ' Each getter re-reads the UserDefined flag. If the flag changes between calls, host,
        ' user, password and folder may come from different sources.
        If GetFTPRecallsAreUserDefined() Then
            ' When user-defined, a missing value gives an empty string, not the built-in host.
            Return GetSetting("WelvotixDotNet", "FTPRecalls", "FtpHost", "")
        Else
            Return FTP_HOST
        End If
    End Function

    Public Function GetFTPRecallsUser() As String
        If GetFTPRecallsAreUserDefined() Then
            Return GetSetting("WelvotixDotNet", "FTPRecalls", "FtpUser", "")
        Else
            Return FTP_USER
        End If
    End Function

    Public Function GetFTPRecallsPassword() As String
        If GetFTPRecallsAreUserDefined() Then
            Return UnprotectPassword(GetSetting("WelvotixDotNet", "FTPRecalls", "FtpPass", ""))
        Else
            ' The built-in password is kept encrypted and decrypted on each call. User-defined
            ' passwords are kept protected for this Windows user.
            Return strDecrypt(Nothing, FTP_PASSWORD)
        End If
    End Function

    Public Function GetFTPRecallsFolder() As String
        If GetFTPRecallsAreUserDefined() Then
            Return GetSetting("WelvotixDotNet", "FTPRecalls", "FtpFolder", "")

        Else
            Return FTP_RECALLS_FOLDER
        End If
    End Function

    Public Function GetFTPResultsAreUserDefined() As Boolean
        ' Like the recalls flag, this has no Try, so an unconvertible stored value throws to the
        ' caller.
        Return GetSetting("WelvotixDotNet", "FTPResults", "UserDefined", "False")
    End Function

    Public Function GetFTPResultsHost() As String
        If GetFTPResultsAreUserDefined() Then
            Return GetSetting("WelvotixDotNet", "FTPResults", "FtpHost", "")
        Else
            Return FTP_HOST
        End If
    End Function

    Public Function GetFTPResultsUser() As String
        If GetFTPResultsAreUserDefined() Then
            Return GetSetting("WelvotixDotNet", "FTPResults", "FtpUser", "")
        Else
            Return FTP_USER
        End If
    End Function

    Public Function GetFTPResultsPassword() As String
        If GetFTPResultsAreUserDefined() Then
            Return UnprotectPassword(GetSetting("WelvotixDotNet", "FTPResults", "FtpPass", ""))
        Else
            Return strDecrypt(Nothing, FTP_PASSWORD)
        End If
    End Function

    Public Function GetFTPResultsFolder() As String
        If GetFTPResultsAreUserDefined() Then
            Return GetSetting("WelvotixDotNet", "FTPResults", "FtpFolder", "")
        Else
            Return FTP_RESULTS_FOLDER
        End If
    End Function

    ''' <summary>
    ''' Get the value for high visibility display in registry
    ''' </summary>
    ''' <param name="FormName">The calling form name</param>
    ''' <returns>The value for high visibility display</returns>
    Public Function GetHighVis(FormName As Form) As Boolean

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try
            ' As with the keypad setting, unconvertible text is logged and the function falls
            ' through to False, not the True default.
            Return GetSetting("WelvotixDotNet", "Options", "HighVisibility", "True")
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
    End Function


#End Region
#End Region

#Region "Compere Get routines"

    Private FinalCopies As Integer


    ''' <summary>
    ''' Get the Datastore connection status for a detection Laptop
    ''' </summary>
    ''' <param name="Formname">The calling form name</param>
    ''' <param name="Index">The Laptop index</param>
    ''' <returns>Laptop connected status to Datastore</returns>
    Public Function GetHostConnected(Formname As Form, Index As Integer) As Boolean

        'Get Datastore connection status for this Compere

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try
            ' Compere is read from index 1. An index outside the array gives False, the same as a
            ' host that is not connected.
            If Index > 0 And Index <= UBound(Compere) Then

                Return Compere(Index).Connected

            End If
        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Get the number of connected detection laptops
    ''' </summary>
    ''' <param name="Formname">The calling form name</param>
    ''' <returns>The number of connected detection  laptops</returns>
    Public Function GetHostConnectedCount(Formname As Form) As Integer

        'Get the number of connected detection laptops

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try
            Dim Count As Integer = 0
            ' Only slots 1 to 4 are counted. Slots past the end of Compere count as not connected.
            ' If Compere was never sized, each call logs its own error and the total is 0. -1 only
            ' comes from an exception in this loop itself.
            For i As Integer = 1 To 4
                If GetHostConnected(Formname, i) Then
                    Count += 1
                End If
            Next i
            Return Count
        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function


    Public Function GetHostIPaddress(Formname As Form, Index As Integer) As String

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try
            ' Out-of-range indexes give an empty string rather than an exception.
            If Index > 0 And Index <= UBound(Compere) Then

                Return Compere(Index).IPaddress

            End If
        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return ""

    End Function


    Public Function GetHostIPAddresses(FormName As Form) As String

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod
        Try

            ' The stored text is returned as is, with no splitting or validation.
            Return GetSetting("WelvotixDotNet", "System", "CompereIPAddresses", "")

        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return String.Empty
    End Function


    Public Function GetHostRecommendations(Formname As Form) As Boolean

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod
        Try

            ' Unconvertible stored text is logged and False returned.
            Return GetSetting("WelvotixDotNet", "Options", "HostRecommendations", "False")

        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function


#End Region

#Region "Judge Get routines"


    ''' <summary>
    ''' Get the Judge battery level
    ''' </summary>
    ''' <param name="Formname">The calling form name</param>
    ''' <param name="Index">The Judge index</param>
    ''' <returns>The Battery charge level 0 - 100</returns>
    Public Function GetJudgeBatteryLevel(Formname As Form, Index As Integer) As Integer

        'Get the Judge battery level if any

        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try
            ' Judge is read from index 1. -1 means an unknown index or an error, never a battery
            ' level.
            If Index > 0 And Index <= UBound(Judge) Then
                Return Judge(Index).BatteryLevel
            End If
        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return -1

    End Function

    Public Function GetJudgeBusy(Formname As Form, Index As Integer) As Boolean
        Dim Frame As New StackFrame
        Dim ThisMethod As MethodBase = Frame.GetMethod

        Try
            ' An unknown judge index reads as not busy.
            If Index > 0 And Index <= UBound(Judge) Then
                Return Judge(Index).Busy
            End If
        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try

        Return False
    End Function

#End Region

End Module
