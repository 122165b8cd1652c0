Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Welvotix.DatastoreRoutines
Imports Xunit

''' <summary>
''' The Results menu (view, upload, export, certificates) and recalls streamed to the web site,
''' against a real FTP server on this machine.
''' </summary>
Public Class ResultsTests

    <Fact>
    Public Sub RecallIsStreamedTheEventRenameMovesItsFolderAndAnUnpublishedRecallIsTakenOff()
        Using Server As New LocalFtpServer()
            ' The following steps stream a recall to the FTP server, rename the event and check
            ' that the folder moved, then show that an unpublished recall takes the file off.
            Dim Main As Welvotix.frmMain = StartMain()
            ' Focus is parked on btnAddComp so that setting the event name below is not a leave of
            ' the name box.
            Main.btnAddComp.Focus()
            Server.UseForRecallsAndResults()
            SetStreamRecalls(True)
            Main.txtEventName.Text = "Gala " & Server.Port    ' as opening an event names it
            Dim Comp As Integer = NewComp("Juvenile Latin", 6)
            ' Couples 1, 2 and 3 each get all three marks and the others none, so recalling 3 is
            ' exact.
            MarkAll(Comp, 1, 2, 3)
            Welvotix.RecallRoutines.DoRecall_Part1(Main, Comp, "ABC", 3)

            ' The streamed file is placed under the server's recalls folder, in a folder named
            ' after the event, as the competition name plus .txt.
            Dim Streamed As String = Path.Combine(Server.Root, "recalls", Main.txtEventName.Text, "Juvenile Latin.txt")
            Assert.True(File.Exists(Streamed), Streamed)
            ' Trimmed lines: the competition, the round and heat count, a blank line, the heat
            ' heading and the recalled numbers.
            Assert.Equal({"Juvenile Latin", "Recall into round 2, in 1 heat", "", "Heat 1", "1 2 3"}, File.ReadAllLines(Streamed).Select(Function(l) l.Trim()))

            Dim OldFolder As String = Path.GetDirectoryName(Streamed)
            Main.txtEventName.Focus()
            Main.txtEventName.Text = "Spring Gala " & Server.Port
            Main.btnAddComp.Focus()                          ' leaving the box renames the event
            Dim Moved As String = Path.Combine(Server.Root, "recalls", Main.txtEventName.Text, "Juvenile Latin.txt")
            Assert.True(File.Exists(Moved), Moved)
            ' The old folder is gone, so the file was moved rather than copied.
            Assert.False(Directory.Exists(OldFolder))

            SetCompPublishRecall(Nothing, Comp, False)
            ' A new sheet holds the three couples now in round 2; recalling 2 of them advances the
            ' round to 3.
            MarkAll(Comp, 1, 2)
            Welvotix.RecallRoutines.DoRecall_Part1(Main, Comp, "ABC", 2)
            Assert.Equal(3, GetCompRound(Nothing, Comp))
            ' With publishing off, the earlier streamed file is removed from the server.
            Assert.False(File.Exists(Moved))
        End Using
    End Sub

    <Fact>
    Public Sub UploadSendsThePickedResultFilesToTheResultsFolder()
        Using Server As New LocalFtpServer()
            Dim Main As Welvotix.frmMain = StartMain()
            Server.UseForRecallsAndResults()
            ' Only this file is picked; a second result file sits beside it.
            Dim Picked As String = ResultFile("Adult Waltz - Final (1).pdf")
            ResultFile("Adult Tango - Final (2).pdf")
            Using New FormDriver(Sub(Open)
                                     Dim Upload = TryCast(Open, Welvotix.frmUpload)
                                     If Upload Is Nothing Then Return
                                     ' The picked file is ticked by finding its name in the
                                     ' checked list.
                                     Upload.clbResults.SetItemChecked(Upload.clbResults.Items.IndexOf(Path.GetFileName(Picked)), True)
                                     Upload.btnUpload.PerformClick()
                                     Upload.btnClose.PerformClick()
                                 End Sub)
                Main.mnuUploadResults.PerformClick()
            End Using
            ' Byte for byte equal to the copy in the server's results folder.
            Assert.Equal(File.ReadAllBytes(Picked), File.ReadAllBytes(Path.Combine(Server.Root, "results", Path.GetFileName(Picked))))
            ' Exactly one file arrived, so the unpicked one was not sent.
            Assert.Single(Directory.GetFiles(Path.Combine(Server.Root, "results")))
            Assert.Contains("Upload Results: 1 of 1 result files uploaded", TestSetup.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub UploadToAnUnreachableServerIsLoggedAndCounted()
        Dim Main As Welvotix.frmMain = StartMain()
        ' Port 0 lets the system pick a free port, which is released at once so that nothing
        ' listens there when the upload connects.
        Dim Probe As New TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        Dim ClosedPort As Integer = CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
        SetFTPResultsAreUserDefined(True)
        ' Only the results host is set; it points at that closed port.
        SetFTPResultsHost("127.0.0.1:" & ClosedPort)
        ResultFile("Adult Waltz - Final (1).pdf")
        Using New FormDriver(Sub(Open)
                                 Dim Upload = TryCast(Open, Welvotix.frmUpload)
                                 If Upload Is Nothing Then Return
                                 ' Item 0 is the only result file in the folder.
                                 Upload.clbResults.SetItemChecked(0, True)
                                 Upload.btnUpload.PerformClick()
                                 Upload.btnClose.PerformClick()
                             End Sub)
            Main.mnuUploadResults.PerformClick()
        End Using
        Assert.Contains("Upload Results: 0 of 1 result files uploaded", TestSetup.Messages)
        ' The failure is written to the log with the form and method names.
        Assert.Contains("frmUpload, UploadFileToServer,", File.ReadAllText(Welvotix.Subs.LogFile))
    End Sub

    <Fact>
    Public Sub ViewListsTheResultFilesAndOpensThePickedOne()
        Dim Main As Welvotix.frmMain = StartMain()
        Dim Picked As String = ResultFile("Adult Waltz - Final (1).pdf")
        ResultFile("Adult Tango - Final (2).pdf")
        ' A .txt file in the same folder must stay out of the list asserted below.
        File.WriteAllText(Path.Combine(Welvotix.Subs.ResultsFolder, "notes.txt"), "")
        Dim Listed As String() = Nothing
        Dim Opened As String = OpenedInViewer(Sub()
                                                  Using New FormDriver(Sub(Open)
                                                                           Dim View = TryCast(Open, Welvotix.frmViewResults)
                                                                           If View Is Nothing Then Return
                                                                           ' The list is captured before any selection changes
                                                                           ' it.
                                                                           Listed = View.lstResults.Items.Cast(Of String).ToArray()
                                                                           View.lstResults.SelectedItem = Path.GetFileName(Picked)
                                                                           View.btnOpen.PerformClick()
                                                                           View.btnClose.PerformClick()
                                                                       End Sub)
                                                      Main.mnuViewResults.PerformClick()
                                                  End Using
                                              End Sub, 10)
        ' The result of OpenedInViewer is compared with the picked file's full path.
        Assert.Equal(Picked, Opened)
        ' Listed by name, Tango before Waltz, although Waltz was written first.
        Assert.Equal({"Adult Tango - Final (2).pdf", "Adult Waltz - Final (1).pdf"}, Listed)
    End Sub

    <Fact>
    Public Sub ExportWritesEachFinishedCompetitionsPlacingsToTheCsvPicked()
        Dim Main As Welvotix.frmMain = StartMain()
        ' Couples placed 7, 3, 5 in that order.
        Dim Comp As Integer = FinishedFinal("Adult Waltz", {7, 3, 5})
        Dim Unfinished As Integer = NewComp("Adult Tango", 4)
        ' The save dialog proposes this name, the event name plus .csv in ResultsFolder.
        Dim Csv As String = Path.Combine(Welvotix.Subs.ResultsFolder, Main.txtEventName.Text & ".csv")
        ' The lambda captures this variable, so changing it later changes what the second export
        ' types.
        Dim Filter As String = ""
        Dim Export As Action(Of Form) = Sub(Open)
                                            If TypeOf Open Is Welvotix.frmExportResults Then
                                                CType(Open, Welvotix.frmExportResults).txtFilter.Text = Filter
                                                CType(Open, Welvotix.frmExportResults).btnExport.PerformClick()
                                            ElseIf Open.GetType.Name = "DialogForm" Then
                                                ' Mono's save dialog, holding the file name the job proposes.
                                                AllControls(Open).OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                            End If
                                        End Sub
        Using New FormDriver(Export)
            Main.ExportResultsToolStripMenuItem.PerformClick()
        End Using
        Assert.Contains("Finished: Export complete", TestSetup.Messages)
        Dim Lines As String() = File.ReadAllLines(Csv)
        Assert.Equal("""Competition Number"",""Competition Name"",""10D Dance"",""10D Summary"",""Number of Rounds"",""Entry Number"",""Entry Name"",""Last Round Danced"",""Final Position""", Lines(0))
        ' Entry 7 placed 1st, 3 2nd, 5 3rd, in placing order; the unfinished competition is left out.
        Assert.Equal({$"{Comp},""Adult Waltz"",""no"",""no"",1,7,""Pat Seven"",1,1",
                      $"{Comp},""Adult Waltz"",""no"",""no"",1,3,""Pat Three"",1,2",
                      $"{Comp},""Adult Waltz"",""no"",""no"",1,5,""Pat Five"",1,3"}, Lines.Skip(1))
        ' No row starts with the unfinished competition's number.
        Assert.DoesNotContain(Lines, Function(l) l.StartsWith(Unfinished & ","))

        ' A filter word may hold a space, and a trailing semicolon adds no word that every title holds.
        Dim Latin As Integer = FinishedFinal("Open Latin", {5, 3})
        ' Only Open Latin's two rows are expected, so the finished Adult Waltz fails this filter.
        Filter = "open latin; "
        ' Deleted so the lines read next come from the second export alone.
        File.Delete(Csv)
        Using New FormDriver(Export)
            Main.ExportResultsToolStripMenuItem.PerformClick()
        End Using
        ' The first field of each row is parsed as the competition number.
        Assert.Equal({Latin, Latin}, File.ReadAllLines(Csv).Skip(1).Select(Function(l) CInt(l.Split(","c)(0))))
    End Sub

    <Fact>
    Public Sub CertificatesListTheFinishedEntriesAndOpenTheirPreview()
        Dim Main As Welvotix.frmMain = StartMain()
        Dim Comp As Integer = FinishedFinal("Adult Waltz", {7, 3, 5})
        Dim Listed As Integer() = Nothing, Previewed As Object = Nothing, Certificates As Object = Nothing
        Using New FormDriver(Sub(Open)
                                 If TypeOf Open Is PrintPreviewDialog Then
                                     ' Mono draws preview pages only when a printer is installed.
                                     Previewed = CType(Open, PrintPreviewDialog).Document
                                     ' Closed until it is gone: under Mono a close that comes before the dialog's loop starts is lost.
                                     Dim Closer As New Timer With {.Interval = 100}
                                     ' The timer stops itself once the dialog is no longer
                                     ' visible.
                                     AddHandler Closer.Tick, Sub() If Open.Visible Then Open.Close() Else Closer.Stop()
                                     Closer.Start()
                                 ElseIf TypeOf Open Is Welvotix.frmResultsReport Then
                                     With CType(Open, Welvotix.frmResultsReport)
                                         ' Entry numbers come from the Entry_Number column of each
                                         ' row.
                                         Listed = .dgvEntries.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("Entry_Number").Value)).ToArray()
                                         ' Kept so that the preview's Document can be checked to
                                         ' be this same object.
                                         Certificates = .PrintCertificate
                                         .chkAllNone.Checked = True
                                         .chkPreview.Checked = True
                                         .btnPrint.PerformClick()
                                         ' The preview's page leaves its entry unprinted; the printer's page marks it.
                                         For Each Controller As PrintController In {New PreviewPrintController, New StandardPrintController}
                                             .PrintCertificate.PrintController = Controller
                                             Using Page As New Bitmap(827, 1169), G = Graphics.FromImage(Page)
                                                 ' The private page handler is called by reflection
                                                 ' with a drawn bitmap and 100-unit margins, once
                                                 ' under each controller.
                                                 Open.GetType.GetMethod("PrintReport_PrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                                     Invoke(Open, {.PrintCertificate, New PrintPageEventArgs(G, New Rectangle(100, 100, 627, 969), New Rectangle(0, 0, 827, 1169), Nothing)})
                                             End Using
                                         Next
                                         .btnExit.PerformClick()
                                     End With
                                 End If
                             End Sub)
            Main.mnuResultsReport.PerformClick()
        End Using
        ' Shown in number order, although added as 7, 3, 5.
        Assert.Equal({3, 5, 7}, Listed)
        Assert.NotNull(Previewed)
        Assert.Same(Certificates, Previewed)
        ' After the preview and the two page calls, entry 5 is the only one marked as printed.
        Assert.Equal({False, True, False}, {3, 5, 7}.Select(Function(n) GetCompEntryPrintedCertificate(Nothing, Comp, n)))
    End Sub

