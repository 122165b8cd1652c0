''' <summary>
''' Lists the entries that appear in at least one top-level competition, lets the user tick some,
''' and prints one page per ticked entry. Each page shows the event name, the entry number and name,
''' and the top-level competitions that entry is in. UpdateDGV fills the grid when the form loads
''' and whenever the solos filter changes. PrintEntryReport copies the ticked entry numbers into
''' EntryNumber, either printing directly or through a preview. The PrintPage handler then walks
''' that list with a static Position counter, drawing one entry per page.
''' </summary>
Public Class frmEntryReport

    ''' <summary>
    ''' Ticked entry numbers in grid order, rebuilt on each print and read by index from the
    ''' PrintPage handler.
    ''' </summary>
    Private EntryNumber As New List(Of Integer)

    ''' <summary>
    ''' Stays True until Load has built the grid, so radioButtons_CheckedChanged does not rebuild it
    ''' during setup.
    ''' </summary>
    Private Initialising As Boolean = True

    Private Sub frmEntryReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dispose()
    End Sub

    Private Sub frmEntryReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call UpdateDGV()
        Initialising = False
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Call PrintEntryReport()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub cbAllNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllNone.CheckedChanged
        Dim mBase As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod
        Try
            If dgvEntries.Rows.Count > 0 Then
                For n As Int32 = 0 To dgvEntries.Rows.Count - 1
                    ' Copies the state of chkAllNone into every row's CheckBox cell.
                    dgvEntries.Rows(n).Cells("CheckBox").Value = chkAllNone.Checked
                Next
            End If
        Catch ex As Exception
            Call LogError(Me, mBase.Name, ex, True)
        End Try
    End Sub

    Private Sub PrintEntryReport()
        Dim MethodBase As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod
        Dim EntrySelected As Integer
        Try
            ' Counts ticked rows first so that nothing is sent to print and a message is shown
            ' when none are ticked.
            EntrySelected = 0
            For Each row As DataGridViewRow In dgvEntries.Rows
                If CBool(row.Cells("CheckBox").Value) Then EntrySelected += 1
            Next
            If EntrySelected > 0 Then
                ' The button is disabled while printing and re-enabled on both the normal and the
                ' error path.
                btnPrint.Enabled = False
                EntryNumber.Clear()
                For Each row As DataGridViewRow In dgvEntries.Rows
                    If CBool(row.Cells("CheckBox").Value) Then EntryNumber.Add(CInt(row.Cells("Entry_Number").Value))
                Next

                If chkPreview.Checked Then
                    ' The preview renders the same PrintDocument, so the PrintPage handler runs
                    ' for the preview as well as for printing.
                    PrintPreviewDialog1.Document = PrintReport
                    PrintPreviewDialog1.ShowDialog()
                Else
                    PrintReport.Print()
                End If
            Else
                MsgBox("No entries selected", MsgBoxStyle.Exclamation, "Please select one or more entries")
            End If
            btnPrint.Enabled = True
        Catch ex As Exception
            btnPrint.Enabled = True
            Call LogError(Me, MethodBase.Name, ex, True)
        End Try
    End Sub

    Private Sub PrintReport_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintReport.PrintPage
        Dim MethodBase As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod
        Dim dicCompGroup As System.Collections.Concurrent.ConcurrentDictionary(Of Integer, CompClass)
        ' Static, so it persists between PrintPage calls as the index of the entry for the current
        ' page. It is reset to 0 after the last page or on an error, so the next run starts with
        ' the first entry.
        Static Position As Integer = 0
        Try

            ' Hard margins are in hundredths of an inch; multiplying by 0.254 gives millimetres to
            ' match PageUnit, e.g. 25 becomes 6.35 mm.
            Dim topMargin As Single = PrintReport.DefaultPageSettings.HardMarginX * 0.254F
            Dim rightMargin As Single = PrintReport.DefaultPageSettings.HardMarginY * 0.254F
            ' Page width converted to whole millimetres, e.g. 827 hundredths of an inch gives
            ' CInt(210.058) = 210.
            Dim TextWidth As Int32 = CInt(e.PageBounds.Width * 0.254F)

            Dim tmarginCert As Single = GetCertificateTopMargin()
            Dim lmarginCert As Single = GetCertificateLeftMargin()

            Dim FontIndLarge As New System.Drawing.Font("Arial", 11, FontStyle.Regular)
            Dim FontCompLarge As New System.Drawing.Font("Arial", 14, FontStyle.Regular)
            Dim FontClubLarge As New System.Drawing.Font("Arial", 14, FontStyle.Bold)
            Dim FontBrush As New SolidBrush(Color.Black)
            Dim r As SizeF
            Dim LineText As String = ""
            Dim LineWidth As Single = 0.0
            Dim LineHeight As Single = 0.0
            Dim Xpos As Single = 0.0
            Dim Ypos As Single = 0.0

            e.Graphics.PageUnit = GraphicsUnit.Millimeter

            ' The starting height is the certificate top margin less the hard margin value held in
            ' rightMargin.
            Ypos = tmarginCert - rightMargin

            LineText = My.Forms.frmMain.txtEventName.Text
            Dim EventFont As System.Drawing.Font = New System.Drawing.Font("Arial", 1)
            ' FindLargestFont gets the text, a 1-point seed font, 22, 4, the page width and the
            ' left margin; its result becomes the point size of the event font.
            Dim largestFontSizeevent As Integer = FindLargestFont(Me, LineText, EventFont, 22, 4, TextWidth, CInt(lmarginCert), e)
            ' The seed font is kept so it can be disposed once it has been replaced by the sized
            ' font.
            Dim EventBaseFont As System.Drawing.Font = EventFont
            EventFont = New Drawing.Font(EventFont.FontFamily, largestFontSizeevent, EventFont.Style)
            EventBaseFont.Dispose()
            Dim ButtonWidth As Single = TextWidth - topMargin
            r = e.Graphics.MeasureString(LineText, EventFont)
            ' Centres the text within ButtonWidth, e.g. a width of 200 mm and text 80 mm wide
            ' gives Xpos 60.
            Xpos = (ButtonWidth - r.Width) / 2
            e.Graphics.DrawString(LineText, EventFont, FontBrush, Xpos, Ypos)
            r = e.Graphics.MeasureString(LineText, EventFont)
            ' Line spacing is the text height plus a 5 mm gap, since the page unit is millimetres.
            LineHeight = (r.Height) + 5
            Ypos += LineHeight

            ' Second line: the entry number followed by the name GetUniqueName returns for it.
            LineText = EntryNumber.Item(Position) & " " & GetUniqueName(Me, EntryNumber.Item(Position))
            Dim NameFont As System.Drawing.Font = New System.Drawing.Font("Arial", 1)
            Dim largestFontSizeName As Integer = FindLargestFont(Me, LineText, NameFont, 18, 4, TextWidth, CInt(lmarginCert), e)
            Dim NameBaseFont As System.Drawing.Font = NameFont
            NameFont = New Drawing.Font(NameFont.FontFamily, largestFontSizeName, NameFont.Style)
            NameBaseFont.Dispose()
            ButtonWidth = TextWidth - topMargin
            r = e.Graphics.MeasureString(LineText, NameFont)
            Xpos = (ButtonWidth - r.Width) / 2
            e.Graphics.DrawString(LineText, NameFont, FontBrush, Xpos, Ypos)
            r = e.Graphics.MeasureString(LineText, NameFont)
            LineHeight = (r.Height) + 5
            Ypos += LineHeight

            LineText = "entered the following competitions"
            ButtonWidth = TextWidth - topMargin
            r = e.Graphics.MeasureString(LineText, FontCompLarge)
            Xpos = (ButtonWidth - r.Width) / 2
            e.Graphics.DrawString(LineText, FontCompLarge, FontBrush, Xpos, Ypos)
            r = e.Graphics.MeasureString(LineText, FontCompLarge)
            ' Ypos is not advanced here; each listed competition adds the previous LineHeight
            ' before drawing. The first competition therefore sits below this heading, and later
            ' ones use the 3 mm gap.
            LineHeight = (r.Height) + 5

            dicCompGroup = GetAllComps(Me)

            For Each kvp As KeyValuePair(Of Integer, CompClass) In dicCompGroup
                ' Uses the same Parent = 0 and membership test as UpdateDGV, listed in the
                ' dictionary's enumeration order.
                If kvp.Value.Parent = 0 And EntryExistsInComp(Me, kvp.Key, EntryNumber.Item(Position)) Then
                    Ypos += LineHeight
                    LineText = kvp.Value.CompName
                    ButtonWidth = TextWidth - topMargin
                    r = e.Graphics.MeasureString(LineText, FontIndLarge)
                    Xpos = (ButtonWidth - r.Width) / 2
                    e.Graphics.DrawString(LineText, FontIndLarge, FontBrush, Xpos, Ypos)
                    r = e.Graphics.MeasureString(LineText, FontIndLarge)
                    LineHeight = (r.Height) + 3
                End If
            Next

            FontIndLarge.Dispose()
            FontCompLarge.Dispose()
            FontClubLarge.Dispose()
            FontBrush.Dispose()
            EventFont.Dispose()
            NameFont.Dispose()

            Position += 1 'Keep a track of where on the certificates were upto'

            ' With 3 entries, pages are drawn at Position 0, 1 and 2. After the third page
            ' Position is 3, so HasMorePages is False and the counter resets.
            If Position >= EntryNumber.Count Then
                e.HasMorePages = False
                Position = 0
            Else : e.HasMorePages = True
            End If
        Catch ex As Exception
            ' HasMorePages keeps its default of False here, so a failure ends the print job.
            Position = 0
            Call LogError(Me, MethodBase.Name, ex, True)
        End Try
    End Sub

    Private Sub UpdateDGV()
        Dim mBase As System.Reflection.MethodBase = (New System.Diagnostics.StackFrame).GetMethod
        Dim dicCompGroup As System.Collections.Concurrent.ConcurrentDictionary(Of Integer, CompClass)
        Dim EntryNumbers As List(Of Integer)
        Dim dicNames As Dictionary(Of Integer, String)
        Dim EntryName As String
        Dim EntryNum As Integer
        Try
            dicNames = GetAllUniqueNames(Me)
            ' Entry numbers come from the keys of the name dictionary and are sorted so the grid
            ' lists them in ascending order.
            EntryNumbers = dicNames.Keys.ToList
            EntryNumbers.Sort()

            dgvEntries.Rows.Clear()
            dicCompGroup = GetAllComps(Me)
            For Each EntryNum In EntryNumbers
                EntryName = dicNames.Item(EntryNum)
                ' When chkSolos is ticked, names containing "&" or " and " are skipped, e.g. "A &
                ' B" is hidden. Unticked, every name is considered.
                If (chkSolos.Checked And Not (EntryName.Contains("&")) And Not (EntryName.Contains(" and "))) Or Not chkSolos.Checked Then
                    For Each kvp As KeyValuePair(Of Integer, CompClass) In dicCompGroup
                        ' An entry gets one row, on the first top-level competition found that
                        ' contains it; Exit For prevents duplicates. Entries in no such
                        ' competition are left out.
                        If kvp.Value.Parent = 0 And EntryExistsInComp(Me, kvp.Key, EntryNum) Then
                            ' Values are given in column order: unticked CheckBox, Entry_Number,
                            ' then the name.
                            dgvEntries.Rows.Add(False, EntryNum, EntryName)
                            Exit For
                        End If
                    Next
                End If
            Next
            lblEntriesCount.Text = dgvEntries.Rows.Count & " entries"
            ' Matches the master tick box to the freshly added rows, which all start unticked.
            chkAllNone.Checked = False
        Catch ex As Exception
            Call LogError(Me, mBase.Name, ex, True)
        End Try
    End Sub

    Private Sub CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSolos.CheckedChanged
        ' Rebuilding clears any ticks the user had made.
        Call UpdateDGV()
    End Sub

    Private Sub radioButtons_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialising Then Call UpdateDGV()
    End Sub

End Class
