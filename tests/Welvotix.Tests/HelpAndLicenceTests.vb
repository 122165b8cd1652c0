Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports Xunit

''' <summary>The Licence and Help menus' jobs, run through the main window's handlers.</summary>
Public Class HelpAndLicenceTests

    ''' <summary>Calls a handler of the main window as its menu item does.</summary>
    Private Shared Sub Handle(Main As Object, Handler As String)
        ' The handler is looked up by name among public and non-public instance methods and
        ' invoked with a Nothing sender and EventArgs.Empty, as a menu click would pass. A name
        ' with no matching method makes GetMethod return Nothing, and Invoke then throws.
        Main.GetType.GetMethod(Handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(Main, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Runs Job while a timer hands each open form of type T to Act, once.</summary>
    Private Shared Sub WithDialog(Of T As Form)(Act As Action(Of T), Job As Action)
        ' Done records each form already handed to Act, so a form that is still open on a later
        ' 150 ms tick is not acted on twice. Finally stops the timer even when Job throws.
        Dim Done As New List(Of Form)
        Dim Clicker As New Timer With {.Interval = 150}
        AddHandler Clicker.Tick, Sub()
                                     For Each Open In Application.OpenForms.OfType(Of T).ToList()
                                         If Not Done.Contains(Open) Then Done.Add(Open) : Act(Open)
                                     Next
                                 End Sub
        Clicker.Start()
        Try
            Job()
        Finally
            Clicker.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsNameVersionAndUser()
        TestSetup.StartDemo()
        Dim Shown As String = ""
        ' The About label is expected to hold the program name, "Version " followed by
        ' Subs.Version, and "Guest" for the demo user.
        WithDialog(Of Welvotix.frmAbout)(Sub(f)
                                             Shown = f.lblAbout.Text
                                             f.Close()
                                         End Sub, Sub() TestSetup.MainWindow().mnuAbout.PerformClick())
        Assert.Contains("Welvotix", Shown)
        Assert.Contains("Version " & Welvotix.Subs.Version, Shown)
        Assert.Contains("Guest", Shown)
    End Sub

    <Fact>
    Public Sub ErrorsShowsTheLoggedErrors()
        TestSetup.StartDemo()
        Welvotix.Subs.LogError(Nothing, "SomeRoutine", New Exception("disk full"))
        Dim Shown As String = ""
        ' With T as Form, every open form, including the main window, is handed to Act once. The
        ' If acts only on the window titled "Errors" and reads the text of its first control.
        WithDialog(Of Form)(Sub(f)
                                If f.Text = "Errors" Then Shown = f.Controls(0).Text : f.Close()
                            End Sub, Sub() TestSetup.MainWindow().ErrorsToolStripMenuItem.PerformClick())
        Assert.Contains("SomeRoutine, disk full", Shown)
    End Sub

    <Fact>
    Public Sub CheckLatestVersionSaysWhichIsNewer()
        TestSetup.StartDemo()
        ' Random.Next excludes its upper bound, so the port lies between 20000 and 39999. The
        ' LatestVersionAddress setting points the version check at this local listener.
        Dim Port As Integer = New Random().Next(20000, 40000)
        Dim Server As New HttpListener
        Server.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Server.Start()
        SaveSetting("WelvotixDotNet", "Options", "LatestVersionAddress", "http://127.0.0.1:" & Port & "/version.txt")
        Dim Served As String = "9.1.0"
        ' Each request is answered with the current value of Served, so changing Served between
        ' calls changes the next answer. The loop runs on a thread-pool task and serves one
        ' request at a time.
        Dim Serve = Sub()
                        Do
                            Dim Context = Server.GetContext()
                            Dim Body = Text.Encoding.ASCII.GetBytes(Served)
                            Context.Response.OutputStream.Write(Body, 0, Body.Length)
                            Context.Response.Close()
                        Loop
                    End Sub
        Threading.Tasks.Task.Run(Serve)
        Try
            Dim Main = TestSetup.MainWindow()
            Main.CheckLatestVersionToolStripMenuItem.PerformClick()
            Assert.Contains("Version 9.1.0 is newer than this version", TestSetup.Messages.Last())
            Served = "0.9"
            ' "0.9" is older than this version, and the next answer is text that does not parse as
            ' a version.
            Assert.StartsWith("This version (" & Welvotix.Subs.Version & ") is newer", Main.CompareWithLatestVersion())
            Served = "not a version"
            Assert.Contains("does not give a version number", Main.CompareWithLatestVersion())
        Finally
            Server.Stop()
        End Try
        ' With the listener stopped, the address no longer answers, and the comparison is expected
        ' to say the version could not be read.
        Assert.Contains("could not be read", TestSetup.MainWindow().CompareWithLatestVersion())
    End Sub

    <Fact>
    Public Sub RenewLicenceRefusesATypedNumber()
        TestSetup.StartDemo()
        WithDialog(Of Welvotix.frmRenewLicence)(Sub(f)
                                                    f.txtUserName.Text = "A User"
                                                    ' A typed licence number is refused. Demo mode stays
                                                    ' on and LicenceNumber keeps "Demonstration Mode".
                                                    f.txtLicence1.Text = "12345" : f.txtLicence2.Text = "67890"
                                                    f.txtLicence3.Text = "12345" : f.txtLicence4.Text = "67890"
                                                    f.btnOK.PerformClick()
                                                End Sub, Sub() Handle(TestSetup.MainWindow(), "mnuUpgrade_Click"))
        Assert.Contains("The software licence number is not accepted", TestSetup.Messages.Last())
        Assert.True(Welvotix.Subs.DemoMode)
        Assert.Equal("Demonstration Mode", Welvotix.Subs.LicenceNumber)
    End Sub

    <Fact>
    Public Sub TryOtherEditionSwitchesTheDemoEdition()
        ' The demo starts with edition 2, and the Basic button of the demo-mode chooser switches
        ' it to edition 1 while staying in demo mode.
        TestSetup.StartDemo(2)
        WithDialog(Of Welvotix.frmChooseDemoMode)(Sub(f) f.btnBasic.PerformClick(), Sub() Handle(TestSetup.MainWindow(), "mnuTryOther_Click"))
        Assert.Equal(1, Welvotix.Subs.Edition)
        Assert.True(Welvotix.Subs.DemoMode)
    End Sub

    <Fact>
    Public Sub DeactivateLicenceSavesACodeThatTheLicenceFormShows()
        TestSetup.StartDemo()
        Try
            Handle(TestSetup.MainWindow(), "DeactivateLicenceToolStripMenuItem_Click")
            ' The de-activation code is saved as a ten-digit setting. The licence number setting
            ' is cleared to an empty string, and the default "x" tells empty apart from missing.
            Dim Code As String = GetSetting("WelvotixDotNet", "System", "DeactivationCode", "")
            Assert.Matches("^\d{10}$", Code)
            Assert.Contains("Your de-activation code is " & Code, TestSetup.Messages.Last())
            Assert.Equal("", GetSetting("WelvotixDotNet", "System", "LicenceNumber", "x"))
            ' StartUp then shows the licence form. Cancelling it makes StartUp return False, and
            ' the recorded messages include one that repeats the code.
            WithDialog(Of Welvotix.frmLicence)(Sub(f) f.btnCancel.PerformClick(), Sub() Assert.False(Welvotix.Subs.StartUp()))
            Assert.Contains(TestSetup.Messages, Function(m) m.Contains("Your licence has been de-activated. Your de-activation code is " & Code))
        Finally
            ' The code is cleared in Finally, so later tests do not start with a de-activated
            ' licence.
            SaveSetting("WelvotixDotNet", "System", "DeactivationCode", "")
        End Try
    End Sub

    <Fact>
    Public Sub HelpOpensTheShippedHelpFileInTheViewer()
        TestSetup.StartDemo()
        ' The tip-of-day file is expected beside the help file, with at least one line. The help
        ' item is expected to open exactly Subs.HelpFile.
        Assert.NotEmpty(File.ReadAllLines(Path.Combine(Path.GetDirectoryName(Welvotix.Subs.HelpFile), "TIPOFDAY.TXT")))
        Dim Opened As String = OpenedInViewer(Sub() TestSetup.MainWindow().mnuEasyHelp.PerformClick())
        Assert.Equal(Welvotix.Subs.HelpFile, Opened)
        Assert.Contains("<h1>Welvotix Help</h1>", File.ReadAllText(Welvotix.Subs.HelpFile))
    End Sub

End Class
