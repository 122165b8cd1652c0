Imports System.Collections.Concurrent
Imports System.IO
Imports Xunit
Imports P = Scanner.Programs

' The Wi-Fi Scanner: its scans (from a networks file through the adapter stand-in), the shared dictionary
' of the latest scan, and the form's grid.
Public Class ScannerTests

    Private Shared Function Network(ByVal ssid As String, ByVal mac As String, ByVal channel As Int32, ByVal rssi As Int32, ByVal seen As DateTime) As P.NetworkData
        Return New P.NetworkData With {.Ssid = ssid, .MyMacAddress = P.MacAddress.Parse(mac), .Channel = channel, .Rssi = rssi, .Security = "Open", .MyTimestamp = seen}
    End Function

    ' Waits for the controller's next ScanComplete and gives its networks.
    Private Shared Function NextScan(ByVal scans As BlockingCollection(Of P.NetworkData())) As P.NetworkData()
        Dim data() As P.NetworkData = Nothing
        ' TryTake blocks for up to 10000 ms; on timeout data stays Nothing and the assert fails,
        ' so a stalled controller ends the test after ten seconds instead of hanging it.
        Assert.True(scans.TryTake(data, 10000), "no ScanComplete within 10 s")
        Return data
    End Function

    <Fact>
    Public Sub ControllerScansTheAdaptersFileOnItsTimerAndRereadsIt()
        Dim file As String = Path.GetTempFileName()
        ' The first line starts with "#" and is not a network, so the first scan has two entries.
        ' The MACs are written one with colons and one with dashes in lower case, and both come
        ' back as upper-case colon form.
        IO.File.WriteAllLines(file, {"# SSID, MAC, channel, RSSI, security", "HomeNet, 00:1A:2B:3C:4D:5E, 6, -48, WPA2-Personal", "Office5G, aa-bb-cc-dd-ee-02, 36, -70, Open"})
        Dim scanner As New P.ScanController
        Dim scans As New BlockingCollection(Of P.NetworkData())
        ' The handler only queues each scan's array, so the test can wait on scans in order
        ' through NextScan.
        AddHandler scanner.ScanComplete, Sub(s, e) scans.Add(e.Data)
        scanner.Start(New Global.Scanner.WiFiAdapter(file))
        Try
            Dim first() As P.NetworkData = NextScan(scans)
            Assert.Equal({"HomeNet", "Office5G"}, first.Select(Function(n) n.Ssid))
            Dim home As P.NetworkData = first(0)
            Assert.Equal({6, -48}, {home.Channel, home.Rssi})
            Assert.Equal("WPA2-Personal", home.Security)
            Assert.Equal("00:1A:2B:3C:4D:5E", home.MyMacAddress.ToString())
            Assert.Equal("AA:BB:CC:DD:EE:02", first(1).MyMacAddress.ToString())
            ' MyTimestamp is the time of the scan, not a value read from the file, so it must fall
            ' within the last five seconds.
            Assert.InRange(home.MyTimestamp, Now.AddSeconds(-5), Now)

            ' The file changes between timer ticks, and the next scan shows RSSI -60 instead of
            ' -70, so each scan reads the file again.
            IO.File.WriteAllLines(file, {"Office5G, AA:BB:CC:DD:EE:02, 36, -60, Open"})
            Dim second() As P.NetworkData = NextScan(scans)
            Assert.Equal(-60, second.Single().Rssi)
        Finally
            ' Scanning stops before the file is deleted, so no tick reads a file the test has
            ' removed.
            scanner.StopScanning()
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub MacAddressesCompareAndSortByValue()
        ' Equality ignores case and separators, and an address without separators gets the same
        ' hash code.
        Assert.True(P.MacAddress.Parse("00:1a:2b:3c:4d:5e").Equals(P.MacAddress.Parse("00-1A-2B-3C-4D-5E")))
        Assert.Equal(P.MacAddress.Parse("00:1A:2B:3C:4D:5E").GetHashCode(), P.MacAddress.Parse("001a2b3c4d5e").GetHashCode())
        Assert.False(P.MacAddress.Parse("00:1A:2B:3C:4D:5E").Equals(Nothing))
        ' Sorting follows the address value with the first byte most significant: 00…02 comes
        ' before 0A…00, which comes before AA…01.
        Dim sorted = {"AA:00:00:00:00:01", "00:00:00:00:00:02", "0A:00:00:00:00:00"}.Select(AddressOf P.MacAddress.Parse).OrderBy(Function(m) m).Select(Function(m) m.ToString())
        Assert.Equal({"00:00:00:00:00:02", "0A:00:00:00:00:00", "AA:00:00:00:00:01"}, sorted)
    End Sub

    <Fact>
    Public Sub DictionaryHoldsTheLatestScanByMacAddress()
        Dim a = Network("A", "00:00:00:00:00:01", 1, -50, Now)
        Dim b = Network("B", "00:00:00:00:00:02", 6, -50, Now)
        ' The networks dictionary is shared, so it is cleared before and after use to keep other
        ' tests out of it.
        P.ClearNetworksDictionary()
        P.SetNetworksDictionary({a, b})
        Dim again = Network("A", "00:00:00:00:00:01", 1, -40, Now)
        ' A second set merges by MAC: B from the first scan stays, and A's entry becomes the newer
        ' object.
        P.SetNetworksDictionary({again})
        Dim d = P.GetNetworksDictionary()
        Assert.Equal(2, d.Count)
        ' Keys are the address as a number, so 00:00:00:00:00:01 is looked up as 1.
        Assert.Same(again, d(&H1L))
        Assert.Same(b, d(&H2L))
        P.ClearNetworksDictionary()
        Assert.Empty(P.GetNetworksDictionary())
    End Sub

    <Fact>
    Public Sub UpdateDGVListsTheSelectedBandsFreshNetworks()
        ' The controller is never started here, so the grid shows only what the test puts in the
        ' dictionary.
        Using form As New Global.Scanner.frmMain(New P.ScanController)
            Dim grid As DataGridView = form.Controls.Find("dgvNetworks", True).Single()
            Dim rb5G As RadioButton = form.Controls.Find("rb5G", True).Single()
            P.ClearNetworksDictionary()
            P.SetNetworksDictionary({Network("Home", "00:00:00:00:00:01", 6, -65, Now),
                                     Network("Stale", "00:00:00:00:00:02", 11, -50, Now.AddSeconds(-11)),
                                     Network("Office5G", "00:00:00:00:00:03", 36, -55, Now)})
            ' With the default band, only Home is listed. Stale was last seen 11 s ago and is left
            ' out, and Office5G is on channel 36.
            form.UpdateDGV()
            Assert.Equal("Home", grid.Rows.Cast(Of DataGridViewRow).Single().Cells("SSID").Value)
            Dim row As DataGridViewRow = grid.Rows(0)
            ' Strength is not the raw RSSI: -65 shows as 35.
            Assert.Equal({6, 35}, {CInt(row.Cells("Channel").Value), CInt(row.Cells("Strength").Value)})
            Assert.Equal(P.MacAddress.Parse("00:00:00:00:00:01"), row.Cells("Address").Value)

            rb5G.Checked = True
            form.UpdateDGV()
            Assert.Equal("Office5G", grid.Rows.Cast(Of DataGridViewRow).Single().Cells("SSID").Value)
        End Using
        ' This runs after the form is disposed, leaving the shared dictionary empty for later
        ' tests.
        P.ClearNetworksDictionary()
    End Sub
End Class
