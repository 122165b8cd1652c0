' These routines give read access to shared module state: the Judge array, the Compere array, the
' per-competition recall sheets in RecallSheetDictionary, CompetitionsDictionary, a notifications
' list, and option values stored through GetSetting under "WelvotixDotNet". Each guarded accessor
' wraps its work in Try, passes any exception to LogError with the calling form and its own method
' name, and then returns a sentinel such as -1, "", False, Nothing or a fixed date. Callers must
' therefore check for the sentinel rather than expect an exception. Most members only read state.
' GetNextCompSerialNumber advances the serial counter, and GetNotifications empties the
' notification list. Judge, Compere and Notifications must be created before their readers run, or
' those calls fall back to their sentinels.
Imports System.Collections.Concurrent
Imports System.Reflection

Partial Module DatastoreRoutines

    ''' <summary>
    ''' Only elements 1 to 4 are read, in GetPadsConnectedCountAll, so this array must be sized to
    ''' at least 4 before that call. Otherwise the call logs the error and returns -1.
    ''' </summary>
    Private Compere() As EasyThingType

    ''' <summary>
    ''' GetNextCompSerialNumber advances this value and GetLastCompSerialNumber only reads it. It
    ''' holds the Integer default of 0 until it is assigned or advanced.
    ''' </summary>
    Private LastCompSerialNumber As Integer
    ''' <summary>
    ''' GetNumbersAreUnique returns this value as it stands. It holds the Boolean default of False
    ''' until it is assigned.
    ''' </summary>
    Private NumbersAreUnique As Boolean
    ''' <summary>
    ''' GetRecallCopies returns this copy count unchanged, and GetRecallSemiToFinalCopies returns
    ''' the next field in the same way. Neither getter validates the value.
    ''' </summary>
    Private RecallCopies As Integer
    Private RecallToFinalCopies As Integer

    ''' <summary>
    ''' Point and Size are structures, so GetMonitorCommsPosition and GetMonitorCommsSize hand
    ''' callers copies. Changing a returned value does not move the stored window settings.
    ''' </summary>
    Private MonitorCommsLocation As Point
    Private MonitorCommsSize As Size
    ''' <summary>
    ''' GetNotifications drains this list, so a message appears in only one result. The list must be
    ''' created before that call.
    ''' </summary>
    Private Notifications As List(Of String)

    ''' <summary>
    ''' Judge is treated as 1-based here, so slot 0 is never reported. An out-of-range index returns
    ''' False, the same answer as a judge who is not connected.
    ''' </summary>
    Public Function GetJudgeConnected(ByVal Formname As Form, ByVal Index As Integer) As Boolean

        ' ********************************************************************************************
        '
        ' Returns whether judge is connected
        '
        ' ********************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge) Then Return Judge(Index).Connected

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return False

    End Function

    Public Function GetJudgeConnectedCount(ByVal Formname As Form, ByVal CompNumber As Integer) As Integer


        ' ************************************************************************************************
        '
        '   Returns number of connected judges in comp
        '
        ' *************************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            Dim CompJudges As String = GetCompJudgesNumbers(Formname, CompNumber)
            ' An empty judges string skips the count and falls through to -1 rather than 0. A
            ' caller therefore sees -1 both for a competition with no judges and for a failure.
            If CompJudges.Length > 0 Then

                ' The string is trimmed at the ends and then split on single spaces, so two spaces
                ' in a row give an empty token. That token, like any non-numeric one, fails the
                ' conversion to an index in Judge(Judges(Index)), and the whole call returns -1.
                Dim Judges() As String = CompJudges.Trim.Split(CChar(" "))

                Dim Count As Integer = 0
                ' For example, a judges string of "3 7" gives the tokens "3" and "7", which are
                ' converted to indexes to check Judge(3) and Judge(7). If both are connected, the
                ' count is 2.
                For Index = 0 To UBound(Judges)

                    If Judge(Judges(Index)).Connected Then Count += 1

                Next

                Return Count

            End If

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return -1

    End Function

    ''' <summary>
    ''' The scan is linear from slot 1, and the first letter that matches wins. If two judges share
    ''' a letter, the lower index is returned. A letter held only in slot 0, or not found at all,
    ''' gives -1.
    ''' </summary>
    Public Function GetJudgeIndexNumber(ByVal Formname As Form, ByVal Letter As String) As Integer


        ' ********************************************************************************************************
        '
        ' Returns the index number for a judge from the letter
        '
        ' ********************************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            For Index = 1 To UBound(Judge)

                If Judge(Index).Letter = Letter Then Return Index

            Next

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return -1


    End Function

    Public Function GetJudgeIPaddress(ByVal Formname As Form, ByVal Index As Integer) As String

        ' ****************************************************************************************
        '
        ' Returns judges IPAddress for a given judge index
        '
        ' ****************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge) Then Return Judge(Index).IPaddress

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return ""

    End Function

    ''' <summary>
    ''' GetSetting returns the stored text for this key, or Failed (an empty string) when the key is
    ''' missing. The value comes back as one string and is not split into separate addresses here.
    ''' </summary>
    Public Function GetJudgeIPAddresses(ByVal FormName As Form) As String

        Dim Failed As String = String.Empty

        ' New StackFrame() with no arguments describes the method that is running. This lets the
        ' logged name follow the method even if it is renamed, and every guarded routine here uses
        ' the same pattern.
        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            Return GetSetting("WelvotixDotNet", "System", "IPAddresses", Failed)

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return Failed

    End Function

    Public Function GetJudgeLetter(ByVal Formname As Form, ByVal Index As Integer) As String

        ' ****************************************************************************************
        '
        ' Returns judge letter for a given index
        '
        ' ****************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge) Then Return Judge(Index).Letter

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return ""

    End Function

    ''' <summary>
    ''' MarkedCount is keyed by competition number. An out-of-range judge, or a judge with no entry
    ''' for that competition, gives -1. A stored count of 0 is therefore a real value, not a
    ''' failure.
    ''' </summary>
    Public Function GetJudgeMarkedCount(Formname As Form, ByVal JudgeIndex As Integer, ByVal CompNumber As Integer) As Integer

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If JudgeIndex > 0 And JudgeIndex <= UBound(Judge) Then

                If Judge(JudgeIndex).MarkedCount.ContainsKey(CompNumber) Then Return Judge(JudgeIndex).MarkedCount.Item(CompNumber)

            End If

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return -1

    End Function

    Public Function GetJudgeName(ByVal Formname As Form, ByVal Index As Integer) As String

        ' ****************************************************************************************
        '
        ' Returns judge name for a given index
        '
        ' ****************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge) Then Return Judge(Index).Name

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return ""

    End Function

    ''' <summary>
    ''' NVC is written only on the path that returns True. When the index is out of range or an
    ''' exception is logged, the caller's variable keeps whatever it held before.
    ''' </summary>
    Public Function GetJudgeNVC(ByVal Formname As Form, ByVal Index As Integer, ByRef NVC As Boolean) As Boolean

        ' ****************************************************************************************************************
        '
        ' Sets NVC to True or False for a given judge index and returns true or false if it was succesful
        '
        ' ****************************************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge) Then

                NVC = Judge(Index).NVC
                Return True

            End If

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return False

    End Function

    Public Function GetJudgePanel(ByVal Formname As Form, ByVal Index As Integer) As String

        ' ****************************************************************************************
        '
        ' Returns judges panel number for a given judge index
        '
        ' ****************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge) Then Return Judge(Index).Panel

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return ""

    End Function

    Public Function GetJudgePingCount(ByVal Formname As Form, ByVal Index As Integer) As Integer

        ' ****************************************************************************************
        '
        ' Returns judges ping count
        '
        ' ****************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge) Then Return Judge(Index).PingCount

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        ' -1 is returned for an index outside 1 to UBound(Judge) or after a logged exception.
        Return -1

    End Function

    Public Function GetJudgePulse(ByVal Formname As Form, ByVal Index As Integer) As Date

        ' ****************************************************************************************
        '
        ' Returns judge pulse for a given index
        '
        ' ****************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge) Then Return Judge(Index).Pulse

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        ' Day and month are both 1, so this text gives the same date whichever day-month order the
        ' current culture uses. Callers can compare against this fixed value to detect a bad
        ' index.
        Return CDate("01/01/2000")

    End Function

    Public Function GetJudgeWifiLevel(ByVal Formname As Form, ByVal Index As Integer) As Integer

        ' ****************************************************************************************
        '
        ' Returns judge wifi level for a given judge index
        '
        ' ****************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If Index > 0 And Index <= UBound(Judge) Then Return Judge(Index).WifiLevel

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return -1

    End Function

    Public Function GetLastCompSerialNumber() As Integer

        ' ***************************************************************
        '
        ' Returns Comp Serial Number that has last been assigned
        '
        ' ***************************************************************

        Return LastCompSerialNumber

    End Function

    Public Function GetMonitorCommsPosition() As Point

        '************************
        'Get Position of communcations monitor window
        '************************

        Return MonitorCommsLocation

    End Function

    Public Function GetMonitorCommsSize() As Size

        '************************
        'Get Size of communcations monitor window
        '************************

        Return MonitorCommsSize

    End Function

    Public Function GetNextCompSerialNumber(ByVal FormName As Form) As Integer

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            ' The counter is incremented before it is returned, so each call hands out a new
            ' number. For example, a stored value of 0 makes the call return 1 and leaves 1 stored
            ' for GetLastCompSerialNumber.
            LastCompSerialNumber += 1
            Return LastCompSerialNumber

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return -1

    End Function

    Public Function GetNotifications(ByVal FormName As Form) As String

        ' ************************************************************************
        '
        ' Returns any notification messages.
        '
        ' ************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Dim Mess As String = String.Empty

        Try

            ' Add any notifications.
            For Each str As String In Notifications
                ' Each message is followed by vbNewLine, so the messages "A" and "B" give "A",
                ' newline, "B", newline, with a trailing line break. No messages give an empty
                ' string.
                Mess &= str & vbNewLine
            Next

            ' Clear the list.
            Notifications.Clear()

        Catch ex As Exception

            ' If the loop throws, Clear is never reached and the messages stay queued for the next
            ' call. Whatever text was built before the failure is still returned.
            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return Mess

    End Function

    Public Function GetNumberOfComps(ByVal FormName As Form, Optional ByVal Finished As Boolean = False) As Integer

        ' ********************************************************
        '
        ' Returns number of comps that have not finished
        '
        ' ********************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            Dim Count As Integer = 0
            For Each Kvp As KeyValuePair(Of Integer, CompClass) In CompetitionsDictionary

                ' The test is equality with Finished, so the default of False counts unfinished
                ' competitions and passing True counts finished ones. Counting both needs two
                ' calls.
                If Kvp.Value.Finished = Finished Then Count += 1

            Next

            Return Count

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return -1

    End Function

    Public Function GetNumbersAreUnique(ByVal FormName As Form) As Boolean

        ' ************************************************************************************************************************
        '
        ' Returns numbersareunique from datfile.
        '
        ' ************************************************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            Return NumbersAreUnique

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        ' True is the fallback when reading the field fails.
        Return True

    End Function

    Public Function GetNVCCount(ByVal FormName As Form) As Integer

        '*********************
        'Get the number of NVCs
        '*********************


        Dim ThisMethod As MethodBase = New StackFrame().GetMethod
        Dim n As Integer
        n = 0

        Try

            ' The count starts at slot 1, so a flag on Judge(0) is never counted. This matches the
            ' slots GetNVCNames fills.
            For i As Integer = 1 To UBound(Judge)
                If (Judge(i).NVC) Then
                    n += 1
                End If
            Next
            Return n


        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return -1

    End Function

    Public Function GetNVCNames(ByVal FormName As Form, ByVal NoOfNVC As Integer) As String()

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        ' Str(NoOfNVC) declares NoOfNVC + 1 elements, indexed 0 to NoOfNVC. Filling starts at 1,
        ' so element 0 stays Nothing. Pass the result of GetNVCCount so the array matches the
        ' flagged judges exactly.
        Dim Str(NoOfNVC) As String

        Try

            ' A NoOfNVC of 0, a negative value, or more than UBound(Judge) returns Nothing, not an
            ' empty array.
            If NoOfNVC > 0 And NoOfNVC <= UBound(Judge) Then

                Dim j As Integer = 0
                For i As Integer = 1 To UBound(Judge)
                    If (Judge(i).NVC) Then
                        ' If more judges are flagged than NoOfNVC allows, j passes the top of Str.
                        ' The resulting exception is logged and the call returns Nothing. For
                        ' example, with NoOfNVC = 2 and judges 3 and 5 flagged, Str(1) comes from
                        ' judge 3 and Str(2) from judge 5. A third flagged judge would fail.
                        j = j + 1
                        ' Each entry reads as the letter, " - ", the name, then " (non-voting
                        ' chairperson)". Here + joins strings the same way as &.
                        Str(j) = (Judge(i).Letter) & " - " & (Judge(i).Name) + " (non-voting chairperson)"
                    End If
                Next

                Return Str

            End If

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return Nothing

    End Function

    Public Function GetPadsConnectedCountAll(ByVal Formname As Form) As Integer


        ' ************************************************************************************************
        '
        '   Returns number of connected judges and comperes
        '
        ' *************************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            Dim Count As Integer = 0
            ' This loop starts at 0, so Judge(0) is counted as well. The other judge loops in this
            ' module start at 1.
            For index = 0 To UBound(Judge)

                If Judge(index).Connected Then Count += 1

            Next

            ' Exactly four compere slots, 1 to 4, are counted, and slot 0 is ignored.
            For index = 1 To 4

                If Compere(index).Connected Then Count += 1

            Next

            Return Count

        Catch ex As Exception

            LogError(Formname, ThisMethod.Name, ex, True)

        End Try

        Return -1

    End Function

    Public Function GetPrintHostRecalls(ByVal FormName As Form) As Boolean

        ' *************************************************
        '
        ' Return whether we list the Recall'ers numbers
        '
        ' *************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            ' A missing key yields the default "True", so the option is on. Stored text that CBool
            ' cannot convert, for example "yes", throws. The exception is caught and logged, and
            ' the result is False.
            Return CBool(GetSetting("WelvotixDotNet", "Options", "HostRecalls", "True"))

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return False

    End Function

    Public Function GetPrintHostResults(ByVal FormName As Form) As Boolean

        '*************************************************
        'Return whether we list Pickup numbers on results
        '*************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            ' This follows the same default and failure rules as GetPrintHostRecalls, but for the
            ' HostResults key.
            Return CBool(GetSetting("WelvotixDotNet", "Options", "HostResults", "True"))

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return False

    End Function

    Public Function GetPrintRecallNumbersAndMarks(ByVal FormName As Form) As Boolean

        ' ******************************************************************
        '
        ' Returns whether we list the numbers and marks of the couples
        '
        ' ******************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            ' This follows the same rules for the NumbersAndMarks key. A missing key means True
            ' and unconvertible text means False.
            Return CBool(GetSetting("WelvotixDotNet", "Options", "NumbersAndMarks", "True"))

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return False

    End Function

    Public Function GetPrintResultsAndMarks(ByVal FormName As Form) As Boolean

        '**********************************************
        'Return whether we list results with mark sheets
        '**********************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            ' This follows the same rules for the ResultsAndMarks key.
            Return CBool(GetSetting("WelvotixDotNet", "Options", "ResultsAndMarks", "True"))

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return False

    End Function

    Public Function GetRecallCopies() As Integer

        ' ****************************************************
        '
        ' Returns how many copies of Recalls we should print
        '
        ' ****************************************************

        Return RecallCopies

    End Function

    ''' <summary>
    ''' There is no Try here, so stored text that CBool cannot convert raises an exception to the
    ''' caller instead of being logged. A missing key gives False.
    ''' </summary>
    Public Function GetRecallPreview() As Boolean

        ' *************************************************************
        '
        ' Returns whether we should preview our copy of recalls
        '
        ' *************************************************************

        Return CBool(GetSetting("WelvotixDotNet", "Options", "RecallPreview", "False"))

    End Function

    Public Function GetRecallSemiToFinalCopies() As Integer

        ' ******************************************************************************
        '
        ' Returns how many copies of the past semi to final recalls we should print
        '
        ' ******************************************************************************

        Return RecallToFinalCopies

    End Function

    Public Function GetRecallSheetCoupleIndex(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryNumber As Integer) As Integer

        ' *********************************************************************************************************
        '
        ' Given the couple's Entry Number, this returns the index into the RecallSheet() array
        '
        ' *********************************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If RecallSheetDictionary.ContainsKey(CompNumber) Then

                With RecallSheetDictionary(CompNumber)
                    ' RecallSheet rows are 0-based, unlike the Judge slots, and the first row
                    ' whose number matches is returned. The index found is the row value that the
                    ' other RecallSheet getters below expect. -1 means either the competition has
                    ' no sheet or the number is not on it.
                    For Index = 0 To UBound(.RecallSheet)
                        If .RecallSheet(Index).Number = EntryNumber Then Return Index
                    Next
                End With

            End If

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return -1

    End Function

    Public Function GetRecallSheetCoupleMarked(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryIndex As Integer) As Boolean

        ' **************************************************************************
        '
        ' Given the Couple's  entry index, this returns whether they have a mark
        ' This is used to determine whether the couple should be on recalls.
        '
        ' *****************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If RecallSheetDictionary.ContainsKey(CompNumber) Then

                If EntryIndex >= 0 And EntryIndex <= UBound(RecallSheetDictionary(CompNumber).RecallSheet) Then

                    ' Every dance and adjudicator cell is scanned, including row and column 0, and
                    ' the scan stops at the first True. For example, a couple whose only mark is
                    ' Mark(2, 3) returns True when that cell is reached. A couple with no marks at
                    ' all returns False.
                    For Dance = 0 To UBound(RecallSheetDictionary(CompNumber).RecallSheet(EntryIndex).Mark, 1)
                        For Adj As Integer = 0 To UBound(RecallSheetDictionary(CompNumber).RecallSheet(EntryIndex).Mark, 2)
                            If RecallSheetDictionary(CompNumber).RecallSheet(EntryIndex).Mark(Dance, Adj) Then Return True
                        Next
                    Next

                End If

            End If

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return False

    End Function

    Public Function GetRecallSheetCoupleNumber(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal SheetRowIndex As Integer) As Integer

        ' ******************************************************
        '
        ' Returns the entry number of the couple
        '
        ' ******************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If RecallSheetDictionary.ContainsKey(CompNumber) Then

                ' The row getters that follow all share this guard. The competition must have a
                ' sheet, and the row must be between 0 and UBound(RecallSheet). Otherwise the row
                ' is not read and the sentinel is returned.
                If SheetRowIndex >= 0 And SheetRowIndex <= UBound(RecallSheetDictionary(CompNumber).RecallSheet) Then Return RecallSheetDictionary(CompNumber).RecallSheet(SheetRowIndex).Number

            End If

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return -1

    End Function

    Public Function GetRecallSheetCoupleRecalled(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal SheetRowIndex As Integer) As Boolean

        ' **************************************************************************************
        '
        ' Given the couple's sheet index, this returns whether you've recalled them or not
        '
        ' **************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If RecallSheetDictionary.ContainsKey(CompNumber) Then

                If SheetRowIndex >= 0 And SheetRowIndex <= UBound(RecallSheetDictionary(CompNumber).RecallSheet) Then Return RecallSheetDictionary(CompNumber).RecallSheet(SheetRowIndex).Recalled

            End If

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        ' False is returned both for a bad competition or row and for a couple who was not
        ' recalled. Callers cannot tell those cases apart from the result alone.
        Return False

    End Function

    Public Function GetRecallSheetCoupleRound(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal SheetRowIndex As Integer) As Integer

        ' *******************************************************************************************
        '
        ' Given the couple's row position, this function returns the ongoing round as an integer
        '
        ' *******************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If RecallSheetDictionary.ContainsKey(CompNumber) Then

                If SheetRowIndex >= 0 And SheetRowIndex <= UBound(RecallSheetDictionary(CompNumber).RecallSheet) Then Return RecallSheetDictionary(CompNumber).RecallSheet(SheetRowIndex).Round

            End If

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        ' -1 marks a missing sheet, a row out of range, or a logged failure.
        Return -1

    End Function

    Public Function GetRecallSheetCoupleTotal(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal SheetRowIndex As Integer) As Integer

        ' ********************************************************************************
        '
        ' Retrieves the total number of dances we marked the couple as recalls for
        '
        ' ********************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If RecallSheetDictionary.ContainsKey(CompNumber) Then

                If SheetRowIndex >= 0 And SheetRowIndex <= UBound(RecallSheetDictionary(CompNumber).RecallSheet) Then Return RecallSheetDictionary(CompNumber).RecallSheet(SheetRowIndex).Total

            End If

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        ' The stored Total is returned as it is. -1 signals only that the row could not be read.
        Return -1

    End Function

    Public Function GetRecallSheetMarkByIndex(ByVal FormName As Form, ByVal CompNumber As Integer, ByVal EntryIndex As Integer, ByVal Dance As Integer, ByVal Adj As Integer, ByRef Mark As Boolean) As Boolean

        ' *****************************************************************************************
        '
        ' Given the Comp number, couple's entry index, dance and Adj, pass back whether the couple was recalled for that dance
        '
        ' *****************************************************************************************

        Dim ThisMethod As MethodBase = New StackFrame().GetMethod

        Try

            If RecallSheetDictionary.ContainsKey(CompNumber) Then

                With RecallSheetDictionary(CompNumber)
                    If EntryIndex >= 0 And EntryIndex <= UBound(RecallSheetDictionary(CompNumber).RecallSheet) Then
                        ' Dance and Adj must be at least 1, so row and column 0 of Mark cannot be
                        ' read through this method, although GetRecallSheetCoupleMarked scans
                        ' them. Because And evaluates every test, the bounds are checked only
                        ' after EntryIndex has been validated above.
                        If Dance > 0 And Dance <= UBound(RecallSheetDictionary(CompNumber).RecallSheet(EntryIndex).Mark, 1) And
                            Adj > 0 And Adj <= UBound(RecallSheetDictionary(CompNumber).RecallSheet(EntryIndex).Mark, 2) Then

                            ' Mark is written only when all the bounds pass. On a False return,
                            ' the caller's variable keeps its previous value.
                            Mark = RecallSheetDictionary(CompNumber).RecallSheet(EntryIndex).Mark(Dance, Adj)
                            Return True

                        End If
                    End If
                End With

            End If

        Catch ex As Exception

            LogError(FormName, ThisMethod.Name, ex, True)

        End Try

        Return False

    End Function

End Module
