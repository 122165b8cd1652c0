' Declares the data shapes used to score dance competitions: judge status, recall marks per entry,
' final placing sheets, tie-break count and sum sheets, ten-dance sheets, and a competition object
' with its entries. It also holds setters that validate and store module-level timetable settings,
' plus sorting routines for sheets kept in dictionaries keyed by competition number. Most
' functions here follow one pattern: they capture the current method for LogError, return True
' once a value is accepted, and return False when the value is rejected or an exception is caught
' and logged. Sheet arrays are sized by their class constructors, so sheets must be built before
' their cells are read or written.
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Windows.Forms
Imports System.Drawing
Imports MySql.Data.MySqlClient
Imports System.Math
Imports System.Reflection
Imports System.Collections.Concurrent


Partial Module DatastoreRoutines

    Public Structure EasyThingType
        Dim Connected As Boolean
        Dim IPaddress As String
    End Structure

    Public Structure FinalDanceData
        Dim Number As Integer
        Dim Marks() As Integer
        Dim TotalOfPlaceOrBetter() As Integer
        Dim DanceResult As Single
        Dim SumOfMarks As Integer
    End Structure

    Public Structure FinalSummaryData
        Dim Number As Integer
        Dim DanceResult() As Single
        Dim Total As Single
        Dim FinalPosition As Single
        Dim AnnouncedPosition As Integer
        Dim GradePoint As Boolean
        Dim boolRule10 As Boolean
        Dim boolRule11 As Boolean
        Dim NumberOfFinals As Integer
    End Structure

    ''' <summary>
    ''' A judge's status record. MarkedCount is a reference type, so copying this structure copies
    ''' only the reference and both copies share one dictionary.
    ''' </summary>
    Public Structure JudgeType
        Dim Letter As String
        Dim Name As String
        Dim Panel As String
        Dim NVC As Boolean
        Dim Connected As Boolean
        Dim Busy As Boolean
        Dim LastCommand As String
        Dim IPaddress As String
        Dim BatteryLevel As Integer
        Dim Pulse As DateTime
        Dim WifiLevel As Integer
        Dim MarkedCount As Dictionary(Of Integer, Integer)
        Dim PingCount As Integer
    End Structure

    ''' <summary>
    ''' One entry's row on a recall sheet. Mark is indexed (dance, adjudicator) and sized by
    ''' RecallSheetClass.
    ''' </summary>
    Public Structure RecallSheetLine
        Dim Number As Integer
        Dim Mark(,) As Boolean
        Dim Total As Integer
        Dim Recalled As Boolean
        Dim Round As Integer
    End Structure

    ''' <summary>
    ''' Per-couple tie-break row. Count and Sum are indexed by place, sized 0..NoOfFinalists, and
    ''' filled with -1 by Rule10SheetClass. Sum is Single here, while the Rule11 variant uses
    ''' Integer.
    ''' </summary>
    Public Structure Rule10SheetData
        Dim Count() As Integer
        Dim Sum() As Single
    End Structure

    Public Structure Rule11SheetData
        Dim Count() As Integer
        Dim Sum() As Integer
    End Structure

    Public Structure TenDanceFinalistsEntry
        Dim Marks() As Integer
    End Structure

    ''' <summary>
    ''' One row of a ten-dance sheet, holding marks per dance plus the summary used as the sort key
    ''' in SortTenDanceFinalSummarySheet.
    ''' </summary>
    Public Structure TenDanceSheetLine
        Dim Dances() As TenDanceFinalistsEntry
        Dim Summary As FinalSummaryData
    End Structure

    ''' <summary>
    ''' One entry in a competition, keyed in CompClass.Entries by its entry number.
    ''' </summary>
    Public Class EntryClass
        Public EntryName As String
        Public MarksCount As Integer
        Public Round As Integer
        Public WithdrawRound As Integer
        Public Heat As Integer
        Public PrintedCertificate As Boolean
        Public ReplacementRound As Integer
        ''' <summary>
        ''' Heat always starts at 1 and PrintedCertificate at False, whatever the caller passes.
        ''' Entries copied by CompClass.Clone therefore also get these values.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal Count As Integer, ByVal EntryRound As Integer, _
                       ByVal Withdraw As Integer, ByVal Replace As Integer)
            EntryName = Name
            MarksCount = Count
            Round = EntryRound
            WithdrawRound = Withdraw
            ReplacementRound = Replace
            Heat = 1
            PrintedCertificate = False

        End Sub
    End Class

    Public Class CompClass
        Public Championship As Boolean
        Public CompName As String
        Public DanceNames() As String
        Public Dances As String
        ''' <summary>
        ''' Keyed by entry number. Clone rebuilds every value as a new EntryClass, so a clone never
        ''' shares entry objects with its source.
        ''' </summary>
        Public Entries As New Dictionary(Of Integer, EntryClass)
        Public Finished As Boolean
        Public FinalDanceNames() As String
        Public FinalDances As String
        Public FirstRoundEntryCount As Integer
        Public GradePoints As Boolean
        Public Heats As Integer
        Public InWork As Boolean
        Public Judges As String
        Public JudgesCount As Integer
        Public MixedStyle As Boolean
        Public Parent As Integer
        Public Qualifier As Boolean
        Public Repechage As Integer
        Public Round As Integer
        Public Rule10Applied As Boolean
        Public Rule11Applied As Boolean
        Public PublishRecall As Boolean
        Public TabPage As Integer
        Public TabRow As Integer
        Public Sub New(ByVal Name As String, ByVal TabIndex As Integer, ByVal RowIndex As Integer,
                       ByVal CompParent As Integer, ByVal CompDances As String)
            Championship = False
            CompName = Name
            ' ReDim (10) allocates indices 0..10. The loop below fills only 1..10, so index 0
            ' stays Nothing, and Clone copies that Nothing across unchanged.
            ReDim DanceNames(10)
            ReDim FinalDanceNames(10)
            For count As Integer = 1 To 10
                DanceNames(count) = String.Empty
                FinalDanceNames(count) = String.Empty
            Next
            Dances = CompDances
            FinalDances = String.Empty
            Finished = False
            FirstRoundEntryCount = 0
            GradePoints = False
            Heats = 1
            InWork = False
            Judges = ""
            JudgesCount = 0
            MixedStyle = False
            Parent = CompParent
            Qualifier = False
            Repechage = 0
            Round = 1
            Rule10Applied = False
            Rule11Applied = False
            PublishRecall = True
            TabPage = TabIndex
            TabRow = RowIndex

        End Sub
        ''' <summary>
        ''' Builds an independent copy with new name arrays and new EntryClass objects, so editing
        ''' the copy cannot alter this competition. Fields not assigned in the With block (Judges,
        ''' InWork, Rule10Applied, Rule11Applied) keep the constructor defaults in the copy.
        ''' </summary>
        Public Function Clone() As CompClass
            Dim ThisComp As CompClass
            Dim EntryNumber As Integer
            Dim EntryName As String
            Dim EntryCount As Integer
            Dim EntryRound As Integer
            Dim Withdraw As Integer
            Dim Replace As Integer
            Dim ThisEntry As EntryClass
            Dim ThisName As String
            Dim ThisDances As String
            Dim ThisDanceNames() As String
            Dim ThisChampionship As Boolean
            Dim ThisFinalDances As String
            Dim ThisFinalDanceNames() As String
            Dim ThisFinished As Boolean
            Dim ThisFirstRoundEntryCount As Integer
            Dim ThisGradePoints As Boolean
            Dim ThisHeats As Integer
            Dim ThisJudgesCount As Integer
            Dim ThisMixedStyle As Boolean
            Dim ThisParent As Integer
            Dim ThisQualifier As Boolean
            Dim ThisRound As Integer
            Dim ThisRepechage As Integer
            Dim ThisPublishRecall As Boolean
            Dim ThisTabPage As Integer
            Dim ThisTabRow As Integer

            ' The arguments are placeholders. Every field they set is overwritten in the With
            ' block below.
            ThisComp = New CompClass("", 0, 0, 0, "")

            ThisName = CompName
            ThisDances = Dances
            ReDim ThisDanceNames(10)
            ReDim ThisFinalDanceNames(10)
            ' Copies indices 0..10, so both source arrays must have at least 11 elements or this
            ' throws. Any elements past 10 are not copied.
            For count As Integer = 0 To 10
                ThisDanceNames(count) = DanceNames(count)
                ThisFinalDanceNames(count) = FinalDanceNames(count)
            Next
            ThisChampionship = Championship
            ThisFinalDances = FinalDances
            ThisFinished = Finished
            ThisFirstRoundEntryCount = FirstRoundEntryCount
            ThisGradePoints = GradePoints
            ThisHeats = Heats
            ThisJudgesCount = JudgesCount
            ThisMixedStyle = MixedStyle
            ThisParent = Parent
            ThisQualifier = Qualifier
            ThisRound = Round
            ThisRepechage = Repechage
            ThisPublishRecall = PublishRecall
            ThisTabPage = TabPage
            ThisTabRow = TabRow

            EntryNumber = 0
            EntryName = ""
            EntryCount = 0
            EntryRound = 0
            Withdraw = 0
            Replace = 0

            With ThisComp
                .CompName = ThisName
                .Dances = ThisDances
                .DanceNames = ThisDanceNames
                .Championship = ThisChampionship
                .FinalDances = ThisFinalDances
                .FinalDanceNames = ThisFinalDanceNames
                .Finished = ThisFinished
                .FirstRoundEntryCount = ThisFirstRoundEntryCount
                .GradePoints = ThisGradePoints
                .Heats = ThisHeats
                .JudgesCount = ThisJudgesCount
                .MixedStyle = ThisMixedStyle
                .Parent = ThisParent
                .Qualifier = ThisQualifier
                .Round = ThisRound
                .Repechage = ThisRepechage
                .PublishRecall = ThisPublishRecall
                .TabPage = ThisTabPage
                .TabRow = ThisTabRow

                ' The source is a dictionary, so keys are unique and the Add calls below cannot
                ' collide. Each new entry is built from the copied values rather than the same
                ' object.
                For Each Entry As KeyValuePair(Of Integer, EntryClass) In Entries
                    EntryNumber = Entry.Key
                    EntryName = Entry.Value.EntryName
                    EntryCount = Entry.Value.MarksCount
                    EntryRound = Entry.Value.Round
                    Withdraw = Entry.Value.WithdrawRound
                    Replace = Entry.Value.ReplacementRound
                    ThisEntry = New EntryClass(EntryName, EntryCount,
                        EntryRound, Withdraw, Replace)
                    .Entries.Add(EntryNumber, ThisEntry)
                    ThisEntry = Nothing
                Next
            End With
            Return ThisComp
        End Function
    End Class
#Region "Timetable Dictionaries"
    ''' <summary>
    ''' Allocates a square sheet of rows 0..NoOfFinalists, each with Count and Sum indexed
    ''' 0..NoOfFinalists. For example, 6 finalists gives 7 rows of 7 cells each.
    ''' </summary>
    Private Class Rule11SheetClass
        Public Rule11Sheet() As Rule11SheetData
        Public Sub New(ByVal NoOfFinalists As Integer)
            ReDim Rule11Sheet(NoOfFinalists)
            For Couple As Integer = 0 To NoOfFinalists
                ReDim Rule11Sheet(Couple).Count(NoOfFinalists)
                ReDim Rule11Sheet(Couple).Sum(NoOfFinalists)
                For Place As Integer = 0 To NoOfFinalists
                    ' Every cell, including row and column 0, starts at -1, so a cell not yet
                    ' written reads -1 rather than 0.
                    Rule11Sheet(Couple).Count(Place) = -1
                    Rule11Sheet(Couple).Sum(Place) = -1
                Next
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Same layout and -1 fill as Rule11SheetClass, but Sum holds Single values.
    ''' </summary>
    Private Class Rule10SheetClass
        Public Rule10Sheet() As Rule10SheetData
        Public Sub New(ByVal NoOfFinalists As Integer)
            ReDim Rule10Sheet(NoOfFinalists)
            For Couple As Integer = 0 To NoOfFinalists
                ReDim Rule10Sheet(Couple).Count(NoOfFinalists)
                ReDim Rule10Sheet(Couple).Sum(NoOfFinalists)
                For Place As Integer = 0 To NoOfFinalists
                    Rule10Sheet(Couple).Count(Place) = -1
                    Rule10Sheet(Couple).Sum(Place) = -1
                Next
            Next
        End Sub
    End Class

    Public Class RecallSheetClass
        Public RecallSheet() As RecallSheetLine
        Public Sub New(ByVal NoOfEntries As Integer, ByVal NoOfDances As Integer, _
                       ByVal NoOfAdj As Integer)
            If NoOfEntries >= 0 Then
                ' With 0 entries, ReDim (-1) yields an empty array. A negative count skips the
                ' block and leaves RecallSheet as Nothing.
                ReDim RecallSheet(NoOfEntries - 1)
                If NoOfEntries > 0 Then
                    For LoopNo As Integer = 0 To NoOfEntries - 1
                        ReDim RecallSheet(LoopNo).Mark(NoOfDances, NoOfAdj)
                    Next
                End If
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Dances is indexed (dance, finalist) from 1. Row and column 0 exist, but their Marks and
    ''' TotalOfPlaceOrBetter arrays stay Nothing. For example, 2 dances, 6 finalists and 5
    ''' adjudicators gives a 3 by 7 grid in which each used cell has Marks 0..5 and
    ''' TotalOfPlaceOrBetter 0..6.
    ''' </summary>
    Public Class FinalSheetClass
        Public Dances(,) As FinalDanceData
        Public Summary() As FinalSummaryData
        Public Sub New(NoOfDances As Integer, NoOfFinalists As Integer, NoOfAdjudicators As Integer)
            ReDim Dances(NoOfDances, NoOfFinalists)
            For Danceno As Integer = 1 To NoOfDances
                For FinalistNo As Integer = 1 To NoOfFinalists
                    ReDim Dances(Danceno, FinalistNo).Marks(NoOfAdjudicators)
                    ReDim Dances(Danceno, FinalistNo).TotalOfPlaceOrBetter(NoOfFinalists)
                Next
            Next
            ' Summary(0) is allocated, but its DanceResult is left as Nothing. Only finalists
            ' 1..NoOfFinalists get an array.
            ReDim Summary(NoOfFinalists)
            For FinalistNo As Integer = 1 To NoOfFinalists
                ReDim Summary(FinalistNo).DanceResult(NoOfDances)
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Creates only row 0 of the sheet. SortTenDanceFinalSummarySheet later overwrites row 0 as
    ''' swap space.
    ''' </summary>
    Public Class TenDanceFinalSheetClass
        Public TenDanceSheet() As TenDanceSheetLine
        ''' <summary>
        ''' NoOfAdjudicators is indexed by dance number, so its upper bound must be at least
        ''' ParentNoOfDances, or the loop throws. Each dance may have a different adjudicator count.
        ''' </summary>
        Public Sub New(ParentNoOfDances As Integer, NoOfAdjudicators() As Integer)
            ReDim TenDanceSheet(0)
            ReDim TenDanceSheet(0).Dances(ParentNoOfDances)
            For Danceno As Integer = 1 To ParentNoOfDances
                ReDim TenDanceSheet(0).Dances(Danceno).Marks(NoOfAdjudicators(Danceno))
            Next
            ReDim TenDanceSheet(0).Summary.DanceResult(ParentNoOfDances)
        End Sub
    End Class
#End Region
    ''' <summary>
    ''' Writes one Sum cell only when the competition has a sheet and both Couple and Place lie
    ''' within 1..upper bound, so index 0 is always rejected. For example, with a sheet built for 6
    ''' finalists, Place 7 or Place 0 returns False without logging.
    ''' </summary>
    Public Function SetTenDanceRule11SheetSum(FormName As Form, CompNumber As Integer, Couple As Integer,
                                              Place As Integer, Sum As Integer) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Try
            If TenDanceRule11SheetDictionary.ContainsKey(CompNumber) Then
                If Couple > 0 And Couple <= UBound(TenDanceRule11SheetDictionary(CompNumber).Rule11Sheet) Then
                    If Place > 0 And Place <= UBound(TenDanceRule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Sum) Then
                        TenDanceRule11SheetDictionary(CompNumber).Rule11Sheet(Couple).Sum(Place) = Sum
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Accepts only positive values. Zero or a negative value returns False and leaves
    ''' SecondsPerDance unchanged.
    ''' </summary>
    Public Function SetTimetableDanceTime(ByVal FormName As Form, ByVal Time As Integer) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Try
            If Time > 0 Then
                SecondsPerDance = Time
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    Public Function SetTimetableFinalDanceTime(ByVal FormName As Form, ByVal Time As Integer) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Try
            If Time > 0 Then
                SecondsPerFinaldance = Time
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Stores the value without validation and returns nothing.
    ''' </summary>
    Public Sub SetTimetableIsLandscape(ByVal FormName As Form, ByVal State As Boolean)
        TimetableIsLandscape = State
    End Sub
    Public Function SetTimetableMargins(ByVal FormName As Form, ByVal Margins As Printing.Margins) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Try
            TimetableMargins = Margins
            Return True
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Only values 1 through 9 are accepted. For example, 10 returns False and MaxInFinal keeps its
    ''' previous value.
    ''' </summary>
    Public Function SetTimetableMaxInFinal(ByVal FormName As Form, ByVal Number As Integer) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Try
            If Number > 0 And Number <= 9 Then
                MaxInFinal = Number
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    Public Function SetTimetableMaxInHeat(ByVal FormName As Form, ByVal Number As Integer) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Try
            If Number > 0 Then
                MaxInHeat = Number
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    Public Sub SetTimetablePriorityText(ByVal FormName As Form, ByVal Text As String)
        PriorityText = Text
    End Sub
    ''' <summary>
    ''' Accepts any positive value. Zero or a negative value returns False without changing
    ''' RecallFrom13.
    ''' </summary>
    Public Function SetTimetableRecallFrom13(ByVal FormName As Form, ByVal Number As Integer) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Try
            If Number > 0 Then
                RecallFrom13 = Number
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Expects exactly one colon. "08:30" passes with Hours 8 and Minutes 30. "24:00" fails the
    ''' range check, and "8:30:00" fails because it splits into three parts. The string is stored
    ''' exactly as given, not reformatted. A Nothing argument throws inside the Try, is logged, and
    ''' returns False.
    ''' </summary>
    Public Function SetTimetableStartTime(ByVal FormName As Form, ByVal Time As String) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Dim Part() As String
        Dim Hours As Integer
        Dim Minutes As Integer
        Try
            Part = Time.Split(CChar(":"))
            If Part.Length = 2 AndAlso (IsNumeric(Part(0)) And IsNumeric(Part(1))) Then
                Hours = CInt(Val(Part(0)))
                Minutes = CInt(Val(Part(1)))
                If Hours >= 0 And Hours <= 23 And Minutes >= 0 And Minutes <= 59 Then
                    StartTime = Time
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    Public Sub SetTipOfDay(ByVal State As Boolean)
        ' SaveSetting writes to the per-user Visual Basic program settings store under the
        ' application, section and key given, storing the Boolean as its text form "True" or
        ' "False".
        SaveSetting("WelvotixDotNet", "Options", "TipOfDay", State.ToString)
    End Sub
    ''' <summary>
    ''' The presence flag and the drive name are always set together, so callers pass the drive name
    ''' even when Present is False.
    ''' </summary>
    Public Sub SetUSBMemoryIsPresent(ByVal Present As Boolean, ByVal DriveName As String)
        USBMemoryIsPresent = Present
        USBMemoryDriveName = DriveName
    End Sub
    Public Sub SetUsingNames(ByVal State As Boolean)
        UsingNames = State
    End Sub
    ''' <summary>
    ''' Sorts the competition's recall lines in place by ascending Number with repeated bubble
    ''' passes, stopping after a pass that makes no swap. For example, 12, 5, 9 becomes 5, 9, 12
    ''' after one pass, and a second pass confirms it. Equal numbers are never swapped, so their
    ''' order is kept. A sheet with fewer than two lines returns False without sorting.
    ''' </summary>
    Public Function SortRecallSheet(ByVal Formname As Form, ByVal CompNumber As Integer) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Dim Complete As Boolean
        Dim ThisSheet As RecallSheetClass
        Dim LoopNo As Integer

        Try
            If RecallSheetDictionary.ContainsKey(CompNumber) Then
                If RecallSheetDictionary(CompNumber).RecallSheet.Length > 1 Then
                    Complete = True
                    ' A one-line sheet is used as the holding slot for swaps. Swapping structures
                    ' moves references to their Mark arrays rather than copying marks, and the
                    ' Mark array allocated here is discarded on the first swap.
                    ThisSheet = New RecallSheetClass(1, GetRecallSheetNumberOfDances(Formname, CompNumber),
                        GetRecallSheetNumberOfAdjudicators(Formname, CompNumber))
                    Do
                        Complete = True
                        With RecallSheetDictionary(CompNumber)
                            For LoopNo = 0 To .RecallSheet.Length - 2
                                If .RecallSheet(LoopNo).Number > .RecallSheet(LoopNo + 1).Number Then
                                    ThisSheet.RecallSheet(0) = .RecallSheet(LoopNo)
                                    .RecallSheet(LoopNo) = .RecallSheet(LoopNo + 1)
                                    .RecallSheet(LoopNo + 1) = ThisSheet.RecallSheet(0)
                                    Complete = False
                                End If
                            Next
                        End With
                    Loop Until Complete = True
                    Return True
                End If
            End If
        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Bubble-sorts rows 1..upper bound by Summary.Number, using row 0 as the swap slot, so row 0
    ''' ends up holding a copy of the last row moved. For example, rows numbered 40, 7, 22 become 7,
    ''' 22, 40. With fewer than two data rows the loop never runs, but the function still returns
    ''' True.
    ''' </summary>
    Public Function SortTenDanceFinalSummarySheet(ByVal FormName As Form, ByVal CompNumber As Integer) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Dim Complete As Boolean
        Dim LoopNo As Integer

        Try
            If TenDanceFinalSummarySheetDictionary.ContainsKey(CompNumber) Then
                With TenDanceFinalSummarySheetDictionary(CompNumber)
                    Complete = True
                    Do
                        Complete = True
                        For LoopNo = 1 To UBound(.TenDanceSheet) - 1
                            If .TenDanceSheet(LoopNo).Summary.Number > .TenDanceSheet(LoopNo + 1).Summary.Number Then
                                .TenDanceSheet(0) = .TenDanceSheet(LoopNo)
                                .TenDanceSheet(LoopNo) = .TenDanceSheet(LoopNo + 1)
                                .TenDanceSheet(LoopNo + 1) = .TenDanceSheet(0)
                                Complete = False
                            End If
                        Next
                    Loop Until Complete = True
                End With
                Return True
            End If
        Catch ex As Exception
            LogError(FormName, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Looks up the couple number as a key in UniqueNames and returns False if the lookup throws.
    ''' </summary>
    Public Function UniqueNameExists(ByVal Formname As Form, ByVal CoupleNumber As Integer) As Boolean
        Dim ThisMethod As MethodBase
        Dim Frame As New StackFrame()
        ThisMethod = Frame.GetMethod()
        Try
            Return UniqueNames.ContainsKey(CoupleNumber)
        Catch ex As Exception
            LogError(Formname, ThisMethod.Name, ex, True)
        End Try
        Return False
    End Function
End Module
