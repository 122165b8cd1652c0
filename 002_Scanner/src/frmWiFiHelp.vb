''' <summary>
''' The Help menu's dialog: how to read the scanner's grid and channel graph.
''' </summary>
Public Class frmWiFiHelp

    Private Sub frmWiFiHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The four paragraphs are joined with a blank line between each pair.
        txtHelp.Text = String.Join(vbCrLf & vbCrLf, {
            "The grid lists the Wi-Fi networks on the chosen band (2.4GHz. or 5GHz.) with their SSID, channel, signal strength (0 to 100, from 100 + RSSI in dBm), security and MAC address. The scan repeats every few seconds; a network not seen for ten seconds is dropped.",
            "The graph below draws each network as a shape over its channel, as high as its strength.",
            "Click a network to highlight it in yellow in the grid and on the graph, with its SSID.",
            "Click a column heading to sort by that column; each click reverses the order."})
        ' This puts the caret at the start with nothing selected, so the help text does not first
        ' appear highlighted.
        txtHelp.Select(0, 0)
    End Sub
End Class
