' Shows the Wi-Fi networks found by a scan in a grid and draws each one as a trapezoid over a
' channel axis. Initalize subscribes to the scanner's ScanComplete event. Each finished scan
' replaces the networks dictionary shared through Programs and then calls UpdateDGV. UpdateDGV
' moves onto the UI thread, updates or adds rows by MAC address, drops stale rows, re-sorts and
' repaints the panel. The Paint handler reads channel and strength from the grid rows, so the
' chart always matches what the grid holds. A clicked row's MAC becomes the selection, which both
' the grid colouring and the chart highlight compare against.
Imports System.Runtime.CompilerServices
Imports System.Collections.Concurrent
Imports System.ComponentModel
Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements Programs.IScannerUi
    ''' <summary>
    ''' Both the constructor and Initalize set this, but only Initalize attaches the ScanComplete
    ''' handler, so a form built with New alone never receives scan results.
    ''' </summary>
    Private _scanner As Programs.ScanController
    ''' <summary>
    ''' Matches UpdateDGV's signature so Invoke can re-enter it on the UI thread; the array is
    ''' wrapped in an Object array so it arrives as the single ParamArray argument.
    ''' </summary>
    Delegate Sub UpdateDGVDelegate(ByVal data() As Programs.NetworkData)

    ''' <summary>
    ''' The four margins carve the plot box out of pnlChannels and leave room for the axis labels
    ''' drawn outside it.
    ''' </summary>
    Private Const BOX_MARGIN_LEFT As Int32 = 30  'Margin for allowance for white numbers
    Private Const BOX_MARGIN_RIGHT As Int32 = 10 'Margin for 115 marker on the X-Axis.
    Private Const BOX_MARGIN_TOP As Int32 = 10  'Margin for 115 marker
    Private Const BOX_MARGIN_BOTTOM As Int32 = 20 'Margin allowance for the channel numbers on the X-Axis
    ''' <summary>
    ''' Y-axis labels run from 100 down to 0 in steps of 10, which gives 11 ticks and 10 intervals.
    ''' </summary>
    Private Const Y_AXIS_STEP_SIZE As Int32 = 10
    ''' <summary>
    ''' This is the band boundary: channels up to 14 count as 2.4 GHz for the row filter and size
    ''' the 2.4 GHz axis.
    ''' </summary>
    Private Const NUMBER_OF_CHANNELS_2_4 As Int32 = 14
    Private Const NUMBER_OF_CHANNELS_5 As Int32 = 165

    ''' <summary>
    ''' Holds the pixel X of each channel index from 0 to numChannels+1 and is rebuilt on every
    ''' paint, so the Paint handler must run before any index is read.
    ''' </summary>
    Private ChannelX() As Int32
    Private SelectedMAC As Programs.MacAddress
    ''' <summary>
    ''' A value of -1 means no column has been chosen, so UpdateDGV skips sorting.
    ''' </summary>
    Private ColumnToSortBy As Int32 = -1
    ''' <summary>
    ''' Flipped on every header click, so the first click sorts ascending.
    ''' </summary>
    Private SortAscending As Boolean = False

    Public Sub New(ByVal scanner As Programs.ScanController)
        Try
            InitializeComponent()
            _scanner = scanner
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Initalize(ByRef scanner As Programs.ScanController) Implements Programs.IScannerUi.Initalize
        Try
            _scanner = scanner
            AddHandler _scanner.ScanComplete, AddressOf ScannerScanComplete
            Dim selectInterface As New Programs.NetworkInterfaceSelector
            selectInterface.Initialize(_scanner)
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    Private Sub ScannerScanComplete(ByVal sender As Object, ByVal e As Programs.ScanCompleteEventArgs)
        Try
            ' The dictionary is replaced, not merged, so a network missing from this scan leaves
            ' the dictionary, but its grid row stays until the 10-second timeout.
            Programs.ClearNetworksDictionary()
            Programs.SetNetworksDictionary(e.Data)
            RefreshAll(e.Data)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RefreshAll(ByVal data() As Programs.NetworkData)
        UpdateDGV(data)
    End Sub

    Public Sub UpdateDGV(ByVal ParamArray data() As Programs.NetworkData)
        Try
            ' Scan completion can be raised off the UI thread; touching the grid there would
            ' throw, so the call is re-posted and this pass ends.
            If Me.InvokeRequired Then
                Dim d As New UpdateDGVDelegate(AddressOf UpdateDGV)
                Me.Invoke(d, New Object() {data})
            Else
                Dim d As ConcurrentDictionary(Of Int64, Programs.NetworkData) = Programs.GetNetworksDictionary

                'IEnumeration of ScanDictionary, snippet from 4.0
                'http://stackoverflow.com/questions/2293869/using-concurrentdictionarytkey-tvalue-safely

                Dim NetworkPair As KeyValuePair(Of Int64, Programs.NetworkData)
                Dim CurrentNetwork As Programs.NetworkData
                For Each NetworkPair In d
                    CurrentNetwork = NetworkPair.Value
                    Dim RowUpdated As Boolean = False 'Has the row in the DGV been updated or inserted
                    For Each r As DataGridViewRow In dgvNetworks.Rows
                        If CurrentNetwork.MyMacAddress.Equals(r.Cells("Address").Value) Then
                            ' Rssi is assumed negative dBm; for example, Rssi -65 gives strength
                            ' 35, which the chart uses as a percentage height.
                            r.Cells("Strength").Value = 100 + CurrentNetwork.Rssi
                            r.Cells("Timestamp").Value = CurrentNetwork.MyTimestamp
                            RowUpdated = True

                            ' Selected rows are marked by background colour because ClearSelection
                            ' below removes the grid's own selection highlight.
                            If r.Cells("Address").Value.Equals(SelectedMAC) Then
                                r.DefaultCellStyle.BackColor = Color.Yellow
                            Else
                                r.DefaultCellStyle.BackColor = Color.White
                            End If
                            Exit For
                        End If
                    Next
                    ' Only new rows are filtered by band; existing rows are updated whatever their
                    ' channel, which is why switching bands clears the grid.
                    If Not RowUpdated Then
                        'If No Update Performed, If we are not on a band and we should display channels on that band, add to DGV
                        If (rb24G.Checked And CurrentNetwork.Channel <= NUMBER_OF_CHANNELS_2_4) Or (rb5G.Checked And CurrentNetwork.Channel > NUMBER_OF_CHANNELS_2_4) Then
                            dgvNetworks.Rows.Add(CurrentNetwork.Ssid, CurrentNetwork.Channel, 100 + CurrentNetwork.Rssi, CurrentNetwork.Security, CurrentNetwork.MyTimestamp, CurrentNetwork.MyMacAddress, NetworkPair.Key)
                        End If
                    End If
                    CurrentNetwork = Nothing

                Next

                'Clear out entries older than 10 seconds
                For i As Int32 = dgvNetworks.Rows.Count - 1 To 0 Step -1
                    Dim r As DataGridViewRow = dgvNetworks.Rows(i)
                    If (Now.Subtract(r.Cells("Timestamp").Value)).TotalSeconds > 10 Then
                        dgvNetworks.Rows.Remove(r)
                    End If
                Next i
                'Sort
                If ColumnToSortBy > -1 Then
                    If SortAscending Then
                        dgvNetworks.Sort(dgvNetworks.Columns(ColumnToSortBy), ListSortDirection.Ascending)
                    Else
                        dgvNetworks.Sort(dgvNetworks.Columns(ColumnToSortBy), ListSortDirection.Descending)
                    End If
                End If

                dgvNetworks.ClearSelection()

                pnlChannels.Refresh()

            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub rb5G_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb5G.CheckedChanged
        ' Clearing drops rows of the old band, which would otherwise keep matching by MAC; the
        ' next scan fills the grid with the other band.
        dgvNetworks.Rows.Clear()
    End Sub

    Private Sub pnlChannels_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlChannels.Paint
        Try

            Dim LeftChannelPen As System.Drawing.Pen
            Dim NormalPen As New System.Drawing.Pen(Color.LightGray, 1)
            Dim HighlightedPen As New System.Drawing.Pen(Color.Yellow, 3)
            Dim FontSmall As New Font("Arial", 9)
            Dim FontLarge As New Font("Arial", 11)
            Dim g As Graphics = e.Graphics
            Dim BoxPen As New System.Drawing.Pen(Color.White, 1)
            ' The plot height in pixels; for example, a panel height of 230 gives 200, so each
            ' 10-step tick is 20 px apart.
            Dim numPoints As Int32 = pnlChannels.Height - BOX_MARGIN_TOP - BOX_MARGIN_BOTTOM
            Dim BoxWidth As Int32 = pnlChannels.Width - BOX_MARGIN_LEFT - BOX_MARGIN_RIGHT
            Dim numChannels As Int32 = If(rb24G.Checked, NUMBER_OF_CHANNELS_2_4, NUMBER_OF_CHANNELS_5)
            Dim ChannelMultiple As Int32 = If(rb24G.Checked, 1, 10)
            Dim ArrSize As Int32 = If(rb24G.Checked, NUMBER_OF_CHANNELS_2_4, NUMBER_OF_CHANNELS_5)

            g.DrawRectangle(BoxPen, BOX_MARGIN_LEFT, BOX_MARGIN_TOP, BoxWidth, numPoints)

            'Draw Box around the Y-Axis
            Dim stepSizePerLine As Single = (numPoints / (100 / Y_AXIS_STEP_SIZE))
            Dim yVal As Single = BOX_MARGIN_TOP

            For i As Int32 = 100 To 0 Step -Y_AXIS_STEP_SIZE
                Dim p1 As New Point(BOX_MARGIN_LEFT - 2, yVal)
                Dim p2 As New Point(BOX_MARGIN_LEFT + 2, yVal)
                g.DrawLine(BoxPen, p1, p2)
                Dim str As SizeF = g.MeasureString(i.ToString, FontSmall)
                g.DrawString(i.ToString, FontSmall, Brushes.White, p1.X - str.Width, p1.Y - (str.Height / 2))
                yVal = yVal + stepSizePerLine
            Next

            'calculate tick size per from the left margin
            ReDim ChannelX(numChannels + 1)
            ' There are numChannels+1 intervals, so index 0 sits on the left edge and
            ' numChannels+1 on the right; for example, a 300 px width on 2.4 GHz gives 20 px per
            ' channel, placing channel 6 at 30+120=150.
            Dim stepsizePerAxisLine As Single = BoxWidth / (numChannels + 1)
            Dim xVal As Single = BOX_MARGIN_LEFT
            For i As Int32 = 0 To numChannels + 1
                ChannelX(i) = xVal
                xVal = xVal + stepsizePerAxisLine
            Next

            ' Labels every channel on 2.4 GHz and every tenth on 5 GHz; index 0 is skipped because
            ' it is only the left edge.
            For i As Int32 = 0 To numChannels Step ChannelMultiple
                If i > 0 Then
                    Dim yVal2 As Single = BOX_MARGIN_TOP + numPoints + 1
                    Dim str As SizeF = g.MeasureString(i.ToString, FontSmall)
                    g.DrawString(i.ToString, FontSmall, Brushes.White, ChannelX(i) - (str.Width / 2), yVal2)
                End If
            Next

            Dim d As ConcurrentDictionary(Of Int64, Programs.NetworkData) = Programs.GetNetworksDictionary

            For Each r As DataGridViewRow In dgvNetworks.Rows
                Dim ch As Int32 = r.Cells("Channel").Value
                Dim sig As Int32 = r.Cells("Strength").Value

                ' Strength sets the height from the box bottom; for example, strength 35 with
                ' numPoints 200 gives y = 10 + 200*0.65 = 140.
                Dim y As Int32 = BOX_MARGIN_TOP + (numPoints * (1 - (sig / 100)))
                ' The flat top spans one channel on each side of ch; a channel of 0 or beyond the
                ' array ends here in the empty Catch, stopping the rest of the drawing.
                Dim p1 As New Point(ChannelX(ch - 1), y)
                Dim p2 As New Point(ChannelX(ch + 1), y)

                ' The sides slope down to the baseline two channels away, clamped to the box edges
                ' near the ends; for example, channel 1 starts its slope at the left margin.
                Dim CalculateX1 As Int32 = If(ch > 1, ChannelX(ch - 2), BOX_MARGIN_LEFT)
                Dim CalculateX2 As Int32 = If(ch + 2 <= ArrSize + 1, ChannelX(ch + 2), BOX_MARGIN_LEFT + BoxWidth)
                ' The selected network gets a 3 px yellow outline plus its SSID centred above the
                ' flat top.
                Dim Selected As Boolean = r.Cells("Address").Value.Equals(SelectedMAC)
                LeftChannelPen = If(Selected, HighlightedPen, NormalPen)

                g.DrawLine(LeftChannelPen, New Point(CalculateX1, BOX_MARGIN_TOP + numPoints), p1)
                g.DrawLine(LeftChannelPen, p1, p2)
                g.DrawLine(LeftChannelPen, p2, New Point(CalculateX2, BOX_MARGIN_TOP + numPoints))
                If Selected Then
                    Dim SSID As String = r.Cells("SSID").Value
                    Dim str As SizeF = g.MeasureString(SSID, FontLarge)
                    g.DrawString(SSID, FontLarge, Brushes.Yellow, ChannelX(ch) - (str.Width / 2), y - str.Height - 1)
                End If

            Next

            ' The pens and fonts are created on every paint, so they are released here; an
            ' exception before this point skips the release.
            NormalPen.Dispose()
            HighlightedPen.Dispose()
            BoxPen.Dispose()
            FontSmall.Dispose()
            FontLarge.Dispose()
            g.Dispose()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub frmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        pnlChannels.Refresh()
    End Sub

    Private Sub dgvNetworks_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvNetworks.MouseDown
        Try
            ' HitTest returns -1 for headers and empty space, which leave the selection as it is.
            ' The chart repaints now, but the row colour changes only on the next UpdateDGV.
            Dim i As Int32 = dgvNetworks.HitTest(e.X, e.Y).RowIndex
            If i > -1 Then
                SelectedMAC = dgvNetworks.Rows(i).Cells("Address").Value
                pnlChannels.Refresh()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        frmWiFiHelp.ShowDialog()
    End Sub

    Private Sub dgvNetworks_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvNetworks.ColumnHeaderMouseClick
        ' Clicking any header flips the direction even when the column changes. The stored sort is
        ' applied on the next UpdateDGV, and the chart is redrawn now.
        ColumnToSortBy = e.ColumnIndex
        SortAscending = Not SortAscending
        pnlChannels.Refresh()
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Wi-Fi Scanner V1.0.0"
    End Sub
End Class
