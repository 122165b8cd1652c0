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

    Private ReadOnly Devices As New List(Of Device)

    ''' <summary>One stand-in device process on a free port; Lines holds what it printed.</summary>
    Private Class Device
        Public ReadOnly Address As String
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
            Dim Root As String = Path.GetDirectoryName(GetType(NetworkTests).Assembly.Location)
            Dim Exe As String = Path.GetFullPath(Path.Combine(Root, "..", "..", "..", "..", "..", "stubs", "Devices", "bin", "Debug", "net48", "Devices.exe"))
            Proc = New Process With {.StartInfo = New ProcessStartInfo("mono", """" & Exe & """ " & Kind & " " & Address & " " & MarksFile) With
                {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True}}
            AddHandler Proc.OutputDataReceived, Sub(s, e)
                                                    If e.Data IsNot Nothing Then SyncLock Lines : Lines.Add(e.Data) : End SyncLock
                                                End Sub
            Proc.Start()
            Proc.BeginOutputReadLine()
            Assert.True(WaitFor(Function() Printed("listening")), "the stand-in did not start: " & Exe)
        End Sub

        Public Function Printed(ByVal Text As String) As Boolean
            Return Count(Text) > 0
        End Function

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
        Dim Started As New Device(Kind, IP, MarksFile)
        Devices.Add(Started)
        Return Started
    End Function

    ''' <summary>A one-dance final of 12, 34 and 56 with judges 1 2 3, as the final's setup leaves it.</summary>
    Private Shared Function MakeFinal() As Integer
        Dim Name As String = "Juvenile Waltz"
        Dim CompNumber As Integer = AddNewCompetition(Nothing, Name, 0, 0, "W")
        For Each Entry As String In {"12", "34", "56"}
            Assert.Equal(1, AddEntry(Nothing, CompNumber, Entry, "", False))
        Next
        SetCompJudgesNumbers(Nothing, CompNumber, "1 2 3")
        SetCompJudgesCount(Nothing, CompNumber, 3)
        Assert.True(CreateNewFinalSheet(Nothing, CompNumber, 3))
        Return CompNumber
    End Function

    <Fact>
    Public Sub ADanceIsMarkedOnThePadsAndPlaced()
        ShowMainWindow()
        Dim CompNumber As Integer = MakeFinal()
        Dim Orders() As String = {"34 12 56", "12 34 56", "56 34 12"}
        For Adj As Integer = 1 To 3
            Dim MarksFile As String = Path.GetTempFileName()
            File.WriteAllText(MarksFile, Orders(Adj - 1) & vbLf)
            SetJudgeIPaddress(Nothing, Adj, StartDevice("pad", "127.0.0." & (Adj + 1), MarksFile).Address)
            File.Delete(MarksFile)
        Next
        Assert.True(WaitFor(Function() AnyJudgeIsConnected(Nothing, "1") And AnyJudgeIsConnected(Nothing, "2") And AnyJudgeIsConnected(Nothing, "3")), "pads not connected")

        Dim Place As New Welvotix.frmGetPlace With {.CompNumber = CompNumber, .NoOfAdjudicators = 3, .UsingEasyPad = True}
        Place.Show()
        ' With every judge's marks in, the form closes itself and tells the pads
        Assert.True(WaitFor(Function() Place.IsDisposed And Devices.All(Function(Pad) Pad.Printed("< C:" & CompNumber))), "the dance was not finished")

        For Adj As Integer = 1 To 3
            Dim Pad As Device = Devices(Adj - 1)
            Assert.True(Pad.Printed("< F:" & CompNumber & ":Juvenile Waltz:1:Waltz:12:0:34:0:56:0"))
            Dim Order() As String = Orders(Adj - 1).Split(" "c)
            For Each Entry In {12, 34, 56}.Select(Function(Number, Index) New With {Number, .Row = Index + 1})
                Assert.Equal(Array.IndexOf(Order, Entry.Number.ToString) + 1, GetFinalSheetDancesMark(Nothing, CompNumber, Entry.Row, 1, Adj))
            Next
        Next
        Assert.True(GetJudgePingCount(Nothing, 1) > 0)
    End Sub

    <Fact>
    Public Sub ARecallInTwoHeatsIsMarkedOnThePads()
        Dim Main As Welvotix.frmMain = ShowMainWindow()
        Welvotix.Subs.EventFileName = Path.Combine(Welvotix.Subs.EventsPath, "PadRecall.ecx")
        Dim CompNumber As Integer = AddNewCompetition(Nothing, "Juvenile Ballroom", 0, 0, "WT")
        For Number As Integer = 1 To 12
            AddEntry(Nothing, CompNumber, Number.ToString, "", False)
        Next
        ' Line n: the numbers the judge recalls in dance n. 1 has 6 marks, 2 and 4-6 have 5, 3 has 4.
        Dim Marks()() As String = {New String() {"1 2 3 4 5 7", "1 2 3 4 6 8"}, New String() {"1 2 3 5 6 9", "1 2 4 5 6 10"}, New String() {"1 2 4 5 6 11", "1 3 4 5 6 12"}}
        For Adj As Integer = 1 To 3
            Dim MarksFile As String = Path.GetTempFileName()
            File.WriteAllLines(MarksFile, Marks(Adj - 1))
            SetJudgeIPaddress(Nothing, Adj, StartDevice("pad", "127.0.0." & (Adj + 1), MarksFile).Address)
            File.Delete(MarksFile)
        Next
        Assert.True(WaitFor(Function() AnyJudgeIsConnected(Nothing, "1") And AnyJudgeIsConnected(Nothing, "2") And AnyJudgeIsConnected(Nothing, "3")), "pads not connected")
        Main.UpdateDataGridViewFromComps()
        Main.GetDisplayedDataGridView().Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells(0).Value) = CompNumber).Selected = True

        ' The user's part: three adjudicators, recall 6, two heats; the pads do the rest
        Dim Clicker As New Timer With {.Interval = 100}, GiveUp As Date = Now.AddSeconds(30)
        AddHandler Clicker.Tick, Sub()
                                     ' Marks the pads never finish are cancelled, and the test fails below
                                     If Now > GiveUp Then Application.OpenForms.OfType(Of Welvotix.frmGetMarks).ToList.ForEach(Sub(Marking) Marking.cmdCancel.PerformClick())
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
        Main.btnRecall.PerformClick()
        Clicker.Dispose()

        Assert.Equal({1, 2, 3, 4, 5, 6}, GetCompEntries(Nothing, CompNumber).Where(Function(Entry) Entry.Value.Round = 2).Select(Function(Entry) Entry.Key).OrderBy(Function(n) n))
        For Adj As Integer = 1 To 3
            Assert.True(Devices(Adj - 1).Printed("< R:" & CompNumber & ":Juvenile Ballroom:2:Tango:6:7:8:9:10:11:12"))
            Assert.True(WaitFor(Function() Devices(Adj - 1).Printed("< C:" & CompNumber)))
            For Dance As Integer = 1 To 2
                For Number As Integer = 1 To 12
                    Dim Mark As Boolean
                    GetRecallSheetMarkByNumber(Nothing, CompNumber, Number, Dance, Adj, Mark)
                    Assert.Equal(Marks(Adj - 1)(Dance - 1).Split(" "c).Contains(Number.ToString), Mark)
                Next
            Next
        Next
        Assert.False(GetJudgeBusy(Nothing, 1))
    End Sub

    <Fact>
    Public Sub AStoppedPadIsDisconnectedAndGetsWhatWaitedWhenBack()
        ShowMainWindow()
        Dim Pad As Device = StartDevice("pad", "127.0.0.2")
        SetJudgeIPaddress(Nothing, 1, Pad.Address)
        Assert.True(WaitFor(Function() AnyJudgeIsConnected(Nothing, "1") AndAlso GetJudgePingCount(Nothing, 1) > 0))

        Pad.Proc.Kill()
        Assert.True(WaitFor(Function() Not AnyJudgeIsConnected(Nothing, "1")), "a stopped pad still shows as connected")
        AdjDataToSend.AddOrUpdate(1, "P:9", Function(Key, Value) "P:9")
        Dim Until As Date = Now.AddSeconds(1)
        WaitFor(Function() Now > Until)
        Assert.Equal("P:9", AdjDataToSend(1))

        Dim Back As Device = StartDevice("pad", Pad.Address)
        Assert.True(WaitFor(Function() Back.Printed("< P:9")), "the waiting message did not reach the pad")
        Assert.True(AnyJudgeIsConnected(Nothing, "1"))
    End Sub

    <Fact>
    Public Sub HostsAndScreensGetRecallsTabsAndSynchronisation()
        Dim Main As Welvotix.frmMain = ShowMainWindow()
        Dim CompNumber As Integer = MakeFinal()
        SetCompPublishRecall(Nothing, CompNumber, True)
        Main.UpdateDataGridViewFromComps()
        Dim Host As Device = StartDevice("host", "127.0.0.5")
        Dim Screen As Device = StartDevice("screen", "127.0.0.6")
        SetHostIPaddress(Nothing, 1, Host.Address)
        SetScreenIPaddress(Nothing, 1, Screen.Address)
        Assert.True(WaitFor(Function() GetHostConnectedCount(Nothing) = 1 And GetScreenConnectedCount(Nothing) = 1))
        Assert.True(Main.pbHost1.Visible And Main.btnUpdateHost.Visible)

        ' What a recall sends
        SendRecallToEasyHost(Main, CompNumber)
        SendRecallToEasyScreen(Main, CompNumber, 1)
        Dim Names As String = "12~" & Welvotix.Subs.GetEntryNames(Nothing, CompNumber, 12)
        Assert.True(WaitFor(Function() Host.Printed("< R:" & CompNumber & ":Juvenile Waltz:W:3:1:False::" & Names & "!34~")))
        Assert.True(WaitFor(Function() Screen.Printed("< R:" & CompNumber & "/1/Juvenile Waltz/1/12/")))

        Main.btnUpdateHost.PerformClick()
        Assert.True(WaitFor(Function() Host.Printed("< C:" & CompNumber & ":Juvenile Waltz:W:3:1:False::" & Names & "!34~")))

        SetScreenFontSize(Nothing, 31)
        Main.UpdateEasyScreen.PerformClick()
        Assert.True(WaitFor(Function() Screen.Printed("< O:31/")))
        Assert.True(WaitFor(Function() Screen.Count("< R:" & CompNumber & "/") = 2))
    End Sub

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
