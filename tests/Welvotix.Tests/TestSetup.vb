Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Puts Welvotix in the state its start leaves it in after the user chose demo mode (the licence
''' check stays in force), with its folders and settings under this test run's own HOME, and
''' answers the message boxes that a job shows.
''' </summary>
Friend Module TestSetup

    ''' <summary>Texts of the message boxes closed since the last StartDemo or Messages.Clear.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>What the next message boxes answer (Yes/OK by default): a queue of results.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Private WithEvents Closer As Timer

    Public Sub StartDemo(Optional ByVal Edition As Integer = 2)
        Welvotix.Subs.UnitTest = True
        Welvotix.Subs.DemoMode = True
        Welvotix.Subs.UserName = "Guest"
        Welvotix.Subs.LicenceNumber = "Demonstration Mode"
        Welvotix.Subs.Edition = Edition
        Directory.CreateDirectory(Welvotix.Subs.EventsPath)
        Directory.CreateDirectory(Welvotix.Subs.ResultsPath)
        Welvotix.Subs.ResultsFolder = Welvotix.Subs.ResultsPath
        Welvotix.Subs.EventFileName = ""
        Welvotix.Subs.SetupEdition()
        Welvotix.Subs.SetupDemoMode()
        Welvotix.DatastoreRoutines.CreateDatastore()
        Welvotix.DatastoreRoutines.ClearDatastore()
        Welvotix.DatastoreRoutines.InitialiseOfficials(Nothing, Welvotix.Subs.MaxNoOfAdj)
        Welvotix.DatastoreRoutines.SetTipOfDay(False)
        ' A main window left by an earlier test gets an empty event, as New Event leaves it.
        Dim Main = Welvotix.My.MyProject.Forms.frmMain
        If Main.IsHandleCreated Then
            Main.ClearEvent(False)
            Main.chkShowFinished.Checked = False
            Main.AddNewTabPage("Tab 1")
            Main.UpdateDataGridViewFromComps()
        End If
        Messages.Clear()
        Answers.Clear()
        If Closer Is Nothing Then
            Closer = New Timer With {.Interval = 100}
            Closer.Start()
        End If
    End Sub

    ''' <summary>The program's main window, made and shown as the start does.</summary>
    Public Function MainWindow() As Welvotix.frmMain
        Dim Main = Welvotix.My.MyProject.Forms.frmMain
        If Not Main.Visible Then
            Main.Show()
            Application.DoEvents()
        End If
        Return Main
    End Function

    ''' <summary>Lets the program's timers run until Done, or for at most Seconds; says whether Done.</summary>
    Public Function WaitFor(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 20) As Boolean
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do Until Done()
            If Now > Until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>The text of a PDF file, read back with pdftotext.</summary>
    Public Function PdfText(ByVal FileName As String) As String
        Xunit.Assert.True(File.Exists(FileName), FileName)
        Dim Info As New ProcessStartInfo("pdftotext", "-layout """ & FileName & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Reader As Process = Process.Start(Info)
            Dim Text As String = Reader.StandardOutput.ReadToEnd()
            Reader.WaitForExit()
            Return Text
        End Using
    End Function

    ''' <summary>
    ''' Runs Job with a stand-in xdg-open first on PATH, and gives the file it was asked to open
    ''' (waiting for it up to Seconds), or "" when none.
    ''' </summary>
    Public Function OpenedInViewer(ByVal Job As Action, Optional ByVal Seconds As Integer = 20) As String
        Dim Bin As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "viewer" & Guid.NewGuid.ToString("N"))).FullName
        Dim Opened As String = Path.Combine(Bin, "opened.txt")
        File.WriteAllText(Path.Combine(Bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Opened & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(Bin, "xdg-open") & """").WaitForExit()
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", Bin & ":" & OldPath)
        Try
            Job()
            WaitFor(Function() File.Exists(Opened) AndAlso File.ReadAllText(Opened).Length > 0, Seconds)
            Return If(File.Exists(Opened), File.ReadAllText(Opened).Trim(), "")
        Finally
            Environment.SetEnvironmentVariable("PATH", OldPath)
            Directory.Delete(Bin, True)
        End Try
    End Function

    ''' <summary>Closes the modal message boxes and dialogs of Mono's WinForms that a job opens.</summary>
    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Open.GetType.Name = "MessageBoxForm" Then
                Dim TextField = Open.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(Open.Text & ": " & If(TextField Is Nothing, "", CStr(TextField.GetValue(Open))))
                Dim Answer As DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Yes)
                Open.DialogResult = Answer
                Open.Close()
            End If
        Next
    End Sub

End Module
