' Stand-in for the devices on the Welvotix network, outside the project: a judge's tablet
' (EasyPad), a compere's host laptop or an EasyScreen. It listens on an address of this machine for
' the program, prints every line it gets ("< ") and sends ("> "), leaving out the once-a-second
' "I" pings and their answers, and answers as the device does:
'   pad     "I:<options>"  ->  "I:<battery>:<wifi>:<competition>:<number marked>" (it has no
'           battery or radio, so both read 100);
'           a dance "F:<comp>:<name>:<dance>:<dance name>:<entry>:0:..."  ->  "A:<comp>", then
'           the marks "F:<comp>:<dance>:<entry>:<place>:..." from the placing order it is given:
'           line n of the marks file for dance n, or else a line typed here; an order is entry
'           numbers, first place first, and "D" after a number disqualifies it. An NVC pad
'           (options bit 2) only acknowledges. A recall's dance and heat
'           "R:<comp>:<name>:<dance>:<dance name>:<number to recall>:<entry>:..."  ->  "A:<comp>",
'           then "R:<comp>:<dance>:<entry>:..." with the numbers recalled: those of the heat on
'           line n of the marks file for dance n, or else a line typed here. "G:<comp>" sends the
'           marks again, "L" the last line again, "C:<comp>" ends the competition.
'   host, screen  every line  ->  "ACK".
' Usage: mono Devices.exe pad|host|screen 127.0.0.x[:port] [marks file]     (port 5200 if none)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Devices
    Private Kind As String
    Private Orders() As String = {}
    Private ReadOnly Gate As New Object
    Private Writer As StreamWriter
    Private Comp As String = "0", Dance As Integer, Marked As Integer, Options As Integer
    Private LastLine As String = "", MarksLine As String = "", WaitingForOrder As Boolean
    ''' <summary>The line waiting for marks is a recall's ("R"), and the entries it lists.</summary>
    Private Recall As Boolean, HeatEntries() As String = {}

    Function Main(ByVal Args() As String) As Integer
        If Args.Length < 2 OrElse Not {"pad", "host", "screen"}.Contains(Args(0).ToLower) Then
            Console.WriteLine("Usage: Devices pad|host|screen address[:port] [marks file]")
            Return 1
        End If
        Kind = Args(0).ToLower
        If Args.Length > 2 Then Orders = File.ReadAllLines(Args(2))
        Dim Parts() As String = Args(1).Split(":"c)
        Dim Listener As New TcpListener(IPAddress.Parse(Parts(0)), If(Parts.Length > 1, CInt(Parts(1)), 5200))
        ' A pad stopped and started again gets its address back at once
        Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Listener.Start()
        Console.WriteLine(Kind & " listening on " & Listener.LocalEndpoint.ToString)
        Dim Accepting As New Thread(Sub() Accept(Listener)) With {.IsBackground = True}
        Accepting.Start()
        ' Typed lines are placing orders for the dance waiting for one
        Do
            Dim Line As String = If(Orders.Length = 0, Console.ReadLine(), Nothing)
            If Line Is Nothing Then
                Accepting.Join()
                Return 0
            End If
            SyncLock Gate
                If WaitingForOrder Then SendMarks(Line)
            End SyncLock
        Loop
    End Function

    Private Sub Accept(ByVal Listener As TcpListener)
        Do
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            Console.WriteLine("connected from " & Client.Client.RemoteEndPoint.ToString)
            SyncLock Gate
                Writer = New StreamWriter(Client.GetStream, New UTF8Encoding(False)) With {.AutoFlush = True, .NewLine = vbLf}
            End SyncLock
            Dim Serving As New Thread(Sub() Serve(Client)) With {.IsBackground = True}
            Serving.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal Client As TcpClient)
        Try
            Dim Reader As New StreamReader(Client.GetStream, New UTF8Encoding(False))
            Do
                Dim Line As String = Reader.ReadLine()
                If Line Is Nothing Then Exit Do
                If Not Line.StartsWith("I") Then Console.WriteLine("< " & Line)
                SyncLock Gate
                    Answer(Line)
                End SyncLock
            Loop
        Catch ex As IOException
        End Try
        Console.WriteLine("disconnected")
        Client.Close()
    End Sub

    Private Sub Answer(ByVal Line As String)
        If Kind <> "pad" Then
            Send("ACK", Not Line.StartsWith("I"))
            Exit Sub
        End If
        Dim Fields() As String = Line.Split(":"c)
        Select Case Fields(0)
            Case "I"
                If Fields.Length > 1 Then Options = CInt(Val(Fields(1)))
                Send("I:100:100:" & Comp & ":" & Marked, False)
            Case "F", "R"
                Comp = Fields(1)
                Dance = CInt(Val(Fields(3)))
                Recall = Fields(0) = "R"
                ' A recall's entries follow the number to recall; a final's each have a 0 after it
                HeatEntries = If(Recall, Fields.Skip(6), Fields.Skip(5).Where(Function(Field, Index) Index Mod 2 = 0)).ToArray
                Marked = 0
                MarksLine = ""
                Send("A:" & Comp)
                If (Options And 2) <> 0 Then Exit Sub
                If Orders.Length > 0 Then
                    SendMarks(Orders((Dance - 1) Mod Orders.Length))
                Else
                    WaitingForOrder = True
                    Console.WriteLine(If(Recall, "Type the numbers recalled in ", "Type the placing order for ") & Fields(4) & " (" & String.Join(" ", HeatEntries) & "):")
                End If
            Case "G"
                If MarksLine.Length > 0 Then Send(MarksLine)
            Case "L"
                If LastLine.Length > 0 Then Send(LastLine)
            Case "C"
                Comp = "0"
                Marked = 0
                WaitingForOrder = False
        End Select
    End Sub

    Private Sub SendMarks(ByVal Order As String)
        Dim Entries() As String = Order.Split({" "c, ","c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
        If Recall Then
            Entries = Entries.Where(Function(Entry) HeatEntries.Contains(Entry)).ToArray
            MarksLine = "R:" & Comp & ":" & Dance & String.Concat(Entries.Select(Function(Entry) ":" & Entry))
        Else
            MarksLine = "F:" & Comp & ":" & Dance
            For Place As Integer = 1 To Entries.Length
                MarksLine &= ":" & Entries(Place - 1).ToUpper & ":" & Place
            Next
        End If
        Marked = Entries.Length
        WaitingForOrder = False
        Send(MarksLine)
    End Sub

    Private Sub Send(ByVal Line As String, Optional ByVal Shown As Boolean = True)
        If Shown Then
            Console.WriteLine("> " & Line)
            LastLine = Line
        End If
        Try
            Writer.WriteLine(Line)
        Catch ex As IOException
        End Try
    End Sub

End Module
