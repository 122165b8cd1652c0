Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Welvotix.DatastoreRoutines
Imports Xunit

''' <summary>
''' The network side against the device stand-in (stubs/Devices) run as processes on 127.0.0.x:
''' a final's dance marked on pads through frmGetPlace and frmMain's timers, a stopped pad, and
''' what hosts and screens are sent.
''' </summary>
Public Class NetworkTests
    Implements IDisposable

    ''' <summary>
    ''' Every device process a test starts, in start order, so tests can read judge n's first pad as
    ''' Devices(n - 1) and Dispose can kill whatever is still running. A pad restarted by StartPad
    ''' is appended, so it does not replace the earlier entry.
    ''' </summary>
    Private ReadOnly Devices As New List(Of Device)

    ''' <summary>One stand-in device process on a free port; Lines holds what it printed.</summary>
    Private Class Device
        ''' <summary>
        ''' Held as "ip:port" and handed both to the device process and to the program's judge, host
        ''' or screen address settings.
        ''' </summary>
        Public ReadOnly Address As String
        ''' <summary>
        ''' Filled by the OutputDataReceived handler on another thread, so every read and write
        ''' takes SyncLock Lines.
        ''' </summary>
        Public ReadOnly Lines As New List(Of String)
        Public ReadOnly Proc As Process

        ''' <param name="IP">An address, given a free port here, or an address and port.</param>
        Public Sub New(ByVal Kind As String, ByVal IP As String, Optional ByVal MarksFile As String = "")
            Address = IP
            If Not IP.Contains(":") Then
                Dim Probe As New TcpListener(IPAddress.Parse(IP), 0)
                Probe.Start()
                Address = IP & ":" & CType(Probe.LocalEndpoint, IPEndPoint).Port
                Probe.Stop()
            End If
            ' Five levels up from the test assembly's folder, then into the stubs/Devices build
            ' output for Devices.exe.
            Dim Root As String = Path.GetDirectoryName(GetType(NetworkTests).Assembly.Location)
            Dim Exe As String = Path.GetFullPath(Path.Combine(Root, "..", "..", "..", "..", "..", "stubs", "Devices", "bin", "Debug", "net48", "Devices.exe"))
            ' Runs under mono with the quoted exe path, Kind, Address and MarksFile as arguments.
            ' Standard input is redirected so tests can type marks with StandardInput.WriteLine.
            Proc = New Process With {.StartInfo = New ProcessStartInfo("mono", """" & Exe & """ " & Kind & " " & Address & " " & MarksFile) With
                {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True}}
            AddHandler Proc.OutputDataReceived, Sub(s, e)
                                                    ' A Nothing Data signals the end of the stream and
                                                    ' is not stored.
                                                    If e.Data IsNot Nothing Then SyncLock Lines : Lines.Add(e.Data) : End SyncLock
                                                End Sub
            Proc.Start()
            ' Line events only start after this call, which needs the process already started.
            Proc.BeginOutputReadLine()
            ' The constructor does not return until the process prints "listening", so callers can
            ' hand out Address straight away, and a marks file can be deleted after construction.
            Assert.True(WaitFor(Function() Printed("listening")), "the stand-in did not start: " & Exe)
        End Sub

        Public Function Printed(ByVal Text As String) As Boolean
            ' True as soon as any printed line contains Text.
            Return Count(Text) > 0
        End Function

        ''' <summary>
        ''' Counts lines containing Text, so a re-sent message shows as a higher count, for example
        ''' two "&lt; F:" lines after one re-send.
        ''' </summary>
        Public Function Count(ByVal Text As String) As Integer
            SyncLock Lines
                Return Lines.Where(Function(Line) Line.Contains(Text)).Count
            End SyncLock
        End Function
    End Class

    ''' <summary>Demo mode, and the main window shown, which starts its device timers.</summary>
    Private Shared Function ShowMainWindow() As Welvotix.frmMain
        TestSetup.StartDemo()
        SetTipOfDay(False)
        Return CType(TestSetup.MainWindow(), Welvotix.frmMain)
    End Function

    Private Function StartDevice(ByVal Kind As String, ByVal IP As String, Optional ByVal MarksFile As String = "") As Device
        ' Recorded in Devices so Dispose kills it even when an assertion fails.
        Dim Started As New Device(Kind, IP, MarksFile)
        Devices.Add(Started)
        Return Started
    End Function

    ''' <summary>A one-dance final of 12, 34 and 56 with judges 1 2 3, as the final's setup leaves it.</summary>
    Private Shared Function MakeFinal() As Integer
        Dim Name As String = "Juvenile Waltz"
        Dim CompNumber As Integer = AddNewCompetition(Nothing, Name, 0, 0, "W")
        For Each Entry As String In {"12", "34", "56"}
            ' Each AddEntry is expected to return 1, so rows 1 to 3 of the sheet are 12, 34 and 56
            ' in that order.
            Assert.Equal(1, AddEntry(Nothing, CompNumber, Entry, "", False))
        Next
        SetCompJudgesNumbers(Nothing, CompNumber, "1 2 3")
        SetCompJudgesCount(Nothing, CompNumber, 3)
        ' The sheet is built for the judge count passed, which matches the count set just before.
        Assert.True(CreateNewFinalSheet(Nothing, CompNumber, 3))
        Return CompNumber
    End Function

    <Fact>
    Public Sub ADanceIsMarkedOnThePadsAndPlaced()
        ShowMainWindow()
        Dim CompNumber As Integer = MakeFinal()
        ' Judge n's pad answers with Orders(n - 1), numbers in placing order, so judge 1 places 34
        ' first, 12 second and 56 third.
        Dim Orders() As String = {"34 12 56", "12 34 56", "56 34 12"}
        For Adj As Integer = 1 To 3
            ' Each file is deleted once the Device constructor has seen "listening".
            Dim MarksFile As String = Path.GetTempFileName()
            File.WriteAllText(MarksFile, Orders(Adj - 1) & vbLf)
            SetJudgeIPaddress(Nothing, Adj, StartDevice("pad", "127.0.0." & (Adj + 1), MarksFile).Address)
            File.Delete(MarksFile)
        Next
        ' And, not AndAlso, so all three judges are checked on every poll.
        Assert.True(WaitFor(Function() AnyJudgeIsConnected(Nothing, "1") And AnyJudgeIsConnected(Nothing, "2") And AnyJudgeIsConnected(Nothing, "3")), "pads not connected")

        ' Shown modeless so this thread can keep polling while frmMain's timers exchange messages
        ' with the pads.
        Dim Place As New Welvotix.frmGetPlace With {.CompNumber = CompNumber, .NoOfAdjudicators = 3, .UsingEasyPad = True}
        Place.Show()
        ' With every judge's marks in, the form closes itself and tells the pads
        Assert.True(WaitFor(Function() Place.IsDisposed And Devices.All(Function(Pad) Pad.Printed("< C:" & CompNumber))), "the dance was not finished")

        For Adj As Integer = 1 To 3
            Dim Pad As Device = Devices(Adj - 1)
            ' Every pad must have received the final's message naming the competition, the dance
            ' and each entry number in sheet order.
            Assert.True(Pad.Printed("< F:" & CompNumber & ":Juvenile Waltz:1:Waltz:12:0:34:0:56:0"))
            Dim Order() As String = Orders(Adj - 1).Split(" "c)
            For Each Entry In {12, 34, 56}.Select(Function(Number, Index) New With {Number, .Row = Index + 1})
                ' The expected mark is the entry's position in the judge's order. For judge 1 ("34
                ' 12 56"), entry 12 on row 1 gets 2, 34 on row 2 gets 1, and 56 on row 3 gets 3.
                Assert.Equal(Array.IndexOf(Order, Entry.Number.ToString) + 1, GetFinalSheetDancesMark(Nothing, CompNumber, Entry.Row, 1, Adj))
            Next
        Next
        ' A positive ping count shows the timers also pinged judge 1 during the dance.
        Assert.True(GetJudgePingCount(Nothing, 1) > 0)
    End Sub

    <Fact>
    Public Sub APadReSentItsDanceOrResumedAfterAPauseIsSentTheDanceAgainAndKeepsTheOthersMarks()
        ShowMainWindow()
        Dim CompNumber As Integer = MakeFinal()
        ' Judges 2 and 3 sit at positions 1 and 2 of the panel.
        SetCompJudgesNumbers(Nothing, CompNumber, "2 3")
        ' The sheet is rebuilt for the two-judge panel, so the last argument of
        ' GetFinalSheetDancesMark is a panel position: 1 for judge 2, 2 for judge 3.
        SetCompJudgesCount(Nothing, CompNumber, 2)
        Assert.True(CreateNewFinalSheet(Nothing, CompNumber, 2))
        Dim MarksFile As String = Path.GetTempFileName()
        ' Only judge 3's pad answers from a file. Judge 2's pad waits for lines typed on its
        ' standard input.
        File.WriteAllText(MarksFile, "56 34 12" & vbLf)
        Dim Typed As Device = StartDevice("pad", "127.0.0.3"), FromFile As Device = StartDevice("pad", "127.0.0.4", MarksFile)
        File.Delete(MarksFile)
        SetJudgeIPaddress(Nothing, 2, Typed.Address)
        SetJudgeIPaddress(Nothing, 3, FromFile.Address)
        Assert.True(WaitFor(Function() AnyJudgeIsConnected(Nothing, "2") And AnyJudgeIsConnected(Nothing, "3")), "pads not connected")

        Dim Place As New Welvotix.frmGetPlace With {.CompNumber = CompNumber, .NoOfAdjudicators = 2, .UsingEasyPad = True}
        Place.Show()
        ' Judge 3's pad prints "< A:" once the program accepts its marks.
        Assert.True(WaitFor(Function() FromFile.Printed("< A:" & CompNumber)), "judge 3's marks were not taken")
        ' Monitor row 1 is the panel's first position, judge 2, whose pad then prints a second "<
        ' F:" line.
        OnMonitor(1, Function(Monitor) Monitor.ResendDanceToolStripMenuItem)
        Assert.True(WaitFor(Function() Typed.Count("< F:" & CompNumber) = 2), "judge 2 was not re-sent the dance")
        ' Judge 3's marks survive the re-send. Entry 12 on row 1 is third in "56 34 12", so
        ' position 2 holds 3.
        Assert.Equal(3, GetFinalSheetDancesMark(Nothing, CompNumber, 1, 1, 2))
        ' The first click pauses and sends "P:". The second resumes and sends the dance a third
        ' time.
        Place.btnPause.PerformClick()
        Assert.True(WaitFor(Function() Typed.Printed("< P:" & CompNumber)))
        Place.btnPause.PerformClick()
        Assert.True(WaitFor(Function() Typed.Count("< F:" & CompNumber) = 3), "judge 2 was not sent the dance on resume")
        ' Judge 2's typed marks are the last ones missing, so the form finishes and closes itself.
        Typed.Proc.StandardInput.WriteLine("12 34 56")
        Assert.True(WaitFor(Function() Place.IsDisposed), "the dance was not finished")

        For Each Entry In {12, 34, 56}.Select(Function(Number, Index) New With {Number, .Row = Index + 1})
            ' Position 1 typed "12 34 56", so each row's mark equals the row.
            Assert.Equal(Entry.Row, GetFinalSheetDancesMark(Nothing, CompNumber, Entry.Row, 1, 1))
            ' Position 2 answered "56 34 12", so row r gets 4 - r: 12 gets 3 and 56 gets 1.
            Assert.Equal(4 - Entry.Row, GetFinalSheetDancesMark(Nothing, CompNumber, Entry.Row, 1, 2))
        Next
    End Sub

    ''' <summary>Line n of judge i's marks: the numbers recalled in dance n. 1 has 6 marks, 2 and 4-6 have 5, 3 has 4.</summary>
    Private Shared ReadOnly RecallMarks()() As String = {New String() {"1 2 3 4 5 7", "1 2 3 4 6 8"}, New String() {"1 2 3 5 6 9", "1 2 4 5 6 10"}, New String() {"1 2 4 5 6 11", "1 3 4 5 6 12"}}
    ''' <summary>
    ''' The latest pad started for each judge number, so a restart reuses the earlier ip:port the
    ''' program already holds.
    ''' </summary>
    Private ReadOnly Pads As New Dictionary(Of Integer, Device)

    ''' <summary>A two-dance (WT) competition of the couples 1 to 12, in its first round.</summary>
    Private Shared Function MakeRecall(ByVal Name As String) As Integer
        ' Two dances, "WT", with couples 1 to 12 entered in order.
        Dim CompNumber As Integer = AddNewCompetition(Nothing, Name, 0, 0, "WT")
        For Number As Integer = 1 To 12
            AddEntry(Nothing, CompNumber, Number.ToString, "", False)
        Next
        Return CompNumber
    End Function

    ''' <summary>Judge Adj's pad, at the address it had before if any: answering from its RecallMarks, or waiting for typed lines.</summary>
    Private Function StartPad(ByVal Adj As Integer, ByVal FromFile As Boolean) As Device
        ' An empty MarksFile leaves the pad waiting for typed lines.
        Dim MarksFile As String = If(FromFile, Path.GetTempFileName(), "")
        ' One line per dance, taken from the judge's row of RecallMarks.
        If FromFile Then File.WriteAllLines(MarksFile, RecallMarks(Adj - 1))
        ' The old Device stays in Devices, so Devices(n - 1) still refers to the first pad started
        ' for judge n.
        Pads(Adj) = StartDevice("pad", If(Pads.ContainsKey(Adj), Pads(Adj).Address, "127.0.0." & (Adj + 1)), MarksFile)
        If FromFile Then File.Delete(MarksFile)
        SetJudgeIPaddress(Nothing, Adj, Pads(Adj).Address)
        Return Pads(Adj)
    End Function

    ''' <summary>
    ''' The Recall button on the competition, frmInputRound answered as the user does (three
    ''' adjudicators, recall 6, two heats), then while the marks are taken each step's action once
    ''' its condition holds. Marks never finished are cancelled, so the test fails instead of waiting.
    ''' </summary>
    Private Shared Sub RecallOnPads(ByVal Main As Welvotix.frmMain, ByVal CompNumber As Integer, ParamArray Steps() As Tuple(Of Func(Of Boolean), Action))
        Main.UpdateDataGridViewFromComps()
        ' Single fails the test unless exactly one grid row has CompNumber in its first cell.
        Main.GetDisplayedDataGridView().Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells(0).Value) = CompNumber).Selected = True
        ' Steps run strictly in order, each at most once, and only while a frmGetMarks is open.
        Dim Pending As New Queue(Of Tuple(Of Func(Of Boolean), Action))(Steps)
        ' A Windows Forms timer ticks on the UI thread, so it keeps running inside the modal forms
        ' the Recall click opens. It gives up after 60 seconds.
        Dim Clicker As New Timer With {.Interval = 100}, GiveUp As Date = Now.AddSeconds(60)
        AddHandler Clicker.Tick, Sub()
                                     ' Past GiveUp, every tick cancels each open marks form, so
                                     ' the recall ends with failing assertions instead of hanging.
                                     If Now > GiveUp Then Application.OpenForms.OfType(Of Welvotix.frmGetMarks).ToList.ForEach(Sub(Marking) Marking.cmdCancel.PerformClick())
                                     If Pending.Count > 0 AndAlso Application.OpenForms.OfType(Of Welvotix.frmGetMarks).Any AndAlso Pending.Peek.Item1.Invoke() Then
                                         ' Stopped while the action runs, so a tick raised while
                                         ' the action pumps messages cannot start the same or the
                                         ' next step early.
                                         Clicker.Stop()
                                         Pending.Dequeue.Item2.Invoke()
                                         Clicker.Start()
                                     End If
                                     ' Each visible frmInputRound is answered with the same
                                     ' values. Focus moves between the boxes as a user's tabbing
                                     ' would, around the text being set.
                                     Dim Input = Application.OpenForms.OfType(Of Welvotix.frmInputRound).FirstOrDefault(Function(f) f.Visible)
                                     If Input Is Nothing Then Exit Sub
                                     Input.txtNoOfAdj.Focus()
                                     Input.txtNoOfAdj.Text = "3"
                                     Input.txtLetters.Focus()
                                     Input.txtNoToBeRecalled.Focus()
                                     Input.txtNoToBeRecalled.Text = "6"
                                     Input.txtHeats.Text = "2"
                                     Input.cmdOK.PerformClick()
                                 End Sub
        Clicker.Start()
        ' All steps and input answers happen during this click. Clicker is disposed once it
        ' returns.
        Main.btnRecall.PerformClick()
        Clicker.Dispose()
    End Sub

    ''' <summary>
    ''' Pairs a condition with the action RecallOnPads runs once the condition holds.
    ''' </summary>
    Private Shared Function RecallStep(ByVal Condition As Func(Of Boolean), ByVal Action As Action) As Tuple(Of Func(Of Boolean), Action)
        Return Tuple.Create(Condition, Action)
    End Function

    ''' <summary>Every judge's recall sheet marks are those of RecallMarks.</summary>
    Private Shared Sub AssertRecallSheetHoldsTheMarks(ByVal CompNumber As Integer)
        For Adj As Integer = 1 To 3
            For Dance As Integer = 1 To 2
                For Number As Integer = 1 To 12
                    Dim Mark As Boolean
                    ' Mark is filled through its ByRef argument.
                    GetRecallSheetMarkByNumber(Nothing, CompNumber, Number, Dance, Adj, Mark)
                    ' Enumerable.Contains on the split array matches whole numbers only, so "1"
                    ' does not match "12". For judge 1's second dance, "1 2 3 4 6 8", couple 5 is
                    ' expected false and 6 true.
                    Assert.Equal(RecallMarks(Adj - 1)(Dance - 1).Split(" "c).Contains(Number.ToString), Mark)
                Next
            Next
        Next
    End Sub

    ''' <summary>Chooses an item of the pad monitor's menu on judge Adj's row, as a right click there does.</summary>
    Private Shared Sub OnMonitor(ByVal Adj As Integer, ByVal Item As Func(Of Welvotix.frmMonitorComms, ToolStripMenuItem))
        Dim Monitor As Welvotix.frmMonitorComms = Application.OpenForms.OfType(Of Welvotix.frmMonitorComms).Single
        ' Setting CurrentCell on row Adj - 1 selects that judge's row before the item is clicked.
        Monitor.dgvMonitor.CurrentCell = Monitor.dgvMonitor(1, Adj - 1)
        Item(Monitor).PerformClick()
    End Sub

    <Fact>
    Public Sub ARecallInTwoHeatsIsMarkedOnThePads()
        Dim Main As Welvotix.frmMain = ShowMainWindow()
        ' Each recall test writes its own event file.
        Welvotix.Subs.EventFileName = Path.Combine(Welvotix.Subs.EventsPath, "PadRecall.ecx")
        Dim CompNumber As Integer = MakeRecall("Juvenile Ballroom")
        For Adj As Integer = 1 To 3
            StartPad(Adj, True)
        Next
        Assert.True(WaitFor(Function() AnyJudgeIsConnected(Nothing, "1") And AnyJudgeIsConnected(Nothing, "2") And AnyJudgeIsConnected(Nothing, "3")), "pads not connected")

        ' The user's part is frmInputRound; the pads do the rest
        RecallOnPads(Main, CompNumber)

        ' Couple 1 has six marks, 2 and 4 to 6 have five, 3 has four, and 7 to 12 have one each,
        ' so recalling 6 takes couples 1 to 6 into round 2.
        Assert.Equal({1, 2, 3, 4, 5, 6}, GetCompEntries(Nothing, CompNumber).Where(Function(Entry) Entry.Value.Round = 2).Select(Function(Entry) Entry.Key).OrderBy(Function(n) n))
        For Adj As Integer = 1 To 3
            ' Every pad received the Tango heat of couples 7 to 12.
            Assert.True(Devices(Adj - 1).Printed("< R:" & CompNumber & ":Juvenile Ballroom:2:Tango:6:7:8:9:10:11:12"))
            Assert.True(WaitFor(Function() Devices(Adj - 1).Printed("< C:" & CompNumber)))
        Next
        AssertRecallSheetHoldsTheMarks(CompNumber)
        ' Judge 1 is left not busy once the recall is done.
        Assert.False(GetJudgeBusy(Nothing, 1))
    End Sub

    <Fact>
    Public Sub APadThatDropsDuringARecallIsSkippedOrResentItsHeat()
        Dim Main As Welvotix.frmMain = ShowMainWindow()
        Welvotix.Subs.EventFileName = Path.Combine(Welvotix.Subs.EventsPath, "PadDrop.ecx")
        ' Two competitions, so the second scenario runs a fresh recall.
        Dim Skipped As Integer = MakeRecall("Juvenile Ballroom"), Resent As Integer = MakeRecall("Junior Ballroom")
        ' C is the only pad that waits for typed lines, so it is the one that prompts "Type the
        ' numbers".
        Dim A As Device = StartPad(1, True), B As Device = StartPad(2, True), C As Device = StartPad(3, False)
        Assert.True(WaitFor(Function() AnyJudgeIsConnected(Nothing, "1") And AnyJudgeIsConnected(Nothing, "2") And AnyJudgeIsConnected(Nothing, "3")), "pads not connected")

        ' C drops before it answers the first heat and is skipped, its marks then typed. Before
        ' that A's marks are grabbed and A is re-sent the heat it answered, B vibrated and asked
        ' for its last line: nothing a pad sends twice is counted twice.
        Dim MonitorTakesInput As Boolean, AMarks As String() = Nothing
        ' XplatUI is internal to Mono's System.Windows.Forms, so reflection is needed to ask
        ' whether the monitor window accepts input.
        Dim XplatUI As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
        RecallOnPads(Main, Skipped,
            RecallStep(Function() C.Printed("Type the numbers") And A.Printed("< A:" & Skipped) And B.Printed("< A:" & Skipped),
                       Sub()
                           Dim Shown As Form = Application.OpenForms.OfType(Of Welvotix.frmMonitorComms).Single
                           ' Recorded while the modal marks form is open, then asserted after the
                           ' recall.
                           MonitorTakesInput = CBool(XplatUI.GetMethod("IsEnabled", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {Shown.Handle}))
                           ' Grabbing makes A send its answer again, a second "> R:", and
                           ' vibrating B makes it print "< V".
                           OnMonitor(1, Function(Monitor) Monitor.GrabTheMarksToolStripMenuItem)
                           OnMonitor(2, Function(Monitor) Monitor.VibrateToolStripMenuItem)
                       End Sub),
            RecallStep(Function() A.Count("> R:") = 2 And B.Printed("< V"),
                       Sub()
                           ' A is sent its heat again and B asked for its last line again. Both
                           ' answers arrive a third and a second time without being counted twice.
                           OnMonitor(1, Function(Monitor) Monitor.ResendDanceToolStripMenuItem)
                           OnMonitor(2, Function(Monitor) Monitor.ResendLastToolStripMenuItem)
                       End Sub),
            RecallStep(Function() A.Count("> R:") = 3 And B.Count("> R:") = 2,
                       Sub()
                           ' C is killed before it answers and then skipped, so the marks form
                           ' waits on its row.
                           C.Proc.Kill()
                           OnMonitor(3, Function(Monitor) Monitor.SkipJudgeToolStripMenuItem)
                       End Sub),
            RecallStep(Function() A.Printed("< C:" & Skipped) And B.Printed("< C:" & Skipped),
                       Sub()
                           Dim Marking As Welvotix.frmGetMarks = Application.OpenForms.OfType(Of Welvotix.frmGetMarks).Single
                           ' Judge 1's row holds A's marks, read before the form closes.
                           AMarks = {CStr(Marking.grdMarks(1, 0).Value), CStr(Marking.grdMarks(2, 0).Value)}
                           ' Row 2 is judge 3. The marks C never sent are typed in as a user
                           ' would.
                           Marking.grdMarks(1, 2).Value = RecallMarks(2)(0)
                           Marking.grdMarks(2, 2).Value = RecallMarks(2)(1)
                           Marking.cmdOK.PerformClick()
                       End Sub))
        Assert.True(MonitorTakesInput, "the monitor is disabled while the marks are taken")
        Assert.Equal(RecallMarks(0), AMarks)
        ' Once skipped, C was never sent the Waltz heat of couples 7 to 12.
        Assert.False(C.Printed("< R:" & Skipped & ":Juvenile Ballroom:1:Waltz:6:7:8:9:10:11:12"))
        AssertRecallSheetHoldsTheMarks(Skipped)

        ' C waits again, drops, and comes back answering from its file: re-sent its heat, the
        ' recall finishes by itself
        C = StartPad(3, False)
        ' The pad prints "connected from" once the program connects to it again.
        Assert.True(WaitFor(Function() C.Printed("connected from")))
        RecallOnPads(Main, Resent,
            RecallStep(Function() C.Printed("Type the numbers"),
                       Sub()
                           ' Restarted at the same address, now answering from judge 3's lines.
                           C.Proc.Kill()
                           C = StartPad(3, True)
                       End Sub),
            RecallStep(Function() C.Printed("connected from"), Sub() OnMonitor(3, Function(Monitor) Monitor.ResendDanceToolStripMenuItem)))
        ' The re-sent heat is the Waltz heat of couples 1 to 6, which C then answers.
        Assert.True(C.Printed("< R:" & Resent & ":Junior Ballroom:1:Waltz:6:1:2:3:4:5:6"))
        AssertRecallSheetHoldsTheMarks(Resent)
    End Sub

    <Fact>
    Public Sub AStoppedPadIsDisconnectedAndGetsWhatWaitedWhenBack()
        ShowMainWindow()
        Dim Pad As Device = StartDevice("pad", "127.0.0.2")
        SetJudgeIPaddress(Nothing, 1, Pad.Address)
        ' A positive ping count confirms traffic has flowed, so the later disconnect is detected
        ' and not simply absent.
        Assert.True(WaitFor(Function() AnyJudgeIsConnected(Nothing, "1") AndAlso GetJudgePingCount(Nothing, 1) > 0))

        Pad.Proc.Kill()
        Assert.True(WaitFor(Function() Not AnyJudgeIsConnected(Nothing, "1")), "a stopped pad still shows as connected")
        ' A message is queued for judge 1 while its pad is gone.
        AdjDataToSend.AddOrUpdate(1, "P:9", Function(Key, Value) "P:9")
        ' WaitFor serves only as a one-second delay. Its result is ignored, and the message must
        ' still be queued.
        Dim Until As Date = Now.AddSeconds(1)
        WaitFor(Function() Now > Until)
        Assert.Equal("P:9", AdjDataToSend(1))

        ' Same ip and port, so the program's stored judge address reaches the new process.
        Dim Back As Device = StartDevice("pad", Pad.Address)
        Assert.True(WaitFor(Function() Back.Printed("< P:9")), "the waiting message did not reach the pad")
        ' Delivering the queued message also shows judge 1 as connected again.
        Assert.True(AnyJudgeIsConnected(Nothing, "1"))
    End Sub

    <Fact>
    Public Sub HostsAndScreensGetRecallsTabsAndSynchronisation()
        Dim Main As Welvotix.frmMain = ShowMainWindow()
        Dim CompNumber As Integer = MakeFinal()
        ' Publishing the recall is what makes the sends below carry the competition.
        SetCompPublishRecall(Nothing, CompNumber, True)
        Main.UpdateDataGridViewFromComps()
        Dim Host As Device = StartDevice("host", "127.0.0.5")
        Dim Screen As Device = StartDevice("screen", "127.0.0.6")
        SetHostIPaddress(Nothing, 1, Host.Address)
        SetScreenIPaddress(Nothing, 1, Screen.Address)
        ' Both counts must reach 1 before the connection indicators and the update button are
        ' checked.
        Assert.True(WaitFor(Function() GetHostConnectedCount(Nothing) = 1 And GetScreenConnectedCount(Nothing) = 1))
        Assert.True(Main.pbHost1.Visible And Main.btnUpdateHost.Visible)

        ' What a recall sends
        SendRecallToEasyHost(Main, CompNumber)
        SendRecallToEasyScreen(Main, CompNumber, 1)
        ' The host message carries entry 12 with its names after "~", then "!" before entry 34.
        Dim Names As String = "12~" & Welvotix.Subs.GetEntryNames(Nothing, CompNumber, 12)
        Assert.True(WaitFor(Function() Host.Printed("< R:" & CompNumber & ":Juvenile Waltz:W:3:1:False::" & Names & "!34~")))
        Assert.True(WaitFor(Function() Screen.Printed("< R:" & CompNumber & "/1/Juvenile Waltz/1/12/")))

        ' Updating the host re-sends the same competition data as a "C:" message.
        Main.btnUpdateHost.PerformClick()
        Assert.True(WaitFor(Function() Host.Printed("< C:" & CompNumber & ":Juvenile Waltz:W:3:1:False::" & Names & "!34~")))

        ' The new font size goes out as "O:31/", followed by the recall again, making two "< R:"
        ' lines.
        SetScreenFontSize(Nothing, 31)
        Main.UpdateEasyScreen.PerformClick()
        Assert.True(WaitFor(Function() Screen.Printed("< O:31/")))
        Assert.True(WaitFor(Function() Screen.Count("< R:" & CompNumber & "/") = 2))
    End Sub

    ''' <summary>
    ''' xUnit disposes each test's instance afterwards. Clearing every address stops the program
    ''' from reconnecting, then device processes still running are killed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Adj As Integer = 1 To 3
            SetJudgeIPaddress(Nothing, Adj, "")
        Next
        SetHostIPaddress(Nothing, 1, "")
        SetScreenIPaddress(Nothing, 1, "")
        For Each Started As Device In Devices
            If Not Started.Proc.HasExited Then Started.Proc.Kill()
        Next
    End Sub

End Class
