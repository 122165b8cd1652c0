Imports System.Reflection

''' <summary>
''' Recall marks of one round: a row for each adjudicator, a column for each dance, and in each
''' cell the numbers that adjudicator recalled in that dance. OK writes them to a new recall sheet.
''' </summary>
Public Class frmGetMarks

    ''' <summary>Set by the caller before the form is shown.</summary>
    Public Property CompNumber As Integer = -1
    Public Property AdjLetters As String = ""
    ''' <summary>The round goes to the judges' EasyPads, its entries in NoOfHeats heats.</summary>
    Public Property UsingEasyPad As Boolean = False
    Public Property NoOfHeats As Integer = 0
    Public Property Recalling As Integer = 0

    Private WithEvents tmrComms As New Timer With {.Interval = 100}
    Private MonitorComms As frmMonitorComms
    ''' <summary>The judge number of each row, and the rows whose pads were connected at the start.</summary>
    Private AdjNumbers() As Integer
    Private PadRows As New List(Of Integer)
    ''' <summary>The dance and heat on the pads now, and the rows whose pads have answered it.</summary>
    Private PadDance As Integer = 0, PadHeat As Integer = 0, PadLine As String
    Private Answered As New HashSet(Of Integer)

    Private Sub frmGetMarks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            lblComp.Text = GetCompName(Me, CompNumber) & ", round " & GetCompRound(Me, CompNumber)

            ' The numbers dancing, heat by heat as the last recall sheet called them.
            PutEntriesIntoHeats(CompNumber, If(UsingEasyPad, NoOfHeats, GetCompHeatsCount(Me, CompNumber)))
            Dim Heat As Integer = 0
            lblNumbers.Text = ""
            For Each Number As Integer In NumbersInRound(CompNumber)
                If GetCompEntryHeat(Me, CompNumber, Number) <> Heat Then
                    Heat = GetCompEntryHeat(Me, CompNumber, Number)
                    lblNumbers.Text &= If(Heat > 1, "   ", "") & "Heat " & Heat & ":"
                End If
                lblNumbers.Text &= " " & Number
            Next

            grdMarks.Columns.Add("Adj", "Adjudicator")
            grdMarks.Columns(0).ReadOnly = True
            Dim Dances As String = GetCompDances(Me, CompNumber)
            For Dance As Integer = 1 To GetCompDancesCount(Me, CompNumber)
                ' A disco event's one "dance" has no name.
                Dim DanceName As String = DecodeDance(Me, Dance, Mid(Dances, Dance, 1), CompNumber, False)
                grdMarks.Columns.Add("Dance" & Dance, If(DanceName.Trim = "", "Marks", DanceName))
            Next
            For Each Letter As Char In AdjLetters
                grdMarks.Rows.Add(Letter.ToString)
            Next
            If grdMarks.ColumnCount > 1 Then grdMarks.CurrentCell = grdMarks(1, 0)

            If UsingEasyPad Then
                AdjNumbers = GetCompJudgesNumbers(Me, CompNumber).Split(" "c).Select(Function(Judge) CInt(Val(Judge))).ToArray
                For Row As Integer = 0 To Math.Min(AdjNumbers.Length, grdMarks.RowCount) - 1
                    If GetJudgeConnected(Me, AdjNumbers(Row)) Then PadRows.Add(Row)
                Next
                MonitorComms = New frmMonitorComms With {.AdjIndexes = GetCompJudgesNumbers(Me, CompNumber), .NVCIndexes = New List(Of Integer), .CompNumber = CompNumber}
                tmrComms.Start()
            End If
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Every number typed must be dancing in this round; the first that is not is shown and the
    ''' form stays open. Otherwise the competition gets a new recall sheet with these marks.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            grdMarks.EndEdit()
            Dim Numbers As List(Of Integer) = NumbersInRound(CompNumber)
            Dim Marks As New List(Of Integer())
            For Adj As Integer = 1 To grdMarks.RowCount
                For Dance As Integer = 1 To grdMarks.ColumnCount - 1
                    For Each Item As String In CStr(grdMarks(Dance, Adj - 1).Value & "").Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim Number As Integer
                        If Not Integer.TryParse(Item, Number) OrElse Not Numbers.Contains(Number) Then
                            MsgBox(Item & " (adjudicator " & CStr(grdMarks(0, Adj - 1).Value) & ", " & grdMarks.Columns(Dance).HeaderText & ") is not a number dancing in this round", MsgBoxStyle.Exclamation, "WelvotixDotNet")
                            grdMarks.CurrentCell = grdMarks(Dance, Adj - 1)
                            Exit Sub
                        End If
                        Marks.Add({Number, Dance, Adj})
                    Next
                Next
            Next

            CreateNewRecallSheet(Me, CompNumber, grdMarks.RowCount, GetCompEntriesCount(Me, CompNumber))
            For Each Mark As Integer() In Marks
                SetRecallSheetCoupleMark(Me, CompNumber, Mark(0), Mark(1), Mark(2), True)
            Next
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Pads: each dance, heat by heat, goes to the judges whose pads are connected as
    ''' "R:comp:name:dance:dance name:number to recall:entry:entry...". A pad answers
    ''' "R:comp:dance:entry:entry..." with the numbers its judge recalls; they go into the judge's
    ''' cell as if typed and are acknowledged with "A:comp". When every pad has answered, the next
    ''' heat or dance goes out; after the last the pads get "C:comp", and with every judge on a pad
    ''' the marks are taken as OK takes typed ones. Judges without a pad are typed, then OK.
    ''' The monitor's menu works as in a final: a judge skipped there gets "C:comp" and counts as
    ''' answered for the rest of the recall, its marks typed; a judge re-sent the heat loses what
    ''' it had answered for it.
    ''' </summary>
    Private Sub tmrComms_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrComms.Tick
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' Shown once the dialog runs: under Mono a form shown while the dialog loads is disabled with the others
            If PadDance = 0 Then MonitorComms.Show()
            For Each Row As Integer In PadRows
                Dim Adj As Integer = AdjNumbers(Row), Message As String = Nothing
                If Not AdjDataReceived.TryGetValue(Adj, Message) Then Continue For
                Dim Fields() As String = Message.Split(":"c)
                ' Anything else is left for whoever it is for
                If Fields.Length < 2 OrElse Val(Fields(1)) <> CompNumber Then Continue For
                Select Case Fields(0)
                    Case "R"
                        ' An answer holding numbers of another heat is one for a heat already taken
                        If Fields.Length > 2 AndAlso Val(Fields(2)) = PadDance AndAlso Fields.Skip(3).All(Function(Number) InPadHeat(CInt(Val(Number)))) AndAlso Answered.Add(Row) Then
                            grdMarks(PadDance, Row).Value = (grdMarks(PadDance, Row).Value & " " & String.Join(" ", Fields.Skip(3))).Trim
                            Dim Response As String = "A:" & CompNumber
                            AdjDataToSend.AddOrUpdate(Adj, Response, Function(key, value) Response)
                            SetJudgeBusy(Me, Adj, False)
                            SetMonitorCell(Adj, 8, Color.LightGreen)
                        End If
                    Case "A"
                        SetMonitorCell(Adj, 7, Color.LightGreen)
                    Case "N"
                        SetMonitorCell(Adj, 7, Color.Yellow)
                End Select
                AdjDataReceived.TryRemove(Adj, Message)
            Next

            ' Asked for on the monitor's menu
            Dim Asked As Integer
            If FromEasypadGetLastMessage.TryRemove(CompNumber, Asked) Then AdjDataToSend.AddOrUpdate(Asked, "L", Function(key, value) "L")
            If FromEasypadVibrate.TryRemove(CompNumber, Asked) Then AdjDataToSend.AddOrUpdate(Asked, "V", Function(key, value) "V")
            Dim Grab As String = "G:" & CompNumber, CloseMessage As String = "C:" & CompNumber
            If FromEasypadGrabMarks.TryRemove(CompNumber, Asked) Then AdjDataToSend.AddOrUpdate(Asked, Grab, Function(key, value) Grab)
            ' Skip gives the judge's row, counted from 1
            If FromEasypadSkipJudge.TryRemove(CompNumber, Asked) AndAlso PadRows.Remove(Asked - 1) Then
                Answered.Remove(Asked - 1)
                AdjDataToSend.AddOrUpdate(AdjNumbers(Asked - 1), CloseMessage, Function(key, value) CloseMessage)
                SetJudgeBusy(Me, AdjNumbers(Asked - 1), False)
                SetMonitorCell(AdjNumbers(Asked - 1), 8, Color.LightGreen)
            End If
            Dim Resent As Integer = If(FromEasypadReSendDance.TryRemove(CompNumber, Asked), Array.IndexOf(AdjNumbers, Asked), -1)
            If PadRows.Contains(Resent) Then
                If Answered.Remove(Resent) Then grdMarks(PadDance, Resent).Value = String.Join(" ", CStr(grdMarks(PadDance, Resent).Value & "").Split(" "c).Where(Function(Number) Not InPadHeat(CInt(Val(Number)))))
                SendHeat(Resent)
            End If

            ' The next heat or dance waits for every answer, and for the acknowledgements to go
            If PadDance > 0 And Answered.Count < PadRows.Count Then Exit Sub
            If PadRows.Any(Function(Row) AdjDataToSend.ContainsKey(AdjNumbers(Row))) Then Exit Sub
            PadHeat += 1
            If PadDance = 0 Or PadHeat > Math.Max(NoOfHeats, 1) Then
                PadDance += 1
                PadHeat = 1
            End If
            If PadDance >= grdMarks.ColumnCount Then
                Dim AllOnPads As Boolean = PadRows.Count = grdMarks.RowCount
                ReleasePads()
                If AllOnPads Then cmdOK.PerformClick()
                Exit Sub
            End If

            Dim DanceName As String = DecodeDance(Me, PadDance, Mid(GetCompDances(Me, CompNumber), PadDance, 1), CompNumber, False)
            PadLine = "R:" & CompNumber & ":" & GetCompName(Me, CompNumber) & ":" & PadDance & ":" & DanceName & ":" & Recalling
            MonitorComms.lblDance.Text = (DanceName & " heat " & PadHeat).Trim
            For Each Number As Integer In NumbersInRound(CompNumber)
                If InPadHeat(Number) Then PadLine &= ":" & Number
            Next
            Answered.Clear()
            For Each Row As Integer In PadRows
                SendHeat(Row)
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Function InPadHeat(ByVal Number As Integer) As Boolean
        Return GetCompEntryHeat(Me, CompNumber, Number) = PadHeat
    End Function

    ''' <summary>The heat on the pads now to one row's pad, the judge busy and its monitor cells reset.</summary>
    Private Sub SendHeat(ByVal Row As Integer)
        AdjDataToSend.AddOrUpdate(AdjNumbers(Row), PadLine, Function(key, value) PadLine)
        SetJudgeBusy(Me, AdjNumbers(Row), True)
        SetMonitorCell(AdjNumbers(Row), 6, Color.LightGreen)
        SetMonitorCell(AdjNumbers(Row), 7, Color.White)
        SetMonitorCell(AdjNumbers(Row), 8, Color.White)
    End Sub

    ''' <summary>Columns 6, 7 and 8 of a judge's monitor row: sent, acknowledged, marks in.</summary>
    Private Sub SetMonitorCell(ByVal Adj As Integer, ByVal Column As Integer, ByVal Colour As Color)
        For Each MonitorRow As DataGridViewRow In MonitorComms.dgvMonitor.Rows
            If CInt(MonitorRow.Cells(0).Value) = Adj Then MonitorRow.Cells(Column).Style.BackColor = Colour
        Next
    End Sub

    ''' <summary>When the pads are done or the form closes: "C:comp", the judges idle, the monitor closed.</summary>
    Private Sub ReleasePads()
        tmrComms.Stop()
        Dim CloseMessage As String = "C:" & CompNumber, Message As String = Nothing
        For Each Row As Integer In PadRows
            AdjDataToSend.AddOrUpdate(AdjNumbers(Row), CloseMessage, Function(key, value) CloseMessage)
            SetJudgeBusy(Me, AdjNumbers(Row), False)
            ' What a pad sent for this competition and was not taken is dropped
            If AdjDataReceived.TryGetValue(AdjNumbers(Row), Message) AndAlso Message.StartsWith("R:" & CompNumber & ":") Then AdjDataReceived.TryRemove(AdjNumbers(Row), Message)
        Next
        PadRows.Clear()
        If MonitorComms IsNot Nothing Then MonitorComms.Close()
        MonitorComms = Nothing
        ClearEasypadDictionaries(Me, CompNumber)
    End Sub

    Private Sub frmGetMarks_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If UsingEasyPad Then ReleasePads()
    End Sub

    ''' <summary>
    ''' Sets the heat of every entry dancing in the competition's round: heat sizes are dealt as
    ''' the recall PDF deals them (11 into 3 heats gives 4, 4 and 3) and the entries, in ascending
    ''' number, fill heat 1 first. Fewer than 1 heat counts as 1.
    ''' </summary>
    Public Sub PutEntriesIntoHeats(ByVal CompNumber As Integer, ByVal NumberOfHeats As Integer)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Numbers As List(Of Integer) = NumbersInRound(CompNumber)
            If NumberOfHeats < 1 Then NumberOfHeats = 1
            Dim Heat As Integer = 1, InHeat As Integer = 0
            For Each Number As Integer In Numbers
                SetCompEntryHeat(Me, CompNumber, Number, Heat)
                InHeat += 1
                If InHeat = Numbers.Count \ NumberOfHeats + If(Heat <= Numbers.Count Mod NumberOfHeats, 1, 0) Then
                    Heat += 1
                    InHeat = 0
                End If
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>Entries dancing in the competition's round (no byes, none withdrawn), ascending.</summary>
    Private Function NumbersInRound(ByVal CompNumber As Integer) As List(Of Integer)
        Dim Numbers As New List(Of Integer)
        Dim Round As Integer = GetCompRound(Me, CompNumber)
        For Each Entry As KeyValuePair(Of Integer, EntryClass) In GetCompEntries(Me, CompNumber)
            If Entry.Value.Round = Round And Entry.Value.WithdrawRound = 0 Then Numbers.Add(Entry.Key)
        Next
        Numbers.Sort()
        Return Numbers
    End Function

End Class
