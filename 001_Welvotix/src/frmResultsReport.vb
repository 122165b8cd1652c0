' Lets the user pick competitors from a grid and prints one certificate page for each picked
' entry, listing what that entry achieved in finished competitions. UpdateDGV fills the grid from
' the unique names and competition data, applying the filter checkboxes and radio buttons, and
' runs again whenever one of them changes after loading. PrintResultsReport copies the ticked
' entry numbers into EntryNumber and starts the print or preview. The PrintPage handler then draws
' one certificate per call and uses ReportIndex to pick the next entry. EntryNumber and
' ReportIndex are shared by these two routines, so the list must be filled before the print job
' starts.
Imports System.Collections.Concurrent
Imports System.Drawing.Printing

Public Class frmResultsReport
    'Globals
    Dim EntryNumber As New List(Of Integer)         'A list for the entry to be printed
    ''' <summary>
    ''' Stays True until Load has built the grid, so check changes raised before then do not trigger
    ''' extra rebuilds through the guarded handlers.
    ''' </summary>
    Dim Initialising As Boolean = True
    ''' <summary>
    ''' Advanced once per printed page and set back to 0 after the last page, so the next job starts
    ''' from the first entry again.
    ''' </summary>
    Dim ReportIndex As Integer = 0                  'Index for the next entry to be printed    

    '----------------------------------------------------------------------
    'Routine called on exiting the form
    '
    Private Sub frmResultsReport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Me.Dispose()

    End Sub

    '----------------------------------------------------------------------
    'Routine called on loading the form
    '
    Private Sub frmResultsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Builds the grid before Initialising is cleared, so this is the only rebuild during
        ' loading.
        UpdateDGV()
        Initialising = False

    End Sub

    '----------------------------------------------------------------------
    'Routine called on clicking the print button 
    '
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        PrintResultsReport()

    End Sub

    '----------------------------------------------------------------------
    'Routine called on clicking the exit button 
    '
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

    '----------------------------------------------------------------------
    'Routine called on clicking the All/None checkbox
    '
    Private Sub cbAllNone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllNone.CheckedChanged

        ' The current method is captured so LogError can record which routine failed; every
        ' routine below follows the same pattern.
        Dim st As New StackFrame
        Dim sf As System.Reflection.MethodBase = st.GetMethod

        Try

            ' Writes the header box's state into every row; it also runs when UpdateDGV resets the
            ' box, but only if the value actually changes.
            If dgvEntries.Rows.Count > 0 Then
                For x = 0 To dgvEntries.Rows.Count - 1
                    dgvEntries.Rows(x).Cells("CheckBox").Value = chkAllNone.Checked
                Next
            End If

        Catch err As Exception
            Call LogError(Me, sf.Name, err, True)
        End Try

    End Sub

    '----------------------------------------------------------------------
    'Routine to print the results summary reports when the Print button is clicked
    ' 
    Private Sub PrintResultsReport()

        Dim st As New StackFrame
        Dim sf As System.Reflection.MethodBase = st.GetMethod

        Try
            'Check that some entries have been selected
            Dim Selected As Integer = 0
            ' A first pass only counts ticked rows, so nothing is cleared or printed when none are
            ' ticked.
            For Each dgvr As DataGridViewRow In dgvEntries.Rows
                If CBool(dgvr.Cells("CheckBox").Value) = True Then
                    Selected += 1
                End If
            Next

            'If some entries are selected...
            If Selected > 0 Then
                ' Disabled while the job runs so the list cannot be rebuilt mid-print; it is
                ' enabled again on both the normal and the error path.
                btnPrint.Enabled = False
                ' Cleared so a second print job does not carry over entries from the first.
                EntryNumber.Clear()

                'Create the list of entries to be printed
                For Each dgvr As DataGridViewRow In dgvEntries.Rows
                    If CBool(dgvr.Cells("CheckBox").Value) = True Then
                        EntryNumber.Add(CInt(dgvr.Cells("Entry_Number").Value))
                    End If
                Next

                'Open the printing or preview dialog as applicable
                If chkPreview.Checked = True Then           'If we want a print preview....
                    ' The preview dialog renders the pages through the same PrintPage handler, so
                    ' the index must start at the first entry.
                    ReportIndex = 0
                    PrintPreviewDialog1.Document = PrintCertificate
                    PrintPreviewDialog1.ShowDialog()
                Else            'otherwise print directly
                    ' Printing directly runs the PrintPage handler once per page until it reports
                    ' that no pages remain.
                    PrintCertificate.Print()
                End If

            Else
                MsgBox("No entries selected", MsgBoxStyle.Exclamation, "Please select one or more entries")
            End If

            btnPrint.Enabled = True

        Catch err As Exception
            btnPrint.Enabled = True
            Call LogError(Me, sf.Name, err, True)
        End Try

    End Sub

    '--------------------------------------------------------------------
    'Routine to fill in and print the certificate reports 
    ' 
    Private Sub PrintReport_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintCertificate.PrintPage

        Dim st As New StackFrame
        Dim sf As System.Reflection.MethodBase = st.GetMethod

        Try

            ' Hard margins and page bounds are in hundredths of an inch, and multiplying by 0.254
            ' gives millimetres to match the Millimeter page unit set below. For example, an
            ' 827-wide page gives 827 × 0.254 ≈ 210 mm.
            Dim rMargin As Single = PrintCertificate.DefaultPageSettings.HardMarginX * 0.254F
            Dim bMargin As Single = PrintCertificate.DefaultPageSettings.HardMarginY * 0.254F
            Dim CertificateWidth As Integer = e.PageBounds.Width * 0.254F
            Dim tMargin As Single = GetCertificateTopMargin()
            Dim lMargin As Single = GetCertificateLeftMargin()

            ' Call font
            Dim testfont As New Font("Arial", 11, FontStyle.Regular)
            Dim textfont As New Font("Arial", 14, FontStyle.Regular)
            Dim titlefont As New Font("Arial", 14, FontStyle.Bold)
            Dim brush As Brush = New SolidBrush(Color.Black)

            'Initialise variables
            Dim Text As String = ""
            Dim x As Single = 0
            Dim y As Single = 0
            Dim lineheight As Single = 0

            'Set up some local variables
            Dim CurrentEntry As Integer = EntryNumber(ReportIndex)

            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            ' The hard margin is taken off the top margin because drawing is positioned relative
            ' to the printable area rather than the physical page edge.
            y = tMargin - bMargin

            'Event name
            Text = frmMain.txtEventName.Text
            ' The 1-point font only carries the family and style into FindLargestFont; the size it
            ' returns is used to rebuild the real font on the next lines.
            Dim NewFont As New Font("Arial", 1)
            Dim newFontSize As Integer = FindLargestFont(Me, Text, NewFont, 22, 4, CertificateWidth, CInt(lMargin), e)
            Dim sizingFont As Font = NewFont
            NewFont = New Font(sizingFont.FontFamily, newFontSize, sizingFont.Style)
            sizingFont.Dispose()
            ' Centres the text in the width left after the right hard margin. For example, a 210
            ' mm page, a 4 mm margin and 100 mm of text give x = (210 − 4 − 100) / 2 = 53.
            x = (CertificateWidth - rMargin - e.Graphics.MeasureString(Text, NewFont).Width) / 2
            e.Graphics.DrawString(Text, NewFont, brush, x, y)
            lineheight = e.Graphics.MeasureString(Text, NewFont).Height + 5
            y += lineheight

            'Date
            Text = System.DateTime.Now.ToString("d MMMM yyyy")
            x = (CertificateWidth - rMargin - e.Graphics.MeasureString(Text, textfont).Width) / 2
            e.Graphics.DrawString(Text, textfont, brush, x, y)
            lineheight = e.Graphics.MeasureString(Text, textfont).Height + 5
            y += lineheight

            'Certificate message line 1
            Text = "This is to certify that"
            x = (CertificateWidth - rMargin - e.Graphics.MeasureString(Text, titlefont).Width) / 2
            e.Graphics.DrawString(Text, titlefont, brush, x, y)
            lineheight = e.Graphics.MeasureString(Text, titlefont).Height + 5
            y += lineheight

            'Name
            Text = String.Empty
            ' With the number option on, the entry number and a space come before the name, for
            ' example "12 " followed by the name.
            If chkNumber.Checked Then Text = CurrentEntry & " "
            Text &= GetUniqueName(Me, CurrentEntry)

            NewFont.Dispose()
            NewFont = New Font("Arial", 1)
            newFontSize = FindLargestFont(Me, Text, NewFont, 18, 4, CertificateWidth, CInt(lMargin), e)
            sizingFont = NewFont
            NewFont = New Font(sizingFont.FontFamily, newFontSize, sizingFont.Style)
            sizingFont.Dispose()
            x = (CertificateWidth - rMargin - e.Graphics.MeasureString(Text, NewFont).Width) / 2
            e.Graphics.DrawString(Text, NewFont, brush, x, y)
            ' y is not advanced after the name; the first result line adds this height before it
            ' is drawn, and each later line adds the previous line's height.
            lineheight = e.Graphics.MeasureString(Text, NewFont).Height + 5
            NewFont.Dispose()

            'Get report data
            Dim comps As ConcurrentDictionary(Of Integer, CompClass) = GetAllComps(Me)

            'Loop through all the dances and place the certificate results into the list
            For Each comp As KeyValuePair(Of Integer, CompClass) In comps
                If comp.Value.Finished = True Then  'Checks if the competition is finished

                    ' With the one-dance option on, only competitions with exactly one dance are
                    ' counted; with it off, every finished competition is considered.
                    If (chkOneDance.Checked = True And GetCompDancesCount(Me, comp.Key) = 1) Or (chkOneDance.Checked = False) Then

                        'Check dance style
                        If (chkBallroom.Checked = True And "WFTQVRSCPJO".Substring(0, 5).Contains(comp.Value.Dances.Substring(0, 1))) Or _
                            (chkLatin.Checked = True And "WFTQVRSCPJO".Substring(5, 5).Contains(comp.Value.Dances.Substring(0, 1))) Or _
                            (chkBallroom.Checked = False And chkLatin.Checked = False) Then

                            Dim lineText As String = String.Empty
                            Dim placing As Integer = 0

                            If comp.Value.MixedStyle = True Then
                                ' Mixed-style competitions take their placing from the ten-dance
                                ' summary sheet, scanning its rows from 1 until the entry is
                                ' found.
                                Dim tenDanceSummarySheet As TenDanceFinalSheetClass = GetTenDanceFinalSummarySheet(Me, comp.Key)

                                If Not IsNothing(tenDanceSummarySheet) Then
                                    For k As Integer = 1 To UBound(tenDanceSummarySheet.TenDanceSheet, 1)
                                        If GetTenDanceFinalSummarySheetEntryNumber(Me, comp.Key, k) = CurrentEntry Then

                                            placing = GetTenDanceFinalSummarySheetAnnouncedPosition(Me, comp.Key, k)
                                            lineText = "Achieved " & ConvertNumberToPlacing(placing) & " place in competition "
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                ' Only top-level competitions (Parent = 0) that the entry took
                                ' part in are considered here.
                                If comp.Value.Parent = 0 And EntryExistsInComp(Me, comp.Key, CurrentEntry) = True Then
                                    ' The entry's last round equals the competition's last round
                                    ' only if it reached the final.
                                    If comp.Value.Entries(CurrentEntry).Round = comp.Value.Round Then
                                        'Get placings from finals
                                        For k As Integer = 1 To GetFinalSheetNumberOfFinalists(Me, comp.Key)
                                            If GetFinalSheetSummaryEntryNumber(Me, comp.Key, k) = CurrentEntry Then
                                                placing = GetFinalSheetSummaryAnnouncedPosition(Me, comp.Key, k)
                                            End If
                                        Next

                                        lineText = "Achieved " & ConvertNumberToPlacing(placing) & " place in competition "
                                    ElseIf rbOnlyFinals.Checked = False Then
                                        'Did not make it through to final so find out what round 
                                        'of the competition the entry made it to
                                        If (rbExcludeFirstRound.Checked = False And comp.Value.Entries(CurrentEntry).Round = 1) Or _
                                            comp.Value.Entries(CurrentEntry).Round > 1 Then 'Dance in subsequent rounds

                                            ' One round short of the last counts as the
                                            ' semi-final. For example, in a three-round
                                            ' competition, an entry whose last round was 2 gets
                                            ' the semi-final line, and one out in round 1 gets
                                            ' "Danced in round 1".
                                            If comp.Value.Round > 1 And comp.Value.Entries(CurrentEntry).Round = comp.Value.Round - 1 Then
                                                lineText = "Danced in the semi-final of competition "
                                            Else
                                                lineText = "Danced in round " & comp.Value.Entries(CurrentEntry).Round & " of competition "
                                            End If
                                        End If
                                    End If

                                End If
                            End If

                            ' An empty lineText means this competition adds nothing to the
                            ' certificate. The printed flag is set here as the page is drawn, but
                            ' not while a preview draws it.
                            If lineText.Length > 0 Then 'Entry got through at least one round of the competition
                                'Print the competition name
                                y += lineheight
                                ' The competition name is appended last, so every result line
                                ' reads as the achievement followed by the competition.
                                lineText &= comp.Value.CompName

                                x = (CertificateWidth - rMargin - e.Graphics.MeasureString(lineText, testfont).Width) / 2
                                e.Graphics.DrawString(lineText, testfont, brush, x, y)
                                lineheight = e.Graphics.MeasureString(lineText, testfont).Height + 3

                                'Mark the entry as having been printed
                                If Not PrintCertificate.PrintController.IsPreview Then Call SetCompEntryPrintedCertificate(Me, comp.Key, CurrentEntry, True)
                            End If
                        End If
                    End If
                End If
            Next

            'Include Adjudicators if required
            If chkAdjudicators.Checked Then
                Dim adjList As New List(Of String)
                ' Judge slots 1 to MaxNoOfAdj are read, and blank names and repeats are dropped so
                ' each adjudicator appears once.
                For adjIndex = 1 To MaxNoOfAdj
                    Dim adjudicator As String = GetJudgeName(Me, adjIndex)
                    If adjudicator.Length > 0 And adjList.Contains(adjudicator) = False Then
                        adjList.Add(adjudicator)
                    End If
                Next

                If adjList.Count > 0 Then
                    Dim lines As New List(Of String)

                    Dim lastLine As String = "Adjudicators: " & adjList(0)

                    ' Names are wrapped greedily: a name joins the current line while the line
                    ' stays narrower than the page width less both left margins, otherwise it
                    ' starts a new line. Only the first line carries the "Adjudicators: " prefix.
                    For k = 1 To adjList.Count - 1
                        If (e.Graphics.MeasureString(lastLine & ", " & adjList(k), testfont).Width) < (CertificateWidth - (lMargin * 2)) Then
                            lastLine &= ", " & adjList(k)
                        Else
                            lines.Add(lastLine)
                            lastLine = adjList(k)
                        End If
                    Next
                    lines.Add(lastLine)
                    Dim textHeight As Single = e.Graphics.MeasureString(adjList(0), testfont).Height + 3

                    ' Anchors the block to the bottom of the page. For example, a 297 mm page, a
                    ' 20 mm top margin and three 6 mm lines give a start of y = 297 − 20 − 18 =
                    ' 259.
                    y = (e.PageBounds.Height * 0.254F) - tMargin
                    y -= (textHeight * lines.Count)

                    For k = 0 To lines.Count - 1
                        x = (CertificateWidth - rMargin - e.Graphics.MeasureString(lines(k), testfont).Width) / 2
                        e.Graphics.DrawString(lines(k), testfont, brush, x, y)
                        y += textHeight
                    Next
                End If
            End If

            testfont.Dispose()
            textfont.Dispose()
            titlefont.Dispose()
            brush.Dispose()

            'Increment the report number
            ReportIndex += 1

            ' One page is drawn per entry. With three entries, calls use indexes 0, 1 and 2, and
            ' after the third the index reaches 3, so printing stops and the index returns to 0.
            If ReportIndex >= EntryNumber.Count Then
                e.HasMorePages = False
                ReportIndex = 0
            Else
                e.HasMorePages = True
            End If

        Catch err As Exception
            Call LogError(Me, sf.Name, err, True)
        End Try

    End Sub

    '-------------------------------------------------------------------------
    'Routine to convert the finalist number to a placing
    '
    Private Function ConvertNumberToPlacing(ByVal Number As Integer) As String

        Dim st As New StackFrame
        Dim sf As System.Reflection.MethodBase = st.GetMethod

        ' Starts empty so a failure inside the Select leaves an empty string rather than a partial
        ' value.
        ConvertNumberToPlacing = String.Empty

        Try
            ' Only 1, 2 and 3 get special suffixes; every other number gets "th", for example 4
            ' gives "4th" and 12 gives "12th".
            Select Case Number
                Case 1
                    ConvertNumberToPlacing &= "1st"
                Case 2
                    ConvertNumberToPlacing &= "2nd"
                Case 3
                    ConvertNumberToPlacing &= "3rd"
                Case Else
                    ConvertNumberToPlacing &= Number.ToString & "th"
            End Select


        Catch err As Exception
            Call LogError(Me, sf.Name, err, True)
        End Try

    End Function

    '-------------------------------------------------------------------------
    'Routine to update the datagridview with the list of entries and names
    '
    Private Sub UpdateDGV()

        Dim st As New StackFrame
        Dim sf As System.Reflection.MethodBase = st.GetMethod

        Try
            'Get a list of unique names
            Dim nameList As Dictionary(Of Integer, String) = GetAllUniqueNames(Me)
            Dim entryNumbers As List(Of Integer) = nameList.Keys.ToList()
            entryNumbers.Sort()

            dgvEntries.Rows.Clear()

            'Get report data
            Dim comps As ConcurrentDictionary(Of Integer, CompClass) = GetAllComps(Me)

            'Loop through the list of unique names
            For Each entry In entryNumbers
                Dim name As String = nameList(entry)

                ' The solos filter treats any name containing "&" or " and " as a couple and
                ' leaves it out.
                If (chkSolos.Checked = True And name.Contains("&") = False And name.Contains(" and ") = False) Or _
                    chkSolos.Checked = False Then

                    'Loop through all the dances and place the certificate results into the list
                    For Each comp As KeyValuePair(Of Integer, CompClass) In comps
                        ' With the unprinted option on, meeting a competition already marked
                        ' printed for this entry stops the scan of its competitions. An entry
                        ' therefore stays out of the grid unless a competition that adds it comes
                        ' earlier in the dictionary.
                        If (chkUnprinted.Checked = True And GetCompEntryPrintedCertificate(Me, comp.Key, entry) = True) Then
                            Exit For
                        Else
                            If comp.Value.Finished = True Then  'Checks if the competition is finished
                                'Check if it's a mixed style competitions or parent comp that is finished
                                If comp.Value.MixedStyle = True Then
                                    Dim entryAdded As Boolean = False
                                    Dim tenDanceSummarySheet As TenDanceFinalSheetClass = GetTenDanceFinalSummarySheet(Me, comp.Key)
                                    If Not IsNothing(tenDanceSummarySheet) Then
                                        For k As Integer = 1 To UBound(tenDanceSummarySheet.TenDanceSheet, 1)

                                            If GetTenDanceFinalSummarySheetEntryNumber(Me, comp.Key, k) = entry Then
                                                ' Rows start unticked, with the entry number and
                                                ' name in the columns after the checkbox.
                                                dgvEntries.Rows.Add(False, entry, name)
                                                entryAdded = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    'Only go on if an entry has not yet been added
                                    If entryAdded = True Then Exit For
                                Else
                                    If comp.Value.Parent = 0 And EntryExistsInComp(Me, comp.Key, entry) = True Then
                                        If (chkOneDance.Checked = True And GetCompDancesCount(Me, comp.Key) = 1) Or _
                                            (chkOneDance.Checked = False) Then

                                            'Check dance style
                                            If (chkBallroom.Checked = True And "WFTQVRSCPJO".Substring(0, 5).Contains(comp.Value.Dances.Substring(0, 1))) Or
                                                (chkLatin.Checked = True And "WFTQVRSCPJO".Substring(5, 5).Contains(comp.Value.Dances.Substring(0, 1))) Or
                                                (chkBallroom.Checked = False And chkLatin.Checked = False) Then

                                                ' An entry is listed if it reached the final, or if
                                                ' the competition had only one round, whatever the
                                                ' round option is.
                                                If comp.Value.Entries(entry).Round = comp.Value.Round Or _
                                                    comp.Value.Round = 1 Then
                                                    dgvEntries.Rows.Add(False, entry, name)
                                                    Exit For
                                                ElseIf rbOnlyFinals.Checked = False Then
                                                    If (comp.Value.Entries(entry).Round > 1) Or _
                                                        (comp.Value.Entries(entry).Round = 1 And rbExcludeFirstRound.Checked = False) Then
                                                        dgvEntries.Rows.Add(False, entry, name)
                                                        Exit For
                                                    End If
                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next

            ' The count covers only rows that passed every filter.
            lblEntriesCount.Text = dgvEntries.Rows.Count & " entries"

            ' Resets the header box so it matches the freshly added, unticked rows.
            chkAllNone.Checked = False

        Catch err As Exception
            Call LogError(Me, sf.Name, err, True)
        End Try

    End Sub

    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles chkOneDance.CheckedChanged, chkSolos.CheckedChanged, chkUnprinted.CheckedChanged

        ' Rebuilds the grid only after loading, so the initial check states do not each cause a
        ' rebuild.
        If Initialising = False Then UpdateDGV()

    End Sub

    Private Sub chkBallroom_CheckedChanged(sender As Object, e As EventArgs) Handles chkBallroom.CheckedChanged

        ' Ballroom and Latin cannot both be ticked. Unticking Latin here raises its own handler,
        ' which rebuilds the grid too, so a switch rebuilds it twice.
        If chkBallroom.Checked = True Then chkLatin.Checked = False
        UpdateDGV()

    End Sub

    Private Sub chkLatin_CheckedChanged(sender As Object, e As EventArgs) Handles chkLatin.CheckedChanged

        ' Mirrors the ballroom handler, unticking ballroom so only one style filter is active.
        If chkLatin.Checked = True Then chkBallroom.Checked = False
        UpdateDGV()

    End Sub

    Private Sub radioButtons_CheckedChanged(sender As Object, e As EventArgs) Handles rbOnlyFinals.CheckedChanged, rbExcludeFirstRound.CheckedChanged, rbAllRounds.CheckedChanged

        ' All three radio buttons share this handler; a switch raises it for both the button
        ' turned off and the one turned on, so the grid is rebuilt twice.
        If Initialising = False Then UpdateDGV()

    End Sub

End Class
