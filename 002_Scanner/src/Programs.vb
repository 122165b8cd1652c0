Imports System.Collections.Concurrent
Imports System.Globalization
''' <summary>
''' The scanner's own types: the controller that asks the Wi-Fi adapter for its networks on a timer, the
''' data of one network, the shared dictionary of the latest scan, and the program's start.
''' </summary>
Public Module Programs

    ''' <summary>The window that shows the scans.</summary>
    Public Interface IScannerUi
        Sub Initalize(ByRef scanner As ScanController)
    End Interface

    ''' <summary>What the scanner needs of a Wi-Fi adapter: the networks it sees now.</summary>
    Public Interface IWiFiAdapter
        Function GetNetworks() As NetworkData()
    End Interface

    ''' <summary>A 48-bit MAC address (BSSID). Equal and ordered by value; shown as 00:1A:2B:3C:4D:5E.</summary>
    Public Class MacAddress
        Implements IComparable

        Public ReadOnly Property Value As Int64

        Public Sub New(ByVal value As Int64)
            Me.Value = value And &HFFFFFFFFFFFFL
        End Sub

        ' Six hexadecimal bytes, separated by ':' or '-' or by nothing.
        Public Shared Function Parse(ByVal text As String) As MacAddress
            Dim hex As String = text.Trim().Replace(":", "").Replace("-", "")
            If hex.Length <> 12 Then Throw New FormatException("Not a MAC address: " & text)
            Return New MacAddress(Int64.Parse(hex, NumberStyles.AllowHexSpecifier))
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim other As MacAddress = TryCast(obj, MacAddress)
            Return other IsNot Nothing AndAlso other.Value = Value
        End Function

        Public Overrides Function GetHashCode() As Int32
            Return Value.GetHashCode()
        End Function

        Public Function CompareTo(ByVal obj As Object) As Int32 Implements IComparable.CompareTo
            Dim other As MacAddress = TryCast(obj, MacAddress)
            Return If(other Is Nothing, 1, Value.CompareTo(other.Value))
        End Function

        Public Overrides Function ToString() As String
            Return String.Join(":", Enumerable.Range(0, 6).Select(Function(i) ((Value >> (40 - 8 * i)) And &HFF).ToString("X2")))
        End Function
    End Class

    ''' <summary>One network as a scan saw it. MyTimestamp is when it was last seen.</summary>
    Public Class NetworkData
        Public Property Ssid As String
        Public Property MyMacAddress As MacAddress
        Public Property Channel As Int32
        Public Property Rssi As Int32
        Public Property Security As String
        Public Property MyTimestamp As DateTime
    End Class

    Public Class ScanCompleteEventArgs
        Inherits EventArgs
        Public ReadOnly Property Data As NetworkData()
        Public Sub New(ByVal data() As NetworkData)
            Me.Data = data
        End Sub
    End Class

    ''' <summary>
    ''' Scans the adapter every SCAN_INTERVAL_MS and raises ScanComplete, on a timer thread, with the
    ''' networks seen. The form drops a network that no scan has seen for ten seconds.
    ''' </summary>
    Public Class ScanController
        Public Const SCAN_INTERVAL_MS As Int32 = 2000
        Public Event ScanComplete(ByVal sender As Object, ByVal e As ScanCompleteEventArgs)
        Private WithEvents ScanTimer As New System.Timers.Timer(SCAN_INTERVAL_MS) With {.AutoReset = False}
        Private _adapter As IWiFiAdapter

        Public Sub Start(ByVal adapter As IWiFiAdapter)
            _adapter = adapter
            ScanTimer.Start()
        End Sub

        Public Sub StopScanning()
            _adapter = Nothing
            ScanTimer.Stop()
        End Sub

        ''' <summary>One scan now: the adapter's networks, stamped with this time.</summary>
        Public Function Scan() As NetworkData()
            Dim data() As NetworkData = _adapter.GetNetworks()
            Dim seen As DateTime = Now
            For Each n As NetworkData In data
                n.MyTimestamp = seen
            Next
            RaiseEvent ScanComplete(Me, New ScanCompleteEventArgs(data))
            Return data
        End Function

        Private Sub ScanTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles ScanTimer.Elapsed
            Try
                Scan()
            Catch ex As Exception
                Console.Error.WriteLine("Scan failed: " & ex.Message)
            End Try
            ' The next scan is timed from the end of this one, so scans never overlap.
            If _adapter IsNot Nothing Then ScanTimer.Start()
        End Sub
    End Class

    ''' <summary>Picks the Wi-Fi adapter to scan with (the machine's first) and starts the scanner on it.</summary>
    Public Class NetworkInterfaceSelector
        Public Sub Initialize(ByVal scanner As ScanController)
            Dim adapters() As WiFiAdapter = WiFiAdapter.GetAdapters()
            If adapters.Length = 0 Then
                MsgBox("No Wi-Fi adapter was found.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            scanner.Start(adapters(0))
        End Sub
    End Class

    ' The latest scan's networks, keyed by MAC address.
    Private ReadOnly NetworksDictionary As New ConcurrentDictionary(Of Int64, NetworkData)

    Public Function GetNetworksDictionary() As ConcurrentDictionary(Of Int64, NetworkData)
        Return NetworksDictionary
    End Function

    Public Sub SetNetworksDictionary(ByVal data() As NetworkData)
        For Each n As NetworkData In data
            NetworksDictionary(n.MyMacAddress.Value) = n
        Next
    End Sub

    Public Sub ClearNetworksDictionary()
        NetworksDictionary.Clear()
    End Sub

    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Dim scanner As New ScanController
        Dim ui As New frmMain(scanner)
        ui.Initalize(scanner)
        Application.Run(ui)
        scanner.StopScanning()
    End Sub
End Module
