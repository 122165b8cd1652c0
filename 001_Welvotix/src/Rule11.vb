#Region "Imports"

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.VisualBasic
Imports MySql.Data.MySqlClient
Imports System.Management

#End Region

Module Rule11
    ''' <summary>
    ''' Finalist count for the competition being processed, set only by DoRule11; the ordinary-sheet
    ''' helpers use it as the upper bound of every couple loop and as the last place PlaceLowest may
    ''' try. The ten-dance methods take their own NoOfFinalists parameter, which hides this field
    ''' inside them.
    ''' </summary>
    Dim NoOfFinalists As Integer = 0
    ''' <summary>
    ''' Number of dances whose marks are scanned; DoRule11 reads it from the competition,
    ''' TenDanceRule11 copies it from its argument, and every helper in the module loops over it.
    ''' </summary>
    Dim NoOfDances As Integer = 0
    ''' <summary>
    ''' Smallest count of marks that counts as a majority, computed by an entry point as half the
    ''' possible marks rounded down plus one, then reused unchanged by PlaceLowest and
    ''' TenDancePlaceLowest at later places.
    ''' </summary>
    Dim Rule11Majority As Integer = 0


    ''' <summary>
    ''' Couples is 1-based and an element that is True marks a couple still tied. Returns False
    ''' after an internal error, a failing helper or an exception, and True otherwise. On return the
    ''' couples it placed are False in Couples, and any couples still left after Rule 11 have
    ''' already been handed to Rule10.
    ''' </summary>
    Public Function DoRule11(ByVal Formname As Windows.Forms.Form, ByRef Couples() As Boolean, ByVal CompNumber As Integer, ByVal NoOfAdjudicators As Integer) As Boolean
        'This is an extension to Rule 12. It is called if the lowest placed couples 
        ' have the same value of marks from each adjudicator (as opposed to equal 
        ' marks when awarding places from 1 up). In this case Rule 12 is inadequate for 
        ' the task so Rule 11 is what is applied to complete the result. 

        Dim CurrentFrame As New System.Diagnostics.StackFrame()
        ' The current method's name is captured up front so the Catch block can pass it to
        ' LogError.
        Dim CurrentMethod As System.Reflection.MethodBase = CurrentFrame.GetMethod()

        Try

            Dim Couple As Integer = 0
            Dim CoupleCount As Integer = 0
            Dim Dance As Integer = 0
            Dim Adjudicator As Integer = 0
            Dim Count As Integer = 0
            Dim CurrentCount As Integer = 0
            Dim NumOfTied As Integer = 0
            Dim FinalPlace As Integer = 0
            Dim SheetCount As Integer = 0
            Dim TotalMarks As Integer
            Dim CurrentCouples() As Boolean

            'First get the following for this competition
            NoOfFinalists = GetCompEntriesCount(Formname, CompNumber)
            ' Both counts are stored in module fields, so these calls also fix the loop bounds
            ' that PlaceRule11Couples and PlaceLowest use when called from here.
            NoOfDances = GetCompDancesCount(Formname, CompNumber)

            'Get the number of couples involved
            CoupleCount = 0
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CoupleCount += 1
            Next

            'Now add Rule 11 to the Final sheet
            SetCompRule11Applied(Formname, CompNumber, True)

            ' Each tied couple is flagged on the final-sheet summary before any placing, so every
            ' couple entering the rule is marked even if it is later passed on to Rule10.
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then SetFinalSheetSummaryRule11(Formname, CompNumber, Couple, True)
            Next Couple

            'Keep track of the next place.
            FinalPlace = Position

            ' FinalPlace starts at the next place still to be awarded, so marks are counted from
            ' that place upward rather than from 1. The majority is taken over all marks from all
            ' dances together: 5 adjudicators and 3 dances give 15 marks, Int(7.5) is 7, and the
            ' majority is 8.
            TotalMarks = NoOfAdjudicators * NoOfDances
            Rule11Majority = CInt(Int(TotalMarks / 2)) + 1
            ' Each pass counts, for every tied couple, its marks from 1 to FinalPlace across all
            ' dances and adjudicators, stores that count on the Rule 11 sheet and reads it back;
            ' if nobody reaches the majority, FinalPlace grows by one and the pass repeats. With
            ' FinalPlace 3, marks of 1, 2, 4 and 3 count as 3.
            Do
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        CurrentCount = 0
                        For Dance = 1 To NoOfDances
                            For Adjudicator = 1 To NoOfAdjudicators
                                'If the couples and adjudicator mark is between 0 and position then
                                'add 1 to current count
                                If GetFinalSheetDancesMark(Formname, CompNumber, Couple, Dance, Adjudicator) > 0 And GetFinalSheetDancesMark(Formname, CompNumber, Couple, Dance, Adjudicator) <= FinalPlace Then
                                    CurrentCount += 1
                                End If
                            Next Adjudicator

                        Next Dance
                        ' The count is stored per couple and place, and the loops below compare
                        ' the values read back from the sheet rather than CurrentCount.
                        SetRule11SheetCount(Formname, CompNumber, Couple, FinalPlace, CurrentCount)
                    End If
                Next Couple

                'The couples taken out at this place
                ReDim CurrentCouples(NoOfFinalists)

                ' CurrentCouples is recreated on every pass, so couples chosen in an earlier pass
                ' cannot carry into this one; NumOfTied counts those chosen at this place.
                NumOfTied = 0
                Count = 0

                'Find what the highest current count is
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        ' A negative value read back is treated as a failure to read the sheet:
                        ' the error box is shown and the whole rule stops with False.
                        SheetCount = GetRule11SheetCount(Formname, CompNumber, Couple, FinalPlace)
                        If SheetCount > -1 Then
                            'Keep the highest count.
                            If SheetCount > Count Then Count = SheetCount
                        Else
                            ShowInternalError()
                            Return False
                        End If
                    End If
                Next

                'If the highest count is a majority, take out all couples that have it.
                If Count >= Rule11Majority Then
                    ' Every couple whose count equals the highest one moves from Couples to
                    ' CurrentCouples, so couples sharing the top count stay together for the next
                    ' step while the rest wait in Couples.
                    For Couple = 1 To NoOfFinalists
                        If Couples(Couple) = True Then
                            SheetCount = GetRule11SheetCount(Formname, CompNumber, Couple, FinalPlace)
                            If SheetCount > -1 Then
                                If SheetCount = Count Then
                                    CurrentCouples(Couple) = True
                                    NumOfTied += 1
                                    Couples(Couple) = False
                                    CoupleCount -= 1
                                End If
                            Else
                                ShowInternalError()
                                Return False
                            End If
                        End If
                    Next
                End If

                ' Only a pass that chose nobody moves on to the next place; once someone is
                ' chosen, FinalPlace stays at the place where the majority was found and is passed
                ' on below.
                If NumOfTied = 0 Then FinalPlace += 1

            Loop While NumOfTied <= 0

            'A single couple takes the next position, otherwise separate the tied couples
            If NumOfTied = 1 Then

                ' A lone majority couple gets the next position directly; clearing its
                ' CurrentCouples entry keeps it from being restored into Couples afterwards.
                For Couple = 1 To NoOfFinalists
                    'Find the one couple
                    If CurrentCouples(Couple) = True Then
                        SetFinalSheetSummaryFinalPosition(Formname, CompNumber, Couple, Position)
                        Position += 1
                        CurrentCouples(Couple) = False
                        NumOfTied -= 1
                        Exit For
                    End If
                Next

            Else

                ' Two or more couples with the same majority count are separated by the sum of
                ' their marks up to FinalPlace; PlaceRule11Couples clears the entries it places
                ' and leaves the rest True.
                If PlaceRule11Couples(Formname, CompNumber, CurrentCouples, FinalPlace, NoOfAdjudicators) = False Then Return False

            End If

            ' Couples chosen but not placed return to Couples and go on with those never chosen.
            ' If couples 2, 4 and 6 were tied, 2 and 4 reached the majority and only 2 was placed,
            ' then 4 and 6 are True again here.
            For Couple = 1 To NoOfFinalists
                If CurrentCouples(Couple) = True Then Couples(Couple) = True
            Next Couple

            'Now get the CoupleCount variable up to date
            CoupleCount = 0
            ' The count is rebuilt from the array because the decrements above do not follow the
            ' restores.
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CoupleCount += 1
            Next

            If CoupleCount > 0 Then
                ' Couples still unplaced after this round go to Rule10 in the same array, and a
                ' failure there becomes this method's failure.
                If Rule10(Formname, Couples, CompNumber, NoOfAdjudicators) = False Then Return False
            End If

        Catch ex As Exception
            ' Any exception is logged under this method's name and reported as False, so the
            ' caller handles it like the internal-error paths above.
            LogError(Formname, CurrentMethod.Name, ex, True)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Couples is the caller's group still equal after the lowest-sum test at Place. Below the last
    ''' place it counts marks up to Place + 1, takes out the couples with the highest count if that
    ''' count is a majority, and sends them to PlaceRule11Couples at Place + 1, which can call back
    ''' here, so the two methods step through places one at a time. At or past the last place the
    ''' remaining couples share the average of the positions they would take. Returns False on an
    ''' internal error or exception.
    ''' </summary>
    Private Function PlaceLowest(ByVal Formname As Windows.Forms.Form, ByVal CompNumber As Integer, ByRef Couples() As Boolean, ByVal Place As Integer, ByVal NoOfAdjudicators As Integer) As Boolean
        Dim CurrentFrame As New System.Diagnostics.StackFrame()
        Dim CurrentMethod As System.Reflection.MethodBase = CurrentFrame.GetMethod()

        Try
            Dim RetainedCoupleCount As Integer = 0
            Dim CoupleCount As Integer = 0
            Dim Dance As Integer = 0
            Dim Couple As Integer = 0
            Dim Adjudicator As Integer = 0
            Dim Count As Integer = 0
            Dim CurrentCount As Integer = 0
            Dim Average As Single = 0
            Dim SheetCount As Integer = 0

            'First retrieve the number of couples involved in this process
            'from the number passed in Couples.
            '----------------------------------------------------------------------------------------------------
            CoupleCount = 0
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CoupleCount += 1
            Next

            ' NoOfFinalists is the last place; once Place reaches it there is no further place to
            ' count at, so the tie can only be shared.
            If Place < NoOfFinalists Then

                'Get the number of times a couple obtains this mark in this place and Dance and 
                'adjudicator.
                '------------------------------------------------------------------------------
                For Couple = 1 To NoOfFinalists

                    ' Marks from 1 to Place + 1 are counted across every dance and adjudicator; a
                    ' mark of 0 or below never counts.
                    If Couples(Couple) = True Then
                        CurrentCount = 0
                        For Dance = 1 To NoOfDances
                            For Adjudicator = 1 To NoOfAdjudicators
                                'If the couples and adjudicator mark is between 0 and position then
                                'add 1 to current count
                                If GetFinalSheetDancesMark(Formname, CompNumber, Couple, Dance, Adjudicator) > 0 And GetFinalSheetDancesMark(Formname, CompNumber, Couple, Dance, Adjudicator) <= Place + 1 Then
                                    CurrentCount += 1
                                End If

                            Next Adjudicator
                        Next Dance
                        'Now save the current count for each couple.
                        SetRule11SheetCount(Formname, CompNumber, Couple, Place + 1, CurrentCount)
                    End If

                Next Couple

                'The couples taken out at this place
                Dim CurrentCouples(NoOfFinalists) As Boolean

                'Now find the highest count.

                RetainedCoupleCount = 0
                Count = 0

                ' The highest count at Place + 1 is read back from the Rule 11 sheet; a negative
                ' value stops the placing with an internal error.
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        SheetCount = GetRule11SheetCount(Formname, CompNumber, Couple, Place + 1)
                        If SheetCount > -1 Then
                            'Keep the highest count.
                            If SheetCount > Count Then Count = SheetCount
                        Else
                            ShowInternalError()
                            Return False
                        End If
                    End If
                Next

                'If the highest count is a majority, take out all couples that have it.

                If Count >= Rule11Majority Then
                    ' Only couples with the top majority count move into this method's
                    ' CurrentCouples; couples below it stay True in Couples and so remain with the
                    ' caller.
                    For Couple = 1 To NoOfFinalists
                        If Couples(Couple) = True Then
                            SheetCount = GetRule11SheetCount(Formname, CompNumber, Couple, Place + 1)
                            If SheetCount > -1 Then
                                If SheetCount = Count Then
                                    CurrentCouples(Couple) = True
                                    RetainedCoupleCount += 1
                                    Couples(Couple) = False
                                    CoupleCount -= 1
                                End If
                            Else
                                ShowInternalError()
                                Return False
                            End If
                        End If
                    Next
                End If

                ' The chosen couples are separated on their sums up to Place + 1, and a False
                ' return is passed straight up.
                If PlaceRule11Couples(Formname, CompNumber, CurrentCouples, Place + 1, NoOfAdjudicators) = False Then Return False


                ' Chosen couples that PlaceRule11Couples left unplaced rejoin Couples, which is
                ' the caller's array, so the caller restores them into its own set in turn.
                For Couple = 1 To NoOfFinalists
                    If CurrentCouples(Couple) = True Then
                        Couples(Couple) = True
                    End If
                Next


            Else

                'Get the average place for the tied couples
                '-------------------------------------------
                Average = 0
                ' Each tied couple takes one position from the shared counter and the positions
                ' are summed: three couples starting at position 4 add 4 + 5 + 6 = 15, and
                ' Position ends at 7.
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        Average += Position
                        Position += 1
                    End If
                Next Couple

                ' With no couple set there is nothing to divide by, so the box is shown,
                ' InternalError is set and the average stays 0.
                If CoupleCount = 0 Then
                    MsgBox("Internal Error. Divide by zero. Results are not valid.", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                    Average = 0
                    InternalError = True
                Else
                    ' Average is a Single, so an even tie keeps its half: positions 4 and 5 give 9
                    ' / 2 = 4.5, and three couples at 4, 5 and 6 all get 5.
                    Average /= CoupleCount
                End If


                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        'Add the average value to the final places
                        '-------------------------------------------
                        SetFinalSheetSummaryFinalPosition(Formname, CompNumber, Couple, Average)
                    End If
                Next Couple

                ' Every couple in the group is now placed, so the whole array is cleared and the
                ' caller restores none of them.
                For Couple = 1 To NoOfFinalists
                    Couples(Couple) = False
                Next Couple
                CoupleCount = 0

            End If

        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Ten-dance counterpart of PlaceLowest: the same count at Place + 1, majority test and
    ''' hand-off to PlaceTenDanceRule11Couples, but marks come from the ten-dance summary sheet, the
    ''' number of adjudicators is read per couple and dance, the finalist count is passed in, and as
    ''' a Sub it reports nothing to the caller, with exceptions only logged.
    ''' </summary>
    Private Sub TenDancePlaceLowest(ByVal Formname As Windows.Forms.Form, ByRef Couples() As Boolean, ByVal Place As Integer, ByVal NoOfFinalists As Integer, ByVal CompNumber As Integer)
        Dim CurrentFrame As New System.Diagnostics.StackFrame()
        Dim CurrentMethod As System.Reflection.MethodBase = CurrentFrame.GetMethod()

        Try
            Dim RetainedCoupleCount As Integer = 0
            Dim CouplesCount As Integer = 0
            Dim Dance As Integer = 0
            Dim Couple As Integer = 0
            Dim Adjudicator As Integer = 0
            Dim Count As Integer = 0
            Dim CurrentCount As Integer = 0
            Dim Average As Integer = 0

            CouplesCount = 0

            'First retrieve the number of couples involved in this process
            'from the number passed in Couples.
            '----------------------------------------------------------------------------------------------------
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CouplesCount += 1
            Next

            If Place < NoOfFinalists Then

                'Get the number of times a couple obtains this mark in this place and Dance and 
                'adjudicator.
                '------------------------------------------------------------------------------
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        CurrentCount = 0
                        For Dance = 1 To NoOfDances
                            ' The adjudicator bound is read from the sheet for each couple and
                            ' dance, so a dance marked by fewer adjudicators contributes fewer
                            ' marks to the count.
                            For Adjudicator = 1 To GetTenDanceFinalSummarySheetDanceNoOfAdj(Formname, CompNumber, Couple, Dance)
                                'If the couples and adjudicator mark is between 0 and position then
                                'add 1 to current count
                                If GetTenDanceFinalSummarySheetDanceMark(Formname, CompNumber, Couple, Dance, Adjudicator) > 0 And GetTenDanceFinalSummarySheetDanceMark(Formname, CompNumber, Couple, Dance, Adjudicator) <= Place + 1 Then
                                    CurrentCount += 1
                                End If

                            Next Adjudicator
                        Next Dance
                        'Now save the current count for each couple.
                        SetTenDanceRule11SheetCount(Formname, CompNumber, Couple, Place + 1, CurrentCount)
                    End If

                Next Couple

                'The couples taken out at this place
                Dim CurrentCouples(NoOfFinalists) As Boolean

                'Now find the highest count.
                RetainedCoupleCount = 0
                Count = 0
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        ' The highest stored count at Place + 1 among couples still in Couples
                        ' becomes the value a couple must equal to be taken out.
                        If GetTenDanceRule11SheetCount(Formname, CompNumber, Couple, Place + 1) > Count Then Count = GetTenDanceRule11SheetCount(Formname, CompNumber, Couple, Place + 1)
                    End If
                Next

                'If the highest count is a majority, take out all couples that have it.

                If Count >= Rule11Majority Then
                    For Couple = 1 To NoOfFinalists
                        If Couples(Couple) = True Then
                            If GetTenDanceRule11SheetCount(Formname, CompNumber, Couple, Place + 1) = Count Then
                                CurrentCouples(Couple) = True
                                RetainedCoupleCount += 1
                                Couples(Couple) = False
                                CouplesCount -= 1
                            End If
                        End If
                    Next
                End If

                ' The chosen couples are separated by lowest sum up to Place + 1; the Sub returns
                ' no status, so processing continues here whatever happened inside it.
                PlaceTenDanceRule11Couples(Formname, CurrentCouples, Place + 1, NoOfFinalists, CompNumber)
                For Couple = 1 To NoOfFinalists
                    ' Restore the couples that fall into a lower place
                    If CurrentCouples(Couple) = True Then
                        Couples(Couple) = True
                    End If
                Next

            Else

                'Get the average place for the tied couples
                '-------------------------------------------
                Average = 0
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        Average += Position
                        Position += 1
                    End If
                Next Couple

                If CouplesCount = 0 Then
                    MsgBox("Internal Error. Divide by zero. Results are not valid.", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                    Average = 0
                    InternalError = True
                Else
                    ' Average is an Integer here, so the mean is truncated and the half is added
                    ' back below for an even group: positions 4 and 5 sum to 9, Int(4.5) gives 4,
                    ' and 4 + 0.5 = 4.5; positions 4, 5 and 6 give 15 / 3 = 5 unchanged.
                    Average = CInt(Int(Average / CouplesCount))
                End If

                Dim TenDancePosition As Single = 0

                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        'Add the average value to the final places
                        '-------------------------------------------
                        TenDancePosition = Average
                        If CouplesCount Mod 2 = 0 Then
                            TenDancePosition += 0.5
                        End If
                        SetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, Couple, TenDancePosition)
                    End If
                Next Couple

                ' Clearing the whole array means the caller restores none of these couples.
                For Couple = 1 To NoOfFinalists
                    Couples(Couple) = False
                Next Couple
                CouplesCount = 0

            End If

        Catch ex As Exception
            ' Exceptions are logged only; the caller gets no sign that this step failed.
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Separates the couples in Couples by the sum of their marks no worse than Place, over all
    ''' dances and adjudicators. A single couple, or the one couple with the lowest sum, takes the
    ''' next Position; several couples sharing the lowest sum go on to PlaceLowest at this Place.
    ''' Couples left unplaced are True again in Couples on return, placed ones are False, and it
    ''' returns False on an internal error or exception.
    ''' </summary>
    Private Function PlaceRule11Couples(ByVal Formname As Windows.Forms.Form, ByVal CompNumber As Integer, ByRef Couples() As Boolean, ByVal Place As Integer, ByVal NoOfAdjudicators As Integer) As Boolean
        Dim CurrentFrame As New System.Diagnostics.StackFrame()
        Dim CurrentMethod As System.Reflection.MethodBase = CurrentFrame.GetMethod()

        Try

            Dim CurrentCount As Integer = 0
            Dim CoupleCount As Integer = 0
            Dim Dance As Integer = 0
            Dim Couple As Integer = 0
            Dim Adjudicator As Integer = 0
            Dim CurrentSum As Integer = 0
            Dim LowestSum As Integer = 0
            Dim SheetSum As Integer = 0

            'First retrieve the number of couples involved in this process
            'from the number passed in Couples.
            '----------------------------------------------------------------------------------------------------
            CoupleCount = 0
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CoupleCount += 1
            Next

            Dim CurrentCouples(NoOfFinalists) As Boolean

            'First check whether only one couple is left.
            '----------------------------------------------------------------------------------------------------
            CurrentCount = 0
            ' A single couple needs no sums: it moves to CurrentCouples so the placing step below
            ' treats it as the lone lowest couple.
            If CoupleCount = 1 Then
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        CurrentCouples(Couple) = True
                        CurrentCount += 1
                        Couples(Couple) = False
                        CoupleCount -= 1
                    End If
                Next

            Else

                'Get the total of marks up to the current place
                '----------------------------------------------------------------------------
                For Couple = 1 To NoOfFinalists
                    ' Only marks from 1 to Place are added: marks 1, 3, 2 and 5 at Place 3 give a
                    ' sum of 6, leaving out the 5.
                    If Couples(Couple) = True Then
                        CurrentSum = 0
                        For Dance = 1 To NoOfDances
                            For Adjudicator = 1 To NoOfAdjudicators
                                'If the couples and adjudicator mark is between 0 and position then
                                'add that mark to current sum
                                If GetFinalSheetDancesMark(Formname, CompNumber, Couple, Dance, Adjudicator) > 0 And GetFinalSheetDancesMark(Formname, CompNumber, Couple, Dance, Adjudicator) <= Place Then
                                    CurrentSum += GetFinalSheetDancesMark(Formname, CompNumber, Couple, Dance, Adjudicator)
                                End If
                            Next Adjudicator
                        Next Dance

                        SetRule11SheetSum(Formname, CompNumber, Couple, Place, CurrentSum)
                    End If
                Next Couple

                'Find the lowest sum.
                '---------------------------------------------------------------------
                LowestSum = Integer.MaxValue
                ' LowestSum starts at Integer.MaxValue so the first sum read replaces it; a
                ' negative sum read back from the sheet ends the method with an internal error.
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        SheetSum = GetRule11SheetSum(Formname, CompNumber, Couple, Place)
                        If SheetSum > -1 Then
                            'Keep the lowest sum.
                            If SheetSum < LowestSum Then LowestSum = SheetSum
                        Else
                            ShowInternalError()
                            Return False
                        End If
                    End If
                Next

                ' All couples sharing the lowest sum move to CurrentCouples together; couples with
                ' a higher sum stay in Couples for later places.
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        SheetSum = GetRule11SheetSum(Formname, CompNumber, Couple, Place)
                        If SheetSum > -1 Then
                            If SheetSum = LowestSum Then
                                CurrentCouples(Couple) = True
                                CurrentCount += 1
                                Couples(Couple) = False
                                CoupleCount -= 1
                            End If
                        Else
                            ShowInternalError()
                            Return False
                        End If
                    End If
                Next

            End If

            'If only one couple has the lowest sum then place that couple
            '---------------------------------------------------------
            If CurrentCount = 1 Then
                ' The lone lowest couple takes the next position and is cleared so it is not
                ' restored below.
                For Couple = 1 To NoOfFinalists
                    If CurrentCouples(Couple) = True Then
                        SetFinalSheetSummaryFinalPosition(Formname, CompNumber, Couple, Position)
                        Position += 1
                        CurrentCouples(Couple) = False
                        CurrentCount -= 1
                        Exit For
                    End If
                Next
            Else
                ' Two or more equal lowest sums pass to PlaceLowest at this same Place; it counts
                ' at Place + 1, so each round trip moves one place further.
                If PlaceLowest(Formname, CompNumber, CurrentCouples, Place, NoOfAdjudicators) = False Then Return False
            End If

            ' Whatever PlaceLowest left unplaced rejoins Couples, which is the caller's array.
            For Couple = 1 To NoOfFinalists
                If CurrentCouples(Couple) = True Then
                    'Restore the couples that fall into a lower place
                    Couples(Couple) = True
                End If
            Next
            CoupleCount = 0
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CoupleCount += 1
            Next
        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Ten-dance counterpart of PlaceRule11Couples: the same lowest-sum test over marks up to
    ''' Place, using the ten-dance summary sheet, its per-couple adjudicator count and the finalist
    ''' count passed in. Several equal lowest sums go to TenDancePlaceLowest; as a Sub it reports
    ''' nothing and exceptions are only logged.
    ''' </summary>
    Private Sub PlaceTenDanceRule11Couples(ByVal Formname As Windows.Forms.Form, ByRef Couples() As Boolean, ByVal Place As Integer, ByVal NoOfFinalists As Integer, ByVal CompNumber As Integer)
        Dim CurrentFrame As New System.Diagnostics.StackFrame()
        Dim CurrentMethod As System.Reflection.MethodBase = CurrentFrame.GetMethod()

        Try
            Dim CurrentCount As Integer = 0
            Dim CoupleCount As Integer = 0
            Dim Dance As Integer = 0
            Dim Couple As Integer = 0
            Dim Adjudicator As Integer = 0
            Dim CurrentSum As Integer = 0
            Dim LowestSum As Integer = 0

            CoupleCount = 0
            'First retrieve the number of couples involved in this process
            'from the number passed in Couples.
            '----------------------------------------------------------------------------------------------------
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CoupleCount += 1
            Next

            Dim CurrentCouples(NoOfFinalists) As Boolean

            'First check whether only one couple is left.
            '----------------------------------------------------------------------------------------------------
            CurrentCount = 0
            If CoupleCount = 1 Then

                For Couple = 1 To NoOfFinalists

                    If Couples(Couple) = True Then
                        CurrentCouples(Couple) = True
                        CurrentCount += 1
                        Couples(Couple) = False
                        CoupleCount -= 1
                    End If

                Next

            Else

                'Get the total of marks up to the current place
                '----------------------------------------------------------------------------
                For Couple = 1 To NoOfFinalists

                    If Couples(Couple) = True Then
                        CurrentSum = 0
                        For Dance = 1 To NoOfDances
                            ' Marks from 1 to Place are summed, with the adjudicator bound read
                            ' per couple and dance.
                            For Adjudicator = 1 To GetTenDanceFinalSummarySheetDanceNoOfAdj(Formname, CompNumber, Couple, Dance)
                                'If the couples and adjudicator mark is between 0 and position then
                                'add that mark to current sum
                                If GetTenDanceFinalSummarySheetDanceMark(Formname, CompNumber, Couple, Dance, Adjudicator) > 0 And GetTenDanceFinalSummarySheetDanceMark(Formname, CompNumber, Couple, Dance, Adjudicator) <= Place Then
                                    CurrentSum += GetTenDanceFinalSummarySheetDanceMark(Formname, CompNumber, Couple, Dance, Adjudicator)
                                End If
                            Next Adjudicator
                        Next Dance
                        SetTenDanceRule11SheetSum(Formname, CompNumber, Couple, Place, CurrentSum)
                    End If

                Next Couple

                'Find the lowest sum.
                '---------------------------------------------------------------------
                LowestSum = Integer.MaxValue
                ' The lowest stored sum among remaining couples is found first, then every couple
                ' matching it is moved to CurrentCouples.
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        If GetTenDanceRule11SheetSum(Formname, CompNumber, Couple, Place) < LowestSum Then LowestSum = GetTenDanceRule11SheetSum(Formname, CompNumber, Couple, Place)
                    End If
                Next

                'Now take out the couples with the lowest sum
                '----------------------------------------------------------------------
                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        If GetTenDanceRule11SheetSum(Formname, CompNumber, Couple, Place) = LowestSum Then
                            CurrentCouples(Couple) = True
                            CurrentCount += 1
                            Couples(Couple) = False
                            CoupleCount -= 1
                        End If
                    End If
                Next

            End If

            'If only one couple has the lowest sum then place that couple
            '---------------------------------------------------------
            If CurrentCount = 1 Then
                For Couple = 1 To NoOfFinalists
                    If CurrentCouples(Couple) = True Then
                        SetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, Couple, Position)
                        Position += 1
                        CurrentCouples(Couple) = False
                        CurrentCount -= 1
                        Exit For
                    End If
                Next
            Else
                ' Equal lowest sums pass to TenDancePlaceLowest, which counts at Place + 1 and may
                ' call back here.
                TenDancePlaceLowest(Formname, CurrentCouples, Place, NoOfFinalists, CompNumber)
            End If

            For Couple = 1 To NoOfFinalists
                If CurrentCouples(Couple) = True Then
                    ' Restore the couples that fall into a lower place
                    Couples(Couple) = True
                End If
            Next
            CoupleCount = 0
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CoupleCount += 1
            Next
        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Ten-dance entry point for Rule 11. Couples is 1-based with True for each tied couple,
    ''' NumberOfDances becomes the module dance count, and PossibleMarks sets the majority. It
    ''' climbs places from the shared Position until some couple holds a majority at or better than
    ''' that place, places a lone winner, sends a larger group to PlaceTenDanceRule11Couples and
    ''' passes anything left to TenDanceRule10. If no couple reaches a majority by the last place,
    ''' the remaining couples all get the current Position.
    ''' </summary>
    Public Sub TenDanceRule11(ByVal Formname As Windows.Forms.Form, ByRef Couples() As Boolean, ByVal NoOfFinalists As Integer, ByVal NumberOfDances As Integer, ByVal PossibleMarks As Integer, ByVal CompNumber As Integer)
        Dim CurrentFrame As New System.Diagnostics.StackFrame()
        Dim CurrentMethod As System.Reflection.MethodBase = CurrentFrame.GetMethod()

        Try

            Dim ScoreCount As Integer = 0
            Dim CoupleCount As Integer = 0
            Dim PlacesUsed As Integer = 0
            Dim Dance As Integer = 0
            Dim Couple As Integer = 0
            Dim Adjudicator As Integer = 0
            Dim CurrentCount As Integer = 0
            Dim Count As Integer = 0
            Dim MarkToTest As Integer
            Dim CurrentCouples() As Boolean

            ' The ten-dance helpers read the module NoOfDances, so it must be set before any of
            ' them run.
            NoOfDances = NumberOfDances
            CoupleCount = 0
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CoupleCount += 1
            Next

            'Now add Rule 11 to the Final sheet
            SetCompRule11Applied(Formname, CompNumber, True)

            ' Each tied couple is flagged on the ten-dance summary sheet before any placing.
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then SetTenDanceFinalSummarySheetRule11(Formname, CompNumber, Couple)
            Next Couple

            'Keep the next place for later use.
            PlacesUsed = Position

            ' The majority is taken from the PossibleMarks argument: 10 possible marks give Int(5)
            ' + 1 = 6, and 11 also give 6.
            Rule11Majority = CInt(Int(PossibleMarks / 2)) + 1
            Do


                For Couple = 1 To NoOfFinalists
                    If Couples(Couple) = True Then
                        CurrentCount = 0
                        MarkToTest = 0
                        For Dance = 1 To NoOfDances
                            ' Each mark is read once into MarkToTest and counts when it lies
                            ' between 1 and PlacesUsed.
                            For Adjudicator = 1 To GetTenDanceFinalSummarySheetDanceNoOfAdj(Formname, CompNumber, Couple, Dance)
                                MarkToTest = GetTenDanceFinalSummarySheetDanceMark(Formname, CompNumber, Couple, Dance, Adjudicator)
                                If MarkToTest > 0 And MarkToTest <= PlacesUsed Then
                                    CurrentCount += 1
                                End If
                            Next Adjudicator
                        Next Dance
                        SetTenDanceRule11SheetCount(Formname, CompNumber, Couple, PlacesUsed, CurrentCount)

                    End If
                Next Couple

                'The couples taken out at this place
                ReDim CurrentCouples(NoOfFinalists)
                ScoreCount = 0
                Count = 0
                For Couple = 1 To NoOfFinalists
                    ' The highest count at PlacesUsed among couples still in Couples is found; And
                    ' evaluates both sides, so the sheet is read even for couples not in play.
                    If Couples(Couple) = True And GetTenDanceRule11SheetCount(Formname, CompNumber, Couple, PlacesUsed) > Count Then Count = GetTenDanceRule11SheetCount(Formname, CompNumber, Couple, PlacesUsed)
                Next Couple

                'If the highest count is a majority, take out all couples that have it.
                If Count >= Rule11Majority Then
                    For Couple = 1 To NoOfFinalists
                        If Couples(Couple) = True And GetTenDanceRule11SheetCount(Formname, CompNumber, Couple, PlacesUsed) = Count Then
                            CurrentCouples(Couple) = True
                            ScoreCount += 1
                            Couples(Couple) = False
                            CoupleCount -= 1
                        End If
                    Next Couple
                End If

                ' A pass that chose nobody moves on to the next place.
                If ScoreCount = 0 Then PlacesUsed += 1

                'Cater for eventualities where all places have been tried
                If PlacesUsed > NoOfFinalists Then
                    ' Past the last place no further count can break the tie, so every remaining
                    ' couple gets the same Position and the counter jumps by their number: three
                    ' couples at position 5 all get 5 and Position becomes 8. The Sub then exits
                    ' without calling TenDanceRule10.
                    CurrentCount = 0
                    For Couple = 1 To NoOfFinalists
                        If Couples(Couple) = True Then
                            SetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, Couple, Position)
                            CurrentCount += 1
                        End If
                    Next Couple
                    Position += CurrentCount
                    Exit Sub
                End If
            Loop While ScoreCount <= 0

            'If only one couple was taken out place it, otherwise separate the
            'tied couples on the rule 11 sheet.

            If ScoreCount = 1 Then
                ' A single chosen couple is placed directly and cleared so it is not restored
                ' below.
                For Couple = 1 To NoOfFinalists
                    If CurrentCouples(Couple) = True Then
                        SetTenDanceFinalSummarySheetFinalPosition(Formname, CompNumber, Couple, Position)
                        Position += 1
                        CurrentCouples(Couple) = False
                        ScoreCount -= 1
                        Exit For
                    End If
                Next Couple
            Else

                ' Couples sharing the majority count are separated on their sums up to PlacesUsed.
                PlaceTenDanceRule11Couples(Formname, CurrentCouples, PlacesUsed, NoOfFinalists, CompNumber)
            End If

            'Restore the current couples back to the couples array
            For Couple = 1 To NoOfFinalists
                If CurrentCouples(Couple) = True Then Couples(Couple) = True
            Next Couple

            CoupleCount = 0
            For Couple = 1 To NoOfFinalists
                If Couples(Couple) = True Then CoupleCount += 1
            Next Couple

            ' If any couple is still True after the restore, the whole array goes on to
            ' TenDanceRule10 with the same dance and mark arguments.
            If CoupleCount > 0 Then TenDanceRule10(Formname, Couples, NoOfFinalists, NumberOfDances, PossibleMarks, CompNumber)
        Catch ex As Exception
            LogError(Formname, CurrentMethod.Name, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Shown by the ordinary-sheet methods when a value read back from the Rule 11 sheet is
    ''' negative; it only shows the message, and the caller returns False itself.
    ''' </summary>
    Private Sub ShowInternalError()
        MsgBox("Internal Error. Could not get highest count from Rule 11 sheet. Cannot produce result.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "WelvotixDotNet")
    End Sub


End Module
