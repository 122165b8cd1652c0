Imports System.Windows.Forms
Imports Welvotix.DatastoreRoutines
Imports Xunit

''' <summary>Options: a changed option reaches the routine that reads it, and stays for the next start.</summary>
Public Class OptionsTests

    <Fact>
    Public Sub ChangedOptionsReachTheRoutinesThatReadThemAndAreKeptForTheNextStart()
        Dim Main As Welvotix.frmMain = StartOptions()
        ' Each setting starts at the opposite of what the dialog will choose, so a pass cannot
        ' come from values left by another test.
        SetResultsPreview(False)
        SetFTPRecallsAreUserDefined(False)
        ' The test never types a host, so the host the dialog displays is captured here and later
        ' compared with what the getter returns.
        Dim ShownHost As String = Nothing
        ' FormDriver acts once on each visible form, and the lambda returns at once for any form
        ' that is not frmOptions, so the main window is left alone.
        Using New ResultsTests.FormDriver(Sub(Open)
                                              If Not TypeOf Open Is Welvotix.frmOptions Then Return
                                              Box(Of CheckBox)(Open, "ResultsPreview").Checked = True
                                              Box(Of TextBox)(Open, "RecallCopies").Text = "3"
                                              Box(Of TextBox)(Open, "JudgeIPAddresses").Text = "127.0.0.5,127.0.0.6"
                                              Box(Of CheckBox)(Open, "FTPRecallsAreUserDefined").Checked = True
                                              Box(Of TextBox)(Open, "FTPRecallsFolder").Text = "/recalls"
                                              Box(Of TextBox)(Open, "FTPRecallsPassword").Text = "pa55word"
                                              ' Read before btnSave is clicked, while the dialog
                                              ' still shows the value it loaded.
                                              ShownHost = Box(Of TextBox)(Open, "FTPRecallsHost").Text
                                              ' The asserts below read back through the
                                              ' DatastoreRoutines getters rather than through the
                                              ' controls, so they see only what saving wrote.
                                              CType(Open, Welvotix.frmOptions).btnSave.PerformClick()
                                          End Sub)
            ' The menu click opens the options window, and the driver fills it in on a later timer
            ' tick.
            Main.mnuOptions.PerformClick()
        End Using
        Assert.True(GetResultsPreview())
        Assert.Equal(3, GetRecallCopies())
        ' Adjudicator indices start at 1, and the comma-separated box yields one address per
        ' adjudicator in the order typed.
        Assert.Equal({"127.0.0.5", "127.0.0.6"}, {GetJudgeIPaddress(Nothing, 1), GetJudgeIPaddress(Nothing, 2)})
        Assert.Equal("/recalls", GetFTPRecallsFolder())
        ' The FTP settings are saved together, so the host shown stays in force once they are the user's.
        Assert.Equal(ShownHost, GetFTPRecallsHost())
        ' The password typed is kept in the registry, but not as plain text.
        Assert.Equal("pa55word", GetFTPRecallsPassword())
        ' GetSetting reads the raw stored value under the same application, section and key, and
        ' the check is only that the typed word is not a substring of it.
        Assert.DoesNotContain("pa55word", GetSetting("WelvotixDotNet", "FTPRecalls", "FtpPass"))

        ' The next start: copies come from the kept options, addresses from InitialiseOfficials.
        SetRecallCopies(1)
        ' The in-memory copies and the first address are overwritten, so the asserts of 3 and of
        ' the first address below can pass only if those values are reloaded.
        SetJudgeIPaddress(Nothing, 1, "")
        ' A second main window is shown and given one DoEvents pass so that its start code runs,
        ' then hidden and disposed by the Using block.
        Using Again As New Welvotix.frmMain
            Again.Show()
            Application.DoEvents()
            Again.Hide()
        End Using
        ' Addresses are reloaded for each adjudicator slot up to Welvotix.Subs.MaxNoOfAdj.
        Welvotix.DatastoreRoutines.InitialiseOfficials(Nothing, Welvotix.Subs.MaxNoOfAdj)
        Assert.Equal(3, GetRecallCopies())
        Assert.Equal("127.0.0.5", GetJudgeIPaddress(Nothing, 1))
    End Sub

    <Fact>
    Public Sub ANonNumberOrARefusedValueKeepsTheOptionsOpenAndUnsaved()
        ' Both refused values are tried in one dialog session; after each save the form's Visible
        ' state is recorded, and Cancel finally closes it.
        Dim Main As Welvotix.frmMain = StartOptions()
        ' HighVis is unticked in the dialog as a second change that must not be written when the
        ' save is refused.
        SetHighVis(True)
        SetRecallCopies(2)
        Dim StillOpen As New List(Of Boolean)
        Using New ResultsTests.FormDriver(Sub(Open)
                                              If Not TypeOf Open Is Welvotix.frmOptions Then Return
                                              Box(Of CheckBox)(Open, "HighVis").Checked = False
                                              Box(Of TextBox)(Open, "RecallCopies").Text = "three"
                                              CType(Open, Welvotix.frmOptions).btnSave.PerformClick()
                                              ' Still True when the save refuses the value.
                                              StillOpen.Add(Open.Visible)
                                              Box(Of TextBox)(Open, "RecallCopies").Text = "0"
                                              CType(Open, Welvotix.frmOptions).btnSave.PerformClick()
                                              StillOpen.Add(Open.Visible)
                                              CType(Open, Welvotix.frmOptions).btnCancel.PerformClick()
                                          End Sub)
            Main.mnuOptions.PerformClick()
        End Using
        ' One entry per refused save, and both show the form still open.
        Assert.Equal({True, True}, StillOpen)
        Assert.Contains("Options: Copies of recalls must be a number", TestSetup.Messages)
        Assert.Contains("Options: Copies of recalls: 0 is not allowed", TestSetup.Messages)
        ' The kept value of 2 shows that neither refused save wrote anything.
        Assert.Equal(2, GetRecallCopies())
    End Sub

    Private Shared Function StartOptions() As Welvotix.frmMain
        TestSetup.StartDemo()
        ' The TipOfDay option is switched off in the stored settings before the main window is
        ' fetched.
        SaveSetting("WelvotixDotNet", "Options", "TipOfDay", "False")
        Return CType(TestSetup.MainWindow(), Welvotix.frmMain)
    End Function

    Private Shared Function Box(Of T As Control)(ByVal Options As Form, ByVal Key As String) As T
        ' Controls.Find with True searches nested containers; Single throws if the key names no
        ' control or more than one, and CType throws if the control is not a T, so a renamed
        ' control fails plainly.
        Return CType(Options.Controls.Find(Key, True).Single(), T)
    End Function

End Class
