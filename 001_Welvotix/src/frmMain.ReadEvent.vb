' Rebuilds an event on the main form from an XML file. ReadEventFile loads the document and reads
' the children of /DATA one section at a time, passing each value to setter and Add routines that
' hold the event's state. The order is fixed: event flags and timetable come first, then tab
' pages, adjudicators and unique numbers, then live and archived competitions with their dances
' and entries, and last the recall, final and ten-dance summary sheets, each keyed by a
' competition number read from the file. Missing elements take defaults, while text that cannot be
' converted throws, is logged and makes the load return False. The SingleDance and ScottishMc
' editions refuse events not marked DISCO.
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Imports System.Management
Imports System.IO
Imports System.Security
Imports Ftp
Imports System.Security.AccessControl
Imports System.Reflection

Partial Friend Class frmMain
    Inherits Form

#Region "Read from File"
    ''' <summary>
    ''' Returns True once every section has been read, and False if the edition check rejects the
    ''' event or any step throws. The code, not the file, sets the order of sections. Position among
    ''' siblings matters only for final-sheet and ten-dance finalists and for dance placings, which
    ''' are numbered by their place in the file.
    ''' </summary>
    Private Function ReadEventFile(FileName As String) As Boolean
        ' Captured before the Try so that the Catch can pass this method's name to LogError.
        Dim CurrentMethod As MethodBase = New StackFrame().GetMethod()
        Dim StrBuff As String
        Dim DanceNumber As Integer
        Dim DanceNameNumber As Integer
        Dim EntryNumber As Integer
        Dim DanceOrder As Integer
        Dim CompNumber As Integer
        Dim AdjNumber As Integer
        Dim Recalled As Boolean
        Dim UsingNames As Boolean
        Dim NumbersAreUnique As Boolean
        Dim CompName As String
        Dim Judges As String
        Dim JudgesCount As Integer
        Dim FirstRoundCount As Integer
        Dim HeatCount As Integer
        Dim TotalEntryCount As Integer
        Dim CoupleNames As String
        Dim Parent As Integer
        Dim Round As Integer
        Dim LoseLives As Boolean
        Dim Repechage As Integer
        Dim Qualifier As Boolean
        Dim Championship As Boolean
        Dim MixedStyle As Boolean
        Dim Finished As Boolean
        Dim TabPageIndex As Integer
        Dim TabRow As Integer
        Dim TenDanceFinalSummarySheetComp As Integer
        Dim TenDanceFinalSummarySheetDanceCount As Integer
        Dim FinalDances As String
        Dim RecallSheetAdjCount As Integer
        Dim RecallSheetDanceCount As Integer
        Dim FinalSheetPlacing As Integer
        Dim AnnouncedPosition As Integer
        Dim XMLDoc As XmlDocument
        Dim XMLNodeList As XmlNodeList
        Dim XMLListNode As XmlNode
        Dim SubNodeList As XmlNodeList
        Dim XMLList As XmlNodeList
        Dim ListNode As XmlNode
        Dim SubList As XmlNodeList
        Dim SubListNode1 As XmlNode
        Dim SubListNode2 As XmlNode
        Dim SubListNode3 As XmlNode
        Dim SubListNode4 As XmlNode
        Dim FinalSheetFinalistIndex As Integer
        Dim FinalSheetFinalistNumber As Integer
        Dim FinalSheetDanceResult As Single
        Dim FinalSheetDancesPlacing As XmlNodeList
        Dim FinalSheetDancePlacing As XmlNode
        Dim NewCompClass As CompClass
        Dim DiscoEvent As Boolean
        Dim DanceArray() As Integer
        Dim EntryDetails() As String
        Dim Index As Integer

        Try
            XMLDoc = New XmlDocument

            ' Whitespace-only text nodes are kept, so an element holding only spaces gives those
            ' spaces as InnerText rather than an empty string.
            XMLDoc.PreserveWhitespace = True
            ' Load throws on a missing file or malformed XML, and the Catch turns that into a
            ' logged error and a False result before any form state has changed.
            XMLDoc.Load(FileName)

            Me.Cursor = Cursors.WaitCursor

            ' The paths are absolute, so only direct children of a root named DATA are read. With
            ' several EVENT elements each one is applied in turn, and the last one's name stays in
            ' txtEventName.
            XMLNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/EVENT")
            For Each XMLListNode In XMLNodeList
                ' A flag is True only when the element exists and its text converts to True. A
                ' missing element gives False, and text that is neither a Boolean nor a number
                ' throws and ends the load. Every flag below is read the same way.
                DiscoEvent = Not IsNothing (XMLListNode.SelectSingleNode ("DISCO")) AndAlso XMLListNode.SelectSingleNode ("DISCO").InnerText
                ' The rejection comes before SetDiscoEvent or any other setter runs for this EVENT
                ' element. The non-short-circuit And makes no difference here, because both sides
                ' are plain comparisons.
                If Not DiscoEvent And (Edition = Editions.SingleDance Or Edition = Editions.ScottishMc) Then
                    MsgBox(ProgName & " can only open single-dance events", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                    Return False
                End If
                SetDiscoEvent(DiscoEvent)

                StrBuff = If(IsNothing (XMLListNode.SelectSingleNode ("EVENT_NAME")), "", XMLListNode.SelectSingleNode ("EVENT_NAME").InnerText)
                Me.txtEventName.Text = StrBuff

                UsingNames = Not IsNothing (XMLListNode.SelectSingleNode ("USING_NAMES")) AndAlso XMLListNode.SelectSingleNode ("USING_NAMES").InnerText
                SetUsingNames(UsingNames)

                NumbersAreUnique = Not IsNothing (XMLListNode.SelectSingleNode ("UNIQUE_NUMBERS")) AndAlso XMLListNode.SelectSingleNode ("UNIQUE_NUMBERS").InnerText
                SetNumbersAreUnique (NumbersAreUnique)

                ' The raw value passes through the form's Text, its caption, before conversion.
                ' IsNumeric chooses between Val and 0, so a missing element and non-numeric text
                ' both give 0. Val returns a Double that is rounded on assignment to Integer, so
                ' 12.5 becomes 12.
                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("LAST_COMPETITION_SERIAL_NUMBER")), "0", XMLListNode.SelectSingleNode ("LAST_COMPETITION_SERIAL_NUMBER").InnerText)
                CompNumber = If(IsNumeric (Me.Text), Val (Me.Text), 0)
                SetLastCompSerialNumber (CompNumber)
            Next

            ' Unlike the competition fields further down, every timetable number is guarded by
            ' IsNumeric, so bad text gives a fallback value instead of an exception.
            XMLNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/TIMETABLE")
            For Each XMLListNode In XMLNodeList
                ' AdjNumber is used here only as a scratch Integer, reused for each timetable
                ' value.
                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("TIMETABLE_DANCE_TIME")), "0", XMLListNode.SelectSingleNode ("TIMETABLE_DANCE_TIME").InnerText)
                AdjNumber = If(IsNumeric (Me.Text), Val (Me.Text), 0)
                SetTimetableDanceTime (Me, AdjNumber)

                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("TIMETABLE_FINAL_DANCE_TIME")), "0", XMLListNode.SelectSingleNode ("TIMETABLE_FINAL_DANCE_TIME").InnerText)
                AdjNumber = If(IsNumeric (Me.Text), Val (Me.Text), 0)
                SetTimetableFinalDanceTime(Me, AdjNumber)

                ' The start time is passed on as unparsed text, and a missing element gives 09:00.
                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("TIMETABLE_START_TIME")), "09:00", XMLListNode.SelectSingleNode ("TIMETABLE_START_TIME").InnerText)
                SetTimetableStartTime(Me, Me.Text)

                ' The element default and the fallback differ: a missing TIMETABLE_MAX_FINAL gives
                ' 6, while text that is present but not numeric, such as six, gives 1. Max in heat
                ' (default 12) and recall from 13 (default 6) behave the same way.
                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("TIMETABLE_MAX_FINAL")), "6", XMLListNode.SelectSingleNode ("TIMETABLE_MAX_FINAL").InnerText)
                AdjNumber = If(IsNumeric (Me.Text), Val (Me.Text), 1)
                SetTimetableMaxInFinal (Me, AdjNumber)

                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("TIMETABLE_MAX_HEAT")), "12", XMLListNode.SelectSingleNode ("TIMETABLE_MAX_HEAT").InnerText)
                AdjNumber = If(IsNumeric (Me.Text), Val (Me.Text), 1)
                SetTimetableMaxInHeat(Me, AdjNumber)

                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("TIMETABLE_RECALL_FROM_13")), "6", XMLListNode.SelectSingleNode ("TIMETABLE_RECALL_FROM_13").InnerText)
                AdjNumber = If(IsNumeric (Me.Text), Val (Me.Text), 1)
                SetTimetableRecallFrom13(Me, AdjNumber)

                ' Priority text is passed on as it stands, and a missing element gives an empty
                ' string.
                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("TIMETABLE_PRIORITY")), "", XMLListNode.SelectSingleNode ("TIMETABLE_PRIORITY").InnerText)
                SetTimetablePriorityText(Me, Me.Text)
            Next

            ' Tab pages are created in document order, before any competition is read. Each
            ' competition carries a COMPETITION_TAB_PAGE index and a COMPETITION_TAB_ROW.
            XMLNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/TAB")
            For Each XMLListNode In XMLNodeList
                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("TAB_TEXT")), "", XMLListNode.SelectSingleNode ("TAB_TEXT").InnerText)
                AddNewTabPage(Me.Text)
            Next

            XMLNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/ADJUDICATOR")
            For Each XMLListNode In XMLNodeList
                ' A missing or non-numeric number gives adjudicator 0, and the name, panel and NVC
                ' flag are then set for that number.
                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("ADJUDICATOR_NUMBER")), "0", XMLListNode.SelectSingleNode ("ADJUDICATOR_NUMBER").InnerText)
                AdjNumber = If(IsNumeric (Me.Text), Val (Me.Text), 0)

                CompName = If(IsNothing(XMLListNode.SelectSingleNode ("ADJUDICATOR_NAME")), "", XMLListNode.SelectSingleNode ("ADJUDICATOR_NAME").InnerText)
                Judges = If(IsNothing (XMLListNode.SelectSingleNode ("ADJUDICATOR_PANEL")), "", XMLListNode.SelectSingleNode ("ADJUDICATOR_PANEL").InnerText)
                SetJudgeDetails (Me, AdjNumber, CompName, Judges)

                ' A missing NVC element is read as False. CBool accepts True, False and numbers,
                ' and any other text throws and aborts the load.
                StrBuff = If(IsNothing (XMLListNode.SelectSingleNode ("ADJUDICATOR_NVC")), "False", XMLListNode.SelectSingleNode ("ADJUDICATOR_NVC").InnerText)
                SetJudgeNVC (Me, AdjNumber, CBool(StrBuff))
            Next

            ' Each NUMBER and NAME pair is registered with AddUniqueName, and a non-numeric number
            ' becomes 0.
            XMLNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/UNIQUE_NUMBER")
            For Each XMLListNode In XMLNodeList
                Me.Text = If(IsNothing (XMLListNode.SelectSingleNode ("NUMBER")), "0", XMLListNode.SelectSingleNode ("NUMBER").InnerText)
                Index = If(IsNumeric (Me.Text), Val (Me.Text), 0)
                CompName = If(IsNothing (XMLListNode.SelectSingleNode ("NAME")), "", XMLListNode.SelectSingleNode ("NAME").InnerText)
                AddUniqueName (Me, Index, CompName)
            Next

            XMLNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/COMPETITION")
            For Each XMLListNode In XMLNodeList
                ' Competition numbers and counts have no IsNumeric guard. The InnerText is
                ' converted to Integer directly, so empty or non-numeric text throws and the rest
                ' of the file is not read. Missing elements default to 0, except heats, repechage
                ' and round, which default to 1.
                CompNumber = If (IsNothing (XMLListNode.SelectSingleNode("COMPETITION_NUMBER")), 0, XMLListNode.SelectSingleNode ("COMPETITION_NUMBER").InnerText)
                Championship = Not IsNothing (XMLListNode.SelectSingleNode ("COMPETITION_CHAMPIONSHIP")) AndAlso XMLListNode.SelectSingleNode ("COMPETITION_CHAMPIONSHIP").InnerText
                CompName = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_NAME")), "", XMLListNode.SelectSingleNode ("COMPETITION_NAME").InnerText)
                ' COMPETITION_DANCES is held in CoupleNames here and passed to the CompClass
                ' constructor.
                CoupleNames = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_DANCES")), "", XMLListNode.SelectSingleNode ("COMPETITION_DANCES").InnerText)
                FinalDances = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_FINAL_DANCES")), "", XMLListNode.SelectSingleNode ("COMPETITION_FINAL_DANCES").InnerText)
                Finished = Not IsNothing (XMLListNode.SelectSingleNode ("COMPETITION_FINISHED")) AndAlso XMLListNode.SelectSingleNode ("COMPETITION_FINISHED").InnerText
                FirstRoundCount = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_FIRST_ROUND_COUNT")), 0, XMLListNode.SelectSingleNode ("COMPETITION_FIRST_ROUND_COUNT").InnerText)
                HeatCount = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_HEATS_COUNT")), 1, XMLListNode.SelectSingleNode ("COMPETITION_HEATS_COUNT").InnerText)
                Judges = If(IsNothing (XMLListNode.SelectSingleNode ("COMPETITION_JUDGES")), "", XMLListNode.SelectSingleNode ("COMPETITION_JUDGES").InnerText)
                JudgesCount = If(IsNothing (XMLListNode.SelectSingleNode ("COMPETITION_JUDGES_COUNT")), 0, XMLListNode.SelectSingleNode ("COMPETITION_JUDGES_COUNT").InnerText)
                ' The lose-lives flag is stored in the competition's GradePoints property.
                LoseLives = Not IsNothing (XMLListNode.SelectSingleNode ("COMPETITION_LOSE_LIVES")) AndAlso XMLListNode.SelectSingleNode ("COMPETITION_LOSE_LIVES").InnerText
                MixedStyle = Not IsNothing (XMLListNode.SelectSingleNode ("COMPETITION_MIXED_STYLE")) AndAlso XMLListNode.SelectSingleNode ("COMPETITION_MIXED_STYLE").InnerText
                Parent = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_PARENT")), 0, XMLListNode.SelectSingleNode ("COMPETITION_PARENT").InnerText)
                Qualifier = Not IsNothing (XMLListNode.SelectSingleNode ("COMPETITION_QUALIFIER")) AndAlso XMLListNode.SelectSingleNode ("COMPETITION_QUALIFIER").InnerText
                Repechage = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_REPECHAGE")), 1, XMLListNode.SelectSingleNode ("COMPETITION_REPECHAGE").InnerText)
                Round = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_ROUND")), 1, XMLListNode.SelectSingleNode ("COMPETITION_ROUND").InnerText)
                TabPageIndex = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_TAB_PAGE")), 0, XMLListNode.SelectSingleNode ("COMPETITION_TAB_PAGE").InnerText)
                TabRow = If(IsNothing (XMLListNode.SelectSingleNode("COMPETITION_TAB_ROW")), 0, XMLListNode.SelectSingleNode ("COMPETITION_TAB_ROW").InnerText)

                ' All properties are assigned before AddOldCompetition registers the competition.
                ' The locals FirstRoundCount and Round are reused below for each entry, after
                ' their competition values have already been assigned here.
                NewCompClass = New CompClass(CompName, TabPageIndex, TabRow, Parent, CoupleNames)
                With NewCompClass
                    .Championship = Championship
                    .FinalDances = FinalDances
                    .Finished = Finished
                    .FirstRoundEntryCount = FirstRoundCount
                    .Heats = HeatCount
                    .Judges = Judges
                    .JudgesCount = JudgesCount
                    .GradePoints = LoseLives
                    .MixedStyle = MixedStyle
                    .Qualifier = Qualifier
                    .Repechage = Repechage
                    .Round = Round
                End With
                ' The final False marks a live competition, and the archived loop passes True.
                ' Dance names and entries are read only when AddOldCompetition returns True;
                ' otherwise the rest of this COMPETITION element is skipped.
                If AddOldCompetition (Me, CompNumber, NewCompClass, False) Then
                    XMLList = XMLListNode.SelectNodes ("COMPETITION_DANCE_NAME")
                    For Each ListNode In XMLList
                        ' Each dance number sets both its dance name and its final dance name, and
                        ' a missing name element sets an empty string.
                        DanceNameNumber = If(IsNothing (ListNode.SelectSingleNode("DANCE_NUMBER")), 0, ListNode.SelectSingleNode ("DANCE_NUMBER").InnerText)
                        CompName = If(IsNothing (ListNode.SelectSingleNode("DANCE_NAME")), "", ListNode.SelectSingleNode ("DANCE_NAME").InnerText)
                        SetCompDanceName (Me, CompNumber, DanceNameNumber, CompName)
                        CompName = If(IsNothing (ListNode.SelectSingleNode("FINAL_DANCE_NAME")), "", ListNode.SelectSingleNode ("FINAL_DANCE_NAME").InnerText)
                        SetCompFinalDanceName (Me, CompNumber, DanceNameNumber, CompName)
                    Next

                    ' Each entry is one semicolon-separated D string holding the entry number,
                    ' names, first-round count, round, total entry count and an optional dance
                    ' order. For example, 12;A and B;3;2;24;1 gives entry 12, names A and B,
                    ' first-round count 3, round 2, total 24 and dance order 1.
                    SubList = XMLListNode.SelectNodes ("CE")
                    For Each SubListNode1 In SubList
                        CoupleNames = If(IsNothing (SubListNode1.SelectSingleNode("D")), "", SubListNode1.SelectSingleNode ("D").InnerText)
                        EntryDetails = CoupleNames.Split(";"c)
                        ' UBound >= 4 means at least five fields, so shorter strings, including an
                        ' empty or missing D, are skipped without error. Val turns a non-numeric
                        ' field into 0, and fields after the sixth are ignored. A semicolon inside
                        ' the names would shift every later field.
                        If UBound (EntryDetails) >= 4 Then
                            EntryNumber = Val(EntryDetails(0))
                            CoupleNames = EntryDetails(1)
                            FirstRoundCount = Val(EntryDetails(2))
                            Round = Val(EntryDetails(3))
                            TotalEntryCount = Val(EntryDetails(4))
                            DanceOrder = 0
                            ' A sixth field that is missing or not numeric leaves the dance order
                            ' at 0.
                            If UBound (EntryDetails) >= 5 Then
                                If IsNumeric (EntryDetails(5)) Then
                                    DanceOrder = CInt (EntryDetails(5))
                                Else
                                    DanceOrder = 0
                                End If
                            End If
                            AddEntryToComp (Me, CompNumber, EntryNumber, CoupleNames, FirstRoundCount, Round, TotalEntryCount, DanceOrder)
                        End If
                    Next
                End If
            Next

            ' Archived competitions are read like live ones, with ARCHIVED_ prefixed element
            ' names, ACE and AD entries, and True passed to AddOldCompetition. No lose-lives
            ' element is read for them, and GradePoints is not assigned.
            SubNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/ARCHIVED_COMPETITION")
            For Each XMLListNode In SubNodeList
                CompNumber = If (IsNothing (XMLListNode.SelectSingleNode("ARCHIVED_COMPETITION_NUMBER")), 0, XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_NUMBER").InnerText)
                Championship = Not IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_CHAMPIONSHIP")) AndAlso XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_CHAMPIONSHIP").InnerText
                CompName = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_NAME")), "", XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_NAME").InnerText)
                CoupleNames = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_DANCES")), "", XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_DANCES").InnerText)
                FinalDances = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_FINAL_DANCES")), "", XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_FINAL_DANCES").InnerText)
                Finished = Not IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_FINISHED")) AndAlso XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_FINISHED").InnerText
                FirstRoundCount = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_FIRST_ROUND_COUNT")), 0, XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_FIRST_ROUND_COUNT").InnerText)
                HeatCount = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_HEATS_COUNT")), 1, XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_HEATS_COUNT").InnerText)
                Judges = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_JUDGES")), "", XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_JUDGES").InnerText)
                JudgesCount = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_JUDGES_COUNT")), 0, XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_JUDGES_COUNT").InnerText)
                MixedStyle = Not IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_MIXED_STYLE")) AndAlso XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_MIXED_STYLE").InnerText
                Parent = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_PARENT")), 0, XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_PARENT").InnerText)
                Qualifier = Not IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_QUALIFIER")) AndAlso XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_QUALIFIER").InnerText
                Repechage = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_REPECHAGE")), 1, XMLListNode.SelectSingleNode("ARCHIVED_COMPETITION_REPECHAGE").InnerText)
                Round = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_ROUND")), 1, XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_ROUND").InnerText)
                TabPageIndex = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_TAB_PAGE")), 0, XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_TAB_PAGE").InnerText)
                TabRow = If(IsNothing (XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_TAB_ROW")), 0, XMLListNode.SelectSingleNode ("ARCHIVED_COMPETITION_TAB_ROW").InnerText)

                NewCompClass = New CompClass(CompName, TabPageIndex, TabRow, Parent, CoupleNames)
                With NewCompClass
                    .Championship = Championship
                    .FinalDances = FinalDances
                    .Finished = Finished
                    .FirstRoundEntryCount = FirstRoundCount
                    .Heats = HeatCount
                    .Judges = Judges
                    .JudgesCount = JudgesCount
                    .MixedStyle = MixedStyle
                    .Qualifier = Qualifier
                    .Repechage = Repechage
                    .Round = Round
                End With
                If AddOldCompetition (Me, CompNumber, NewCompClass, True) Then
                    ' Archived dance names go through the archived setters, and entries go through
                    ' AddEntryToArchivedComp.
                    XMLList = XMLListNode.SelectNodes ("ARCHIVED_COMPETITION_DANCE_NAME")
                    For Each ListNode In XMLList
                        DanceNameNumber = If(IsNothing (ListNode.SelectSingleNode ("ARCHIVED_DANCE_NUMBER")), 0, ListNode.SelectSingleNode ("ARCHIVED_DANCE_NUMBER").InnerText)
                        CompName = If(IsNothing (ListNode.SelectSingleNode ("ARCHIVED_DANCE_NAME")), "", ListNode.SelectSingleNode ("ARCHIVED_DANCE_NAME").InnerText)
                        SetArchivedCompDanceName (Me, CompNumber, DanceNameNumber, CompName)
                        CompName = If(IsNothing (ListNode.SelectSingleNode ("ARCHIVED_FINAL_DANCE_NAME")), "", ListNode.SelectSingleNode ("ARCHIVED_FINAL_DANCE_NAME").InnerText)
                        SetArchivedCompFinalDanceName(Me, CompNumber, DanceNameNumber, CompName)
                    Next

                    SubList = XMLListNode.SelectNodes ("ACE")
                    For Each SubListNode2 In SubList
                        CoupleNames = If(IsNothing (SubListNode2.SelectSingleNode("AD")), "", SubListNode2.SelectSingleNode ("AD").InnerText)
                        EntryDetails = CoupleNames.Split(";"c)
                        ' Archived entries follow the same rules as live ones: at least five
                        ' fields and an optional sixth dance-order field.
                        If UBound (EntryDetails) >= 4 Then
                            EntryNumber = Val(EntryDetails(0))
                            CoupleNames = EntryDetails(1)
                            FirstRoundCount = Val(EntryDetails(2))
                            Round = Val(EntryDetails(3))
                            TotalEntryCount = Val(EntryDetails(4))
                            DanceOrder = 0
                            If UBound (EntryDetails) >= 5 Then
                                If IsNumeric (EntryDetails(5)) Then
                                    DanceOrder = CInt (EntryDetails(5))
                                Else
                                    DanceOrder = 0
                                End If
                            End If
                            AddEntryToArchivedComp (Me, CompNumber, EntryNumber, CoupleNames, FirstRoundCount, Round, TotalEntryCount, DanceOrder)
                        End If
                    Next
                End If
            Next

            ' Each sheet is created first with its adjudicator count and 0, then filled. The dance
            ' count read here is not given to CreateNewRecallSheet but is passed with every entry.
            SubNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/RECALL_SHEET")
            For Each XMLListNode In SubNodeList
                CompNumber = If (IsNothing (XMLListNode.SelectSingleNode("RECALL_SHEET_COMPETITION_NUMBER")), 0, XMLListNode.SelectSingleNode ("RECALL_SHEET_COMPETITION_NUMBER").InnerText)
                RecallSheetAdjCount = If (IsNothing (XMLListNode.SelectSingleNode("RECALL_SHEET_NUMBER_OF_ADJ")), 0, XMLListNode.SelectSingleNode ("RECALL_SHEET_NUMBER_OF_ADJ").InnerText)
                RecallSheetDanceCount = If (IsNothing (XMLListNode.SelectSingleNode("RECALL_SHEET_NUMBER_OF_DANCES")), 0, XMLListNode.SelectSingleNode ("RECALL_SHEET_NUMBER_OF_DANCES").InnerText)
                CreateNewRecallSheet (Me, CompNumber, RecallSheetAdjCount, 0)

                XMLList = XMLListNode.SelectNodes ("RECALL_SHEET_ENTRY")
                For Each ListNode In XMLList
                    ' DanceOrder holds the recall entry's number here, and the same value keys
                    ' each of its marks below.
                    DanceOrder = If(IsNothing (ListNode.SelectSingleNode("RECALL_SHEET_ENTRY_NUMBER")), 0, ListNode.SelectSingleNode ("RECALL_SHEET_ENTRY_NUMBER").InnerText)
                    Round = If(IsNothing (ListNode.SelectSingleNode ("RECALL_SHEET_ENTRY_ROUND")), 0, ListNode.SelectSingleNode ("RECALL_SHEET_ENTRY_ROUND").InnerText)
                    TotalEntryCount = If(IsNothing (ListNode.SelectSingleNode("RECALL_SHEET_ENTRY_TOTAL")), 0, ListNode.SelectSingleNode ("RECALL_SHEET_ENTRY_TOTAL").InnerText)
                    ' Recalled first carries the entry's overall flag into AddEntryToRecallSheet,
                    ' then is reused for each mark.
                    Recalled = Not IsNothing (ListNode.SelectSingleNode("RECALL_SHEET_ENTRY_RECALLED")) AndAlso ListNode.SelectSingleNode ("RECALL_SHEET_ENTRY_RECALLED").InnerText
                    ' Marks are loaded only when AddEntryToRecallSheet accepts the entry.
                    If AddEntryToRecallSheet (Me, CompNumber, DanceOrder, Round, RecallSheetDanceCount, RecallSheetAdjCount, TotalEntryCount, Recalled) Then
                        SubList = ListNode.SelectNodes ("RECALL_SHEET_ENTRY_MARKS")
                        For Each SubListNode3 In SubList
                            ' Each mark is one dance and adjudicator pair with a recalled flag. A
                            ' missing dance or adjudicator number gives 0.
                            DanceNumber = If(IsNothing (SubListNode3.SelectSingleNode("RECALL_SHEET_DANCE")), 0, SubListNode3.SelectSingleNode ("RECALL_SHEET_DANCE").InnerText)
                            AdjNumber = If(IsNothing (SubListNode3.SelectSingleNode("RECALL_SHEET_ADJ")), 0, SubListNode3.SelectSingleNode ("RECALL_SHEET_ADJ").InnerText)
                            Recalled = Not IsNothing (SubListNode3.SelectSingleNode ("RECALL_SHEET_MARK")) AndAlso SubListNode3.SelectSingleNode ("RECALL_SHEET_MARK").InnerText
                            SetRecallSheetCoupleMark (Me, CompNumber, DanceOrder, DanceNumber, AdjNumber, Recalled)
                        Next
                    End If
                Next
            Next

            ' Each final sheet is created with its adjudicator count. Its finalists are then
            ' numbered 1, 2, 3 and on by their order in the file, apart from their entry numbers.
            SubNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/FINAL_SHEET")
            For Each XMLListNode In SubNodeList
                CompNumber = If (IsNothing (XMLListNode.SelectSingleNode("FINAL_SHEET_COMPETITION_NUMBER")), 0, XMLListNode.SelectSingleNode ("FINAL_SHEET_COMPETITION_NUMBER").InnerText)
                AdjNumber = If (IsNothing (XMLListNode.SelectSingleNode("FINAL_SHEET_NUMBER_OF_ADJ")), 0, XMLListNode.SelectSingleNode ("FINAL_SHEET_NUMBER_OF_ADJ").InnerText)
                CreateNewFinalSheet (Me, CompNumber, AdjNumber)

                XMLList = XMLListNode.SelectNodes ("FINAL_SHEET_FINALIST")
                ' The finalist index restarts at 1 for each sheet and rises once per
                ' FINAL_SHEET_FINALIST element, even for one that has no marks.
                FinalSheetFinalistIndex = 1
                For Each ListNode In XMLList
                    FinalSheetFinalistNumber = If (IsNothing (ListNode.SelectSingleNode ("FINAL_SHEET_FINALIST_NUMBER")), 0, ListNode.SelectSingleNode ("FINAL_SHEET_FINALIST_NUMBER").InnerText)
                    AnnouncedPosition = If (IsNothing (ListNode.SelectSingleNode ("FINAL_SHEET_SUMMARY_ANNOUNCED_POSITION")), 0, ListNode.SelectSingleNode ("FINAL_SHEET_SUMMARY_ANNOUNCED_POSITION").InnerText)
                    SetFinalSheetSummaryAnnouncedPosition (Me, CompNumber, FinalSheetFinalistIndex, AnnouncedPosition)
                    ' The lost-life flag is stored through the grade-point setter, the same way
                    ' COMPETITION_LOSE_LIVES fills GradePoints.
                    LoseLives = Not IsNothing (ListNode.SelectSingleNode ("FINAL_SHEET_SUMMARY_LOST_LIFE")) AndAlso ListNode.SelectSingleNode ("FINAL_SHEET_SUMMARY_LOST_LIFE").InnerText
                    SetFinalSheetSummaryGradePoint (Me, CompNumber, FinalSheetFinalistIndex, LoseLives)

                    SubList = ListNode.SelectNodes ("FINAL_SHEET_FINALIST_MARKS")
                    For Each SubListNode4 In SubList
                        DanceNumber = If(IsNothing (SubListNode4.SelectSingleNode("FINAL_SHEET_DANCE")), 0, SubListNode4.SelectSingleNode ("FINAL_SHEET_DANCE").InnerText)
                        AdjNumber = If(IsNothing (SubListNode4.SelectSingleNode("FINAL_SHEET_ADJ")), 0, SubListNode4.SelectSingleNode ("FINAL_SHEET_ADJ").InnerText)
                        FinalSheetPlacing = If(IsNothing (SubListNode4.SelectSingleNode ("FINAL_SHEET_PLACING")), 0, SubListNode4.SelectSingleNode ("FINAL_SHEET_PLACING").InnerText)
                        ' The finalist's entry number is set for the mark's dance before the mark
                        ' itself. With several adjudicators on a dance, it is set again each time
                        ' with the same value.
                        SetFinalSheetDancesEntryNumber (Me, CompNumber, DanceNumber, FinalSheetFinalistIndex, FinalSheetFinalistNumber)
                        SetFinalSheetDancesMark (Me, CompNumber, FinalSheetFinalistIndex, DanceNumber, AdjNumber, FinalSheetPlacing)
                    Next

                    ' The placings carry no dance number: they follow the dances in order, from 1.
                    FinalSheetDancesPlacing = ListNode.SelectNodes ("FINAL_SHEET_DANCE_PLACING")
                    ' For example, three placing elements set the results for dances 1, 2 and 3.
                    ' The result is a Single, so text such as 2.5 keeps its fraction.
                    DanceNumber = 0
                    For Each FinalSheetDancePlacing In FinalSheetDancesPlacing
                        DanceNumber = DanceNumber + 1
                        FinalSheetDanceResult = If (IsNothing (FinalSheetDancePlacing.SelectSingleNode ("FINAL_SHEET_DANCE_RESULT")), 0, FinalSheetDancePlacing.SelectSingleNode ("FINAL_SHEET_DANCE_RESULT").InnerText)
                        SetFinalSheetDancesDanceResult (Me, CompNumber, DanceNumber, FinalSheetFinalistIndex, FinalSheetDanceResult)
                    Next

                    FinalSheetFinalistIndex = FinalSheetFinalistIndex + 1
                Next
            Next

            SubNodeList = XMLDoc.DocumentElement.SelectNodes ("/DATA/TEN_DANCE_SUMMARY_SHEET")
            For Each XMLListNode In SubNodeList
                ' The sheet's competition number and dance count come from the file. A missing
                ' element gives 0, and non-numeric text throws.
                TenDanceFinalSummarySheetComp = If (IsNothing (XMLListNode.SelectSingleNode("TEN_DANCE_SUMMARY_SHEET_COMPETITION_NUMBER")), 0, XMLListNode.SelectSingleNode ("TEN_DANCE_SUMMARY_SHEET_COMPETITION_NUMBER").InnerText)
                TenDanceFinalSummarySheetDanceCount = If (IsNothing (XMLListNode.SelectSingleNode("TEN_DANCE_SUMMARY_SHEET_NUMBER_OF_DANCES")), 0, XMLListNode.SelectSingleNode ("TEN_DANCE_SUMMARY_SHEET_NUMBER_OF_DANCES").InnerText)
                ' ReDim DanceArray(n) gives indexes 0 to n, so a dance count of 10 makes 11
                ' elements, each set to 1 by the loop. The same array is passed when the sheet is
                ' created and again for every finalist.
                ReDim DanceArray(TenDanceFinalSummarySheetDanceCount)
                For Index = 0 To TenDanceFinalSummarySheetDanceCount
                    DanceArray(Index) = 1
                Next
                CreateNewTenDanceFinalSummarySheet (Me, TenDanceFinalSummarySheetComp, 1, DanceArray)

                XMLList = XMLListNode.SelectNodes ("TEN_DANCE_SUMMARY_SHEET_FINALIST")
                ' As on final sheets, finalists are numbered from 1 in file order, and each
                ' announced position is set against that index rather than against the entry
                ' number.
                FinalSheetFinalistIndex = 1
                For Each ListNode In XMLList
                    EntryNumber = If(IsNothing (ListNode.SelectSingleNode ("TEN_DANCE_SUMMARY_SHEET_ENTRY_NUMBER")), 0, ListNode.SelectSingleNode ("TEN_DANCE_SUMMARY_SHEET_ENTRY_NUMBER").InnerText)
                    AddEntryToTenDanceFinalSummarySheet(Me, TenDanceFinalSummarySheetComp, EntryNumber, DanceArray)
                    AnnouncedPosition = If (IsNothing (ListNode.SelectSingleNode ("TEN_DANCE_SUMMARY_SHEET_ANNOUNCED_POSITION")), 0, ListNode.SelectSingleNode ("TEN_DANCE_SUMMARY_SHEET_ANNOUNCED_POSITION").InnerText)
                    SetTenDanceFinalSummarySheetAnnouncedPosition (Me, TenDanceFinalSummarySheetComp, FinalSheetFinalistIndex, AnnouncedPosition)
                    FinalSheetFinalistIndex = FinalSheetFinalistIndex + 1
                Next
            Next

            ' Reached only when every section has been read without an exception.
            Me.Cursor = Cursors.Default

            Return True

        Catch ex As Exception
            ' LogError receives the method name captured at the start. Anything already applied to
            ' the form before the failure, such as tabs, adjudicators or competitions added, is
            ' not undone here.
            LogError(Me, CurrentMethod.Name, ex, True)

            ' The cursor is reset on failure too. If Load itself threw, the cursor was never
            ' changed, and the reset does no harm.
            Me.Cursor = Cursors.Default
            Return False
        End Try
    End Function
#End Region
End Class
