Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text

''' <summary>
''' Pads (judges' EasyPads), hosts (compere laptops) and screens (EasyScreens) over TCP. The program
''' connects to each device's address from the settings, "address" or "address:port" (DEVICE_PORT
''' when no port is given), and every message is one line of UTF-8 text ending in a line feed.
''' Pads get AdjDataToSend and their lines go to AdjDataReceived, one at a time as frmGetPlace
''' takes them; once a second a pad is sent "I:&lt;pad options&gt;" and answers
''' "I:&lt;battery&gt;:&lt;wifi&gt;:&lt;competition&gt;:&lt;marked&gt;". Hosts and screens get
''' MessageToHost and MessageToScreen, and "I" once a second; they answer each line with "ACK", or
''' NAK to have it sent again. A device that closes the link, or says nothing for longer than the
''' device timeout, is disconnected and tried again on the next tick.
''' </summary>
Partial Friend Class frmMain

#Region "Pads, hosts and screens"

    Private Const DEVICE_PORT As Integer = 5200

    Private Class DeviceLink
        Public Address As String = ""
        Public Client As TcpClient
        Public Connecting As IAsyncResult
        Public Up As Boolean
        ''' <summary>When connecting started, then when the device last sent anything.</summary>
        Public Heard As Date
        Public Pinged As Date
        Public Text As String = ""
        Public Decoder As Decoder = Encoding.UTF8.GetDecoder()
        ''' <summary>Hosts and screens acknowledge every line; pads do not.</summary>
        Public Acknowledges As Boolean
        ''' <summary>Pads: lines waiting for AdjDataReceived. Hosts and screens: lines sent and not yet acknowledged.</summary>
        Public Lines As New Queue(Of String)
    End Class

    Private PadLinks As New Dictionary(Of Integer, DeviceLink)
    Private HostLinks As New Dictionary(Of Integer, DeviceLink)
    Private ScreenLinks As New Dictionary(Of Integer, DeviceLink)

    Private Sub StartDeviceTimers(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each Device As Timer In {AdjServerTimer, HostServerTimer, ScreenServerTimer, UpdateHostTimer, UpdateScreenTimer}
            Device.Interval = 250
            Device.Start()
        Next
        ' As often as frmGetPlace looks at the pads' messages
        AdjServerTimer.Interval = 100
    End Sub

    ''' <summary>
    ''' Keeps up the link to one device: connects, reads, and drops a link that is closed or
    ''' silent. Returns the lines the device sent since the last call.
    ''' </summary>
    Private Function PollLink(ByVal Links As Dictionary(Of Integer, DeviceLink), ByVal Index As Integer, ByVal Address As String) As List(Of String)
        Dim Lines As New List(Of String)
        If Not Links.ContainsKey(Index) Then Links.Add(Index, New DeviceLink With {.Acknowledges = Links IsNot PadLinks})
        Dim Link As DeviceLink = Links(Index)
        Address = If(Address, "").Trim
        If Address <> Link.Address Then
            CloseLink(Link)
            Link.Address = Address
        End If
        If Address.Length = 0 Then Return Lines
        Try
            If Link.Client Is Nothing Then
                Dim Parts() As String = Address.Split(":"c)
                Link.Client = New TcpClient
                Link.Connecting = Link.Client.BeginConnect(Parts(0), If(Parts.Length > 1, CInt(Val(Parts(1))), DEVICE_PORT), Nothing, Nothing)
                Link.Heard = Now
            ElseIf Link.Connecting IsNot Nothing Then
                If Link.Connecting.IsCompleted Then
                    Link.Client.EndConnect(Link.Connecting)
                    Link.Connecting = Nothing
                    Link.Up = True
                    Link.Heard = Now
                End If
            ElseIf Link.Client.Available > 0 Then
                Dim Bytes(Link.Client.Available - 1) As Byte, Chars(Bytes.Length) As Char
                Dim Count As Integer = Link.Client.Client.Receive(Bytes)
                Link.Text &= New String(Chars, 0, Link.Decoder.GetChars(Bytes, 0, Count, Chars, 0))
                Link.Heard = Now
                Dim LastEnd As Integer = Link.Text.LastIndexOf(LF)
                If LastEnd >= 0 Then
                    For Each Line As String In Link.Text.Substring(0, LastEnd).Split(CChar(LF))
                        If Line.TrimEnd(CChar(CR)).Length > 0 Then Lines.Add(Line.TrimEnd(CChar(CR)))
                    Next
                    Link.Text = Link.Text.Substring(LastEnd + 1)
                End If
            ElseIf Link.Client.Client.Poll(0, SelectMode.SelectRead) Then
                ' Readable with nothing to read: the device closed the link
                CloseLink(Link)
            End If
            If (Now - Link.Heard).TotalSeconds > GetEasyDeviceTimeout(Me) Then CloseLink(Link)
        Catch ex As Exception
            ' Refused, reset or a bad address: tried again on the next tick
            CloseLink(Link)
        End Try
        Return Lines
    End Function

    ''' <summary>True once a second while the link is up: time to ping the device.</summary>
    Private Function PingDue(ByVal Link As DeviceLink) As Boolean
        If Not Link.Up Or (Now - Link.Pinged).TotalSeconds < 1 Then Return False
        Link.Pinged = Now
        Return True
    End Function

    Private Sub CloseLink(ByVal Link As DeviceLink)
        If Link.Client IsNot Nothing Then Link.Client.Close()
        Link.Client = Nothing
        Link.Connecting = Nothing
        Link.Up = False
        Link.Text = ""
        Link.Decoder.Reset()
        ' A pad's lines already received are still handed on
        If Link.Acknowledges Then Link.Lines.Clear()
    End Sub

    Private Function SendLine(ByVal Link As DeviceLink, ByVal Line As String) As Boolean
        Try
            If Link.Up Then
                Link.Client.Client.Send(Encoding.UTF8.GetBytes(Line & LF))
                If Link.Acknowledges Then Link.Lines.Enqueue(Line)
                Return True
            End If
        Catch ex As SocketException
            CloseLink(Link)
        End Try
        Return False
    End Function

    ''' <summary>Polls a host or screen link: "ACK" clears the oldest line sent, NAK sends it again.</summary>
    Private Function PollDisplay(ByVal Links As Dictionary(Of Integer, DeviceLink), ByVal Index As Integer, ByVal Address As String) As DeviceLink
        For Each Line As String In PollLink(Links, Index, Address)
            Dim Link As DeviceLink = Links(Index)
            If (Line = "ACK" Or Line = NAK) And Link.Lines.Count > 0 Then
                Dim Oldest As String = Link.Lines.Dequeue()
                If Line = NAK Then SendLine(Link, Oldest)
            End If
        Next
        If PingDue(Links(Index)) Then SendLine(Links(Index), "I")
        Return Links(Index)
    End Function

    ''' <summary>Sends each line of the text to every connected host or screen.</summary>
    Private Sub SendToDisplays(ByVal Links As Dictionary(Of Integer, DeviceLink), ByVal Text As String)
        For Each Line As String In Text.Split(CChar(LF))
            If Line.Length = 0 Then Continue For
            For Each Link As DeviceLink In Links.Values
                SendLine(Link, Line)
            Next
        Next
    End Sub

    Private Sub AdjServerTimer_Tick(sender As Object, e As EventArgs) Handles AdjServerTimer.Tick
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            For Adj As Integer = 1 To MaxNoOfAdj
                Dim Lines As List(Of String) = PollLink(PadLinks, Adj, GetJudgeIPaddress(Me, Adj))
                Dim Link As DeviceLink = PadLinks(Adj)
                If Link.Up <> GetJudgeConnected(Me, Adj) Then SetJudgeConnected(Me, Adj, Link.Up)
                For Each Line As String In Lines
                    SetJudgePulse(Me, Adj)
                    Dim Parts() As String = Line.Split(":"c)
                    If Parts(0) = "I" And Parts.Length >= 5 Then
                        SetJudgePingCount(Me, Adj, GetJudgePingCount(Me, Adj) + 1)
                        SetJudgeBatteryLevel(Me, Adj, CInt(Val(Parts(1))))
                        SetJudgeWifiLevel(Me, Adj, CInt(Val(Parts(2))))
                        SetJudgeMarkedCount(Me, Adj, CInt(Val(Parts(3))), CInt(Val(Parts(4))))
                    Else
                        Link.Lines.Enqueue(Line)
                    End If
                Next
                ' frmGetPlace holds one message per judge and removes it when it has dealt with it
                If Link.Lines.Count > 0 AndAlso AdjDataReceived.TryAdd(Adj, Link.Lines.Peek) Then Link.Lines.Dequeue()
                Dim Message As String = Nothing
                If Link.Up AndAlso AdjDataToSend.TryRemove(Adj, Message) AndAlso Not SendLine(Link, Message) Then AdjDataToSend.TryAdd(Adj, Message)
                If PingDue(Link) Then SendLine(Link, "I:" & GetEasyPadOptions(Me, Adj))
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub HostServerTimer_Tick(sender As Object, e As EventArgs) Handles HostServerTimer.Tick
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Icons() As PictureBox = {pbHost1, pbHost2, pbHost3, pbHost4}
            For Index As Integer = 1 To 4
                Dim Link As DeviceLink = PollDisplay(HostLinks, Index, GetHostIPaddress(Me, Index))
                Icons(Index - 1).Visible = Link.Address.Length > 0
                If Link.Up <> GetHostConnected(Me, Index) Or Icons(Index - 1).BackgroundImage Is Nothing Then
                    SetHostConnected(Me, Index, Link.Up)
                    Icons(Index - 1).BackgroundImage = If(Link.Up, My.Resources.Resource1.Microphone_green, My.Resources.Resource1.Microphone_red)
                End If
            Next
            btnUpdateHost.Visible = GetHostConnectedCount(Me) > 0
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub ScreenServerTimer_Tick(sender As Object, e As EventArgs) Handles ScreenServerTimer.Tick
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Icons() As PictureBox = {pbScreen1, pbScreen2, pbScreen3, pbScreen4}
            For Index As Integer = 1 To 4
                Dim Link As DeviceLink = PollDisplay(ScreenLinks, Index, GetScreenIPaddress(Me, Index))
                Icons(Index - 1).Visible = Link.Address.Length > 0
                If Link.Up <> GetScreenConnected(Me, Index) Or Icons(Index - 1).BackgroundImage Is Nothing Then
                    SetScreenConnected(Me, Index, Link.Up)
                    Icons(Index - 1).BackgroundImage = If(Link.Up, My.Resources.Resource1.Screen_green, My.Resources.Resource1.Screen_red)
                    ' A screen that has just connected is brought up to date
                    If Link.Up Then SynchroniseEasyScreen()
                End If
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub UpdateHostTimer_Tick(sender As Object, e As EventArgs) Handles UpdateHostTimer.Tick
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Text As String = MessageToHost
            MessageToHost = String.Empty
            SendToDisplays(HostLinks, Text)
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub UpdateScreenTimer_Tick(sender As Object, e As EventArgs) Handles UpdateScreenTimer.Tick
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim Text As String = MessageToScreen
            MessageToScreen = String.Empty
            SendToDisplays(ScreenLinks, Text)
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>Closes the links to the judges' pads and the hosts; the timers connect again.</summary>
    Public Sub DisconnectAllPads(ByVal FormName As Form)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            For Each Link As DeviceLink In PadLinks.Values.Concat(HostLinks.Values)
                CloseLink(Link)
            Next
            For Adj As Integer = 1 To MaxNoOfAdj
                SetJudgeConnected(FormName, Adj, False)
            Next
            For Index As Integer = 1 To 4
                SetHostConnected(FormName, Index, False)
            Next
        Catch ex As Exception
            LogError(FormName, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Sends each competition to the hosts as "C:" and the fields of a recall ("R:", see
    ''' SendRecallToEasyHost) with no compere message, or "D:number" for one that no longer exists.
    ''' </summary>
    Public Sub SendCompsToEasyHost(ByVal CompNumbers As List(Of Integer))
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            For Each CompNumber As Integer In CompNumbers
                If Not GetAllComps(Me).ContainsKey(CompNumber) Then
                    SendMessageToHost("D:" & CompNumber)
                    Continue For
                End If
                Dim Round As Integer = GetCompRound(Me, CompNumber)
                Dim Entries As Dictionary(Of Integer, EntryClass) = GetCompEntries(Me, CompNumber)
                Dim Keys As List(Of Integer) = (From Key In Entries.Keys Where Entries(Key).Round = Round And Entries(Key).WithdrawRound = 0 Order By Key).ToList
                Dim Message As String = "C:" & CompNumber & ":" & GetCompName(Me, CompNumber) & ":" & GetCompDances(Me, CompNumber) & ":" & Keys.Count & ":" _
                    & Round & ":" & GetCompFinished(Me, CompNumber) & ":"
                If Keys.Count > 0 Then Message &= ":" & String.Join("!", Keys.Select(Function(Key) Key & "~" & GetEntryNames(Me, CompNumber, Key)))
                SendMessageToHost(Message)
            Next
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Public Sub SendMessageToHost(ByVal Message As String)
        MessageToHost &= Message & LF
    End Sub

    Public Sub SendMessageToScreen(ByVal Message As String)
        MessageToScreen &= Message & LF
    End Sub

    ''' <summary>A competition changed: the screens get its recall again, or its removal.</summary>
    Public Sub SendCompToEasyScreen(ByVal CompNumber As Integer)
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            ' Only a competition that has had a recall is on the screens
            If GetCompRound(Me, CompNumber) > 1 Then SendRecallToEasyScreen(Me, CompNumber, GetCompHeatsCount(Me, CompNumber))
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The screen settings as "O:font size/delay/min show/max show/numbers horizontal/normal
    ''' mode/ads", then every recall the screens should show.
    ''' </summary>
    Private Sub SynchroniseEasyScreen()
        SendMessageToScreen("O:" & GetScreenFontSize(Me) & "/" & GetScreenDelayTime(Me) & "/" & GetScreenMinShowTime(Me) & "/" & GetScreenMaxShowTime(Me) _
            & "/" & GetScreenNumbersAreHorizontal(Me) & "/" & GetScreenDisplayModeNormal(Me) & "/" & GetScreenAdsEnabled(Me))
        For Each Message As String In GetEasyScreenMessages(Me)
            SendMessageToScreen("R:" & Message)
        Next
    End Sub

    ''' <summary>"Tab → Host": every competition on the displayed tab goes to the hosts.</summary>
    Private Sub btnUpdateHost_Click(sender As Object, e As EventArgs) Handles btnUpdateHost.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            Dim CompNumbers As New List(Of Integer)
            For Each Row As DataGridViewRow In GetDisplayedDataGridView().Rows
                If Val(Row.Cells(COMP_NUMBER).Value) > 0 Then CompNumbers.Add(CInt(Val(Row.Cells(COMP_NUMBER).Value)))
            Next
            SendCompsToEasyHost(CompNumbers)
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub UpdateEasyScreen_Click(sender As Object, e As EventArgs) Handles UpdateEasyScreen.Click
        Dim MethodName As MethodBase = New StackFrame().GetMethod()
        Try
            SynchroniseEasyScreen()
        Catch ex As Exception
            LogError(Me, MethodName.Name, ex, True)
        End Try
    End Sub

    Private Sub cmsSynchroniseES_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsSynchroniseES.Opening
        UpdateEasyScreen.Enabled = GetScreenConnectedCount(Me) > 0
    End Sub

#End Region

End Class