#Region "Helpers"

    ''' <summary>The program as the start leaves it, with no tip of the day and an event file.</summary>
    Private Shared Function StartMain() As Welvotix.frmMain
        TestSetup.StartDemo()
        SaveSetting("WelvotixDotNet", "Options", "TipOfDay", "False")
        ' Each test uses an event file named Results.ecx under EventsPath.
        Welvotix.Subs.EventFileName = Path.Combine(Welvotix.Subs.EventsPath, "Results.ecx")
        ' The results folder is emptied so that file lists and counts start with nothing.
        For Each Old As String In Directory.GetFiles(Welvotix.Subs.ResultsFolder)
            File.Delete(Old)
        Next
        Return CType(TestSetup.MainWindow(), Welvotix.frmMain)
    End Function

    Private Shared Function NewComp(ByVal Name As String, ByVal Entries As Integer) As Integer
        ' One dance, W.
        Dim Comp As Integer = AddNewCompetition(Nothing, Name, 0, 0, "W")
        For Number As Integer = 1 To Entries
            AddEntry(Nothing, Comp, Number.ToString, "", False)
        Next
        Return Comp
    End Function

    ''' <summary>A recall sheet of the couples in the current round where A, B and C mark only these.</summary>
    Private Shared Sub MarkAll(ByVal Comp As Integer, ParamArray Couples As Integer())
        ' Three adjudicators, sized by the entry count; each listed couple gets a mark from
        ' adjudicators 1 to 3 in dance 1.
        CreateNewRecallSheet(Nothing, Comp, 3, GetCompEntriesCount(Nothing, Comp))
        For Each Couple As Integer In Couples
            For Adj As Integer = 1 To 3
                SetRecallSheetCoupleMark(Nothing, Comp, Couple, 1, Adj, True)
            Next
        Next
    End Sub

    ''' <summary>A one-dance final, finished, its couples announced in the order given.</summary>
    Private Shared Function FinishedFinal(ByVal Name As String, ByVal Placed As Integer()) As Integer
        ' Only 3, 5 and 7 have names; any other number in Placed throws when looked up.
        Dim Names As New Dictionary(Of Integer, String) From {{3, "Pat Three"}, {5, "Pat Five"}, {7, "Pat Seven"}}
        ' Names are switched on, which is why the CSV rows carry "Pat Seven" and the others.
        SetUsingNames(True)
        Dim Comp As Integer = AddNewCompetition(Nothing, Name, 0, 0, "W")
        For Each Number As Integer In Placed
            AddEntry(Nothing, Comp, Number.ToString, Names(Number), False)
            AddUniqueName(Nothing, Number, Names(Number))
        Next
        CreateNewFinalSheet(Nothing, Comp, 3)
        For Index As Integer = 1 To Placed.Length
            ' Each 1-based summary line's entry number is looked up in Placed, and its 1-based
            ' position there becomes the announced position; for Placed {7, 3, 5}, the line
            ' holding 3 gets 2.
            SetFinalSheetSummaryAnnouncedPosition(Nothing, Comp, Index, Array.IndexOf(Placed, GetFinalSheetSummaryEntryNumber(Nothing, Comp, Index)) + 1)
        Next
        ' The finished flag is what lets export include this competition.
        SetCompFinished(Nothing, Comp, True)
        Return Comp
    End Function

    Private Shared Function ResultFile(ByVal Name As String) As String
        Dim FileName As String = Path.Combine(Welvotix.Subs.ResultsFolder, Name)
        ' The contents include the name, so two result files never have the same bytes.
        File.WriteAllText(FileName, "%PDF-1.4 " & Name)
        Return FileName
    End Function

    Private Shared Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        ' Depth first: each control comes before its descendants.
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Acts once on each form that a job opens (as a user would), while the job runs.</summary>
    Friend Class FormDriver
        Implements IDisposable
        Private ReadOnly Clicker As New Timer With {.Interval = 100}
        Private ReadOnly Done As New HashSet(Of Form)

        Public Sub New(ByVal Act As Action(Of Form))
            AddHandler Clicker.Tick, Sub()
                                         For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList
                                             ' Hidden forms, forms already handled and message
                                             ' boxes are skipped.
                                             If Not Open.Visible OrElse Done.Contains(Open) OrElse Open.GetType.Name = "MessageBoxForm" Then Continue For
                                             ' Marked done before the act is queued, so a later
                                             ' tick does not queue it twice while the act waits on
                                             ' a dialog.
                                             Done.Add(Open)
                                             ' Acting later lets this timer go on ticking while the act waits on a dialog.
                                             Open.BeginInvoke(Sub() Act(Open))
                                         Next
                                     End Sub
            Clicker.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Stopped before disposal so that no tick fires afterwards.
            Clicker.Stop()
            Clicker.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Debian's pyftpdlib serving a folder of its own on 127.0.0.1 and a free port, user "judge",
    ''' password "secret". It fails at once when /usr/bin/python3 or pyftpdlib is missing.
    ''' </summary>
    Private Class LocalFtpServer
        Implements IDisposable
        ''' <summary>
        ''' Each instance gets its own folder under the temp path, named with a Guid in "N" format.
        ''' </summary>
        Public ReadOnly Root As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ftp" & Guid.NewGuid.ToString("N"))).FullName
        Public ReadOnly Port As Integer
        Private ReadOnly Server As Process

        Public Sub New()
            Assert.True(File.Exists("/usr/bin/python3"), "The FTP tests need /usr/bin/python3 with python3-pyftpdlib")
            ' Binding port 0 finds a free port, which is released for pyftpdlib to take.
            Dim Probe As New TcpListener(IPAddress.Loopback, 0)
            Probe.Start()
            Port = CType(Probe.LocalEndpoint, IPEndPoint).Port
            Probe.Stop()
            Server = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"-m pyftpdlib -i 127.0.0.1 -p {Port} -w -d ""{Root}"" -u judge -P secret") With
                                   {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            ' Its log is read and dropped so that the server never waits on a full pipe.
            Server.BeginOutputReadLine()
            Server.BeginErrorReadLine()
            ' Gives the server 10 seconds to start listening.
            Dim Until As Date = Date.Now.AddSeconds(10)
            Do
                ' Fails at once if the process has already exited.
                Assert.False(Server.HasExited, "pyftpdlib did not start (python3-pyftpdlib missing?)")
                Try
                    ' A successful connect means the server is listening; the Using block closes
                    ' the probe connection.
                    Using Client As New TcpClient("127.0.0.1", Port)
                        Exit Do
                    End Using
                Catch ex As SocketException
                    ' Retries every 100 ms until the deadline, then fails with the port number.
                    Assert.True(Date.Now < Until, "pyftpdlib does not answer on port " & Port)
                    Threading.Thread.Sleep(100)
                End Try
            Loop
        End Sub

        ''' <summary>The program's own FTP settings point at this server: folders /recalls and /results/.</summary>
        Public Sub UseForRecallsAndResults()
            ' Both folders exist before the program writes to them; the results folder is given a
            ' trailing slash in the settings, the recalls folder none.
            Directory.CreateDirectory(Path.Combine(Root, "recalls"))
            Directory.CreateDirectory(Path.Combine(Root, "results"))
            SetFTPRecallsAreUserDefined(True)
            SetFTPRecallsHost("127.0.0.1:" & Port)
            SetFTPRecallsUser("judge")
            SetFTPRecallsPassword("secret")
            SetFTPRecallsFolder("/recalls")
            SetFTPResultsAreUserDefined(True)
            SetFTPResultsHost("127.0.0.1:" & Port)
            SetFTPResultsUser("judge")
            SetFTPResultsPassword("secret")
            SetFTPResultsFolder("/results/")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Recall streaming is turned off because the server is about to go away.
            SetStreamRecalls(False)
            ' Killed only if still running, then given up to 5 seconds to exit before its folder
            ' is deleted recursively.
            If Not Server.HasExited Then Server.Kill()
            Server.WaitForExit(5000)
            Directory.Delete(Root, True)
        End Sub
    End Class

#End Region

End Class
