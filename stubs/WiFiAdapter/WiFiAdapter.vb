' Stand-in for the machine's Wi-Fi adapter, as the Windows Native Wifi API (wlanapi.dll) reports its scan:
' each network's SSID, MAC address (BSSID), channel, RSSI (dBm) and security. The networks come from a text
' file, re-read at each scan so that edits show, one network a line: SSID, MAC, channel, RSSI, security
' e.g. "HomeNet, 00:1A:2B:3C:4D:5E, 6, -48, WPA2-Personal". Channels 1-14 are 2.4 GHz, above 14 are 5 GHz.
' Blank lines and lines starting with # are skipped. The file is the program's first command-line argument,
' else the environment variable WIFI_NETWORKS_FILE. Compiled into the Scanner (Scanner.vbproj links it).
Imports System.IO

Public Class WiFiAdapter
    Implements Programs.IWiFiAdapter

    Private ReadOnly _file As String

    Public Sub New(ByVal networksFile As String)
        _file = Path.GetFullPath(networksFile)
    End Sub

    ''' <summary>The machine's adapters: one if a networks file is named, else none.</summary>
    Public Shared Function GetAdapters() As WiFiAdapter()
        Dim args() As String = Environment.GetCommandLineArgs()
        Dim networksFile As String = If(args.Length > 1, args(1), Environment.GetEnvironmentVariable("WIFI_NETWORKS_FILE"))
        Return If(String.IsNullOrEmpty(networksFile), New WiFiAdapter() {}, New WiFiAdapter() {New WiFiAdapter(networksFile)})
    End Function

    Public Function GetNetworks() As Programs.NetworkData() Implements Programs.IWiFiAdapter.GetNetworks
        Dim found As New List(Of Programs.NetworkData)
        For Each line As String In File.ReadAllLines(_file)
            If line.Trim() = "" OrElse line.TrimStart().StartsWith("#") Then Continue For
            Dim f() As String = line.Split(","c).Select(Function(s) s.Trim()).ToArray()
            If f.Length <> 5 OrElse Not IsNumeric(f(2)) OrElse Not IsNumeric(f(3)) OrElse CInt(f(2)) < 1 OrElse CInt(f(2)) > 165 Then
                Throw New FormatException(_file & ": not ""SSID, MAC, channel 1-165, RSSI, security"": " & line)
            End If
            found.Add(New Programs.NetworkData With {.Ssid = f(0), .MyMacAddress = Programs.MacAddress.Parse(f(1)),
                      .Channel = CInt(f(2)), .Rssi = CInt(f(3)), .Security = f(4)})
        Next
        Return found.ToArray()
    End Function
End Class
